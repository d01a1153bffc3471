Imports System.Collections.ObjectModel
Imports System.Drawing.Drawing2D

''' <summary>
''' Scrollable list of iGroupItem rows with one current selection. Rows are laid out in order,
''' Mig pixels apart: a row too wide to stand twice side by side is stretched over the whole line,
''' narrower rows flow left to right (tiles). With AllowPaging the rows are split into pages of the
''' list's height and only the page Page shows; with AutoHeight the list takes the height of its
''' rows and tells its owner by AutoReHeight / AutoHeightRemove.
''' </summary>
Public Class IGroupI
    Inherits UserControl

    Public Enum LayoutStyle
        Vertical
        Flow
        FlowLayoutPanel
        Horizontal
        Left
        Left_Right
        SingleColumn
        style2
        T蜂窝
    End Enum
    Public Enum RowType
        None
        Auto
        AutoHieghtWidth
        Head
        Nomarl
        NumbyRows
        Row
        RowItems
        [Single]
        带表头II
    End Enum
    Public Enum SelectStyle
        OnlyOne
        Bar
        Item
        Multiple
        NoDefault
        None
        One
        SelectedIndexsII
        [Single]
        [Sub]
    End Enum

    Public Event ItemAfterSelected(oldSender As Object, sender As Object)
    Public Event ItemBeforeSelected(oldSender As Object, sender As Object, ByRef dCancel As Boolean)
    Public Event AutoHeightRemove(iHeight As Integer)
    Public Event AutoReHeight(iHeight As Integer, iAddHeight As Integer)

    Public Property AllowPaging As Boolean
    Public Property AllowSelected As Boolean = True
    Public Property AutoHeight As Boolean
    Public Property Mig As Short = 1
    Public Property NoSelectColor As Color = Color.White
    Public Property OpaCity As Short = 100
    Public Property Page As Short = 1
    Public Property SelectBorderColor As Color = Color.Blue
    Public Property SelectBorderstyle As DashStyle = DashStyle.Solid
    Public Property SelectBorderWidth As Short = 1
    Public Property SelectImage As Image
    Public Property SelectImageLayout As ImageLayout
    Public Property SelectMode As SelectStyle
    Public Property SelectShowBorderStyle As Boolean
    Public Property SetLayOut As LayoutStyle
    Public Property SetRowType As RowType
    Public Property ShowScrollbar As Boolean

    Private ReadOnly _Items As New ItemList(Me)
    Private _Sel As iGroupItem
    Private _SelectColor As Color = Color.Teal
    Private _Pages As Integer = 1
    Private _ContentHeight As Integer
    Private _InLayout As Boolean

    ''' <summary>Rows in display order; Add, Remove and Clear on it add and drop the rows on screen too.</summary>
    Public ReadOnly Property Items As Collection(Of iGroupItem)
        Get
            Return _Items
        End Get
    End Property

    Public Property SelectColor As Color
        Get
            Return _SelectColor
        End Get
        Set(value As Color)
            _SelectColor = value
            If _Sel IsNot Nothing Then _Sel.BackColor = value
        End Set
    End Property

    Public Property SelectIndex As Short
        Get
            Return CShort(_Items.IndexOf(_Sel))
        End Get
        Set(value As Short)
            If value >= 0 AndAlso value < _Items.Count Then SelectItem = _Items(value)
        End Set
    End Property

    ''' <summary>
    ''' Current row. Setting it raises ItemBeforeSelected (which may cancel) and ItemAfterSelected;
    ''' setting the current row again re-applies the selection.
    ''' </summary>
    Public Property SelectItem As iGroupItem
        Get
            Return _Sel
        End Get
        Set(value As iGroupItem)
            Dim old = _Sel
            If old Is Nothing AndAlso value Is Nothing Then Exit Property
            Dim cancel As Boolean = False
            RaiseEvent ItemBeforeSelected(old, value, cancel)
            If cancel Then Exit Property
            If old IsNot Nothing AndAlso old IsNot value Then Unmark(old)
            _Sel = value
            If value IsNot Nothing Then Mark(value)
            RaiseEvent ItemAfterSelected(old, value)
        End Set
    End Property

    Private Sub Mark(it As iGroupItem)
        If Not it.Selected Then it.UnselectedColor = it.BackColor
        it.Selected = True
        it.BackColor = _SelectColor
        it.Invalidate()
    End Sub
    Private Sub Unmark(it As iGroupItem)
        If Not it.Selected Then Exit Sub
        it.Selected = False
        it.BackColor = it.UnselectedColor
        it.Invalidate()
    End Sub

    Public Sub Additem(item As iGroupItem)
        _Items.Add(item)
    End Sub
    ''' <summary>Removes the current row; the row that takes its place (or the new last row) becomes current.</summary>
    Public Sub RemoveItem()
        If _Sel IsNot Nothing Then RemoveItem(_Sel)
    End Sub
    Public Sub RemoveItem(item As iGroupItem)
        _Items.Remove(item)
    End Sub
    Public Sub Clear()
        _Items.Clear()
    End Sub
    Public Sub ReBuildHeight(item As iGroupItem)
        ReLayout()
    End Sub
    Public Sub AccountPages()
        ReLayout()
    End Sub
    Public Sub AccountShowPage(page As Short)
        Me.Page = CShort(Math.Max(1, Math.Min(page, _Pages)))
        ReLayout()
    End Sub
    Public Sub ScrollTo(item As iGroupItem)
        If item Is Nothing OrElse Not _Items.Contains(item) Then Exit Sub
        If AllowPaging Then
            If Page <> item.PageNo Then AccountShowPage(CShort(item.PageNo))
        Else
            ScrollControlIntoView(item)
        End If
    End Sub
    Public Sub SelectUp()
        If _Items.Count = 0 Then Exit Sub
        Dim i = _Items.IndexOf(_Sel)
        SelectItem = _Items(If(i < 0, _Items.Count - 1, Math.Max(0, i - 1)))
        ScrollTo(_Sel)
    End Sub
    Public Sub SelectDown()
        If _Items.Count = 0 Then Exit Sub
        Dim i = _Items.IndexOf(_Sel)
        SelectItem = _Items(Math.Min(_Items.Count - 1, i + 1))
        ScrollTo(_Sel)
    End Sub
    Public Sub SelectLastItem()
        If _Items.Count > 0 Then SelectItem = _Items(_Items.Count - 1) : ScrollTo(_Sel)
    End Sub

    Private Sub Attach(item As iGroupItem)
        item.MeParent = Me
        item.NaturalWidth = item.Width
        AddHandler item.ItemClick, AddressOf RowClick
        AddHandler item.SizeChanged, AddressOf RowSizeChanged
        Controls.Add(item)
        item.SetIndex(_Items.IndexOf(item))
        ReLayout()
    End Sub
    Private Sub Detach(item As iGroupItem, index As Integer)
        RemoveHandler item.ItemClick, AddressOf RowClick
        RemoveHandler item.SizeChanged, AddressOf RowSizeChanged
        If item Is _Sel Then
            If _Items.Count = 0 Then
                SelectItem = Nothing
            Else
                SelectItem = _Items(Math.Min(index, _Items.Count - 1))
            End If
            If item Is _Sel Then _Sel = Nothing
        End If
        Unmark(item)
        item.MeParent = Nothing
        Controls.Remove(item)
        ReLayout()
    End Sub
    Private Sub RowClick(sender As Object, index As Integer, e As MouseEventArgs)
        Dim row As Control = TryCast(sender, Control)
        While row IsNot Nothing AndAlso Not (TypeOf row Is iGroupItem AndAlso row.Parent Is Me)
            row = row.Parent
        End While
        If AllowSelected AndAlso row IsNot Nothing AndAlso row IsNot _Sel Then SelectItem = CType(row, iGroupItem)
    End Sub
    Private Sub RowSizeChanged(sender As Object, e As EventArgs)
        ReLayout()
    End Sub
    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)
        ReLayout()
    End Sub
    Protected Overrides Sub OnClientSizeChanged(e As EventArgs)
        MyBase.OnClientSizeChanged(e)
        ReLayout()
    End Sub

    ''' <summary>Places the rows, numbers them, splits pages and sizes an AutoHeight list.</summary>
    Private Sub ReLayout()
        If _InLayout Then Exit Sub
        _InLayout = True
        Try
            ' Rows fill the width left beside a vertical scrollbar when they overflow the view.
            Dim w = Width - If(BorderStyle = BorderStyle.None, 0, If(BorderStyle = BorderStyle.FixedSingle, 2, 4))
            If AutoScroll AndAlso Not AllowPaging AndAlso Not AutoHeight AndAlso Arrange(w, False) > ClientSize.Height Then w -= SystemInformation.VerticalScrollBarWidth
            Dim h = Arrange(w, True)
            If AutoHeight AndAlso h <> _ContentHeight Then
                Dim before = _ContentHeight
                _ContentHeight = h
                Height = h
                If h = 0 Then
                    RaiseEvent AutoHeightRemove(before)
                Else
                    RaiseEvent AutoReHeight(h, h - before)
                End If
            End If
        Finally
            _InLayout = False
        End Try
    End Sub

    ''' <summary>Works out (and with apply, sets) place, width, number and page of every row; returns the rows' height.</summary>
    Private Function Arrange(w As Integer, apply As Boolean) As Integer
        Dim org = If(AllowPaging, Point.Empty, AutoScrollPosition)
        Dim x = 0, y = 0, rowH = 0, pageTop = 0, pg = 1
        For i = 0 To _Items.Count - 1
            Dim it = _Items(i)
            Dim iw = If(it.NaturalWidth * 2 + Mig > w, w, it.NaturalWidth)
            If x > 0 AndAlso x + iw > w Then x = 0 : y += rowH + Mig : rowH = 0
            If AllowPaging AndAlso x = 0 AndAlso y > pageTop AndAlso y + it.Height > pageTop + ClientSize.Height Then pageTop = y : pg += 1
            If apply Then
                If it.Index <> i Then it.SetIndex(i)
                it.PageNo = pg
                it.Bounds = New Rectangle(x + org.X, y - pageTop + org.Y, iw, it.Height)
                If AllowPaging Then it.Visible = (pg = Page)
            End If
            x += iw + Mig : rowH = Math.Max(rowH, it.Height)
        Next
        If apply Then _Pages = pg
        Return If(_Items.Count = 0, 0, y + rowH)
    End Function

    ''' <summary>The row collection: changes to it add and remove the row controls.</summary>
    Private Class ItemList
        Inherits Collection(Of iGroupItem)
        Private ReadOnly _Owner As IGroupI
        Sub New(owner As IGroupI)
            _Owner = owner
        End Sub
        Protected Overrides Sub InsertItem(index As Integer, item As iGroupItem)
            MyBase.InsertItem(index, item)
            _Owner.Attach(item)
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            Dim item = Me(index)
            MyBase.RemoveItem(index)
            _Owner.Detach(item, index)
        End Sub
        Protected Overrides Sub ClearItems()
            Dim all = New List(Of iGroupItem)(Me)
            _Owner._Sel = Nothing
            MyBase.ClearItems()
            For Each it In all
                _Owner.Detach(it, 0)
            Next
        End Sub
    End Class
End Class
