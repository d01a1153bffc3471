''' <summary>
''' Owner-drawn list: ObjItems are laid out into rows (an item goes beside the last one when it
''' fits in the page width, else on a new row) and drawn with GDI+ on the owner control. One row
''' can be selected; rows whose items are all AllowSelect = False are skipped. When the rows are
''' taller than the page the drawing scrolls so the selected row shows.
''' </summary>
Public Class ObjGroup
    Friend ReadOnly Owner As Control
    Private ReadOnly _Rows As New List(Of RowClass)
    Private _Scroll As Integer

    Public Property ItemAutoWidth As Boolean
    Public Property OnePageShow As Boolean
    Public Property Page As Page
    Public ReadOnly Property Items As New List(Of ObjItem)

    Public Event ERowDrawme(e As Graphics, ByRef dDrawme As Boolean)
    Public Event EPageDrawme(e As Graphics, ByRef dDrawme As Boolean)
    Public Event EDrawSelectRow(e As Graphics, ByRef dDrawme As Boolean, ByRef Bm As Bitmap, oSender As RowClass)
    Public Event ERowIfAdd(sender As Object, ByRef dAdd As Boolean)
    Public Event ELastDrawMe(e As Graphics)

    Public Sub New(owner As Control)
        Me.Owner = owner
    End Sub

    Friend Sub RaiseRowDrawme(e As Graphics, ByRef d As Boolean)
        RaiseEvent ERowDrawme(e, d)
    End Sub

    Public Function GetCount() As Integer
        Return Items.Count
    End Function

    Public Sub AddItem(item As ObjItem)
        Items.Add(item)
        Place(item)
    End Sub
    Private Sub Place(item As ObjItem)
        If ItemAutoWidth Then item.Width = Page.Width - item.x
        Dim last = If(_Rows.Count = 0, Nothing, _Rows(_Rows.Count - 1))
        Dim newRow = True
        If last IsNot Nothing Then
            Dim right = last.Items(last.Items.Count - 1).x + last.Items(last.Items.Count - 1).Width + Page.RowColSpace
            If right + item.Width <= Page.Width Then
                newRow = False
                item.x = right
            Else
                RaiseEvent ERowIfAdd(item, newRow)
            End If
        End If
        If newRow Then
            Dim top = If(last Is Nothing, 0, last.y + last.Height + Page.RowTopSpace)
            last = New RowClass With {.Group = Me, .y = top}
            _Rows.Add(last)
        End If
        item.y = last.y
        item.Parent = last
        last.Items.Add(item)
        last.Height = Math.Max(last.Height, item.Height)
    End Sub

    ''' <summary>Lays all items out into rows again.</summary>
    Public Sub LoadData()
        Dim sel = Page.SelectRow
        Dim selItem = If(sel Is Nothing OrElse sel.Items.Count = 0, Nothing, sel.Items(0))
        _Rows.Clear()
        Page.SelectRow = Nothing
        For Each it In Items
            Place(it)
        Next
        If selItem IsNot Nothing AndAlso Items.Contains(selItem) Then Choose(CType(selItem.Parent, RowClass))
    End Sub
    Public Sub ClearAll()
        Items.Clear()
        _Rows.Clear()
        Page.SelectRow = Nothing
        _Scroll = 0
    End Sub

    Private Function CanSelect(r As RowClass) As Boolean
        Return r.Items.Exists(Function(i) i.AllowSelect)
    End Function
    ''' <summary>"The list opens with the last row selected": the last row that can be selected.</summary>
    Public Sub SelectLastRow()
        For i = _Rows.Count - 1 To 0 Step -1
            If CanSelect(_Rows(i)) Then Choose(_Rows(i)) : Exit Sub
        Next
    End Sub
    Public Sub SelectUpRow()
        MoveSelection(-1)
    End Sub
    Public Sub SelectDownRow()
        MoveSelection(1)
    End Sub
    Private Sub MoveSelection(dir As Integer)
        Dim i = _Rows.IndexOf(Page.SelectRow) + dir
        If Page.SelectRow Is Nothing AndAlso dir < 0 Then i = _Rows.Count - 1
        While i >= 0 AndAlso i < _Rows.Count
            If CanSelect(_Rows(i)) Then Choose(_Rows(i)) : Exit Sub
            i += dir
        End While
    End Sub
    Private Sub Choose(r As RowClass)
        Dim old = Page.SelectRow
        If old IsNot Nothing Then old.IsSelected = False
        r.IsSelected = True
        Page.SelectRow = r
        Dim scroll = _Scroll
        If r.y < _Scroll Then _Scroll = r.y
        If r.y + r.Height > _Scroll + Page.Height Then _Scroll = r.y + r.Height - Page.Height
        If Not Owner.IsHandleCreated Then Exit Sub
        If scroll <> _Scroll Then
            DrawMe()
        Else
            Using g = GetGraphics()
                If old IsNot Nothing Then old.DrawMe(g, True)
                r.DrawMe(g, True)
            End Using
            DrawSelectRow()
        End If
    End Sub

    ''' <summary>Graphics of the owner, moved to the page origin and the scroll position.</summary>
    Public Function GetGraphics() As Graphics
        Dim g = Owner.CreateGraphics()
        g.SetClip(New Rectangle(Page.x, Page.y, Page.Width + 1, Page.Height + 1))
        g.TranslateTransform(Page.x, Page.y - _Scroll)
        Return g
    End Function

    ''' <summary>Draws the selection highlight over the selected row (EDrawSelectRow may take it over).</summary>
    Public Sub DrawSelectRow()
        Dim r = Page.SelectRow
        If r Is Nothing OrElse Not Owner.IsHandleCreated Then Exit Sub
        Using g = GetGraphics()
            Dim bm As New Bitmap(Math.Max(1, Page.Width), Math.Max(1, r.Height))
            Using gb = Graphics.FromImage(bm), b As New SolidBrush(Color.FromArgb(60, Color.Yellow))
                gb.FillRectangle(b, 0, 0, bm.Width, bm.Height)
            End Using
            Dim d As Boolean = True
            RaiseEvent EDrawSelectRow(g, d, bm, r)
            If bm IsNot Nothing Then
                If d Then g.DrawImage(bm, 0, r.y)
                bm.Dispose()
            End If
        End Using
    End Sub

    ''' <summary>Redraws the page, every row and the selection.</summary>
    Public Sub DrawMe()
        If Page Is Nothing OrElse Not Owner.IsHandleCreated Then Exit Sub
        Using g = GetGraphics()
            Dim d As Boolean = True
            RaiseEvent EPageDrawme(g, d)
            If d Then g.Clear(Owner.BackColor)
            For Each r In _Rows
                If r.y + r.Height >= _Scroll AndAlso r.y <= _Scroll + Page.Height Then r.DrawMe(g, Not d)
            Next
            RaiseEvent ELastDrawMe(g)
        End Using
        DrawSelectRow()
    End Sub
End Class
