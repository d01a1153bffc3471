''' <summary>
''' Owner-drawn list: ObjItems are laid out into rows (an item goes beside the last one when it
''' fits in the page width, else on a new row) and drawn with GDI+ on the owner control. One row
''' can be selected; rows whose items are all AllowSelect = False are skipped. When the rows are
''' taller than the page the drawing scrolls so the selected row shows.
''' </summary>
Public Class ObjGroup
    ''' <summary>
    ''' Control the list paints on; drawing is skipped until its window handle exists, but selection
    ''' and scroll state are still updated.
    ''' </summary>
    Friend ReadOnly Owner As Control
    Private ReadOnly _Rows As New List(Of RowClass)
    ''' <summary>
    ''' Vertical offset, in pixels, of the row space shown at the page top. GetGraphics shifts
    ''' drawing by it, Choose moves it, and ClearAll resets it to 0.
    ''' </summary>
    Private _Scroll As Integer

    Public Property ItemAutoWidth As Boolean
    Public Property OnePageShow As Boolean
    Public Property Page As Page
    ''' <summary>
    ''' Items in the order they were added; LoadData rebuilds the rows from this list.
    ''' </summary>
    Public ReadOnly Property Items As New List(Of ObjItem)

    Public Event ERowDrawme(ByVal e As Graphics, ByRef dDrawme As Boolean)
    Public Event EPageDrawme(ByVal e As Graphics, ByRef dDrawme As Boolean)
    Public Event EDrawSelectRow(ByVal e As Graphics, ByRef dDrawme As Boolean, ByRef Bm As Bitmap, ByVal oSender As RowClass)
    Public Event ERowIfAdd(ByVal sender As Object, ByRef dAdd As Boolean)
    Public Event ELastDrawMe(ByVal e As Graphics)

    Public Sub New(ByVal oOwner As Control)
        Me.Owner = oOwner
    End Sub

    Friend Sub RaiseRowDrawme(ByVal e As Graphics, ByRef dDrawme As Boolean)
        RaiseEvent ERowDrawme(e, dDrawme)
    End Sub

    Public Function GetCount() As Integer
        Return Items.Count
    End Function

    Public Sub AddItem(ByVal oItem As ObjItem)
        Items.Add(oItem)
        Place(oItem)
    End Sub
    ''' <summary>
    ''' Example: the last item of the last row sits at x=10 with width 50 and RowColSpace is 5, so
    ''' nRight is 65. A 40-wide item on a 100-wide page would end at 105, so it starts a new row. If
    ''' an ERowIfAdd handler clears the flag, the item joins the last row at its own x.
    ''' </summary>
    Private Sub Place(ByVal oItem As ObjItem)
        ' The item stretches from its current x to the page's right edge.
        If ItemAutoWidth Then oItem.Width = Page.Width - oItem.x
        Dim oLast As RowClass = Nothing
        If _Rows.Count > 0 Then oLast = _Rows(_Rows.Count - 1)
        Dim bNewRow As Boolean = True
        Dim nRight As Integer
        Dim nTop As Integer
        If oLast IsNot Nothing Then
            nRight = oLast.Items(oLast.Items.Count - 1).x + oLast.Items(oLast.Items.Count - 1).Width + Page.RowColSpace
            If nRight + oItem.Width <= Page.Width Then
                bNewRow = False
                oItem.x = nRight
            Else
                RaiseEvent ERowIfAdd(oItem, bNewRow)
            End If
        End If
        If bNewRow Then
            ' The new row starts below the last one. Example: last row y=0 and height 30 with
            ' RowTopSpace 4 gives a top of 34.
            nTop = 0
            If oLast IsNot Nothing Then nTop = oLast.y + oLast.Height + Page.RowTopSpace
            oLast = New RowClass
            oLast.Group = Me
            oLast.y = nTop
            _Rows.Add(oLast)
        End If
        oItem.y = oLast.y
        oItem.Parent = oLast
        oLast.Items.Add(oItem)
        ' A row is as tall as its tallest item.
        oLast.Height = Math.Max(oLast.Height, oItem.Height)
    End Sub

    ''' <summary>Lays all items out into rows again.</summary>
    Public Sub LoadData()
        ' Rows are new objects after the rebuild, so the selection is carried by the first item of
        ' the old selected row.
        Dim oSel As RowClass = Page.SelectRow
        Dim oSelItem As ObjItem = Nothing
        If oSel IsNot Nothing AndAlso oSel.Items.Count > 0 Then oSelItem = oSel.Items(0)
        _Rows.Clear()
        Page.SelectRow = Nothing
        For Each oItem As ObjItem In Items
            Place(oItem)
        Next
        ' Choose reselects the row that item now sits in and may scroll to it.
        If oSelItem IsNot Nothing AndAlso Items.Contains(oSelItem) Then Choose(CType(oSelItem.Parent, RowClass))
    End Sub
    Public Sub ClearAll()
        Items.Clear()
        _Rows.Clear()
        Page.SelectRow = Nothing
        _Scroll = 0
    End Sub

    Private Function CanSelect(ByVal oRow As RowClass) As Boolean
        For Each oItem As ObjItem In oRow.Items
            If oItem.AllowSelect Then Return True
        Next
        Return False
    End Function
    ''' <summary>"The list opens with the last row selected": the last row that can be selected.</summary>
    Public Sub SelectLastRow()
        For i As Integer = _Rows.Count - 1 To 0 Step -1
            If CanSelect(_Rows(i)) Then
                Choose(_Rows(i))
                Exit Sub
            End If
        Next
    End Sub
    Public Sub SelectUpRow()
        MoveSelection(-1)
    End Sub
    Public Sub SelectDownRow()
        MoveSelection(1)
    End Sub
    Private Sub MoveSelection(ByVal nDir As Integer)
        ' IndexOf gives -1 when nothing is selected, so moving down starts at row 0. Moving up
        ' from no selection starts at the last row. Rows that cannot be selected are skipped, and
        ' running off either end leaves the selection unchanged.
        Dim nIndex As Integer = _Rows.IndexOf(Page.SelectRow) + nDir
        If Page.SelectRow Is Nothing AndAlso nDir < 0 Then nIndex = _Rows.Count - 1
        While nIndex >= 0 AndAlso nIndex < _Rows.Count
            If CanSelect(_Rows(nIndex)) Then
                Choose(_Rows(nIndex))
                Exit Sub
            End If
            nIndex += nDir
        End While
    End Sub
    Private Sub Choose(ByVal oRow As RowClass)
        Dim oOld As RowClass = Page.SelectRow
        If oOld IsNot Nothing Then oOld.IsSelected = False
        oRow.IsSelected = True
        Page.SelectRow = oRow
        Dim nScroll As Integer = _Scroll
        ' Scroll just enough to bring the row into view. Example: with y=200, height 30, page
        ' height 150 and scroll 0, the scroll becomes 230-150=80.
        If oRow.y < _Scroll Then _Scroll = oRow.y
        If oRow.y + oRow.Height > _Scroll + Page.Height Then _Scroll = oRow.y + oRow.Height - Page.Height
        If Not Owner.IsHandleCreated Then Exit Sub
        ' A changed scroll needs a full redraw. Otherwise only the old and new rows are redrawn,
        ' then the highlight is drawn over them.
        If nScroll <> _Scroll Then
            DrawMe()
        Else
            Using oGraphics As Graphics = GetGraphics()
                If oOld IsNot Nothing Then oOld.DrawMe(oGraphics, True)
                oRow.DrawMe(oGraphics, True)
            End Using
            DrawSelectRow()
        End If
    End Sub

    ''' <summary>Graphics of the owner, moved to the page origin and the scroll position.</summary>
    Public Function GetGraphics() As Graphics
        Dim oGraphics As Graphics = Owner.CreateGraphics()
        ' The clip is one pixel larger than the page, so lines drawn on its right and bottom edges
        ' still show.
        oGraphics.SetClip(New Rectangle(Page.x, Page.y, Page.Width + 1, Page.Height + 1))
        oGraphics.TranslateTransform(Page.x, Page.y - _Scroll)
        Return oGraphics
    End Function

    ''' <summary>Draws the selection highlight over the selected row (EDrawSelectRow may take it over).</summary>
    Public Sub DrawSelectRow()
        Dim oRow As RowClass = Page.SelectRow
        If oRow Is Nothing OrElse Not Owner.IsHandleCreated Then Exit Sub
        Using oGraphics As Graphics = GetGraphics()
            ' The highlight is a translucent yellow (alpha 60) bitmap, as wide as the page and as
            ' tall as the row, with a minimum of 1×1.
            Dim oBm As New Bitmap(Math.Max(1, Page.Width), Math.Max(1, oRow.Height))
            Using oBmGraphics As Graphics = Graphics.FromImage(oBm)
                Using oBrush As New SolidBrush(Color.FromArgb(60, Color.Yellow))
                    oBmGraphics.FillRectangle(oBrush, 0, 0, oBm.Width, oBm.Height)
                End Using
            End Using
            Dim dDraw As Boolean = True
            RaiseEvent EDrawSelectRow(oGraphics, dDraw, oBm, oRow)
            ' Bm is passed ByRef: a handler may replace it, set it to Nothing, or clear dDraw to
            ' stop it being drawn. Whatever bitmap is left is disposed.
            If oBm IsNot Nothing Then
                If dDraw Then oGraphics.DrawImage(oBm, 0, oRow.y)
                oBm.Dispose()
            End If
        End Using
    End Sub

    ''' <summary>Redraws the page, every row and the selection.</summary>
    Public Sub DrawMe()
        If Page Is Nothing OrElse Not Owner.IsHandleCreated Then Exit Sub
        Using oGraphics As Graphics = GetGraphics()
            Dim dDraw As Boolean = True
            RaiseEvent EPageDrawme(oGraphics, dDraw)
            If dDraw Then oGraphics.Clear(Owner.BackColor)
            For Each oRow As RowClass In _Rows
                ' Only rows overlapping the visible band are drawn. Each is told whether the
                ' EPageDrawme handler took over the background.
                If oRow.y + oRow.Height >= _Scroll AndAlso oRow.y <= _Scroll + Page.Height Then oRow.DrawMe(oGraphics, Not dDraw)
            Next
            RaiseEvent ELastDrawMe(oGraphics)
        End Using
        ' The highlight is drawn last, on its own Graphics, so it lies over the rows and anything
        ' ELastDrawMe drew.
        DrawSelectRow()
    End Sub
End Class
