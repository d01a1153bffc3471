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

    Public Event ItemAfterSelected(ByVal oldSender As Object, ByVal sender As Object)
    Public Event ItemBeforeSelected(ByVal oldSender As Object, ByVal sender As Object, ByRef dCancel As Boolean)
    Public Event AutoHeightRemove(ByVal iHeight As Integer)
    Public Event AutoReHeight(ByVal iHeight As Integer, ByVal iAddHeight As Integer)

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
        Set(ByVal value As Color)
            _SelectColor = value
            If _Sel IsNot Nothing Then _Sel.BackColor = value
        End Set
    End Property

    Public Property SelectIndex As Short
        Get
            Return CShort(_Items.IndexOf(_Sel))
        End Get
        Set(ByVal value As Short)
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
        Set(ByVal value As iGroupItem)
            Dim oOld As iGroupItem = _Sel
            If oOld Is Nothing AndAlso value Is Nothing Then Exit Property
            Dim dCancel As Boolean = False
            RaiseEvent ItemBeforeSelected(oOld, value, dCancel)
            If dCancel Then Exit Property
            If oOld IsNot Nothing AndAlso oOld IsNot value Then Unmark(oOld)
            _Sel = value
            If value IsNot Nothing Then Mark(value)
            RaiseEvent ItemAfterSelected(oOld, value)
        End Set
    End Property

    Private Sub Mark(ByVal oItem As iGroupItem)
        If Not oItem.Selected Then oItem.UnselectedColor = oItem.BackColor
        oItem.Selected = True
        oItem.BackColor = _SelectColor
        oItem.Invalidate()
    End Sub
    Private Sub Unmark(ByVal oItem As iGroupItem)
        If Not oItem.Selected Then Exit Sub
        oItem.Selected = False
        oItem.BackColor = oItem.UnselectedColor
        oItem.Invalidate()
    End Sub

    Public Sub Additem(ByVal oItem As iGroupItem)
        _Items.Add(oItem)
    End Sub
    ''' <summary>Removes the current row; the row that takes its place (or the new last row) becomes current.</summary>
    Public Sub RemoveItem()
        If _Sel IsNot Nothing Then RemoveItem(_Sel)
    End Sub
    Public Sub RemoveItem(ByVal oItem As iGroupItem)
        _Items.Remove(oItem)
    End Sub
    Public Sub Clear()
        _Items.Clear()
    End Sub
    Public Sub ReBuildHeight(ByVal oItem As iGroupItem)
        ReLayout()
    End Sub
    Public Sub AccountPages()
        ReLayout()
    End Sub
    Public Sub AccountShowPage(ByVal nPage As Short)
        Me.Page = CShort(Math.Max(1, Math.Min(nPage, _Pages)))
        ReLayout()
    End Sub
    Public Sub ScrollTo(ByVal oItem As iGroupItem)
        If oItem Is Nothing OrElse Not _Items.Contains(oItem) Then Exit Sub
        If AllowPaging Then
            If Page <> oItem.PageNo Then AccountShowPage(CShort(oItem.PageNo))
        Else
            ScrollControlIntoView(oItem)
        End If
    End Sub
    Public Sub SelectUp()
        If _Items.Count = 0 Then Exit Sub
        Dim nIndex As Integer = _Items.IndexOf(_Sel)
        SelectItem = _Items(If(nIndex < 0, _Items.Count - 1, Math.Max(0, nIndex - 1)))
        ScrollTo(_Sel)
    End Sub
    Public Sub SelectDown()
        If _Items.Count = 0 Then Exit Sub
        Dim nIndex As Integer = _Items.IndexOf(_Sel)
        SelectItem = _Items(Math.Min(_Items.Count - 1, nIndex + 1))
        ScrollTo(_Sel)
    End Sub
    Public Sub SelectLastItem()
        If _Items.Count > 0 Then
            SelectItem = _Items(_Items.Count - 1)
            ScrollTo(_Sel)
        End If
    End Sub

    Private Sub Attach(ByVal oItem As iGroupItem)
        oItem.MeParent = Me
        oItem.NaturalWidth = oItem.Width
        AddHandler oItem.SizeChanged, AddressOf RowSizeChanged
        Controls.Add(oItem)
        oItem.SetIndex(_Items.IndexOf(oItem))
        ReLayout()
    End Sub
    Private Sub Detach(ByVal oItem As iGroupItem, ByVal nIndex As Integer)
        RemoveHandler oItem.SizeChanged, AddressOf RowSizeChanged
        If oItem Is _Sel Then
            If _Items.Count = 0 Then
                SelectItem = Nothing
            Else
                SelectItem = _Items(Math.Min(nIndex, _Items.Count - 1))
            End If
            If oItem Is _Sel Then _Sel = Nothing
        End If
        Unmark(oItem)
        oItem.MeParent = Nothing
        Controls.Remove(oItem)
        ReLayout()
    End Sub
    ''' <summary>A click on a row (or a control in it) chooses the row, before the row raises ItemClick.</summary>
    Friend Sub RowClick(ByVal oRow As iGroupItem)
        If AllowSelected AndAlso oRow IsNot _Sel Then SelectItem = oRow
    End Sub
    Private Sub RowSizeChanged(ByVal sender As Object, ByVal e As EventArgs)
        ReLayout()
    End Sub
    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        ReLayout()
    End Sub
    Protected Overrides Sub OnClientSizeChanged(ByVal e As EventArgs)
        MyBase.OnClientSizeChanged(e)
        ReLayout()
    End Sub

    ''' <summary>Places the rows, numbers them, splits pages and sizes an AutoHeight list.</summary>
    Private Sub ReLayout()
        If _InLayout Then Exit Sub
        _InLayout = True
        Try
            ' Rows fill the width left beside a vertical scrollbar when they overflow the view.
            Dim nWidth As Integer = Width - If(BorderStyle = BorderStyle.None, 0, If(BorderStyle = BorderStyle.FixedSingle, 2, 4))
            If AutoScroll AndAlso Not AllowPaging AndAlso Not AutoHeight AndAlso Arrange(nWidth, False) > ClientSize.Height Then nWidth -= SystemInformation.VerticalScrollBarWidth
            Dim nHeight As Integer = Arrange(nWidth, True)
            Dim nBefore As Integer
            If AutoHeight AndAlso nHeight <> _ContentHeight Then
                nBefore = _ContentHeight
                _ContentHeight = nHeight
                Height = nHeight
                If nHeight = 0 Then
                    RaiseEvent AutoHeightRemove(nBefore)
                Else
                    RaiseEvent AutoReHeight(nHeight, nHeight - nBefore)
                End If
            End If
        Finally
            _InLayout = False
        End Try
    End Sub

    ''' <summary>Works out (and with apply, sets) place, width, number and page of every row; returns the rows' height.</summary>
    Private Function Arrange(ByVal nWidth As Integer, ByVal dApply As Boolean) As Integer
        Dim oOrg As Point = If(AllowPaging, Point.Empty, AutoScrollPosition)
        Dim nX As Integer = 0
        Dim nY As Integer = 0
        Dim nRowH As Integer = 0
        Dim nPageTop As Integer = 0
        Dim nPage As Integer = 1
        Dim oItem As iGroupItem
        Dim nItemW As Integer
        For i As Integer = 0 To _Items.Count - 1
            oItem = _Items(i)
            nItemW = If(oItem.NaturalWidth * 2 + Mig > nWidth, nWidth, oItem.NaturalWidth)
            If nX > 0 AndAlso nX + nItemW > nWidth Then
                nX = 0
                nY += nRowH + Mig
                nRowH = 0
            End If
            If AllowPaging AndAlso nX = 0 AndAlso nY > nPageTop AndAlso nY + oItem.Height > nPageTop + ClientSize.Height Then
                nPageTop = nY
                nPage += 1
            End If
            If dApply Then
                If oItem.Index <> i Then oItem.SetIndex(i)
                oItem.PageNo = nPage
                oItem.Bounds = New Rectangle(nX + oOrg.X, nY - nPageTop + oOrg.Y, nItemW, oItem.Height)
                If AllowPaging Then oItem.Visible = (nPage = Page)
            End If
            nX += nItemW + Mig
            nRowH = Math.Max(nRowH, oItem.Height)
        Next
        If dApply Then _Pages = nPage
        Return If(_Items.Count = 0, 0, nY + nRowH)
    End Function

    ''' <summary>The row collection: changes to it add and remove the row controls.</summary>
    Private Class ItemList
        Inherits Collection(Of iGroupItem)
        Private ReadOnly _Owner As IGroupI
        Sub New(ByVal oOwner As IGroupI)
            _Owner = oOwner
        End Sub
        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As iGroupItem)
            MyBase.InsertItem(index, item)
            _Owner.Attach(item)
        End Sub
        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            Dim oItem As iGroupItem = Me(index)
            MyBase.RemoveItem(index)
            _Owner.Detach(oItem, index)
        End Sub
        Protected Overrides Sub ClearItems()
            Dim oAll As New List(Of iGroupItem)(Me)
            _Owner._Sel = Nothing
            MyBase.ClearItems()
            For Each oItem As iGroupItem In oAll
                _Owner.Detach(oItem, 0)
            Next
        End Sub
    End Class
End Class
