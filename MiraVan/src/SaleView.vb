' Hosts the ISale item list together with a title header, a total panel and a JzZq panel. It
' routes three control types into that list: SaleItemGroup lines, one SaleXj entry and SaleJzItem
' entries. Adding a SaleXj switches the view into the Jz state, replacing the total panel with
' oJzZq. Each SaleJzItem added after that is kept in _JzList, which oJzZq counts and, through the
' GetXsFkJe callback, sums. Item clicks are re-raised as ItemClick and ItemDbClick after scrolling
' to the selection, and ClearXj or ClearMe must run to leave the Jz state.
Imports GroupTools
Imports ParaInfoClass
Imports XsClass
Imports MicrocodeShared
Imports seaPosTableInfo
Imports EnDe
Public Class SaleView
    ''' <summary>
    ''' Exposes the ISale list through its IGroupI interface so callers can use SelectItem and Items
    ''' without the concrete list type.
    ''' </summary>
    ReadOnly Property ISaleI() As IGroupI
        Get
            Return ISale
        End Get
    End Property
    ReadOnly Property GetSelectItem() As SaleItemGroup
        Get
            Return ISale.SelectItem
        End Get
    End Property
    ''' <summary>
    ''' The GetType comparison matches SaleItemGroup exactly, not subclasses, so any other selection
    ''' or no selection yields Nothing.
    ''' </summary>
    ReadOnly Property GetXsItem() As XsItemInfo
        Get
            If ISale.SelectItem Is Nothing Then Return Nothing
            If ISale.SelectItem.GetType = GetType(SaleItemGroup) Then
                Return CType(ISale.SelectItem, SaleItemGroup).oXsItem

            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' Mirrors GetXsItem for payment entries: only an exact SaleJzItem selection returns its
    ''' oXsFkItem.
    ''' </summary>
    ReadOnly Property GetXsFkItem() As XsfkItemInfo
        Get
            If ISale.SelectItem Is Nothing Then Return Nothing
            If ISale.SelectItem.GetType = GetType(SaleJzItem) Then
                Return CType(ISale.SelectItem, SaleJzItem).oXsFkItem
            Else
                Return Nothing
            End If
        End Get
    End Property
    Public oSaleTitle As SaleTitle
    Public oSaleTotal As SaleTotal

    Public oJzZq As JzZq
    Public oXjzk As SaleXjZk
    Dim oXj As SaleXj
    Public oPara As ParaInfo = Nothing
    Public Event ItemClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Event ItemDbClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    ReadOnly Property JzList() As IList(Of SaleJzItem)
        Get
            Return _JzList
        End Get
    End Property
  
    ''' <summary>
    ''' Holds SaleJzItem entries in the order they were added; RemoveItem renumbers FkIndex from
    ''' this order and GetXsFkJe sums over it.
    ''' </summary>
    Private _JzList As IList(Of SaleJzItem)
    ''' <summary>
    ''' Set when a SaleXj is added and cleared by ClearXj and ClearMe; while true,
    ''' ISale_ItemBeforeSelected cancels selection of anything except SaleJzItem entries.
    ''' </summary>
    Private _IsJz As Boolean = False
    Property IsJz() As Boolean
        Get
            Return _IsJz
        End Get
        Set(ByVal value As Boolean)
            _IsJz = value
        End Set
    End Property
    Private _JzMode As String
    Property JzMode() As String
        Get
            Return _JzMode
        End Get
        Set(ByVal value As String)
            _JzMode = value
        End Set
    End Property
    Private iNow As Integer = 10
    Private dJ As Boolean = False
   

    Private _XjZkHeight As Integer = 0

    Private _oSelectColor As New Color
    ''' <summary>
    ''' Additem wires SaleItemGroup events and moves the selection only when this equals "SALE", and
    ''' ItemBeforeSelected applies its rules only in that mode.
    ''' </summary>
    Public sMode As String = "SALE"
    Public _ISpeed As Short = 10
    ''' <summary>
    ''' The setter pushes the value into oJzZq and oSaleTotal, so it relies on the constructor
    ''' having created both.
    ''' </summary>
    Property ISpeed() As Short
        Get
            Return _ISpeed
        End Get
        Set(ByVal value As Short)
            _ISpeed = value
            oJzZq.iSpeed = value
            oSaleTotal.iSpeed = value
        End Set
    End Property
    Private _ShowXx As String = ""
    ''' <summary>
    ''' The panel shows only when the text is non-blank after trimming, so a value of "  " hides it.
    ''' </summary>
    Property ShowXx() As String
        Get
            Return _ShowXx
        End Get
        Set(ByVal value As String)
            _ShowXx = value
            lab_Showxx.Text = value
            If value.Trim <> "" Then
                pShowXx.Visible = True
            Else
                pShowXx.Visible = False
            End If
        End Set
    End Property
    Dim _OffSetX As Integer = 0
    Dim _OffSetY As Integer = 3

    ''' <summary>
    ''' Child controls are built after InitializeComponent because they are added into designer
    ''' panels. The pXj height read here is kept as the baseline that ClearMe restores.
    ''' </summary>
    Sub New()

        ' 此调用是设计器所必需的。
        InitializeComponent()
        oSaleTitle = New SaleTitle
        oSaleTotal = New SaleTotal
        oJzZq = New JzZq
        oJzZq.GetXsFkJe = Nothing
        ' Gives oJzZq a way to ask this view for the summed fkje of all tracked payment entries.
        oJzZq.GetXsFkJe = AddressOf GetXsFkJe
        oSaleTitle.Dock = DockStyle.Fill
        oSaleTotal.Dock = DockStyle.Fill
        oJzZq.Dock = DockStyle.Fill
        oSaleTitle.Visible = True
        oSaleTotal.Visible = True
        oJzZq.Visible = False
        ' Hands the same ISale list to the total panel so both work on one item collection.
        oSaleTotal.oIsale = ISale
        PTop.Controls.Add(oSaleTitle)
        pShowXj.Controls.Add(oSaleTotal)
        pShowXj.Controls.Add(oJzZq)
        _JzList = New List(Of SaleJzItem)
        _XjZkHeight = pXj.Height
        oXjzk = New SaleXjZk
        _oSelectColor = ISale.SelectColor
        ' Removing before adding keeps exactly one SetHight subscription; Additem uses the same
        ' pattern for item events.
        RemoveHandler oXjzk.SetHight, AddressOf SetXjZkHeight
        AddHandler oXjzk.SetHight, AddressOf SetXjZkHeight
        oXjzk.Parent = pZk
        oXjzk.iOldHeight = _XjZkHeight
        ' 在 InitializeComponent() 调用之后添加任何初始化。
    End Sub
    Public Sub ReSetItemShow()
        ' Refreshes the selected line's display by calling SetValue on it as a SaleItemGroup.
        If Not ISaleI.SelectItem Is Nothing Then
            CType(ISaleI.SelectItem, SaleItemGroup).SetValue()
        End If
    End Sub
    Public Sub ReSetShow()
        oSaleTotal.Xsje = 0
    End Sub
    Public Sub ChangeSelect()
    End Sub
    ''' <summary>
    ''' Recomputes the height of each SaleItemGroup, then assigns SelectItem its own value so the
    ''' selection is applied again against the new layout.
    ''' </summary>
    Public Sub AllStateEndChange(ByVal sMode As String)
        For Each oItem As Object In ISale.Items
            If oItem.GetType = GetType(SaleItemGroup) Then ISale.ReBuildHeight(oItem)
        Next
        ISale.SelectItem = ISale.SelectItem
    End Sub
    Public Sub ReSelect()
    End Sub
    ''' <summary>
    ''' Unlike AllStateEndChange, this recomputes heights for every item regardless of type.
    ''' </summary>
    Public Sub AllStateEndDelete(ByVal sMode As String)
        For Each oItem As Object In ISale.Items
            ISale.ReBuildHeight(oItem)
        Next
        ISale.SelectItem = ISale.SelectItem
    End Sub
    ''' <summary>
    ''' Handler for oXjzk.SetHight: resizes pXj, then scrolls so the selection stays visible in the
    ''' resized list area.
    ''' </summary>
    Private Sub SetXjZkHeight(ByVal iReSet As Integer)
        pXj.Height = iReSet
        ISale.ScrollTo(ISale.SelectItem)
    End Sub
    Private Sub DrawDh(ByVal iAlpha As Integer)
    End Sub

    Public Sub MoveToLast()
        ' The count guard avoids indexing an empty list; otherwise this scrolls to the item at
        ' Count - 1.
        If ISaleI.Items.Count > 0 Then ISale.ScrollTo(ISale.Items(ISale.Items.Count - 1))
    End Sub
    Public Sub SelectUp()
        ISale.SelectUp()
        ISale.ScrollTo(ISale.SelectItem)
        ' Resets the total display to zeros after the selection moves.
        oSaleTotal.ShowXsje(0, 0, 0, 0)
    End Sub
    Public Sub SelectDown()
        ISale.SelectDown()
        ISale.ScrollTo(ISale.SelectItem)
        oSaleTotal.ShowXsje(0, 0, 0, 0)
    End Sub

    ''' <summary>
    ''' Payment entries are detached, removed from both _JzList and ISale, and renumbered from 1.
    ''' For example, removing the second of three leaves indexes 1 and 2, and the new count is
    ''' pushed to oJzZq.
    ''' </summary>
    Public Sub RemoveItem()
        If ISale.SelectItem Is Nothing Then Exit Sub
        If ISale.SelectItem.GetType = GetType(SaleJzItem) Then
            Dim oRemove As SaleJzItem = ISale.SelectItem
            RemoveHandler oRemove.ClickItem, AddressOf ClickItem
            RemoveHandler oRemove.DbClickItem, AddressOf DbClickItem
            _JzList.Remove(oRemove)
            ISale.RemoveItem(oRemove)
            Dim i As Integer = 0
            For Each oJzItem As SaleJzItem In _JzList
                oJzItem.FkIndex = i + 1
                i = i + 1
            Next
            oJzZq.XsFkItemCount = _JzList.Count
            oJzZq.ItemSetValue()
        Else
            ' The selection is captured before ISale.RemoveItem() removes it, so its handlers can
            ' still be detached from the control afterward.
            Dim oBase As Control = ISale.SelectItem
            ISale.RemoveItem()
            If oBase.GetType = GetType(SaleItemGroup) Then
                RemoveHandler CType(oBase, SaleItemGroup).ClickItem, AddressOf ClickItem
                RemoveHandler CType(oBase, SaleItemGroup).DbClickItem, AddressOf DbClickItem

            End If
        End If
    End Sub
    ''' <summary>
    ''' Removes only the first SaleItemGroup whose oXsItem Equals oDel; when nothing matches, the
    ''' list is left unchanged.
    ''' </summary>
    Public Sub RemoveOtherItem(ByVal oDel As XsItemInfo)
        Dim oRemoveItem As SaleItemGroup = Nothing
        For Each oItemGroup As SaleItemGroup In ISale.Items
            If oItemGroup.oXsItem.Equals(oDel) = True Then
                oRemoveItem = oItemGroup
                Exit For
            End If
        Next
        If Not oRemoveItem Is Nothing Then
            ISale.RemoveItem(oRemoveItem)
        End If
    End Sub
    ''' <summary>
    ''' Redraws one payment entry after its values change, then refreshes oJzZq's figures.
    ''' </summary>
    Public Sub FkFsChange(ByVal oItem As SaleJzItem)
        oItem.SetValue()
        oItem.Invalidate()
        oJzZq.ItemSetValue()
    End Sub
    Public Sub DeleteAllFk()
        ' The loop enumerates _JzList while removing from ISale, not from _JzList, so the
        ' enumeration stays valid; the list is cleared afterward.
        For Each oJzItem As SaleJzItem In _JzList
            ISale.RemoveItem(oJzItem)
        Next
        _JzList.Clear()
        oJzZq.XsFkItemCount = _JzList.Count
        oJzZq.ItemSetValue()
    End Sub
    Function SelectItem() As Object
        Return ISale.SelectItem
    End Function
    ''' <summary>
    ''' 添加一个控件     支持 SaleItemGroup    SaleXj    SaleJzitem
    ''' </summary>
    ''' <param name="oItem"></param>
    ''' <remarks></remarks>
    Sub Additem(ByVal oItem As Control)
        ' Every item enters ISale first. In "SALE" mode the new item also becomes the selection
        ' and is scrolled into view.
        ISale.Additem(oItem)
        If sMode = "SALE" Then
            If oItem.GetType = GetType(SaleItemGroup) Then
                RemoveHandler CType(oItem, SaleItemGroup).ClickItem, AddressOf ClickItem
                AddHandler CType(oItem, SaleItemGroup).ClickItem, AddressOf ClickItem
                RemoveHandler CType(oItem, SaleItemGroup).DbClickItem, AddressOf DbClickItem
                AddHandler CType(oItem, SaleItemGroup).DbClickItem, AddressOf DbClickItem
            End If
            ISale.SelectItem = oItem
            ISale.ScrollTo(oItem)
        End If

        ' A SaleXj resets the JzZq values, seeds Xsje from the entry, enters the Jz state and
        ' swaps the panels. It is remembered in oXj so that ClearXj can remove it later.
        If oItem.GetType = GetType(SaleXj) Then
            RemoveHandler CType(oItem, SaleXj).ClickItem, AddressOf ClickItem
            AddHandler CType(oItem, SaleXj).ClickItem, AddressOf ClickItem
            RemoveHandler CType(oItem, SaleXj).DbClickItem, AddressOf DbClickItem
            AddHandler CType(oItem, SaleXj).DbClickItem, AddressOf DbClickItem
            ClearJzzq()
            oJzZq.Xsje = CType(oItem, SaleXj).XsJe
            _IsJz = True
            oSaleTotal.Visible = False
            oJzZq.Visible = True
            oJzZq.ItemSetValue()
            oXj = oItem
        End If
        ' Each SaleJzItem is appended to _JzList so its count, FkIndex order and fkje sum stay in
        ' step with the list.
        If oItem.GetType = GetType(SaleJzItem) Then
            _JzList.Add(oItem)
            RemoveHandler CType(oItem, SaleJzItem).ClickItem, AddressOf ClickItem
            AddHandler CType(oItem, SaleJzItem).ClickItem, AddressOf ClickItem
            RemoveHandler CType(oItem, SaleJzItem).DbClickItem, AddressOf DbClickItem
            AddHandler CType(oItem, SaleJzItem).DbClickItem, AddressOf DbClickItem
            oJzZq.XsFkItemCount = _JzList.Count
            oJzZq.ItemSetValue()
        End If
    End Sub
    ''' <summary>
    ''' Scrolls to the current selection before re-raising, so listeners see the clicked item
    ''' already in view.
    ''' </summary>
    Private Sub ClickItem(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ISale.ScrollTo(ISale.SelectItem)
        RaiseEvent ItemClick(Sender, e)
    End Sub
    Private Sub DbClickItem(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ISale.ScrollTo(ISale.SelectItem)
        RaiseEvent ItemDbClick(Sender, e)
    End Sub
    ''' <summary>
    ''' Zeros the four JzZq values but leaves panel visibility to the caller.
    ''' </summary>
    Private Sub ClearJzzq()
        oJzZq.Xsje = 0
        oJzZq.Zqje = 0
        oJzZq.Skje = 0
        oJzZq.XsFkItemCount = 0
    End Sub
    Function Count() As Integer
        Return ISale.Items.Count
    End Function
    Sub SelectItem(ByVal oItem As Object)
        ISale.SelectItem = oItem
    End Sub
    ''' <summary>
    ''' Leaves the Jz state by removing the remembered SaleXj, selecting the last item and restoring
    ''' the total panel; _JzList is not touched.
    ''' </summary>
    Sub ClearXj()
        ISale.RemoveItem(oXj)
        _IsJz = False
        ISale.SelectLastItem()
        oJzZq.Visible = False
        oSaleTotal.Visible = True
    End Sub
    ''' <summary>
    ''' Each step writes a trace line first, so after an exception the log shows the step reached.
    ''' The Catch logs the error, and the remaining steps are skipped.
    ''' </summary>
    Public Sub ClearMe()
        Try
            UiTools.WriteString("_JzList.Clear()")
            ShowXx = ""
            _JzList.Clear()
            UiTools.WriteString("oXjzk.Clear()")
            oXjzk.Clear()
            If oXjzk.GetCount() <= 0 Then
                UiTools.WriteString("HideXj")
                HideXj()
            End If
            ' Handlers are detached before ISale.Clear so removed items no longer raise events
            ' into this view.
            For Each oItem As Control In ISale.Items
                If oItem.GetType = GetType(SaleItemGroup) Then
                    RemoveHandler CType(oItem, SaleItemGroup).ClickItem, AddressOf ClickItem
                    RemoveHandler CType(oItem, SaleItemGroup).DbClickItem, AddressOf DbClickItem
                End If
                If oItem.GetType = GetType(SaleJzItem) Then
                    RemoveHandler CType(oItem, SaleJzItem).ClickItem, AddressOf ClickItem
                    RemoveHandler CType(oItem, SaleJzItem).DbClickItem, AddressOf DbClickItem
                End If


            Next
            UiTools.WriteString("Isale.Clear")
            ISale.Clear()
            UiTools.WriteString("Isale.color")
            ' Teal is the colour ItemBeforeSelected uses outside SaleJzItem selection, undoing any
            ' Gray left from the Jz state.
            ISale.SelectColor = Color.Teal
            _IsJz = False
            UiTools.WriteString("Isale.false")
            UiTools.WriteString("Isale.Xsje")
            oSaleTotal.Xsje = 0

            UiTools.WriteString("Isale.Visible True")
            ClearJzzq()
            oJzZq.Visible = False
            If oSaleTotal.Visible = False Then oSaleTotal.Visible = True
            UiTools.WriteString("oxjZk.Clear")
            oXjzk.Clear()
            UiTools.WriteString("oXj Nothing")
            oXj = Nothing
            ' Restores the pXj height captured in the constructor, undoing any SetHight resize.
            pXj.Height = _XjZkHeight
            UiTools.WriteString("Pxj.Visible Nothing")
            pXj.Visible = False
        Catch ex As Exception
            UiTools.WriteError(ex, "")
        End Try
    End Sub
    ''' <summary>
    ''' Skips the assignment when pXj is already hidden.
    ''' </summary>
    Public Sub HideXj()
        If pXj.Visible = False Then Exit Sub
        pXj.Visible = False
    End Sub
    ''' <summary>
    ''' Skips the assignment when pXj is already showing.
    ''' </summary>
    Sub ShowXj()
        If pXj.Visible = True Then Exit Sub
        pXj.Visible = True
    End Sub

    Private Sub SaleView_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' With paging enabled the list scrolls by pages, so automatic scrollbars are turned off;
        ' otherwise they are on.
        If ISale.AllowPaging = True Then
            ISale.AutoScroll = False
        Else
            ISale.AutoScroll = True
        End If
    End Sub

    ''' <summary>
    ''' After a selection, a SaleItemGroup whose Xs.bz value equals the fixed text gets a DarkRed
    ''' background. Disposed items are skipped.
    ''' </summary>
    Private Sub ISale_ItemAfterSelected(ByVal oldSender As Object, ByVal sender As Object) Handles ISale.ItemAfterSelected
        If ISale.SelectItem Is Nothing Then Exit Sub
        If ISaleI.SelectItem.IsDisposed = True Then Exit Sub
        If ISaleI.SelectItem.GetType = GetType(SaleItemGroup) Then
            Dim oSaleItem As SaleItemGroup = ISaleI.SelectItem
            If oSaleItem.oXsItem.Xs.bz.value = "退货" Then
                ISaleI.SelectItem.backcolor = Color.DarkRed
            End If

        End If
    End Sub
    ''' <summary>
    ''' Applies only in "SALE" mode with both an old and a new item. In the Jz state a SaleJzItem
    ''' gets Gray highlighting, while anything else is refused through the ByRef dCancel and the
    ''' colour is reset to Teal. Outside it, a SaleXj is highlighted without a border and everything
    ''' else with one.
    ''' </summary>
    Private Sub ISale_ItemBeforeSelected(ByVal oldSender As Object, ByVal sender As Object, ByRef dCancel As Boolean) Handles ISale.ItemBeforeSelected
        If sMode <> "SALE" Then Exit Sub
        If oldSender Is Nothing Then Exit Sub
        If sender Is Nothing Then Exit Sub
        If _IsJz = True Then
            If sender.GetType = GetType(SaleJzItem) Then
                ISale.SelectColor = Color.Gray
            Else
                ISale.SelectColor = Color.Teal
                dCancel = True
            End If

        Else
            If sender.GetType = GetType(SaleXj) Then
                ISale.SelectShowBorderStyle = False
            Else
                ISale.SelectShowBorderStyle = True
            End If


        End If
    End Sub

    Private Sub pXj_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pXj.VisibleChanged

    End Sub
    ''' <summary>
    ''' Hiding the whole view also hides pXj, so it is not left showing when the view returns.
    ''' </summary>
    Private Sub SaleView_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then
            pXj.Visible = False
        End If
    End Sub
    Sub StopTimer()
        pXj.Visible = False
    End Sub
    ''' <summary>
    ''' Adds under "SALE" and redraws at once. LoadAllXjzk adds in bulk with the caller's mode
    ''' without drawing, so ReDrawXjzk must follow it.
    ''' </summary>
    Sub AddXjzk(ByVal oAdd As XjZkItemInfo)
        oXjzk.AddItems(oAdd, "SALE")
        oXjzk.DrawMe()

    End Sub
    Sub LoadAllXjzk(ByVal oList As List(Of XjZkItemInfo), ByVal sMode As String)
        For Each oItem As XjZkItemInfo In oList
            oXjzk.AddItems(oItem, sMode)
        Next
    End Sub
    Sub ReDrawXjzk()
        oXjzk.DrawMe()
    End Sub
    ''' <summary>
    ''' Redraws after removal and hides pXj once no entries remain.
    ''' </summary>
    Sub RemoveXjzk(ByVal oDelete As XjZkItemInfo)
        oXjzk.RemoveItem(oDelete)
        oXjzk.DrawMe()
        If oXjzk.GetCount <= 0 Then HideXj()
    End Sub
    Private Sub pZk_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pZk.Paint
        ' Guards against a paint arriving before oXjzk exists; otherwise it repositions with
        ' "REDRAW" and redraws.
        If Not oXjzk Is Nothing Then
            oXjzk.SetXy("REDRAW")
            oXjzk.DrawMe()
        End If
    End Sub

    Private Sub pShowXx_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pShowXx.Paint
    End Sub
    ''' <summary>
    ''' Paints off-screen layers in order: black, a translucent lime fill at alpha 180, a 4-pixel
    ''' red border, then the halo text offset by _OffSetY. The result is copied onto e, and Finally
    ''' disposes every GDI object even after an error.
    ''' </summary>
    Private Sub DrawShowxx(ByVal e As Graphics)
        If _ShowXx.Trim = "" Then Exit Sub
        Dim oBitMap As New Bitmap(pShowXx.Width, pShowXx.Height)
        Dim g As Graphics = Graphics.FromImage(oBitMap)
        Dim oBrush As New SolidBrush(Color.FromArgb(180, Color.Lime))
        Dim oPen As New Pen(Color.Red, 4)
        Dim oBitMap2 As Bitmap = Nothing
        Try
            g.Clear(Color.Black)
            g.FillRectangle(oBrush, 0, 0, oBitMap.Width, oBitMap.Height)
            g.DrawRectangle(oPen, 0, 0, oBitMap.Width, oBitMap.Height)
            oBitMap2 = UiTools.halotextV2(g, pShowXx.ClientSize, _ShowXx, New Font("黑体", 20, FontStyle.Bold), Color.FromArgb(80, Color.Black), Color.White, 2, 3, StringAlignment.Near)
            g.DrawImage(oBitMap2, 0, _OffSetY)
            e.DrawImage(oBitMap, 0, 0)
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            If Not oBitMap Is Nothing Then oBitMap.Dispose()
            If Not g Is Nothing Then g.Dispose()
            If Not oPen Is Nothing Then oPen.Dispose()
            If Not oBrush Is Nothing Then oBrush.Dispose()
            If Not oBitMap2 Is Nothing Then oBitMap2.Dispose()

        End Try

    End Sub

    ''' <summary>
    ''' Sums fkje over _JzList, so an empty list gives 0 and entries of 30 and 20.5 give 50.5; oJzZq
    ''' calls this through its GetXsFkJe delegate.
    ''' </summary>
    Private Function GetXsFkJe() As Decimal
        Dim Je As Decimal = 0
        For Each ofkItem As SaleJzItem In _JzList
            Je = Je + ofkItem.oXsFkItem.Xsfk.fkje.value
        Next
        Return Je
    End Function
End Class
