''' <summary>
''' Base of every row shown in an IGroupI. A click on the row or on any control inside it (also
''' controls added later, e.g. the rows of a nested IGroupI) raises ItemClick with that control as
''' sender, once the owning list has chosen the row.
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

    Public Event IndexChanged(ByVal index As Integer)
    Public Event ItemClick(ByVal sender As Object, ByVal index As Integer, ByVal e As MouseEventArgs)
    Public Event ItemDoubleClick(ByVal sender As Object, ByVal index As Integer, ByVal e As MouseEventArgs)

    Friend Sub SetIndex(ByVal nIndex As Integer)
        Index = nIndex
        RaiseEvent IndexChanged(nIndex)
    End Sub

    Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
        MyBase.OnControlAdded(e)
        Hook(e.Control)
    End Sub
    Private Sub Hook(ByVal oControl As Control)
        AddHandler oControl.MouseClick, AddressOf ChildClick
        AddHandler oControl.MouseDoubleClick, AddressOf ChildDoubleClick
        AddHandler oControl.ControlAdded, AddressOf ChildAdded
        For Each oChild As Control In oControl.Controls
            Hook(oChild)
        Next
    End Sub
    Private Sub ChildAdded(ByVal sender As Object, ByVal e As ControlEventArgs)
        Hook(e.Control)
    End Sub
    Private Sub ChildClick(ByVal sender As Object, ByVal e As MouseEventArgs)
        If MeParent IsNot Nothing Then MeParent.RowClick(Me)
        RaiseEvent ItemClick(sender, CInt(Index), e)
    End Sub
    Private Sub ChildDoubleClick(ByVal sender As Object, ByVal e As MouseEventArgs)
        RaiseEvent ItemDoubleClick(sender, CInt(Index), e)
    End Sub
    Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
        MyBase.OnMouseClick(e)
        If MeParent IsNot Nothing Then MeParent.RowClick(Me)
        RaiseEvent ItemClick(Me, CInt(Index), e)
    End Sub
    Protected Overrides Sub OnMouseDoubleClick(ByVal e As MouseEventArgs)
        MyBase.OnMouseDoubleClick(e)
        RaiseEvent ItemDoubleClick(Me, CInt(Index), e)
    End Sub

    ''' <summary>The selected row gets the list's selection border where its children leave room.</summary>
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim oGroup As IGroupI = MeParent
        If Not Selected OrElse oGroup Is Nothing OrElse Not oGroup.SelectShowBorderStyle OrElse oGroup.SelectBorderWidth <= 0 Then Exit Sub
        Using oPen As New Pen(oGroup.SelectBorderColor, oGroup.SelectBorderWidth)
            oPen.DashStyle = oGroup.SelectBorderstyle
            oPen.Alignment = Drawing2D.PenAlignment.Inset
            e.Graphics.DrawRectangle(oPen, 0, 0, Width - 1, Height - 1)
        End Using
    End Sub
End Class
