''' <summary>A drawn row made of ObjItems.</summary>
Public Class RowBase
    Public Property IsSelected As Boolean
    Public ReadOnly Property Items As New List(Of ObjItem)
    Friend Group As ObjGroup
    Friend y As Integer
    Friend Height As Integer

    ''' <summary>Redraws the row; with bClear its area is first cleared to the owner's colour. Unless an
    ''' ERowDrawme handler says no, a line is drawn under the row.</summary>
    Public Sub DrawMe(e As Graphics, bClear As Boolean)
        Dim drawRow As Boolean = True
        Group.RaiseRowDrawme(e, drawRow)
        If bClear Then
            Using b As New SolidBrush(Group.Owner.BackColor)
                e.FillRectangle(b, 0, y, Group.Page.Width + 1, Height)
            End Using
        End If
        If drawRow Then e.DrawLine(Pens.Gray, 0, y + Height - 1, Group.Page.Width, y + Height - 1)
        For Each it In Items
            it.DrawMe(e, If(IsSelected, Color.Yellow, Group.Owner.ForeColor))
        Next
    End Sub
End Class

''' <summary>Row type of a Page (its SelectRow) and of the EDrawSelectRow event.</summary>
Public Class RowClass
    Inherits RowBase
End Class
