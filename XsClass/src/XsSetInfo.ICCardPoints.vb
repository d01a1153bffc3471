' IC-card member operations for the sales session: clearing whole-order promotions, redeeming
' points from a card, looking up a card, checking a card's identity, topping a card up, querying
' top-up records and logging a top-up as a sales row. Each card step builds a frmScanICCard with
' the same parameter settings (card type, cancel key, password, port, company id), sets a work
' type, and hands it an ICProperty to read into or apply changes from. Redemption runs in order:
' VipJfdh_IC reads the card and fetches redeemable data, then VipSubJfdh_IC re-checks the card,
' deducts from it, submits to the server, reverses the card change if the server fails, and
' prints.
Imports System.Linq
Imports System.Xml
Imports System.Xml.Serialization
Imports XsClass.GlobalSaleS
Imports XsClass.XsUseInfo
Imports Esc_Print
Imports smartOneLight
Imports seaPosTableInfo
Imports System.Data.OleDb
Imports EnDe
Imports System.Windows.Forms
Imports DbFactory
Imports VipTableInfo
Imports ParaInfoClass
Imports ProcInfoClass
Imports WeiXinPayClass
Imports AliPayClass
Imports GetWcfDataSet
Imports IniGale
Imports IAccSqliteInterFace
Partial Public Class XsSetInfo
    Implements IDisposable

    ''' <summary>
    ''' Strips every promotion state whose CxMode is GLOBAL from the items of every global sale
    ''' group, resets linked discount entries and removes gift items. All of this runs inside one
    ''' BeginChange/EndChange bracket, with state change and delete notifications suppressed until
    ''' the end.
    ''' </summary>
    Private Sub ClearExistsGlobal()
        Me.BeginChange("CHANGE")
        Me.AllStateBeginChange("NOCHANGE")
        Me.AllStateBeginDelete("NOCHANGE")
        Dim items As GlobalSaleItem
        Dim xxs As XsClass.XsItemInfo
        Dim iStateIdx As Integer
        Dim oStateItem As M_SaleStateItem
        For Each items In _GlobalSale.Items
            For Each xxs In items.oXsList
                iStateIdx = xxs.State.M_State.Count - 1
                ' Walks the state list from the last index down because DeleteMState shrinks it;
                ' counting upward would skip the entry that slides into a deleted slot.
                While iStateIdx >= 0
                    oStateItem = xxs.State.M_State(iStateIdx)
                    If UCase(oStateItem.CxMode) = "GLOBAL" Then
                        '清除这个促销
                        Me.ReSetDelState(xxs, oStateItem)
                        xxs.State.DeleteMState(oStateItem, "NOCHANGE")
                        ' Recomputes the item's values after each removed promotion, so the line
                        ' no longer carries the cleared discount.
                        Me.SetXsValue(xxs)
                    End If
                    iStateIdx -= 1
                End While
            Next
        Next
        ' Discount entries tied to a global sale stay in the list, but their discount amount, sale
        ' amount and price are zeroed and their spec text is emptied.
        For Each ix As XjZkItemInfo In Me.XjZkItems
            If ix.oGlobalSale IsNot Nothing Then
                ix.XjZk.zkje.value = 0
                ix.XjZk.xsje.value = 0
                ix.XjZk.xsdj.value = 0
                ix.XjZk.spgg.value = ""
                '不能删除   要一个金额包含两个促销  金额  积分
            End If
        Next
        ' Gift items lose all their states, are taken out of XsItems and the global sale, and an
        ' XsItemDeleted event is raised for each one.
        For Each xss As XsClass.XsItemInfo In _GlobalSale.ZsItem
            iStateIdx = xss.State.M_State.Count - 1
            While iStateIdx >= 0
                oStateItem = xss.State.M_State(iStateIdx)
                xss.State.DeleteMState(oStateItem, "NOCHANGE")
                iStateIdx -= 1
            End While
            Me.XsItems.Remove(xss)
            _GlobalSale.DelGlobal(xss)
            RaiseEvent XsItemDeleted("NOCHANGE")
        Next
        ' The gift list is emptied only after the loop has finished with every entry.
        _GlobalSale.ZsItem.Clear()
        ' The End calls pass CHANGE, so the notifications suppressed by the NOCHANGE Begin calls
        ' are released once, after all removals are done.
        Me.AllStateEndChange("CHANGE")
        Me.AllStateEndDelete("CHANGE")
        Me.EndChange("CHANGE")
    End Sub

    'IC卡充值
    Private Function Sub_IC_Card(ByVal oIC As ICCard_APP.ICProperty, ByVal nJe As Decimal, ByVal nJf As Decimal) As Boolean
        ' Deducts nJe cash and nJf points from the card through the scan form in IC_Sub_Jf mode.
        ' Returns True only when the dialog closes with OK. Passing negative amounts adds the
        ' values back, which VipSubJfdh_IC uses to reverse a deduction.
        Dim oIcFrom As ICCard_APP.frmScanICCard = New ICCard_APP.frmScanICCard(AddressOf checkICCard_StateOk)
        Try
            oIcFrom.ICType = [Enum].Parse(GetType(ICCard_APP.E_ICType), Me.XsUse.Para.ICCardType.Value)
            oIcFrom._CancKey = XsUse._CancKey
            oIcFrom.IC_Work_Type = ICCard_APP.frmScanICCard.E_ICWorkType.IC_Sub_Jf
            oIC.Subje = nJe
            oIC.Subjf = nJf
            oIcFrom.ICMaker.TempIC_Property = oIC
            oIcFrom.sPassword = Me.XsUse.Para.ICCardPassword.Value
            ' The port parameter becomes a number by dropping the COM prefix, case-insensitively;
            ' for example "com3" gives 3.
            oIcFrom.nPort = Val(Replace(UCase(Me.XsUse.Para.ICCardPort.Value), "COM", ""))
            oIcFrom.CompanyID = Me.XsUse.Para.ICCardQyId.Value
            oIcFrom.ShowDialog()
            If oIcFrom.DialogResult <> DialogResult.OK Then Return False
            ' is_Sub_OK is set only on success, and VipSubJfdh_IC checks it to decide whether a
            ' reversal is needed.
            oIC.is_Sub_OK = True
            Return True
        Catch ex As Exception
            Call smartOneLight.Tools.ShowErr(ex, "")
            Return False
        Finally
            If oIcFrom IsNot Nothing Then oIcFrom.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Builds and prints an error slip for a failed redemption. sErrorMode "ERR" prints the
    ''' read-error heading, and any other value prints the no-card/cancelled heading. The slip shows
    ''' the query code, the store, the register, the cashier and the amounts before and of the
    ''' operation.
    ''' </summary>
    Private Sub PrintSubError(ByVal sOnlyid As String, ByVal nFQ As Decimal, ByVal nF As Decimal, ByVal sErrorMode As String, ByVal sShow As String)
        Dim sPrint As String = ""
        sPrint = sPrint & "xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx" & vbCrLf
        sPrint = sPrint & "xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx" & vbCrLf
        sPrint = sPrint & "xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx" & vbCrLf
        If sErrorMode = "ERR" Then
            sPrint = sPrint & "【IC卡读卡出错】! " & vbCrLf
        Else
            sPrint = sPrint & "【长时间没有检测到卡,或用户取消】! " & vbCrLf
        End If
        ' Repeats the sShow message six times (0 to 5) so it stands out on the slip.
        For i As Integer = 0 To 5
            sPrint = sPrint & sShow & vbCrLf
        Next
        sPrint = sPrint & "IC卡【兑换失败!】! " & vbCrLf
        sPrint = sPrint & "【服务器 已经记录充值】" & vbCrLf
        sPrint = sPrint & "xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx" & vbCrLf
        sPrint = sPrint & "xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx" & vbCrLf
        sPrint = sPrint & "xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx" & vbCrLf
        sPrint = sPrint & "===========================" & vbCrLf
        sPrint = sPrint & "打印时间:" & DateTime.Now.ToString & vbCrLf
        sPrint = sPrint & "             查询码             " & vbCrLf
        sPrint = sPrint & "----------------------------------------------" & vbCrLf
        sPrint = sPrint & "   " & sOnlyid & vbCrLf
        sPrint = sPrint & "===========================" & vbCrLf
        sPrint = sPrint & "  门店:" & Me.XsUse.Sc & vbCrLf
        sPrint = sPrint & "收款机:" & Me.XsUse.Jqh & vbCrLf
        sPrint = sPrint & "收款员:" & Me.XsUse.Sky & vbCrLf
        sPrint = sPrint & "===========================" & vbCrLf
        sPrint = sPrint & "充值前金额:" & Format(nFQ, "########0.00") & vbCrLf
        sPrint = sPrint & "本次充值额:" & Format(nF, "########0.00") & vbCrLf
        sPrint = sPrint & "充值后金额:因为兑换发生错误因此无法确认" & vbCrLf
        sPrint = sPrint & "请再按F11进行查询" & vbCrLf
        sPrint = sPrint & "xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx" & vbCrLf
        ' The slip is built in every case but only sent to the printer when printing is enabled.
        If Me.XsUse.isPrint Then Me.EscPrint.PrintData.printString(sPrint)
    End Sub
    ''' <summary>
    ''' Redeems points from an IC card. It totals the cash and points to deduct from dTab, confirms
    ''' the card on the reader, deducts from the card, then submits dTab to the server under a new
    ''' query code. It returns "OK", a message, or an exception's text. nVfq, nUse and nVfh are used
    ''' only for the printed slips.
    ''' </summary>
    Public Function VipSubJfdh_IC(ByVal oIc As ICCard_APP.ICProperty, ByVal nVfq As Decimal, ByVal nUse As Decimal, ByVal nVfh As Decimal, ByVal dTab As DataTable) As String
        If dTab Is Nothing Then Return "Err:积分兑换数据集是空白"
        Dim nJe As Decimal = 0
        Dim nJf As Decimal = 0
        Try
            RaiseEvent ShowVipForm("兑换", "提交会员兑换请求...(23秒后超时.)", "", False)
            ' Cash comes from usesl only on rows whose spno equals the fixed placeholder code,
            ' while points are summed from usejf on every row. Example: a placeholder row with
            ' usesl 10 and usejf 500 plus an ordinary row with usejf 200 give nJe 10 and nJf 700.
            For Each xitem As DataRow In dTab.Rows
                If xitem("spno") = "________" Then
                    nJe += Val(xitem("usesl").ToString)
                End If
                nJf += Val(xitem("usejf").ToString)
            Next
            Dim spId As String = oIc.vipInfo.vipMid
            Dim sFlag As String = ""
            ' The card is read again and compared with oIc, so the deduction goes to the same card
            ' that was queried earlier.
            sFlag = Me.check_ICIdOk(oIc)
            If sFlag <> "OK" Then
                Return sFlag
            End If
            ' The card is charged before the server is told, so a server failure leaves the card
            ' changed and requires the reversal below.
            Dim sb As Boolean = Me.Sub_IC_Card(oIc, nJe, nJf)
            If sb = False Then Return "IC卡兑换失败!!"
            ' The GUID string is sent to the server and printed as the query code on both success
            ' and error slips.
            Dim Proc1 As Guid = Guid.NewGuid
            Dim sCdm As String = Proc1.ToString
            Dim sParameterArray() As Byte
            Dim oWcf As New AccWcfData(Me.XsUse.Para.WcfSetupFile)
            Try
                sParameterArray = ZipDataTable(dTab)
                sFlag = oWcf.VipSubJfDh(Me.XsUse.Sc, Me.XsUse.Skj, Me.XsUse.Sky, Me.XsUse.Ny, sCdm, Nothing, sParameterArray)
            Finally
                oWcf.Dispose()
            End Try
            ' When the server rejects the request, the same amounts are added back to the card
            ' with negated values. If that also fails, an error slip is printed and the call
            ' returns at once.
            If sFlag <> "OK" Then
                '积分已经扣除,充值失败 只能手动下发信息   记录这个信息
                If oIc.is_Sub_OK = True Then
                    '需要补回扣减的积分,金额
                    sb = Me.Sub_IC_Card(oIc, -nJe, -nJf)
                    If sb = False Then
                        Me.PrintSubError(sCdm, nVfq, nUse, "not", "兑换的积分已经扣除,请查询!")
                        Return "ERR:兑换错误"
                    End If
                End If
            End If
            ' If the server failed but the reversal worked, the server's message is still returned
            ' below without printing.
            If sFlag = "OK" Then
                If XsUse.isPrint Then
                    Dim sPrint As String
                    Dim ii As Integer = 1
                    ' Prints two receipts; the second (ii = 2) carries a backup-copy header.
                    Do
                        sPrint = ""
                        XsUse.DisplayText = "积分兑换成功!"
                        For i As Integer = 0 To 3
                            sPrint = sPrint & vbCrLf
                        Next
                        If ii = 2 Then
                            sPrint = sPrint & "备份打印" & vbCrLf
                            sPrint = sPrint & "会员:" & spId & vbCrLf
                        Else
                            sPrint = sPrint & "会员:" & spId & vbCrLf
                        End If
                        sPrint = sPrint & "===========================" & vbCrLf
                        sPrint = sPrint & "  门店:" & Me.XsUse.Sc & vbCrLf
                        sPrint = sPrint & "收款机:" & Me.XsUse.Jqh & vbCrLf
                        sPrint = sPrint & "收款员:" & Me.XsUse.Sky & vbCrLf
                        sPrint = sPrint & "===========================" & vbCrLf
                        sPrint = sPrint & "兑换前剩余积分:" & Format(nVfq, "########0.00") & vbCrLf
                        sPrint = sPrint & "  兑换扣减积分:" & Format(nUse, "########0.00") & vbCrLf
                        sPrint = sPrint & "  卡内剩余积分:" & Format(nVfh, "########0.00") & vbCrLf
                        sPrint = sPrint & "===========================" & vbCrLf
                        sPrint = sPrint & "打印时间:" & DateTime.Now.ToString & vbCrLf
                        sPrint = sPrint & "          查询码          " & vbCrLf
                        sPrint = sPrint & sCdm & vbCrLf
                        sPrint = sPrint & "===========================" & vbCrLf
                        sPrint = sPrint & " 欢迎下次光临 " & vbCrLf
                        For i As Integer = 0 To 3
                            sPrint = sPrint & vbCrLf
                        Next
                        Me.EscPrint.PrintData.printString(sPrint)
                        ii += 1
                    Loop Until ii > 2
                End If
            End If
            Return sFlag
        Catch ex As Exception
            Call smartOneLight.Tools.ShowErr(ex, "")
            Return ex.Message
        Finally
            ' Runs on every exit path, pairing the False call made at the start.
            RaiseEvent ShowVipForm("兑换", "提交会员兑换请求...(23秒后超时.)", "", True)
        End Try
    End Function
    ''' <summary>
    ''' Reads a card in Normal mode and fetches its redeemable-points data from the server as a
    ''' DataSet. It returns Nothing on cancel, a card without the points function, an empty member
    ''' id, a server error or an unpack failure. oIc is replaced with the freshly read card only
    ''' when the DataSet is returned.
    ''' </summary>
    Public Function VipJfdh_IC(ByVal sVipIdShow As String, ByRef oIc As ICCard_APP.ICProperty) As DataSet
        Dim sVipId As String = ""

        Dim ILIc As New ICCard_APP.ICProperty
        Dim oIcFrom As New ICCard_APP.frmScanICCard(AddressOf checkICCard_StateOk)
        oIcFrom.ICType = [Enum].Parse(GetType(ICCard_APP.E_ICType), Me.XsUse.Para.ICCardType.Value)
        oIcFrom._CancKey = XsUse._CancKey
        oIcFrom.IC_Work_Type = ICCard_APP.frmScanICCard.E_ICWorkType.Normal
        oIcFrom.ICMaker.TempIC_Property = ILIc
        oIcFrom.sPassword = Me.XsUse.Para.ICCardPassword.Value
        oIcFrom.nPort = Val(Replace(UCase(Me.XsUse.Para.ICCardPort.Value), "COM", ""))
        oIcFrom.CompanyID = Me.XsUse.Para.ICCardQyId.Value
        oIcFrom.ShowDialog()
        ' The result is captured before Dispose so it can still be tested afterwards.
        Dim eDlgRes As DialogResult = oIcFrom.DialogResult
        oIcFrom.Dispose()
        If eDlgRes <> DialogResult.OK Then
            ILIc = Nothing
            Return Nothing
        End If
        If ILIc.VipHy.Hy_info_ifJf = False Then
            RaiseEvent ShowVipFormFix("IC卡会员", "没有积分功能不允许兑换", "", False)
            ILIc = Nothing
            Return Nothing
        End If
        MakeDebugVipInfo(ILIc)
        sVipId = ILIc.vipInfo.vipId
        If sVipId.Trim = "" Then Return Nothing
        Dim ds1 As DataSet
        Dim sUpString() As Byte
        Dim Aa1 As New AccWcfData(Me.XsUse.Para.WcfSetupFile)
        RaiseEvent ShowVipForm("兑换", "IC会员兑换服务...(20秒后超时.)", "", False)
        ' Requests redemption data for the member id; the response is zipped bytes or an error
        ' payload that isError detects.
        sUpString = Aa1.VipJfDh("", Me.XsUse.Sc, Me.XsUse.Skj, Me.XsUse.Sky, sVipId, "", -1, "")
        If Me.isError(sUpString) Then
            Aa1.Dispose()
            RaiseEvent ShowVipForm("兑换", "IC会员兑换服务...(20秒后超时.)", "", True)
            ILIc = Nothing
            Return Nothing
        Else
            RaiseEvent ShowVipForm("兑换", "会员兑换服务...(20秒后超时.)", "", True)
            ds1 = Nothing
            Try
                ds1 = Aa1.GetZipSDataSet(sUpString)
                ' The ByRef assignment happens only after unpacking succeeds, so callers keep
                ' their old oIc on any failure.
                oIc = ILIc
                Return ds1
            Catch ex As Exception
                ILIc = Nothing
                Call WriteError(ex, "")
                MsgBox(ex.Message)
            Finally
                If Aa1 IsNot Nothing Then Aa1.Dispose()
            End Try
        End If
        ' Reached only when unpacking threw, after the message has been shown.
        Return Nothing
    End Function
    ''' <summary>
    ''' Reads a card and, when it yields a member id, raises ShowSeekICVip with the card data for a
    ''' handler to display. A failed read shows an error text instead.
    ''' </summary>
    Public Sub SeekICVip()
        Dim oIc As New ICCard_APP.ICProperty
        Dim br As Boolean = Me.ScanIC_Card(oIc, True)
        If br = False Then
            oIc = Nothing
            Me.XsUse.DisplayText = "查询IC卡错误!!"
            Exit Sub
        End If
        Call MakeDebugVipInfo(oIc)
        Dim stp(2) As String
        stp(0) = "ICCARD"
        stp(1) = "IC"
        stp(2) = oIc.vipInfo.vipId
        If stp(2) = "" Then Exit Sub
        RaiseEvent ShowSeekICVip("IC", "IC卡查询", oIc, Me)
        oIc = Nothing
    End Sub
    ''' <summary>
    ''' Reads whatever card is on the reader into a fresh property and compares its member id with
    ''' oIC, ignoring case. It returns "OK", a not-detected or wrong-card message, or an exception's
    ''' text.
    ''' </summary>
    Private Function check_ICIdOk(ByVal oIC As ICCard_APP.ICProperty) As String
        Dim oIcFrom As ICCard_APP.frmScanICCard
        oIcFrom = New ICCard_APP.frmScanICCard(AddressOf checkICCard_StateOk)
        Dim ILIc As ICCard_APP.ICProperty
        ILIc = New ICCard_APP.ICProperty
        Try
            oIcFrom.ICType = [Enum].Parse(GetType(ICCard_APP.E_ICType), Me.XsUse.Para.ICCardType.Value)
            oIcFrom._CancKey = XsUse._CancKey
            oIcFrom.IC_Work_Type = ICCard_APP.frmScanICCard.E_ICWorkType.Normal
            oIcFrom.ICMaker.TempIC_Property = ILIc
            oIcFrom.sPassword = Me.XsUse.Para.ICCardPassword.Value
            oIcFrom.nPort = Val(Replace(UCase(Me.XsUse.Para.ICCardPort.Value), "COM", ""))
            oIcFrom.CompanyID = Me.XsUse.Para.ICCardQyId.Value
            oIcFrom.ShowDialog()
            If oIcFrom.DialogResult <> DialogResult.OK Then
                Return "没有检测到IC卡"
            End If
            MakeDebugVipInfo(ILIc)
            If UCase(oIC.vipInfo.vipId) <> UCase(ILIc.vipInfo.vipId) Then
                Return "此IC卡不是被查询的IC卡"
            End If
            ILIc = Nothing
            Return "OK"
        Catch ex As Exception
            Call smartOneLight.Tools.ShowErr(ex, "")
            Return ex.Message
        Finally
            If oIcFrom IsNot Nothing Then oIcFrom.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Tops up a card in IC_Fill mode. sMode "JE" adds nJe as cash, and any other value adds it as
    ''' points. nFq receives the balance before the operation and nFh the balance read back from oIC
    ''' after an OK dialog. nFh is left untouched on cancel or error.
    ''' </summary>
    Private Function Fill_IC_Card(ByVal sMode As String, ByVal oIC As ICCard_APP.ICProperty, ByVal nJe As Decimal, ByRef nFq As Decimal, ByRef nFh As Decimal) As Boolean
        Dim oIcFrom As ICCard_APP.frmScanICCard
        oIcFrom = New ICCard_APP.frmScanICCard(AddressOf checkICCard_StateOk)
        Try
            oIcFrom.ICType = [Enum].Parse(GetType(ICCard_APP.E_ICType), Me.XsUse.Para.ICCardType.Value)
            oIcFrom._CancKey = XsUse._CancKey
            oIcFrom.IC_Work_Type = ICCard_APP.frmScanICCard.E_ICWorkType.IC_Fill
            ' Both fill fields are zeroed first so that only the one selected by sMode carries an
            ' amount.
            oIC.Fillje = 0
            oIC.Filljf = 0
            If sMode = "JE" Then
                oIC.Fillje = nJe
                nFq = oIC.VipCash.Cash_data_Syje
            Else
                nFq = oIC.VipHy.Hy_data_TotalJf
                oIC.Filljf = nJe
            End If
            oIcFrom.ICMaker.TempIC_Property = oIC
            oIcFrom.sPassword = Me.XsUse.Para.ICCardPassword.Value
            oIcFrom.nPort = Val(Replace(UCase(Me.XsUse.Para.ICCardPort.Value), "COM", ""))
            oIcFrom.CompanyID = Me.XsUse.Para.ICCardQyId.Value
            oIcFrom.ShowDialog()
            If oIcFrom.DialogResult <> DialogResult.OK Then Return False
            oIC.is_Fill_Ok = True
            If sMode = "JE" Then
                nFh = oIC.VipCash.Cash_data_Syje
            Else
                nFh = oIC.VipHy.Hy_data_TotalJf
            End If
            Return True
        Catch ex As Exception
            Call smartOneLight.Tools.ShowErr(ex, "")
            Return False
        Finally
            If oIcFrom IsNot Nothing Then oIcFrom.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Queries the bccard top-up records on the server for a period, the current store, a type and
    ''' a register. SKY mode also filters by cashier, and SKJ mode does not. Only these two modes
    ''' build a query. Returns Nothing if the call fails.
    ''' </summary>
    Public Function getFilldataTable(ByVal sNy As String, ByVal sMode As String, ByVal sXz As String, ByVal sSkj As String, ByVal sSky As String) As DataTable
        Dim oWcf As New AccWcfData(Me.XsUse.Para.WcfSetupFile)
        Dim dTab As DataTable = Nothing
        Dim sSql As String = ""
        If sMode = "SKY" Then
            sSql = "select No1,ny,sx,id,mid,mc,xz,syje,bcje,bchje,ctime,blr,czy,cs,ifdel,ifdelyy "
            sSql = sSql & " from bccard where ny='{0}' and no1='{1}' and xz='{2}' and blr='{3}' and czy='{4}'"
            ' Single quotes in each value are doubled so they stay inside the SQL string literals.
            sSql = String.Format(sSql, Replace(sNy, "'", "''"), Replace(Me.XsUse.Sc, "'", "''"), Replace(sXz, "'", "''"), Replace(sSkj, "'", "''"), Replace(sSky, "'", "''"))

        End If
        If sMode = "SKJ" Then
            sSql = "select No1,ny,sx,id,mid,mc,xz,syje,bcje,bchje,ctime,blr,czy,cs,ifdel,ifdelyy "
            sSql = sSql & " from bccard where ny='{0}' and no1='{1}' and xz='{2}' and blr='{3}'"
            sSql = String.Format(sSql, Replace(sNy, "'", "''"), Replace(Me.XsUse.Sc, "'", "''"), Replace(sXz, "'", "''"), Replace(sSkj, "'", "''"))

        End If
        Dim sUpString() As Byte
        Try
            RaiseEvent ShowVipForm("充值/积分", "正在访问公司充值服务器.(20秒后超时.)", "", False)
            ' The server returns the result table zipped, and it is unpacked locally.
            sUpString = oWcf.GetZipDataTable(sSql)
            dTab = oWcf.UnZipDataTable(sUpString)
            Return dTab
        Catch ex As Exception
            RaiseEvent ShowVipForm("充值/积分", "登录充值服务器失败...", "", True)
            Return Nothing
        Finally
            ' Raised after both success and failure, so a failure produces the failure call
            ' followed by this one.
            RaiseEvent ShowVipForm("充值/积分", "正在登录充值/积分服务器...", "", True)
            If oWcf IsNot Nothing Then oWcf.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Records a card top-up as a sales row with bz FILL and spno BCCARD. The row stores the
    ''' member's ids and name, sMode in dw, the top-up amount in xsje and the resulting balance in
    ''' dssl. It returns the new row's GUID, or "ERROR" after showing a message.
    ''' </summary>
    Private Function WriteIc_Fill_To_Xs(ByVal sMode As String, ByVal oIC As ICCard_APP.ICProperty, ByVal nJe As Decimal, ByVal nSyje As Decimal) As String
        Dim oTable As New seaPosTableInfo.xsInfo
        Dim sChgDate As String = Format(Date.Now, "yyyy-MM-dd")
        Dim sCtime As String = Format(Date.Now, "HH:mm:ss")
        Dim sOnlyId As String = Guid.NewGuid.ToString
        oTable.ny.value = Me.XsUse.Ny
        oTable.bz.value = "FILL"
        oTable.sc.value = Me.XsUse.Sc
        oTable.jqh.value = Me.XsUse.Jqh
        oTable.sky.value = Me.XsUse.Sky
        oTable.lsh.value = Me.XsUse.Lsh
        oTable.ctime.value = sCtime
        oTable.chgdate.value = sChgDate
        oTable.chgtime.value = sCtime
        oTable.onlyid.value = sOnlyId
        oTable.spno.value = "BCCARD"
        oTable.longmc.value = oIC.vipInfo.vipMid
        oTable.mc.value = oIC.vipInfo.vipMc
        oTable.cd.value = oIC.vipInfo.vipId
        oTable.flno.value = "充值"
        oTable.dw.value = sMode
        oTable.spgg.value = "IC卡充值"
        oTable.xsje.value = nJe
        oTable.dssl.value = nSyje
        Try
            Dim xSql As String
            xSql = oTable.InsertString("onlyid", "", False, False)
            ' The same insert runs once in Sync mode and once in Unsync mode, and the mode is left
            ' at Unsync afterwards.
            AccXs.SetMode(E_SetMode.Sync)
            AccXs.RunSqlIud(xSql)
            AccXs.SetMode(E_SetMode.Unsync)
            AccXs.RunSqlIud(xSql)
            Return sOnlyId
        Catch ex As Exception
            ShowFormFix("记录充值错误!!", ex.Message, "", False)
            Return "ERROR"
        Finally
            oTable = Nothing
        End Try
    End Function
End Class
