''' <summary>
''' Base of every row shown in an IGroupI. A click on the row or on any control inside it (also
''' controls added later, e.g. the rows of a nested IGroupI) raises ItemClick with that control as
''' sender.
''' </summary>
Public Class iGroupItem
    Inherits UserControl

    ''' <summary>Zero-based position in the owning IGroupI.</summary>
    Public Property Index As Long
    Public Property MeParent As IGroupI
    Public Property Selected As Boolean

    ''' <summary>Width the row was made with; the list stretches the row from it.</summary>
    Friend NaturalWidth As Integer
    ''' <summary>Back colour to restore when the row loses the selection.</summary>
    Friend UnselectedColor As Color
    ''' <summary>Page the row falls on when the list pages.</summary>
    Friend PageNo As Integer = 1

    Public Event IndexChanged(index As Integer)
    Public Event ItemClick(sender As Object, index As Integer, e As MouseEventArgs)
    Public Event ItemDoubleClick(sender As Object, index As Integer, e As MouseEventArgs)

    Friend Sub SetIndex(i As Integer)
        Index = i
        RaiseEvent IndexChanged(i)
    End Sub

    Protected Overrides Sub OnControlAdded(e As ControlEventArgs)
        MyBase.OnControlAdded(e)
        Hook(e.Control)
    End Sub
    Private Sub Hook(c As Control)
        AddHandler c.MouseClick, AddressOf ChildClick
        AddHandler c.MouseDoubleClick, AddressOf ChildDoubleClick
        AddHandler c.ControlAdded, AddressOf ChildAdded
        For Each cc As Control In c.Controls
            Hook(cc)
        Next
    End Sub
    Private Sub ChildAdded(sender As Object, e As ControlEventArgs)
        Hook(e.Control)
    End Sub
    Private Sub ChildClick(sender As Object, e As MouseEventArgs)
        RaiseEvent ItemClick(sender, CInt(Index), e)
    End Sub
    Private Sub ChildDoubleClick(sender As Object, e As MouseEventArgs)
        RaiseEvent ItemDoubleClick(sender, CInt(Index), e)
    End Sub
    Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
        MyBase.OnMouseClick(e)
        RaiseEvent ItemClick(Me, CInt(Index), e)
    End Sub
    Protected Overrides Sub OnMouseDoubleClick(e As MouseEventArgs)
        MyBase.OnMouseDoubleClick(e)
        RaiseEvent ItemDoubleClick(Me, CInt(Index), e)
    End Sub

    ''' <summary>The selected row gets the list's selection border where its children leave room.</summary>
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim g = MeParent
        If Not Selected OrElse g Is Nothing OrElse Not g.SelectShowBorderStyle OrElse g.SelectBorderWidth <= 0 Then Exit Sub
        Using p As New Pen(g.SelectBorderColor, g.SelectBorderWidth)
            p.DashStyle = g.SelectBorderstyle
            p.Alignment = Drawing2D.PenAlignment.Inset
            e.Graphics.DrawRectangle(p, 0, 0, Width - 1, Height - 1)
        End Using
    End Sub
End Class
