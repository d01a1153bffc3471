' Hosts the touch sale screen: a designer-built item list (ISale) with a title panel above and,
' below it, either the running-total panel or the payment/change panel. Adding a SaleXj item
' switches the view into settlement (_IsJz), where only SaleJzItem_Touch payment rows can be
' selected and each one added or removed updates the change panel through _JzList. The change
' panel reads the paid amount back through the GetXsFkJe delegate wired in the constructor. A
' one-shot 30 ms timer repaints the message banner whenever ShowXx is set or the promotion panel
' pXj becomes visible. ClearMe resets every piece of this state for the next sale.
Imports System.Drawing.Drawing2D
Public Class SaleView_Touch
    Public oSaleTitle As SaleTitle_Touch
    Public oSaleTotal As SaleTotal_Touch '销售合计
    Public oJzZq As JzZq_Touch '加载找钱
    Public oXjzk As SaleXjZk '销售下架促销
    Public oPara As ParaInfoClass.ParaInfo
    Private oXj As SaleXj
    ''' <summary>
    ''' Payment rows in the order they were added; their position gives each row its 1-based
    ''' FkIndex.
    ''' </summary>
    Private _JzList As IList(Of SaleJzItem_Touch) '加载支付方式
    Private _IsJz As Boolean = False '是否现金结账
    Private _JzMode As String
    Public Event ItemClick(ByVal sender As Object, ByVal e As MouseEventArgs)
    Public Event ItemDbClick(ByVal sender As Object, ByVal e As MouseEventArgs)
    Private _Timer As Timer
    Private iNow As Integer = 10
    Private dJ As Boolean = False
    ''' <summary>
    ''' Height of pXj captured at construction, so ClearMe can restore it after SetXjZkHeight has
    ''' resized the panel.
    ''' </summary>
    Private _XjZkHeight As Integer = 0
    Private _oSelectColor As Color = New Color()

    ''' <summary>
    ''' Only "SALE" mode wires click events on group items, auto-selects new items and applies the
    ''' selection rules in ISale_ItemBeforeSelected.
    ''' </summary>
    Public sMode As String = "SALE"
    Public _ISpeed As Short = 10
    Private _ShowXx As String = ""
    Private _OffSetX As Integer = 0
    ''' <summary>
    ''' Vertical offset used when the banner text bitmap is drawn onto the banner background.
    ''' </summary>
    Private _OffSetY As Integer = 3

    ''' <summary>
    ''' A non-blank value shows the banner and starts the timer so DrawLightObj paints it. Blank or
    ''' whitespace hides it and stops the timer.
    ''' </summary>
    Public Property ShowXx() As String
        Get
            Return _ShowXx
        End Get
        Set(ByVal value As String)
            _ShowXx = value
            If value.Trim <> "" Then
                pShowXx.Visible = True
                _Timer.Start()
            Else
                pShowXx.Visible = False
                _Timer.Stop()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Propagated to both the change panel and the total panel so they share one speed value.
    ''' </summary>
    Public Property ISpeed() As Short
        Get
            Return _ISpeed
        End Get
        Set(ByVal value As Short)
            _ISpeed = value
            oJzZq.iSpeed = value
            oSaleTotal.iSpeed = value
        End Set
    End Property

    Public Property JzMode() As String
        Get
            Return _JzMode
        End Get
        Set(ByVal value As String)
            _JzMode = value
        End Set
    End Property

    Public Property IsJz() As Boolean
        Get
            Return _IsJz
        End Get
        Set(ByVal value As Boolean)
            _IsJz = value
        End Set
    End Property

    Public ReadOnly Property JzList() As IList(Of SaleJzItem_Touch)
        Get
            Return _JzList
        End Get
    End Property

    Public Sub ReSetShow()
        oSaleTotal.Xsje = 0
    End Sub


    Public Sub ChangeSelect()
    End Sub

    ''' <summary>
    ''' Recomputes heights of group items only, then assigns the current selection to itself so the
    ''' list re-lays out and redraws the selected row.
    ''' </summary>
    Public Sub AllStateEndChange(ByVal sMode As String)


        Dim oItem As Object
        For Each oItem In ISale.Items
            If oItem.GetType Is GetType(SaleItemGroup_Touch) Then
                ISale.ReBuildHeight(oItem)
            End If
        Next

        ISale.SelectItem = ISale.SelectItem
    End Sub
    Public Sub ReSelect()
    End Sub

    ''' <summary>
    ''' Same as AllStateEndChange but rebuilds the height of every item, whatever its type.
    ''' </summary>
    Public Sub AllStateEndDelete(ByVal sMode As String)
        Dim oItem As Object
        For Each oItem In ISale.Items

            ISale.ReBuildHeight(oItem)
        Next

        ISale.SelectItem = ISale.SelectItem
    End Sub

    ''' <summary>
    ''' Passed to oJzZq as a delegate so the change panel can ask for the total paid. It sums fkje
    ''' over every payment row, so an empty _JzList gives 0.
    ''' </summary>
    Private Function GetXsFkJe() As Decimal
        Dim Xsje As Decimal = 0
        Dim oItem As SaleJzItem_Touch
        For Each oItem In _JzList
            Xsje += oItem.oXsFkItem.Xsfk.fkje.value
        Next
        Return Xsje

    End Function

    Public Sub New()

        ' 此调用是设计器所必需的。
        InitializeComponent()
        ' 在 InitializeComponent() 调用之后添加任何初始化。
        oSaleTitle = New SaleTitle_Touch
        oSaleTotal = New SaleTotal_Touch
        oJzZq = New JzZq_Touch()

        ' Clearing the delegate first ensures only GetXsFkJe is attached after the assignment.
        oJzZq.GetXsFkJe = Nothing
        oJzZq.GetXsFkJe = AddressOf GetXsFkJe

        oSaleTitle.Dock = DockStyle.Fill
        oSaleTotal.Dock = DockStyle.Fill
        oJzZq.Dock = DockStyle.Fill

        oSaleTitle.Visible = True
        oSaleTotal.Visible = True
        oJzZq.Visible = False
        ' The total panel needs the list reference to read the items it summarises.
        oSaleTotal.oIsale = ISale

        Me.PTop.Controls.Add(oSaleTitle)
        Me.pShowXj.Controls.Add(oSaleTotal)
        Me.pShowXj.Controls.Add(oJzZq)

        _JzList = New List(Of SaleJzItem_Touch)
        _XjZkHeight = pXj.Height

        _Timer = New Timer
        oXjzk = New SaleXjZk
        ' Keeps the list's initial highlight color.
        _oSelectColor = ISale.SelectColor
        ' Removing before adding guarantees the height callback is attached exactly once.
        RemoveHandler oXjzk.SetHight, AddressOf SetXjZkHeight
        AddHandler oXjzk.SetHight, AddressOf SetXjZkHeight
        oXjzk.Parent = pZk
        oXjzk.iOldHeight = _XjZkHeight


        _Timer.Stop()
        _Timer.Interval = 30
        ' The tick stops the timer itself, so each Start produces exactly one banner repaint,
        ' about 30 ms later.
        AddHandler _Timer.Tick, AddressOf DrawLightObj
    End Sub

    ''' <summary>
    ''' Called by the promotion panel when its content height changes; the 20 pixel difference
    ''' leaves room around it. The selected row is scrolled back into view because the list's
    ''' visible area has changed.
    ''' </summary>
    Private Sub SetXjZkHeight(ByVal iReSet As Integer)
        pXj.Height = iReSet - 20
        ISale.ScrollTo(ISale.SelectItem)
    End Sub

    Private Sub DrawDh(ByVal iAlpha As Integer)

    End Sub

    ''' <summary>
    ''' Stops first so the draw is one-shot. It paints with CreateGraphics because it runs outside a
    ''' Paint event.
    ''' </summary>
    Private Sub DrawLightObj()
        _Timer.Stop()
        Using gPanel As Graphics = pShowXx.CreateGraphics
            DrawShowxx(gPanel)
        End Using

    End Sub

    Public Sub MoveToLast()

        If ISaleI.Items.Count > 0 Then
            ISale.ScrollTo(ISale.Items(ISale.Items.Count - 1))
        End If

    End Sub

    ''' <summary>
    ''' DoEvents lets the scroll and selection repaint run before the total panel is refreshed.
    ''' </summary>
    Public Sub SelectUp()
        ISale.SelectUp()
        ISale.ScrollTo(ISale.SelectItem)
        Application.DoEvents()
        oSaleTotal.ShowXsje(0, 0, 0, 0)
    End Sub

    Public Sub SelectDown()
        ISale.SelectDown()
        ISale.ScrollTo(ISale.SelectItem)
        Application.DoEvents()
        oSaleTotal.ShowXsje(0, 0, 0, 0)
    End Sub

    ''' <summary>
    ''' Payment rows and sale rows are torn down differently. A payment row leaves both _JzList and
    ''' the list, and the remaining rows are renumbered. For example, removing row 2 of 1,2,3 leaves
    ''' rows numbered 1,2, and the change panel is updated with the new count.
    ''' </summary>
    Public Sub RemoveItem()
        If ISale.SelectItem Is Nothing Then Exit Sub
        If ISale.SelectItem.GetType Is GetType(SaleJzItem_Touch) Then
            Dim oDel As SaleJzItem_Touch = ISale.SelectItem
            RemoveHandler oDel.ClickItem, AddressOf ClickItem
            RemoveHandler oDel.DbClickItem, AddressOf DbClickItem

            _JzList.Remove(oDel)
            ISale.RemoveItem()

            oDel.Dispose()

            Dim i As Integer = 0
            For Each oItem As SaleJzItem_Touch In _JzList
                oItem.FkIndex = (i + 1)
                i += 1
                oItem.Invalidate()
            Next

            oJzZq.XsFkItemCount = _JzList.Count
            oJzZq.ItemSetValue()

        Else
            ' Non-payment rows are only removed from the list and disposed by type; _JzList is not
            ' touched.
            Dim oDel As Control = ISale.SelectItem
            ISale.RemoveItem()
            If oDel.GetType Is GetType(SaleItemGroup_Touch) Then
                CType(oDel, SaleItemGroup_Touch).Dispose()
                RemoveHandler CType(oDel, SaleItemGroup_Touch).ClickItem, AddressOf ClickItem
                RemoveHandler CType(oDel, SaleItemGroup_Touch).DbClickItem, AddressOf DbClickItem

            End If
            If oDel.GetType Is GetType(SaleXj) Then
                CType(oDel, SaleXj).Dispose()
            End If
        End If
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Finds the first group row whose sale record equals oDel; if none matches, nothing is
    ''' removed. The loop casts every item to SaleItemGroup_Touch.
    ''' </summary>
    Public Sub RemoveOtherItem(ByVal oDel As XsClass.XsItemInfo)
        Dim oRemove As SaleItemGroup_Touch = Nothing
        For Each oItem As SaleItemGroup_Touch In ISale.Items
            If oItem.oXsItem.Equals(oDel) Then
                oRemove = oItem
                Exit For
            End If
        Next

        If Not oRemove Is Nothing Then
            ISale.RemoveItem(oRemove)
            oRemove.Dispose()
        End If
    End Sub


    ''' <summary>
    ''' Called after a payment method changes. It recomputes the row's values, repaints it, then
    ''' refreshes the change panel totals.
    ''' </summary>
    Public Sub FkFsChange(ByVal oItem As SaleJzItem_Touch)
        oItem.SetValue()
        oItem.Invalidate()
        oJzZq.ItemSetValue()
    End Sub

    ''' <summary>
    ''' Removes and disposes every payment row, then resets the change panel count to 0; the SaleXj
    ''' row and sale rows stay.
    ''' </summary>
    Public Sub DeleteAllFk()
        For Each oItem As SaleJzItem_Touch In _JzList
            ISale.RemoveItem(oItem)
            oItem.Dispose()
        Next

        _JzList.Clear()

        oJzZq.XsFkItemCount = _JzList.Count
        oJzZq.ItemSetValue()
    End Sub

    Public Sub ReSetItemShow()
        If ISaleI.SelectItem Is Nothing Then Exit Sub

        Call CType(ISaleI.SelectItem, SaleItemGroup_Touch).SetValue()
    End Sub

    Public Function SelectItem() As Object
        Return ISale.SelectItem
    End Function

    ''' <summary>
    ''' The item's type decides the side effects. A group row gets click forwarding in SALE mode.
    ''' SaleXj begins settlement: the change panel is zeroed, loaded with the sale amount and shown
    ''' in place of the totals. A payment row is appended to _JzList and counted. Remove-then-Add
    ''' keeps handlers single if the same control is added again.
    ''' </summary>
    Public Sub Additem(ByVal oItem As Control) '添加项目
        ISale.Additem(oItem)
        If sMode = "SALE" Then
            If oItem.GetType Is GetType(SaleItemGroup_Touch) Then
                RemoveHandler CType(oItem, SaleItemGroup_Touch).ClickItem, AddressOf ClickItem
                AddHandler CType(oItem, SaleItemGroup_Touch).ClickItem, AddressOf ClickItem
                RemoveHandler CType(oItem, SaleItemGroup_Touch).DbClickItem, AddressOf DbClickItem
                AddHandler CType(oItem, SaleItemGroup_Touch).DbClickItem, AddressOf DbClickItem

            End If

            ISale.SelectItem = oItem
            ISale.ScrollTo(oItem)
        End If

        If oItem.GetType Is GetType(SaleXj) Then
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
            ' Remembered so ClearXj can remove this settlement row later.
            oXj = oItem
        End If

        If oItem.GetType Is GetType(SaleJzItem_Touch) Then
            _JzList.Add(oItem)

            RemoveHandler CType(oItem, SaleJzItem_Touch).ClickItem, AddressOf ClickItem
            AddHandler CType(oItem, SaleJzItem_Touch).ClickItem, AddressOf ClickItem

            RemoveHandler CType(oItem, SaleJzItem_Touch).DbClickItem, AddressOf DbClickItem
            AddHandler CType(oItem, SaleJzItem_Touch).DbClickItem, AddressOf DbClickItem
            oJzZq.XsFkItemCount = _JzList.Count
            oJzZq.ItemSetValue()
        End If
    End Sub

    ''' <summary>
    ''' Scrolls the selection into view before re-raising the click to this control's subscribers.
    ''' </summary>
    Private Sub ClickItem(ByVal Sender As Object, ByVal e As MouseEventArgs)
        ISale.ScrollTo(ISale.SelectItem)
        RaiseEvent ItemClick(Sender, e)
    End Sub

    Private Sub DbClickItem(ByVal Sender As Object, ByVal e As MouseEventArgs)
        ISale.ScrollTo(ISale.SelectItem)
        RaiseEvent ItemDbClick(Sender, e)
    End Sub

    ''' <summary>
    ''' Zeros the sale amount, change, amount received and payment count on the change panel before
    ''' a new settlement or after a reset.
    ''' </summary>
    Private Sub ClearJzzq()
        oJzZq.Xsje = 0
        oJzZq.Zqje = 0
        oJzZq.Skje = 0
        oJzZq.XsFkItemCount = 0

    End Sub

    Public Function Count() As Integer '数量
        Return ISale.Items.Count
    End Function

    Public Sub SelectItem(ByVal oItem As Object)
        ISale.SelectItem = oItem
    End Sub

    Public ReadOnly Property ISaleI() As GroupTools.IGroupI
        Get
            Return ISale
        End Get
    End Property

    Public ReadOnly Property GetSelectItem() As SaleItemGroup_Touch
        Get
            Return ISale.SelectItem
        End Get
    End Property

    ''' <summary>
    ''' Returns the sale record only when the selection is a group row; otherwise it returns
    ''' Nothing.
    ''' </summary>
    Public ReadOnly Property GetXsItem() As XsClass.XsItemInfo
        Get
            If ISale.SelectItem Is Nothing Then
                Return Nothing
            End If

            If ISale.SelectItem.GetType Is GetType(SaleItemGroup_Touch) Then
                Return CType(ISale.SelectItem, SaleItemGroup_Touch).oXsItem
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Returns the payment record only when the selection is a payment row; otherwise it returns
    ''' Nothing.
    ''' </summary>
    Public ReadOnly Property GetXsFkItem() As XsClass.XsfkItemInfo
        Get
            If ISale.SelectItem Is Nothing Then
                Return Nothing
            End If

            If ISale.SelectItem.GetType Is GetType(SaleJzItem_Touch) Then
                Return CType(ISale.SelectItem, SaleJzItem_Touch).oXsFkItem
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Leaves settlement: it removes and disposes the SaleXj row added by Additem, selects the last
    ''' remaining row and shows the totals panel again. oXj must have been set by an earlier
    ''' Additem.
    ''' </summary>
    Public Sub ClearXj()

        ISale.RemoveItem(oXj)
        oXj.Dispose()
        _IsJz = False
        ISale.SelectLastItem()
        oJzZq.Visible = False
        oSaleTotal.Visible = True

    End Sub

    ''' <summary>
    ''' Full reset for a new sale: it hides the banner, which stops the timer, and detaches and
    ''' disposes every list item. It restores the Teal highlight that settlement may have changed to
    ''' Gray, zeros both panels and returns pXj to its original height, hidden.
    ''' </summary>
    Public Sub ClearMe()
        ShowXx = ""
        _JzList.Clear()
        oXjzk.Clear()
        If oXjzk.GetCount <= 0 Then HideXj()
        For Each oItem As Control In ISale.Items
            If oItem.GetType Is GetType(SaleItemGroup_Touch) Then
                RemoveHandler CType(oItem, SaleItemGroup_Touch).ClickItem, AddressOf ClickItem
                RemoveHandler CType(oItem, SaleItemGroup_Touch).DbClickItem, AddressOf DbClickItem
            End If
            If oItem.GetType Is GetType(SaleJzItem_Touch) Then
                RemoveHandler CType(oItem, SaleJzItem_Touch).ClickItem, AddressOf ClickItem
                RemoveHandler CType(oItem, SaleJzItem_Touch).DbClickItem, AddressOf DbClickItem
            End If
            oItem.Dispose()

            oItem = Nothing
        Next
        ISale.Items.Clear()
        ISale.Clear()
        ISale.SelectColor = Color.Teal
        _IsJz = False

        oSaleTotal.Xsje = 0
        ClearJzzq()
        oJzZq.Visible = False
        oSaleTotal.Visible = True

        oXjzk.Clear()
        oXj = Nothing
        pXj.Height = _XjZkHeight
        pXj.Visible = False
        ChangeSelect()
    End Sub
    Public Sub HideXj() '隐藏下架促销
        If Me.pXj.Visible = False Then Exit Sub
        pXj.Visible = False
    End Sub

    Public Sub ShowXj() '显示下架促销
        If Me.pXj.Visible = True Then Exit Sub
        pXj.Visible = True
    End Sub

    ''' <summary>
    ''' With paging enabled the list pages itself, so scrollbars are turned off; otherwise it
    ''' scrolls.
    ''' </summary>
    Private Sub SaleView_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If ISale.AllowPaging = True Then
            ISale.AutoScroll = False
        Else
            ISale.AutoScroll = True
        End If
    End Sub
    ''' <summary>
    ''' Rows whose sale remark marks them as returns get a dark red background when selected.
    ''' Selections that are empty or already disposed are ignored.
    ''' </summary>
    Private Sub ISale_ItemAfterSelected(ByVal oldSender As Object, ByVal sender As Object) Handles ISale.ItemAfterSelected

        If ISale.SelectItem Is Nothing Then Exit Sub
        If CType(ISaleI.SelectItem, Control).IsDisposed = True Then
            Exit Sub

        End If
        If ISaleI.SelectItem.GetType Is GetType(SaleItemGroup_Touch) Then
            If CType(ISaleI.SelectItem, SaleItemGroup_Touch).oXsItem.Xs.bz.value = "退货" Then
                ISaleI.SelectItem.backcolor = Color.DarkRed
            End If
        End If


    End Sub

    ''' <summary>
    ''' Sets dCancel to veto a selection. During settlement only payment rows can be selected, with
    ''' a gray highlight; any other row is refused and the color is reset to Teal. Outside
    ''' settlement a SaleXj row is highlighted without a border.
    ''' </summary>
    Private Sub ISale_ItemBeforeSelected(ByVal oldSender As Object, ByVal sender As Object, ByRef dCancel As Boolean) Handles ISale.ItemBeforeSelected
        If sMode <> "SALE" Then Exit Sub
        If oldSender Is Nothing Then Exit Sub
        If sender Is Nothing Then Exit Sub
        If _IsJz Then
            If sender.GetType Is GetType(SaleJzItem_Touch) Then
                ISale.SelectColor = Color.Gray
            Else
                ISale.SelectColor = Color.Teal
                dCancel = True
            End If
        Else
            If sender.GetType Is GetType(SaleXj) Then
                ISale.SelectShowBorderStyle = False
            Else
                ISale.SelectShowBorderStyle = True
            End If

        End If
    End Sub

    ''' <summary>
    ''' Draws a white rectangle outline into a bitmap 1/iBs the size of oRec, then draws that bitmap
    ''' scaled back up onto itself. For a 100x50 rectangle with iBs 5 and iWidth 1, the bitmap is
    ''' 20x10 and the inner rectangle is (3,3,16,6), shifted by -2,-2. The offset is 5*(1+5)=30 and
    ''' oGetOf is 15.
    ''' </summary>
    Private Function GetLightRec(ByVal oRec As Rectangle, Optional ByVal iAlpha As Short = 255, Optional ByVal iWidth As Short = 1, Optional ByVal iBs As Short = 5) As Bitmap

        '进行5倍缩放
        Dim bmp As New Bitmap(CInt(oRec.Width / iBs), CInt(oRec.Height / iBs))
        Dim g As Graphics = Graphics.FromImage(bmp)

        Dim gp As New GraphicsPath
        Dim oNewRc As New Rectangle(iWidth + 2, iWidth + 2, bmp.Width - (iWidth + 3), bmp.Height - (iWidth + 3))

        Dim p As New Pen(Color.FromArgb(iAlpha, Color.White), iWidth)
        Dim m As New Matrix(1, 0, 0, 1, -2, -2)
        g.Clear(Color.Black)
        g.SmoothingMode = SmoothingMode.AntiAlias
        g.InterpolationMode = InterpolationMode.HighQualityBicubic
        g.Transform = m
        g.DrawRectangle(p, oNewRc)
        Dim offset As Integer = (iBs * (iWidth + 5))
        Dim oGetOf As Integer = offset / 2
        g.DrawImage(bmp, 0, 0, (oRec.Width + offset), (oRec.Height + offset))

        g.DrawRectangle(p, oGetOf, oGetOf, oRec.Width, oRec.Height)
        p.Dispose()
        g.Dispose()
        gp.Dispose()
        m.Dispose()
        Return bmp

    End Function

    ''' <summary>
    ''' The timer can still be Nothing here because designer initialisation runs before the
    ''' constructor creates it. Showing the promotion panel schedules a banner repaint; hiding it
    ''' cancels one that is pending.
    ''' </summary>
    Private Sub pXj_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pXj.VisibleChanged
        If _Timer Is Nothing Then Exit Sub
        If pXj.Visible Then
            _Timer.Start()
        Else
            _Timer.Stop()
        End If


    End Sub


    ''' <summary>
    ''' Hiding the whole view also hides pXj, which stops the timer through pXj_VisibleChanged.
    ''' </summary>
    Private Sub SaleView_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then
            Me.pXj.Visible = False
        End If
    End Sub

    Public Sub StopTimer()
        pXj.Visible = False
        _Timer.Stop()
    End Sub


    Public Sub AddXjzk(ByVal oAdd As XsClass.XjZkItemInfo)
        oXjzk.AddItems(oAdd, "SALE")
        oXjzk.DrawMe()
    End Sub

    ''' <summary>
    ''' Only adds the promotions without redrawing; ReDrawXjzk draws them afterwards.
    ''' </summary>
    Public Sub LoadAllXjzk(ByVal oList As List(Of XsClass.XjZkItemInfo), ByVal sMode As String)
        For Each oShow As XsClass.XjZkItemInfo In oList
            oXjzk.AddItems(oShow, sMode)
        Next

    End Sub

    Public Sub ReDrawXjzk()
        oXjzk.DrawMe()
    End Sub

    ''' <summary>
    ''' Hides the promotion panel once its last entry is removed.
    ''' </summary>
    Public Sub RemoveXjzk(ByVal oDelete As XsClass.XjZkItemInfo)
        oXjzk.RemoveItem(oDelete)
        oXjzk.DrawMe()
        If oXjzk.GetCount <= 0 Then HideXj()
    End Sub

    ''' <summary>
    ''' Each repaint of pZk makes the promotion control recompute its positions before drawing.
    ''' </summary>
    Private Sub pZk_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pZk.Paint

        If Not oXjzk Is Nothing Then
            oXjzk.SetXy("REDRAW")
            oXjzk.DrawMe()

        End If
    End Sub

    Private Sub pShowXx_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pShowXx.Paint
        DrawShowxx(e.Graphics)
    End Sub

    ''' <summary>
    ''' Composes the banner off-screen: a black background, a semi-transparent lime fill, a red
    ''' border and halo text at _OffSetY. The result is copied to the target in one DrawImage. Blank
    ''' text draws nothing. Drawing errors are shown in a message box, and every GDI object is
    ''' disposed in Finally whether or not drawing succeeded.
    ''' </summary>
    Private Sub DrawShowxx(ByVal e As System.Drawing.Graphics)
        If _ShowXx.Trim = "" Then Exit Sub
        Dim bmp As Bitmap = New Bitmap(Me.pShowXx.Width, Me.pShowXx.Height)
        Dim g As Graphics = Graphics.FromImage(bmp)
        Dim oB As SolidBrush = New SolidBrush(Color.FromArgb(180, Color.Lime))
        Dim oP As Pen = New Pen(Color.Red, 4)
        Dim bTextBmp As Bitmap = Nothing
        Dim oFont As Font = New Font("黑体", 20, FontStyle.Bold)

        Try
            g.Clear(Color.Black)
            g.FillRectangle(oB, 0, 0, bmp.Width, bmp.Height)
            g.DrawRectangle(oP, 0, 0, bmp.Width, bmp.Height)

            bTextBmp = UiTools.halotextV2(g, pShowXx.ClientSize, _ShowXx, oFont, Color.FromArgb(80, Color.Black), Color.White, 2, 3, StringAlignment.Near)


            g.DrawImage(bTextBmp, 0, _OffSetY)
            e.DrawImage(bmp, 0, 0)
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            If Not bmp Is Nothing Then bmp.Dispose()
            If Not g Is Nothing Then g.Dispose()
            If Not oP Is Nothing Then oP.Dispose()
            If Not oB Is Nothing Then oB.Dispose()
            If Not bTextBmp Is Nothing Then bTextBmp.Dispose()
            If Not oFont Is Nothing Then oFont.Dispose()
        End Try
    End Sub
End Class
