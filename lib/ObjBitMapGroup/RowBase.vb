''' <summary>A drawn row made of ObjItems.</summary>
Public Class RowBase
    Public Property IsSelected As Boolean
    Public ReadOnly Property Items As New List(Of ObjItem)
    Friend Group As ObjGroup
    Friend y As Integer
    Friend Height As Integer

    ''' <summary>Redraws the row; with bClear its area is first cleared to the owner's colour. Unless an
    ''' ERowDrawme handler says no, a line is drawn under the row.</summary>
    Public Sub DrawMe(ByVal e As Graphics, ByVal bClear As Boolean)
        Dim dDrawRow As Boolean = True
        Group.RaiseRowDrawme(e, dDrawRow)
        If bClear Then
            Using oBrush As New SolidBrush(Group.Owner.BackColor)
                e.FillRectangle(oBrush, 0, y, Group.Page.Width + 1, Height)
            End Using
        End If
        If dDrawRow Then e.DrawLine(Pens.Gray, 0, y + Height - 1, Group.Page.Width, y + Height - 1)
        For Each oItem As ObjItem In Items
            oItem.DrawMe(e, If(IsSelected, Color.Yellow, Group.Owner.ForeColor))
        Next
    End Sub
End Class

''' <summary>Row type of a Page (its SelectRow) and of the EDrawSelectRow event.</summary>
Public Class RowClass
    Inherits RowBase
End Class
