Imports XsClass
Imports MiraVan

''' <summary>
''' The till's main window: it builds the sale (Till), shows the sale screen and follows the
''' engine's events. Typed text goes to XsUse.Text; Enter sells it; each function key of the
''' key table (ProcInfo) runs its job by id.
''' </summary>
Partial Public Class MainForm
    Inherits Form

    Public oTill As Till
    Public WithEvents Sale As XsSetInfo
    Public WithEvents XsUse As XsUseInfo
    Public WithEvents View As New SaleView
    Public WithEvents Right As New ParaRight
    Public WithEvents Cx As New CxLShow
    Public WithEvents TextInput As New TextBox
    Public LabDisplay As New Label
    Public oJzOk As New JzOk

    Public Sub New()
        Me.New(AppDomain.CurrentDomain.BaseDirectory)
    End Sub

    Public Sub New(ByVal sBase As String)
        Text = "Pos"
        ' The window takes the screen: the screen's controls scale with the font (by 7/6 under Mono), so the
        ' sale list needs about 810 wide, the right panel's tiles 280, and the touch keys (the right panel's
        ' height less 70) about 780 high.
        StartPosition = FormStartPosition.Manual
        Bounds = Screen.PrimaryScreen.WorkingArea
        KeyPreview = True
        oTill = New Till(sBase)
        Sale = oTill.Sale
        XsUse = Sale.XsUse
        Sale.GetPassword = AddressOf UiTools.GetPassWord
        Sale.GetCardId = AddressOf GetCardId
        Sale.GlobalSale.GetGlobalSelect = AddressOf GetGlobalSelect
        View.oPara = oTill.Para
        Cx.oPara = oTill.Para
        Cx.oCxs = Sale.Critical
        Right.Kpro = oTill.Kpro
        Right.Acc = oTill.Acc
        Dim pBottom As New Panel With {.Dock = DockStyle.Bottom, .Height = 64}
        TextInput.Dock = DockStyle.Top
        TextInput.Font = New Font(Font.FontFamily, 14)
        LabDisplay.Dock = DockStyle.Fill
        pBottom.Controls.AddRange({LabDisplay, TextInput})
        Dim pRight As New Panel With {.Dock = DockStyle.Right, .Width = 290}
        Right.Dock = DockStyle.Fill
        pRight.Controls.Add(Right)
        Cx.Dock = DockStyle.Bottom
        Cx.Height = 120
        Cx.oParent = New Panel
        View.Dock = DockStyle.Fill
        oJzOk.Visible = False
        Controls.AddRange({oJzOk, View, Cx, pRight, pBottom})
        ' The quick-sale tiles open their form over the right panel and type into the input.
        Right._ParentRight = pRight
        Right._TextBox = TextInput
        Right.SetValue(XsUse)
        Right.ShowClickPara()
        Right.InitQuickSale()
    End Sub

    Private Sub MainForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        TextInput.Focus()
    End Sub

    ''' <summary>Enter sells the typed code or barcode; a key of the key table runs its job.</summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        If keyData = Keys.Enter Then
            RunKey("XS")
            Return True
        End If
        Dim oItem = oTill.Kpro.Items.Find(Function(o) o.Key = keyData)
        If oItem IsNot Nothing Then
            RunKey(oItem.Id)
            Return True
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    ''' <summary>Runs a job by its id in the key table ("XS" sells what was typed).</summary>
    Public Sub RunKey(ByVal sId As String)
        If oJzOk.Visible Then
            ' The finished sale stays on the screen until the next key.
            oJzOk.Visible = False
            Sale.ClearMe(True, True)
        End If
        XsUse.Text = TextInput.Text
        TextInput.Text = ""
        If UCase(sId) = "XS" Then
            Sale.AddSp()
        ElseIf Not RunScreenJob(sId) Then
            oTill.Run(sId)
        End If
        ' The day close changes the date and serial the right panel shows.
        If UCase(sId) = "QT_RJ" Then Right.SetValue(XsUse)
        TextInput.Focus()
    End Sub

    Private Function GetCardId(ByVal sSaleMode As String) As String()
        Using f As New frmScanVip With {.Para = oTill.Para}
            f.ShowDialog(Me)
            Return {sSaleMode, If(f._Id = "", "", f.GetSeekMode), f._Id}
        End Using
    End Function

    Private Function GetGlobalSelect(ByVal oCxs As GlobalSaleItem) As List(Of seaPosTableInfo.CanSelectInfo)
        Using f As New SelectGlobalZs With {.oCx = oCxs}
            f.ShowDialog(Me)
            Return If(f.isOk, f.oCx1SelectEd, Nothing)
        End Using
    End Function

#Region "The sale screen follows the engine"
    Private Sub Sale_XsItemAdded(ByVal oXsItem As XsItemInfo) Handles Sale.XsItemAdded
        Dim o As New SaleItemGroup With {.oXsItem = oXsItem, .oiSale = View.ISaleI}
        o.SetHandler()
        View.Additem(o)
        o.SetValue()
    End Sub

    ''' <summary>The row of the line the sale dropped leaves the screen.</summary>
    Private Sub Sale_XsItemDeleted(ByVal sMode As String) Handles Sale.XsItemDeleted
        For Each o As GroupTools.iGroupItem In View.ISaleI.Items
            If TypeOf o Is SaleItemGroup AndAlso Not Sale.XsItems.Contains(CType(o, SaleItemGroup).oXsItem) Then
                View.ISaleI.RemoveItem(o)
                Exit For
            End If
        Next
        SelectNow()
    End Sub

    Private Sub Sale_XsOtherItemDeleted(ByVal oDel As XsItemInfo, ByVal sMode As String) Handles Sale.XsOtherItemDeleted
        View.RemoveOtherItem(oDel)
    End Sub

    Private Sub Sale_XsModeChanged(ByVal oMode As XsSetInfo.UiMode, ByVal sJzMode As String) Handles Sale.XsModeChanged
        If oMode = XsSetInfo.UiMode.JzMode Then
            View.Additem(NewXj())
        ElseIf View.IsJz Then
            View.ClearXj()
        End If
    End Sub

    ''' <summary>The subtotal row; with a points card (VipUseJFTs) it shows the sale's points and what is left to the next ones.</summary>
    Private Function NewXj() As SaleXj
        Dim oXj As New SaleXj
        Dim nJe As Decimal
        Dim nJf As Decimal
        If Sale.isVipJf(nJe, nJf) Then oXj.MakeJsJf(Sale.GetVipJf())
        oXj.XsJe = Sale.Hjje(XsSetInfo.HjMode.XS)
        oXj.Zkje = Sale.Hjje(XsSetInfo.HjMode.XJZK)
        oXj.ShowJfTs("VIP", nJe, nJf)
        Return oXj
    End Function

    Private Sub Sale_EClearXj() Handles Sale.EClearXj
        If View.IsJz Then View.ClearXj()
    End Sub

    Private Sub Sale_XsFkItemAdded(ByVal oXsFkItem As XsfkItemInfo) Handles Sale.XsFkItemAdded
        Dim o As New SaleJzItem With {.oXsFkItem = oXsFkItem}
        View.Additem(o)
        o.FkIndex = View.JzList.Count
    End Sub

    Private Sub Sale_XsFkItemDeleted(ByVal sMode As String) Handles Sale.XsFkItemDeleted
        Dim o = View.JzList.FirstOrDefault(Function(j) Not Sale.XsFkItems.Contains(j.oXsFkItem))
        If o IsNot Nothing Then View.SelectItem(o) : View.RemoveItem()
        SelectNow()
    End Sub

    Private Sub Sale_EDeleteAllXsFk(ByVal sMode As String) Handles Sale.EDeleteAllXsFk
        View.DeleteAllFk()
    End Sub

    Private Sub Sale_EFkFsChange(ByVal oXsFkItem As XsfkItemInfo) Handles Sale.EFkFsChange
        Dim o = View.JzList.FirstOrDefault(Function(j) j.oXsFkItem Is oXsFkItem)
        If o IsNot Nothing Then View.FkFsChange(o)
    End Sub

    Private Sub Sale_EndChange(ByVal sMode As String) Handles Sale.EEndChange, Sale.FEndChange, Sale.EAllStateEndChange
        View.oSaleTotal.Xsje = Sale.Hjje(XsSetInfo.HjMode.XS)
        View.oJzZq.Xsje = Sale.Hjje(XsSetInfo.HjMode.XS)
        View.oJzZq.Skje = Sale.Hjje(XsSetInfo.HjMode.SK)
        View.oJzZq.Zqje = Sale.Hjje(XsSetInfo.HjMode.ZQ)
        View.oJzZq.ItemSetValue()
        If View.GetXsItem IsNot Nothing Then View.ReSetItemShow()
        ' The subtotal bar and the discount tiles show the figures the change ended with.
        For Each oXj As SaleXj In View.ISaleI.Items.OfType(Of SaleXj)()
            oXj.XsJe = Sale.Hjje(XsSetInfo.HjMode.XS)
            oXj.Zkje = Sale.Hjje(XsSetInfo.HjMode.XJZK)
        Next
        View.ReDrawXjzk()
    End Sub

    Private Sub Sale_AllStateEndDelete(ByVal sMode As String) Handles Sale.EAllStateEndDelete
        View.AllStateEndDelete(sMode)
    End Sub

    ''' <summary>A subtotal discount added gets its tile, a deleted one loses it (the strip hides when
    ''' empty); a changed one is redrawn when the change ends (Sale_EndChange).</summary>
    Private Sub Sale_XjZkEndChange(ByVal sMode As String, ByVal oChangeXj As XjZkItemInfo) Handles Sale.EXjZkEndChange
        If sMode = "ADD" Then
            View.oXjzk.AddItems(oChangeXj, sMode)
            View.ShowXj()
        ElseIf sMode = "DELETED" Then
            View.RemoveXjzk(oChangeXj)
        End If
    End Sub

    ''' <summary>A recalled sale: its lines, payments and subtotal discounts come back on the screen; the
    ''' last line and payment are the current ones, as for an added line.</summary>
    Private Sub Sale_LoadXsItemAll(ByVal sMode As String) Handles Sale.ELoadXsItemAll
        For Each oXsItem As XsItemInfo In Sale.XsItems
            oXsItem.Index = Sale.XsItems.IndexOf(oXsItem)
            Sale.NowXs = oXsItem
            Sale_XsItemAdded(oXsItem)
        Next
        For Each oXsFkItem As XsfkItemInfo In Sale.XsFkItems
            Sale.NowXsfk = oXsFkItem
            Sale_XsFkItemAdded(oXsFkItem)
        Next
        View.LoadAllXjzk(Sale.XjZkItems, "SALE")
        If View.oXjzk.GetCount > 0 Then View.ShowXj()
    End Sub

    Private Sub Sale_ClearMe(ByVal sClear As String) Handles Sale._ClearMe
        ' The totals of the emptied sale, for the EEndChange that follows.
        Sale.JsXsHj()
        View.ClearMe()
        Cx.Clear()
        Right.SetValue(XsUse)
    End Sub

    Private Sub Sale_EJzOk(ByVal sMode As String) Handles Sale.EJzOk
        oJzOk.Xsje = Sale.Hjje(XsSetInfo.HjMode.XS)
        oJzOk.Skje = Sale.Hjje(XsSetInfo.HjMode.SK)
        oJzOk.Skfs = String.Join(" ", Sale.XsFkItems.Select(Function(f) f.Xsfk.fkfs.value.ToString))
        oJzOk.Showxx()
        oJzOk.Location = New Point((ClientSize.Width - oJzOk.Width) \ 2, (ClientSize.Height - oJzOk.Height) \ 2)
        oJzOk.Visible = True
        oJzOk.BringToFront()
        Right.SetValue(XsUse)
    End Sub

    Private Sub Sale_JzError(ByVal dVip As Boolean, ByVal sVipOnlyid As String) Handles Sale.JzError
        Using f As New JzError With {.VipOnlyid = sVipOnlyid}
            AddHandler f.PrintVipOnlyid, AddressOf Sale.PrintString
            f.ShowDialog(Me)
        End Using
    End Sub

    Private Sub XsUse_DisplayTextChanged(ByVal sText As String, ByVal oMode As XsUseInfo.ShowMode) Handles XsUse.DisplayTextChanged
        LabDisplay.Text = sText
    End Sub

    ''' <summary>The IC card read onto the sale (Nothing when the sale lets it go).</summary>
    Private Sub XsUse_E_Show_ICCardInfo(ByVal oIC As ICCard_APP.ICProperty) Handles XsUse.E_Show_ICCardInfo
        If oIC IsNot Nothing Then XsUse.DisplayText = "IC卡:" & oIC.vipInfo.vipMid & " " & oIC.vipInfo.vipMc
    End Sub

    Private Sub Sale_ShowVipFormFix(ByVal sTitle As String, ByVal sShow As String, ByVal sMode As String, ByVal dClose As Boolean) Handles Sale.ShowVipFormFix
        View.ShowXx = sTitle & " " & sShow
    End Sub

    Private Sub Sale_ShowMust(ByVal sShow As String) Handles Sale.ShowMust
        View.ShowXx = sShow
    End Sub

    ''' <summary>The clicked row (the row of the list holding the control clicked) is chosen before the list chooses it.</summary>
    Private Sub View_ItemClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles View.ItemClick
        Dim oRow As Control = sender
        Do Until TypeOf oRow Is GroupTools.iGroupItem AndAlso oRow.Parent Is View.ISaleI
            oRow = oRow.Parent
        Loop
        View.SelectItem(oRow)
        SelectNow()
    End Sub

    ''' <summary>The line or payment chosen on the screen is the one the next job works on.</summary>
    Private Sub SelectNow()
        If View.GetXsItem IsNot Nothing Then Sale.NowXs = View.GetXsItem
        If View.GetXsFkItem IsNot Nothing Then Sale.NowXsfk = View.GetXsFkItem
    End Sub
#End Region

#Region "Promotions"
    Private Sub Sale_ECxAdded(ByVal oCx As CxCritical.Critical, ByVal iNow As Integer, ByVal iAll As Integer, ByVal dbIsOpened As Boolean) Handles Sale.ECxAdded
        Cx.AddItemV2(oCx)
    End Sub

    Private Sub Sale_ECxDeleted(ByVal oCx As CxCritical.Critical) Handles Sale.ECxDeleted
        Cx.DeleteItem(oCx)
    End Sub

    Private Sub Sale_ECxChanged(ByVal oCx As CxCritical.Critical) Handles Sale.ECxChanged
        Cx.ChangedItem(oCx)
    End Sub

    Private Sub Sale_ECxHaved(ByVal oCx As CxCritical.Critical) Handles Sale.ECxHaved
        Cx.HavedItem(oCx)
    End Sub

    Private Sub Sale_ECxMakeCxslAfter() Handles Sale.ECxMakeCxslAfter
        Cx.oCxs = Sale.Critical
        Cx.oXsNow = Sale.NowXs
        Cx.MakeCxslAfter()
    End Sub

    Private Sub Cx_StartCx(ByVal oCx As CxCritical.Critical, ByVal oCx0SelectEd As List(Of seaPosTableInfo.Cx0Selected), ByVal oCx1SelectEd As List(Of seaPosTableInfo.Cx1Selected)) Handles Cx.StartCx
        Sale.StartCx(oCx, oCx0SelectEd, oCx1SelectEd)
    End Sub
#End Region
End Class
