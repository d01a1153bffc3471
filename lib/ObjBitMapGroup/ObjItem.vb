''' <summary>One drawn cell of an ObjGroup. The caller sets x, Width and Height; the group sets y and Parent.</summary>
Public Class ObjItem
    Public Property x As Integer
    Public Property y As Integer
    Public Property Width As Integer
    Public Property Height As Integer
    Public Property AllowSelect As Boolean = True
    ''' <summary>Row that holds the item.</summary>
    Public Property Parent As RowBase

    Public Property Size As Size
        Get
            Return New Size(Width, Height)
        End Get
        Set(ByVal value As Size)
            Width = value.Width
            Height = value.Height
        End Set
    End Property

    ''' <summary>Draws the item at (x, y) of the group's graphics; subclasses draw themselves.</summary>
    Public Overridable Sub DrawMe(ByVal e As Graphics, ByVal colorFore As Color)
    End Sub
End Class
