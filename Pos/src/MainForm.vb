Imports XsClass
Imports MiraVan

''' <summary>
''' The till's main window: it builds the sale (Till), shows the sale screen and follows the
''' engine's events. Typed text goes to oXsUse.Text; Enter sells it; each function key of the
''' key table (ProcInfo) runs its job by id.
''' </summary>
Partial Public Class MainForm
    Inherits Form

    Public oTill As Till
    Public WithEvents oSale As XsSetInfo
    Public WithEvents oXsUse As XsUseInfo
    Public WithEvents oView As New SaleView
    Public WithEvents oRight As New ParaRight
    Public WithEvents oCxLShow As New CxLShow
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
        oSale = oTill.Sale
        oXsUse = oSale.XsUse
        oSale.GetPassword = AddressOf UiTools.GetPassWord
        oSale.GetCardId = AddressOf GetCardId
        oSale.GlobalSale.GetGlobalSelect = AddressOf GetGlobalSelect
        oView.oPara = oTill.Para
        oCxLShow.oPara = oTill.Para
        oCxLShow.oCxs = oSale.Critical
        oRight.Kpro = oTill.Kpro
        oRight.Acc = oTill.Acc
        Dim pBottom As New Panel With {.Dock = DockStyle.Bottom, .Height = 64}
        TextInput.Dock = DockStyle.Top
        TextInput.Font = New Font(Font.FontFamily, 14)
        LabDisplay.Dock = DockStyle.Fill
        pBottom.Controls.AddRange({LabDisplay, TextInput})
        Dim pRight As New Panel With {.Dock = DockStyle.Right, .Width = 290}
        oRight.Dock = DockStyle.Fill
        pRight.Controls.Add(oRight)
        oCxLShow.Dock = DockStyle.Bottom
        oCxLShow.Height = 120
        oCxLShow.oParent = New Panel
        oView.Dock = DockStyle.Fill
        oJzOk.Visible = False
        Controls.AddRange({oJzOk, oView, oCxLShow, pRight, pBottom})
        ' The quick-sale tiles open their form over the right panel and type into the input.
        oRight._ParentRight = pRight
        oRight._TextBox = TextInput
        oRight.SetValue(oXsUse)
        oRight.ShowClickPara()
        oRight.InitQuickSale()
    End Sub

    Private Sub MainForm_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        TextInput.Focus()
    End Sub

    ''' <summary>Enter sells the typed code or barcode; a key of the key table runs its job.</summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        If keyData = Keys.Enter Then
            RunKey("XS")
            Return True
        End If
        For Each oItem As ProcInfoClass.ProcItem In oTill.Kpro.Items
            If oItem.Key = keyData Then
                RunKey(oItem.Id)
                Return True
            End If
        Next
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    ''' <summary>Runs a job by its id in the key table ("XS" sells what was typed).</summary>
    Public Sub RunKey(ByVal sId As String)
        If oJzOk.Visible Then
            ' The finished sale stays on the screen until the next key.
            oJzOk.Visible = False
            oSale.ClearMe(True, True)
        End If
        oXsUse.Text = TextInput.Text
        TextInput.Text = ""
        If UCase(sId) = "XS" Then
            oSale.AddSp()
        ElseIf Not RunScreenJob(sId) Then
            oTill.Run(sId)
        End If
        ' The day close changes the date and serial the right panel shows.
        If UCase(sId) = "QT_RJ" Then oRight.SetValue(oXsUse)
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
    Private Sub oSale_XsItemAdded(ByVal oXsItem As XsItemInfo) Handles oSale.XsItemAdded
        Dim o As New SaleItemGroup With {.oXsItem = oXsItem, .oiSale = oView.ISaleI}
        o.SetHandler()
        oView.Additem(o)
        o.SetValue()
    End Sub

    ''' <summary>The row of the line the sale dropped leaves the screen.</summary>
    Private Sub oSale_XsItemDeleted(ByVal sMode As String) Handles oSale.XsItemDeleted
        For Each o As GroupTools.iGroupItem In oView.ISaleI.Items
            If TypeOf o Is SaleItemGroup AndAlso Not oSale.XsItems.Contains(CType(o, SaleItemGroup).oXsItem) Then
                oView.ISaleI.RemoveItem(o)
                Exit For
            End If
        Next
        SelectNow()
    End Sub

    Private Sub oSale_XsOtherItemDeleted(ByVal oDel As XsItemInfo, ByVal sMode As String) Handles oSale.XsOtherItemDeleted
        oView.RemoveOtherItem(oDel)
    End Sub

    Private Sub oSale_XsModeChanged(ByVal oMode As XsSetInfo.UiMode, ByVal sJzMode As String) Handles oSale.XsModeChanged
        If oMode = XsSetInfo.UiMode.JzMode Then
            oView.Additem(NewXj())
        ElseIf oView.IsJz Then
            oView.ClearXj()
        End If
    End Sub

    ''' <summary>The subtotal row; with a points card (VipUseJFTs) it shows the sale's points and what is left to the next ones.</summary>
    Private Function NewXj() As SaleXj
        Dim oXj As New SaleXj
        Dim nJe As Decimal
        Dim nJf As Decimal
        If oSale.isVipJf(nJe, nJf) Then oXj.MakeJsJf(oSale.GetVipJf())
        oXj.XsJe = oSale.Hjje(XsSetInfo.HjMode.XS)
        oXj.Zkje = oSale.Hjje(XsSetInfo.HjMode.XJZK)
        oXj.ShowJfTs("VIP", nJe, nJf)
        Return oXj
    End Function

    Private Sub oSale_EClearXj() Handles oSale.EClearXj
        If oView.IsJz Then oView.ClearXj()
    End Sub

    Private Sub oSale_XsFkItemAdded(ByVal oXsFkItem As XsfkItemInfo) Handles oSale.XsFkItemAdded
        Dim o As New SaleJzItem With {.oXsFkItem = oXsFkItem}
        oView.Additem(o)
        o.FkIndex = oView.JzList.Count
    End Sub

    Private Sub oSale_XsFkItemDeleted(ByVal sMode As String) Handles oSale.XsFkItemDeleted
        For Each o As SaleJzItem In oView.JzList
            If Not oSale.XsFkItems.Contains(o.oXsFkItem) Then
                oView.SelectItem(o)
                oView.RemoveItem()
                Exit For
            End If
        Next
        SelectNow()
    End Sub

    Private Sub oSale_EDeleteAllXsFk(ByVal sMode As String) Handles oSale.EDeleteAllXsFk
        oView.DeleteAllFk()
    End Sub

    Private Sub oSale_EFkFsChange(ByVal oXsFkItem As XsfkItemInfo) Handles oSale.EFkFsChange
        For Each o As SaleJzItem In oView.JzList
            If o.oXsFkItem Is oXsFkItem Then oView.FkFsChange(o)
        Next
    End Sub

    Private Sub oSale_EndChange(ByVal sMode As String) Handles oSale.EEndChange, oSale.FEndChange, oSale.EAllStateEndChange
        oView.oSaleTotal.Xsje = oSale.Hjje(XsSetInfo.HjMode.XS)
        oView.oJzZq.Xsje = oSale.Hjje(XsSetInfo.HjMode.XS)
        oView.oJzZq.Skje = oSale.Hjje(XsSetInfo.HjMode.SK)
        oView.oJzZq.Zqje = oSale.Hjje(XsSetInfo.HjMode.ZQ)
        oView.oJzZq.ItemSetValue()
        If oView.GetXsItem IsNot Nothing Then oView.ReSetItemShow()
        ' The subtotal bar and the discount tiles show the figures the change ended with.
        For Each oXj As SaleXj In oView.ISaleI.Items.OfType(Of SaleXj)()
            oXj.XsJe = oSale.Hjje(XsSetInfo.HjMode.XS)
            oXj.Zkje = oSale.Hjje(XsSetInfo.HjMode.XJZK)
        Next
        oView.ReDrawXjzk()
    End Sub

    Private Sub oSale_AllStateEndDelete(ByVal sMode As String) Handles oSale.EAllStateEndDelete
        oView.AllStateEndDelete(sMode)
    End Sub

    ''' <summary>A subtotal discount added gets its tile, a deleted one loses it (the strip hides when
    ''' empty); a changed one is redrawn when the change ends (oSale_EndChange).</summary>
    Private Sub oSale_XjZkEndChange(ByVal sMode As String, ByVal oChangeXj As XjZkItemInfo) Handles oSale.EXjZkEndChange
        If sMode = "ADD" Then
            oView.oXjzk.AddItems(oChangeXj, sMode)
            oView.ShowXj()
        ElseIf sMode = "DELETED" Then
            oView.RemoveXjzk(oChangeXj)
        End If
    End Sub

    ''' <summary>A recalled sale: its lines, payments and subtotal discounts come back on the screen; the
    ''' last line and payment are the current ones, as for an added line.</summary>
    Private Sub oSale_LoadXsItemAll(ByVal sMode As String) Handles oSale.ELoadXsItemAll
        For Each oXsItem As XsItemInfo In oSale.XsItems
            oTill.FollowAdd(oXsItem)
            oSale_XsItemAdded(oXsItem)
        Next
        For Each oXsFkItem As XsfkItemInfo In oSale.XsFkItems
            oTill.FollowFkAdd(oXsFkItem)
            oSale_XsFkItemAdded(oXsFkItem)
        Next
        oView.LoadAllXjzk(oSale.XjZkItems, "SALE")
        If oView.oXjzk.GetCount > 0 Then oView.ShowXj()
    End Sub

    Private Sub oSale_ClearMe(ByVal sClear As String) Handles oSale._ClearMe
        ' The totals of the emptied sale, for the EEndChange that follows.
        oSale.JsXsHj()
        oView.ClearMe()
        oCxLShow.Clear()
        oRight.SetValue(oXsUse)
    End Sub

    Private Sub oSale_EJzOk(ByVal sMode As String) Handles oSale.EJzOk
        oJzOk.Xsje = oSale.Hjje(XsSetInfo.HjMode.XS)
        oJzOk.Skje = oSale.Hjje(XsSetInfo.HjMode.SK)
        Dim sSkfs As String = ""
        For Each oXsFkItem As XsfkItemInfo In oSale.XsFkItems
            sSkfs &= If(sSkfs = "", "", " ") & oXsFkItem.Xsfk.fkfs.value.ToString
        Next
        oJzOk.Skfs = sSkfs
        oJzOk.Showxx()
        oJzOk.Location = New Point((ClientSize.Width - oJzOk.Width) \ 2, (ClientSize.Height - oJzOk.Height) \ 2)
        oJzOk.Visible = True
        oJzOk.BringToFront()
        oRight.SetValue(oXsUse)
    End Sub

    Private Sub oSale_JzError(ByVal dVip As Boolean, ByVal sVipOnlyid As String) Handles oSale.JzError
        Using f As New JzError With {.VipOnlyid = sVipOnlyid}
            AddHandler f.PrintVipOnlyid, AddressOf oSale.PrintString
            f.ShowDialog(Me)
        End Using
    End Sub

    Private Sub oXsUse_DisplayTextChanged(ByVal sText As String, ByVal oMode As XsUseInfo.ShowMode) Handles oXsUse.DisplayTextChanged
        LabDisplay.Text = sText
    End Sub

    ''' <summary>The IC card read onto the sale (Nothing when the sale lets it go).</summary>
    Private Sub oXsUse_E_Show_ICCardInfo(ByVal oIC As ICCard_APP.ICProperty) Handles oXsUse.E_Show_ICCardInfo
        If oIC IsNot Nothing Then oXsUse.DisplayText = "IC卡:" & oIC.vipInfo.vipMid & " " & oIC.vipInfo.vipMc
    End Sub

    Private Sub oSale_ShowVipFormFix(ByVal sTitle As String, ByVal sShow As String, ByVal sMode As String, ByVal dClose As Boolean) Handles oSale.ShowVipFormFix
        oView.ShowXx = sTitle & " " & sShow
    End Sub

    Private Sub oSale_ShowMust(ByVal sShow As String) Handles oSale.ShowMust
        oView.ShowXx = sShow
    End Sub

    Private Sub oView_ItemClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles oView.ItemClick
        SelectNow()
    End Sub

    ''' <summary>The line or payment chosen on the screen is the one the next job works on.</summary>
    Private Sub SelectNow()
        If oView.GetXsItem IsNot Nothing Then oSale.NowXs = oView.GetXsItem
        If oView.GetXsFkItem IsNot Nothing Then oSale.NowXsfk = oView.GetXsFkItem
    End Sub
#End Region

#Region "Promotions"
    Private Sub oSale_ECxAdded(ByVal oCx As CxCritical.Critical, ByVal iNow As Integer, ByVal iAll As Integer, ByVal dbIsOpened As Boolean) Handles oSale.ECxAdded
        oCxLShow.AddItemV2(oCx)
    End Sub

    Private Sub oSale_ECxDeleted(ByVal oCx As CxCritical.Critical) Handles oSale.ECxDeleted
        oCxLShow.DeleteItem(oCx)
    End Sub

    Private Sub oSale_ECxChanged(ByVal oCx As CxCritical.Critical) Handles oSale.ECxChanged
        oCxLShow.ChangedItem(oCx)
    End Sub

    Private Sub oSale_ECxHaved(ByVal oCx As CxCritical.Critical) Handles oSale.ECxHaved
        oCxLShow.HavedItem(oCx)
    End Sub

    Private Sub oSale_ECxMakeCxslAfter() Handles oSale.ECxMakeCxslAfter
        oCxLShow.oCxs = oSale.Critical
        oCxLShow.oXsNow = oSale.NowXs
        oCxLShow.MakeCxslAfter()
    End Sub

    Private Sub oCxLShow_StartCx(ByVal oCx As CxCritical.Critical, ByVal oCx0SelectEd As List(Of seaPosTableInfo.Cx0Selected), ByVal oCx1SelectEd As List(Of seaPosTableInfo.Cx1Selected)) Handles oCxLShow.StartCx
        oSale.StartCx(oCx, oCx0SelectEd, oCx1SelectEd)
    End Sub
#End Region
End Class
