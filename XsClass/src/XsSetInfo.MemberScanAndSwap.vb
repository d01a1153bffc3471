' Handles scanning of member and voucher cards at the till and swapping a package item for another
' product. ScanVip checks the scan-order rule and the current mode, then reads the card code
' through GetVipId. VipOk rejects a card already used as a payment item and sends codes starting
' with Q or O to the voucher lookup, and all others to the member lookup. Both lookups call the
' WCF service: a reply of two bytes or fewer is a status code for CheckReturnOk, and a longer
' reply is unzipped into a DataSet and built into an XsCardItemInfo. In sale mode the card joins
' _SaleCardItems, and StartLY then adds its package items through LyAddSp, which ChangeToOtherSp
' can later swap.
Imports seaPosTableInfo
Imports Esc_Print
Imports System.Drawing.Printing
Imports System.Xml.Serialization
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Windows.Forms
Imports System.Security.Cryptography
Imports ICCard_APP
Imports System.Collections.Generic

Partial Public Class XsSetInfo
    Implements IDisposable



    Public Function VipChangePassword(ByVal sCardId As String, ByVal sNewPassword As String) As Boolean
        Dim AccWcfData As New GetWcfDataSet.AccWcfData(XsUse.Para.WcfSetupFile)
        Dim dsVip As DataSet = Nothing
        Dim bVip As Byte()
        bVip = Nothing
        Dim sySyRq As String
        XsUse.DisplayText = "正在查找并更新会员消费密码..."
        RaiseEvent ShowVipForm("会员", "正在查找并更新会员消费密码...(20秒后超时.)", "", False)
        sySyRq = ""
        Try
            ' The new password is passed twice, and only the exact reply "OK" counts as success;
            ' any other text is shown to the user as the error.
            sySyRq = AccWcfData.changeVipPassword(XsUse.Sc, XsUse.Jqh, XsUse.Sky, sCardId, sNewPassword, sNewPassword, "", Nothing)
            If sySyRq <> "OK" Then
                ShowFormFix("更改会员消费密码", "错误!!" & sySyRq, "", False)
                Return False
            End If
            Return True
        Catch ex As Exception
            ShowFormFix("更改会员消费密码", "更改错误!!" & ex.Message, "", False)
            Return False
        Finally
            ' The Finally block sends the closing form event on success, on error return and on
            ' exception alike.
            RaiseEvent ShowVipForm("会员", "正在查找会员...", "", True)
        End Try
    End Function

    ''' <summary>
    ''' Looks up a member for display only: the result goes out through ShowSeekVip and is not added
    ''' to _SaleCardItems or the sale.
    ''' </summary>
    Private Function VipZSeekok(ByVal sVipId() As String) As Boolean
        Dim AccWcfData As New GetWcfDataSet.AccWcfData(XsUse.Para.WcfSetupFile)
        Dim dsVip As DataSet = Nothing
        Dim bVip As Byte()
        bVip = Nothing
        XsUse.DisplayText = "正在查找会员..."
        RaiseEvent ShowVipForm("会员", "正在查找会员...(20秒后超时.)", "", False)
        bVip = AccWcfData.GetSeekZVip(sVipId(0), XsUse.Sc, XsUse.Skj, XsUse.Sky, sVipId(1), sVipId(2))
        RaiseEvent ShowVipForm("会员", "正在查找会员...", "", True)
        If bVip Is Nothing Then
            XsUse.DisplayText = "无法连接服务器.网络错误!"
            Return False
        End If
        ' A reply this short is treated as a status code. CheckReturnOk returns True for any code
        ' it does not know, and the bytes are then unzipped as data.
        If bVip.Length <= 2 Then
            If CheckReturnOk(sVipId(0), System.Text.Encoding.Default.GetString(bVip)) = False Then Return False
        End If
        dsVip = AccWcfData.GetZipSDataSet(bVip)
        '取物品信息
        Dim TmpinfoItem As New XsCardItemInfo
        TmpinfoItem.MakeInfoByDataSet(dsVip, sVipId)
        RaiseEvent ShowSeekVip("会员", "会员查询", TmpinfoItem, Me)
        Return True
    End Function
  
    ''' <summary>
    ''' sSaleMode is the mode tag ("XS" for sale, "JZ" for checkout), which is passed on to
    ''' GetCardId and the service lookups.
    ''' </summary>
    Public Sub ScanVip(ByVal sSaleMode As String)
        If XsMode = UiMode.SaleMode Then

            ' Before-style values allow a scan only while the sale has no items, and after-style
            ' values only once it has items. Any other setting imposes no order.
            Select Case XsUse.Para.VipScanStyle.Value
                Case "之前", "前", "无商品", "置前"
                    If XsItems.Count > 0 Then
                        XsUse.DisplayText = "【刷卡置前模式】,必须在销售【之前】刷卡!!"
                        Return
                    End If
                Case "之后", "后", "有商品", "置后"
                    If XsItems.Count <= 0 Then
                        XsUse.DisplayText = "【刷卡置后模式】,必须在销售【之后】刷卡!!"
                        Return
                    End If
            End Select
        End If

        If sSaleMode = "XS" Then
            ' When isJZVip is true, a held card plus sale items sends control to JZMore instead of
            ' a new scan. A held card with no items falls through and scans again, and no held
            ' card stops the scan.
            If isJZVip() Then
                If SaleCardItems.Count > 0 Then
                    If XsItems.Count > 0 Then
                        JZMore(True)
                        Return
                    End If
                Else
                    XsUse.DisplayText = "已经有会员信息!请先取消"
                    Return
                End If
            End If
        Else
            If ifCanUseVip() = False Then
                Return
            End If
        End If
        Dim sVipId As String()
        sVipId = GetVipId(sSaleMode)
        ' An empty second element means no card code was read, so nothing is looked up.
        If sVipId(1) = "" Then
            Return
        End If
        VipOk(sVipId)
    End Sub

    Private Function VipQok(ByVal sVipId() As String) As Boolean
        Dim AccWcfData As New GetWcfDataSet.AccWcfData(XsUse.Para.WcfSetupFile)
        Dim dsVip As DataSet = Nothing
        Dim bVip As Byte()
        bVip = Nothing
        XsUse.DisplayText = "正在查找票券..."
        Dim TS As String
        ' Drops the one-letter prefix before the lookup, e.g. "Q12345" becomes "12345". VipOk only
        ' routes codes that start with Q or O here, so the code has at least one character and
        ' Mid's length is never negative.
        TS = Mid(sVipId(2), 2, sVipId(2).Length - 1)

        RaiseEvent ShowVipForm("票券", "正在查找票券...(20秒后超时.)", "", False)
        bVip = AccWcfData.GetQVip(sVipId(0), XsUse.Sc, XsUse.Skj, XsUse.Sky, sVipId(1), TS)
        RaiseEvent ShowVipForm("票券", "正在查找票券...", "", True)
        If bVip Is Nothing Then
            ShowFormFix("会员刷卡【失败】", "无法连接服务器.网络错误!" & vbCrLf & "造失败的原因最大的可能是网络延迟问题!!", "会员刷卡【失败】", False)
            XsUse.DisplayText = "无法连接服务器.网络错误!"
            Return False
        End If
        If bVip.Length <= 2 Then
            If CheckReturnOk(sVipId(0), System.Text.Encoding.Default.GetString(bVip)) = False Then Return False
        End If
        dsVip = AccWcfData.GetZipSDataSet(bVip)
        '取物品信息
        Dim TmpinfoItem As New XsCardItemInfo
        TmpinfoItem.MakeInfoByDataSet(dsVip, sVipId)
        ' The mode is compared case-insensitively here. VipOk's follow-up step at the end tests
        ' sVipId(0) = "XS" exactly.
        If UCase(sVipId(0)) = "XS" Then
            _SaleCardItems.Add(TmpinfoItem)
            XsUse.VipMode = True
        End If
        If UCase(sVipId(0)) = "JZ" Then
            JzVipLy(TmpinfoItem)
            JzVip(TmpinfoItem)
        End If
        Return True
    End Function

    Private Function VipZok(ByVal sVipId() As String) As Boolean
        Dim AccWcfData As New GetWcfDataSet.AccWcfData(XsUse.Para.WcfSetupFile)
        Dim dsVip As DataSet = Nothing
        Dim bVip As Byte()
        bVip = Nothing
        XsUse.DisplayText = "正在查找会员..."

        RaiseEvent ShowVipForm("会员", "正在查找会员...(20秒后超时.)", "", False)
        bVip = AccWcfData.GetZVip(sVipId(0), XsUse.Sc, XsUse.Skj, XsUse.Sky, sVipId(1), sVipId(2))
        RaiseEvent ShowVipForm("会员", "正在查找会员...", "", True)
        If bVip Is Nothing Then
            XsUse.DisplayText = "无法连接服务器.网络错误!"
            Return False
        End If
        If bVip.Length <= 2 Then
            If CheckReturnOk(sVipId(0), System.Text.Encoding.Default.GetString(bVip)) = False Then Return False
        End If
        dsVip = AccWcfData.GetZipSDataSet(bVip)
        '取物品信息
        Dim TmpinfoItem As New XsCardItemInfo
        TmpinfoItem.MakeInfoByDataSet(dsVip, sVipId)
        If UCase(sVipId(0)) = "XS" Then
            XsUse.DisplayText = "刷卡成功!"
            _SaleCardItems.Add(TmpinfoItem)
            XsUse.VipMode = True
        End If
        If UCase(sVipId(0)) = "JZ" Then
            JzVipLy(TmpinfoItem)
            JzVip(TmpinfoItem)
        End If
        ' The birthday greeting is shown after a successful member lookup in any mode, not only in
        ' sale mode.
        If checkVipSr(TmpinfoItem.Card.sr.value) = True Then
            ShowFormFix("会员生日快乐!!", "【生日快乐】❤" + TmpinfoItem.Card.mc.value + "❤" + vbCrLf + getSrDate(TmpinfoItem.Card.sr.value), "生日快乐", False)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Returns the birthday as month and day, e.g. "1990-05-17" gives "05-17". Text that Date.Parse
    ''' cannot read gives "".
    ''' </summary>
    Public Function getSrDate(ByVal sVipSrdate As String) As String
        Dim dtSr As DateTime = Date.Now
        Dim sPhoneSr As String = ""
        Try
            dtSr = Date.Parse(sVipSrdate)
            sPhoneSr = Format(dtSr, "MM-dd")
            Return sPhoneSr
        Catch ex As Exception
            Return ""
        End Try
        
    End Function

    ''' <summary>
    ''' Compares only month and day with today's date. For "1990-05-17" on May 17, both sides are
    ''' "0517" and the result is True. Blank or unparseable text gives False.
    ''' </summary>
    Public Function checkVipSr(ByVal sVipSrDate As String) As Boolean
        If sVipSrDate.Trim = "" Then Return False
        Dim dt As DateTime = Date.Now
        Dim sPhoneSr As String = ""
        Dim sSystemSr As String = Format(Date.Now, "MMdd")
        Try
            dt = Date.Parse(sVipSrDate)
            sPhoneSr = Format(dt, "MMdd")
            If sPhoneSr = sSystemSr Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Turns a short service reply into a message on both the status line and the VIP form. Each
    ''' known code returns False, and matching is case-insensitive.
    ''' </summary>
    Private Function CheckReturnOk(ByVal sSaleMode As String, ByVal sPara As String) As Boolean
        Select Case UCase(sPara)
            Case "FF"
                XsUse.DisplayText = "没有正常连接!"
                RaiseEvent ShowVipFormFix("VIP", "没有正常连接!!!", "", False)
                Return False
            Case "NO"
                XsUse.DisplayText = "没有找到这个会员信息"
                RaiseEvent ShowVipFormFix("VIP", "没有找到这个会员信息!!!", "", False)
                Return False
            Case "QN"
                XsUse.DisplayText = "票券状态为[N]:无效"
                RaiseEvent ShowVipFormFix("VIP", "票券状态为[N]:无效!!!", "", False)
                Return False
            Case "GQ"
                XsUse.DisplayText = "此会员信息已经[过期]"
                RaiseEvent ShowVipFormFix("VIP", "此会员信息已经[过期]!!!", "", False)
                Return False
            Case "NJ"
                XsUse.DisplayText = "此会员信息生效但【未激活】"
                RaiseEvent ShowVipFormFix("VIP", "此会员信息生效但【未激活】!!!", "", False)
                Return False
            Case "GS"
                XsUse.DisplayText = "此会员信息已经[挂失]"
                RaiseEvent ShowVipFormFix("VIP", "此会员信息已经[挂失]!!!", "", False)
                Return False
            Case "ZF"
                XsUse.DisplayText = "此会员信息已经[作废]"
                RaiseEvent ShowVipFormFix("VIP", "此会员信息已经[作废]!!!", "", False)
                Return False
            Case "TY"
                XsUse.DisplayText = "此会员信息已经[停用]"
                RaiseEvent ShowVipFormFix("VIP", "此会员信息已经[停用]!!!", "", False)
                Return False
            Case "ND"
                XsUse.DisplayText = "会员信息没有安排业务"
                RaiseEvent ShowVipFormFix("VIP", "会员信息没有安排业务!!!", "", False)
                Return False
            Case "NG"
                XsUse.DisplayText = "没有发现此会员的业务组"
                RaiseEvent ShowVipFormFix("VIP", "没有发现此会员的业务组!!!", "", False)
                Return False
            Case "NL"
                XsUse.DisplayText = "没有发现此会员的业务项目"
                RaiseEvent ShowVipFormFix("VIP", "没有发现此会员的业务项目!!!", "", False)
                Return False
            Case "X"
                XsUse.DisplayText = "VIP安全设备被停用"
                RaiseEvent ShowVipFormFix("VIP", "VIP安全设备被停用!!!", "", False)
                Return False
            Case "D"
                XsUse.DisplayText = "VIP服务器无安全验证"
                RaiseEvent ShowVipFormFix("VIP", "VIP服务器无安全验证!!!", "", False)
                Return False
            Case "NZ"
                XsUse.DisplayText = "VIP无安全上传认证!!"
                RaiseEvent ShowVipFormFix("VIP", "VIP无安全上传认证!!!", "", False)
                Return False
            Case "VE"
                XsUse.DisplayText = "安全设备读取失败!!"
                RaiseEvent ShowVipFormFix("VIP", "安全设备读取失败!!!", "", False)
                Return False
            Case "VD"
                XsUse.DisplayText = "VIP 无安全验证"
                RaiseEvent ShowVipFormFix("VIP", "VIP 无安全验证!!!", "", False)
                Return False
            ' "NS" means the card's business is not allowed in the current mode, so the message
            ' names that mode, with readable names for XS and JZ.
            Case "NS"
                Select Case UCase(sSaleMode)
                    Case "XS"
                        XsUse.DisplayText = "处于[销售模式]此会员业务不能在此模式下使用"
                        RaiseEvent ShowVipFormFix("VIP", "处于[销售模式]此会员业务不能在此模式下使用", "", False)
                    Case "JZ"
                        XsUse.DisplayText = "处于[结账模式]此会员业务不能在此模式下使用"
                        RaiseEvent ShowVipFormFix("VIP", "处于[结账模式]此会员业务不能在此模式下使用", "", False)
                    Case Else
                        XsUse.DisplayText = "处于[" & sSaleMode & "]此会员业务不能在此模式下使用"
                        RaiseEvent ShowVipFormFix("VIP", "处于[" & sSaleMode & "]此会员业务不能在此模式下使用", "", False)
                End Select

                Return False
            ' Any reply not listed, including an empty one, counts as success.
            Case Else
                Return True
        End Select
    End Function

    Private Sub VipOk(ByVal sVipId() As String)
        ' The third element holds the card code. Its first letter chooses the lookup, and it is
        ' compared case-insensitively with the VipId of each existing payment item.
        Dim TmpId As String = sVipId(2)

        For Each oItem As XsfkItemInfo In XsFkItems
            If UCase(TmpId) = UCase(oItem.VipId) Then
                ShowFormFix("会员重复", "会员方式已经存在" & oItem.VipId & vbCrLf & "不能重复使用同一张卡", "会员重复", False)
                Return
            End If
        Next
        Dim ss As String
        ss = Mid(sVipId(2), 1, 1)
        Dim TOK As Boolean = False
        Select Case UCase(ss)
            Case "Q", "O"
                TOK = VipQok(sVipId)
            Case Else
                TOK = VipZok(sVipId)
        End Select

        ' The package and follow-up steps run only after a successful lookup in sale mode;
        ' checkout-mode cards are fully handled inside the lookup itself.
        If TOK = False Then Return
        If TOK = True And sVipId(0) = "XS" Then
            StartAllSpVip()
            StartLY()
            If isJZVip() Then
                If XsItems.Count > 0 Then
                    JZMore(True)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Delegates straight to GetCardId. The array it returns is indexed as mode (0), a value whose
    ''' emptiness cancels the scan (1) and the card code (2).
    ''' </summary>
    Private Function GetVipId(ByVal sSaleMode As String) As String()
        Dim soSaleMode As String() = Nothing
        soSaleMode = GetCardId(sSaleMode)
        Return soSaleMode
    End Function

    ''' <summary>
    ''' Wired into each LyClass by LyAddSp. It returns the rows of the first held card's spGroupMx2
    ''' whose pid equals the given package product id, which are the allowed swap candidates.
    ''' </summary>
    Private Function GetChangeSPList(ByVal sTcSpId As String) As DataRow()
        Dim AvailableTables() As DataRow
        AvailableTables = _SaleCardItems(0).spGroupMx2.Select("pid='" & sTcSpId & "'")
        Return AvailableTables
    End Function

    ''' <summary>
    ''' Works only on the first held card, so VipOk must have added one to _SaleCardItems before
    ''' this runs.
    ''' </summary>
    Private Sub StartLY()
        Dim sYwlistId As String = ""
        Dim TmpYwlistType As String = ""
        Dim iLyNum = 1
        Dim bCanBuy As Boolean = False
        Dim bhave_ly As Boolean = False
        Dim bly_ok As Boolean = True
        For Each oItem As VipTableInfo.Yw_ListsInfo In _SaleCardItems(0).Yw_lists
            TmpYwlistType = GetVipType(oItem)
            Select Case UCase(TmpYwlistType)
                ' Only package, collection and count entries add products; other entry types are
                ' passed over.
                Case "套餐", "领用", "计次"
                    bhave_ly = True
                    ' A "Z" card needs at least iLyNum (1) uses left. With sycs = 0 the entry is
                    ' skipped and a shortage message is shown.
                    If _SaleCardItems(0).Q_Z = "Z" Then
                        If _SaleCardItems(0).Card.sycs.value < iLyNum Then
                            bhave_ly = False
                            XsUse.DisplayText = "卡的领用次数不足!!!"
                        End If

                    End If
                    If bhave_ly = True Then
                        bly_ok = LyAddSp(oItem)
                        If bly_ok = False Then bCanBuy = False
                    End If
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Wraps the swap in BeginChange and EndChange with the mode "CHANGE". changValueList holds the
    ''' new product id at index 0, a price at index 1 and a "DEFAULT" flag at index 3.
    ''' </summary>
    Public Sub ChangeToOtherSp(ByVal oXsItem As XsItemInfo, ByVal changValueList As List(Of String))
        Dim sMode As String = "CHANGE"
        BeginChange(sMode)
        ChangeSp(oXsItem, changValueList)
        EndChange(sMode)
    End Sub

    Private Sub ChangeSp(ByVal oXsItem As XsItemInfo, ByVal changValueList As List(Of String))
        Dim soGetSp As GetSpClass = Nothing
        soGetSp = GetSp(changValueList(0))
        If soGetSp Is Nothing = False Then
            ' A product that fails CheckSp is treated as not found, and the swap ends before the
            ' line is touched.
            If CheckSp(soGetSp.dRow) = False Then
                soGetSp = Nothing
            End If
        End If

        If soGetSp Is Nothing Then Return
        DelChangeSpState(oXsItem, sMode)
        ' The replacement line is always set up with a quantity of one.
        XsUse.Xssl = 1
        RowConvertToSc0Info(oXsItem.Sc0, soGetSp.dRow)
        SetXsInfo("套换", oXsItem.Xs, oXsItem.Sc0, soGetSp, Nothing)
        oXsItem.SetOldXsData()
        ' "DEFAULT" restores the package's own price kept by LyAddSp. Otherwise the price at index
        ' 1 is read with Val, so non-numeric text gives 0.
        If changValueList(3) = "DEFAULT" Then
            oXsItem.NowLyclass.jg = oXsItem.NowLyclass.defaultjg
        Else
            oXsItem.NowLyclass.jg = Val(changValueList(1))
        End If
        MakeLyState(oXsItem, oXsItem.NowLyclass)
        XsUse.InitRow()
    End Sub
    ''' <summary>
    ''' Strips every sale state from the line so the swapped product starts with no discounts
    ''' carried over. Nothing happens when the line has no states.
    ''' </summary>
    Private Sub DelChangeSpState(ByVal oXsItem As XsItemInfo, ByVal sMode As String)
        If oXsItem.State.M_State.Count <= 0 Then Return
        oXsItem.StateBeginAddEvent(sMode)
        Dim oSTempM_SaleStateItem As M_SaleStateItem
        ' Runs backwards because DeleteMState removes entries from M_State; a forward loop would
        ' skip the entry after each one removed. The line's values are recalculated after each
        ' removal.
        For i = oXsItem.State.M_State.Count - 1 To 0 Step -1
            oSTempM_SaleStateItem = oXsItem.State.M_State(i)
            ReSetDelState(oXsItem, oSTempM_SaleStateItem)
            oXsItem.State.DeleteMState(oSTempM_SaleStateItem, sMode)
            SetXsValue(oXsItem)
        Next
        ' Also clears the promotion list and turns off whole-sale discounts for the line, then
        ' closes the state-change bracket opened above.
        oXsItem.CxList.Clear()
        oXsItem.IsCanGlobalSale = False
        NowXs.StateEndeddEvent(sMode)
    End Sub
    ''' <summary>
    ''' Adds one package line for each spGroupmx row whose parentid matches the entry's package id.
    ''' It returns False when the id is blank, the table is missing or empty, or any row has child
    ''' products.
    ''' </summary>
    Private Function LyAddSp(ByVal oItem As VipTableInfo.Yw_ListsInfo) As Boolean
        Dim oDataRow As DataRow()
        Dim TmpliuyongId As String
        TmpliuyongId = oItem.valuemain.value
        If TmpliuyongId.Trim = "" Then
            XsUse.DisplayText = "发现领用项目,但套餐号空白."
            Return False
        End If
        If _SaleCardItems(0).spGroupmx Is Nothing Then
            XsUse.DisplayText = "发现领用项目,但没有套餐设置."
            Return False
        End If
        If _SaleCardItems(0).spGroupmx.Rows.Count <= 0 Then
            XsUse.DisplayText = "没发发现套餐设置(Rows=0)."
            Return False
        End If
        Dim TmpSpInfo As LyClass = Nothing
        Dim mydr As DataRow

        ' je1 is rebuilt from zero as the sum of the row prices, e.g. rows priced 10 and 15 give
        ' 25. No matching rows leave it at 0 and return True.
        oItem.je1.value = 0
        Dim bly_ok As Boolean = True
        oDataRow = _SaleCardItems(0).spGroupmx.Select("parentid='" + oItem.valuemain.value + "'")
        For Each mydr In oDataRow

            TmpSpInfo = New LyClass
            TmpSpInfo.TcId = TmpliuyongId
            TmpSpInfo.CardId = _SaleCardItems(0).Card.id.value
            TmpSpInfo.YwListId = oItem.id.value
            TmpSpInfo.spno = mydr("spno")
            TmpSpInfo.isHaveSon = mydr("ishaveson")
            TmpSpInfo.jg = mydr("jg")
            ' jg can later be changed by a swap, so defaultjg keeps the original package price
            ' that ChangeSp restores for "DEFAULT".
            TmpSpInfo.defaultjg = mydr("jg")

            TmpSpInfo.TcSpId = mydr("id")
            ' The delegates let the package line fetch its swap candidates and package amount from
            ' this class later.
            TmpSpInfo.getChangeSPList = New LyClass.D_GetChangeSPList(AddressOf GetChangeSPList)
            TmpSpInfo.DgetTcJe = New LyClass.DD_GetTcJe(AddressOf getTcJe)
            oItem.je1.value += TmpSpInfo.jg
            TmpSpInfo.setVipItem(oItem)
            ' A row with child products makes the result False, but its line is still added.
            If TmpSpInfo.isHaveSon = "Y" Then
                bly_ok = False
            End If
            AddSp("套餐", False, False, TmpSpInfo, Nothing, True)
        Next
        Return bly_ok
    End Function

End Class
