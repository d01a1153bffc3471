' Handles IC member cards during a sale. It upgrades old cards through card-reader dialogs,
' attaches a scanned card to the current sale and reprices its items, charges the card at
' checkout, and builds the log rows for the card's points, discount and stored-value use. The
' dialogs get the reader settings (card type, password, port number, company id) from XsUse.Para.
' They call back into the private functions here, which return "OK" or a message text. Xs_IC_Card
' is the shared state: ICCard_Sale sets it, and StartICSale, IC_Card_JZ_OK and saveICDataToMdb
' return early when it is Nothing.
Imports System.Xml.Serialization
Imports smartOneLight

Partial Public Class XsSetInfo
    Implements IDisposable
#Region "会员操作相关"


    ''' <summary>
    ''' 旧的4442同时升级到最新IC M1卡
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub OtherM1_Update()
        ' The value "不启用" switches IC cards off, so the upgrade is refused before the reader is
        ' touched.
        If XsUse.Para.ICCardType.Value = "不启用" Then
            Me.ShowFormFix("IC卡", "没有启用IC不能使用【升级功能】功能", "", False)
            Exit Sub
        End If
        '查询串口
        Dim oIc As New ICCard_APP.ICProperty
        ' The upgrade only goes ahead when the scan returns False and the state is NoMoneyYet. A
        ' scan that returns True means the card already reads normally, so the user is shown its
        ' number and told no upgrade is needed. NodNeed ends silently in either branch.
        If Me.ScanIC_Card(oIc, False) Then
            If oIc._LastState = ICCard_APP.ICProperty.E_ReturnIsOK.NodNeed Then
                Exit Sub
            Else
                Me.ShowFormFix("IC卡升级", "此IC卡不需要升级" & vbCrLf & "如果【卡号输入错误】请【交于公司】处理" & vbCrLf & "卡号:" & oIc.vipInfo.vipId, "", False)
                Exit Sub
            End If
        Else
            If oIc._LastState = ICCard_APP.ICProperty.E_ReturnIsOK.NodNeed Then
                Exit Sub
            End If
        End If
        ' Any other state from a failed scan also ends here without opening the upgrade dialog.
        If oIc._LastState <> ICCard_APP.ICProperty.E_ReturnIsOK.NoMoneyYet Then
            Exit Sub
        End If
        ''开始升级--------------
        Try
            ' ShowVipForm is raised with False before the dialog is built and with True just
            ' before it is shown. Finally raises True again, so the message state is restored even
            ' when the setup throws.
            RaiseEvent ShowVipForm("升级IC卡", "正在启动升级程序M1", "", False)
            Dim oFrm As New ICCard_APP.frm_Update_OtherM1
            ' The dialog calls UpdateOtherM1 with the converted card to log the upgrade; that
            ' function returns "OK" or an error text.
            oFrm.d_ConvertOK = New ICCard_APP.frm_Update_OtherM1.dd_ConvertOK(AddressOf UpdateOtherM1)
            oFrm.ICType = System.Enum.Parse(GetType(ICCard_APP.E_ICType), XsUse.Para.ICCardType.Value)
            oFrm.sPassword = XsUse.Para.ICCardPassword.Value
            ' The port setting becomes a number: "com3" gives "COM3", then "3", then 3. A setting
            ' with no leading digits gives 0.
            oFrm.nPort = Val(Replace(UCase(XsUse.Para.ICCardPort.Value), "COM", ""))
            oFrm.CompanyID = XsUse.Para.ICCardQyId.Value
            RaiseEvent ShowVipForm("升级IC卡", "正在启动升级程序M1", "", True)
            oFrm.ShowDialog()
            oFrm.Dispose()
        Catch ex As Exception
            Tools.ShowErr(ex, "")
        Finally
            RaiseEvent ShowVipForm("升级IC卡", "正在启动升级程序M1", "", True)
        End Try

    End Sub

    ''' <summary>
    ''' Logs an M1 upgrade as one XsVipSub_u row with mode UP and tag I. The card's remaining
    ''' balance goes in je and its total points in je1.
    ''' </summary>
    Private Function UpdateOtherM1(ByVal oIC As ICCard_APP.ICProperty) As String
        Dim nowtime, snow, str1 As String
        If oIC Is Nothing Then
            Return "没有发现卡实例"
        End If
        ' A new GUID fills onlyid, so each logged upgrade gets its own key; ctime holds only the
        ' time of day.
        snow = System.Guid.NewGuid.ToString
        nowtime = Format(Now, "HH:mm:ss")
        str1 = ""
        Dim str As String = ""
        Try
            ' Quoted placeholders are text columns. je, je1 and je2 are left unquoted, so their
            ' replacements must be numeric text.
            str1 = "insert  into XsVipSub_u([mode],[tag],[ywgroupid],[vipid],[bz],[sc],[ny],[ctime],[lsh],[jqh],[sky],[viptype],[ywlistid],[je],[je1],[je2],[chgdate],[chgtime],[onlyid]) values "
            str1 = str1 & "('{mode}','{tag}','{ywgroupid}','{vipid}','{bz}','{sc}','{ny}','{ctime}','{lsh}','{jqh}','{sky}','{viptype}','{ywlistid}',{je},{je1},{je2},'{chgdate}','{chgtime}','{onlyid}')"
            str = str1
            str = ReplaceExp(str, "{ywgroupid}", "IC")
            str = ReplaceExp(str, "{mode}", "UP")
            str = ReplaceExp(str, "{tag}", "I")
            ' The card number is the only card-supplied text; doubling its single quotes keeps it
            ' inside the SQL literal.
            str = ReplaceExp(str, "{vipid}", Replace(oIC.vipInfo.vipId, "'", "''"))
            str = ReplaceExp(str, "{bz}", "IC")
            str = ReplaceExp(str, "{sc}", XsUse.Sc)
            str = ReplaceExp(str, "{ny}", XsUse.Ny)
            str = ReplaceExp(str, "{ctime}", nowtime)
            str = ReplaceExp(str, "{lsh}", XsUse.Lsh)
            str = ReplaceExp(str, "{jqh}", XsUse.Jqh)
            str = ReplaceExp(str, "{sky}", XsUse.Sky)
            str = ReplaceExp(str, "{onlyid}", snow)
            ' chgdate and chgtime receive the literal markers CHGDATE and CHGTIME, not real
            ' values.
            str = ReplaceExp(str, "{chgdate}", "CHGDATE")
            str = ReplaceExp(str, "{chgtime}", "CHGTIME")
            str = ReplaceExp(str, "{onlyid}", snow)
            str = ReplaceExp(str, "{viptype}", "升级M1")
            str = ReplaceExp(str, "{ywlistid}", "升级提示")
            str = ReplaceExp(str, "{je}", oIC.VipCash.Cash_data_Syje.ToString)
            str = ReplaceExp(str, "{je1}", oIC.VipHy.Hy_data_TotalJf.ToString)
            str = ReplaceExp(str, "{je2}", "0.00")
            ' The same statement runs twice, first in _SetInsert mode and then in _UpLoadInsert
            ' mode, and the mode is set before each run.
            AccXs.SetMode(IAccSqliteInterFace.E_SetMode._SetInsert)
            AccXs.RunSqlIud(str)
            AccXs.SetMode(IAccSqliteInterFace.E_SetMode._UpLoadInsert)
            AccXs.RunSqlIud(str)
            Return "OK"
        Catch ex As Exception
            Tools.ShowErr(ex, "")
            Return "保存升级信息出现错误!!"
        End Try
    End Function


    ''' <summary>
    ''' Same dialog setup as OtherM1_Update, but it does not check the ICCardType setting or scan
    ''' the card first. The conversion is logged by Update4442Ok.
    ''' </summary>
    Public Sub Old4442_Update()

        Try

            RaiseEvent ShowVipForm("升级IC卡", "正在启动升级程序", "", False)
            Dim oFrm As New ICCard_APP.frmOldConvertToNewV1
            oFrm.d_ConvertOK = New ICCard_APP.frmOldConvertToNewV1.dd_ConvertOK(AddressOf Update4442Ok)
            ' Enum.Parse throws when ICCardType is not an E_ICType name; the Catch below reports
            ' it.
            oFrm.ICType = System.Enum.Parse(GetType(ICCard_APP.E_ICType), XsUse.Para.ICCardType.Value)
            oFrm.sPassword = XsUse.Para.ICCardPassword.Value
            oFrm.nPort = Val(Replace(UCase(XsUse.Para.ICCardPort.Value), "COM", ""))
            oFrm.CompanyID = XsUse.Para.ICCardQyId.Value
            RaiseEvent ShowVipForm("升级IC卡", "正在启动升级程序", "", True)
            oFrm.ShowDialog()
            oFrm.Dispose()
        Catch ex As Exception
            Tools.ShowErr(ex, "")
        Finally
            RaiseEvent ShowVipForm("升级IC卡", "正在启动升级程序", "", True)
        End Try
    End Sub

    ''' <summary>
    ''' Identical to UpdateOtherM1 except that viptype is "升级V1", so both kinds of upgrade land in
    ''' XsVipSub_u and are told apart by that column.
    ''' </summary>
    Private Function Update4442Ok(ByVal oIC As ICCard_APP.ICProperty) As String
        Dim nowtime, snow, str1 As String
        If oIC Is Nothing Then
            Return "没有发现卡实例"
        End If
        snow = System.Guid.NewGuid.ToString
        nowtime = Format(Now, "HH:mm:ss")
        str1 = ""
        Dim str As String = ""
        Try

            str1 = "insert  into XsVipSub_u([mode],[tag],[ywgroupid],[vipid],[bz],[sc],[ny],[ctime],[lsh],[jqh],[sky],[viptype],[ywlistid],[je],[je1],[je2],[chgdate],[chgtime],[onlyid]) values "
            str1 = str1 & "('{mode}','{tag}','{ywgroupid}','{vipid}','{bz}','{sc}','{ny}','{ctime}','{lsh}','{jqh}','{sky}','{viptype}','{ywlistid}',{je},{je1},{je2},'{chgdate}','{chgtime}','{onlyid}')"
            str = str1
            str = ReplaceExp(str, "{ywgroupid}", "IC")
            str = ReplaceExp(str, "{mode}", "UP")
            str = ReplaceExp(str, "{tag}", "I")
            str = ReplaceExp(str, "{vipid}", Replace(oIC.vipInfo.vipId, "'", "''"))
            str = ReplaceExp(str, "{bz}", "IC")
            str = ReplaceExp(str, "{sc}", XsUse.Sc)
            str = ReplaceExp(str, "{ny}", XsUse.Ny)
            str = ReplaceExp(str, "{ctime}", nowtime)
            str = ReplaceExp(str, "{lsh}", XsUse.Lsh)
            str = ReplaceExp(str, "{jqh}", XsUse.Jqh)
            str = ReplaceExp(str, "{sky}", XsUse.Sky)
            str = ReplaceExp(str, "{onlyid}", snow)
            str = ReplaceExp(str, "{chgdate}", "CHGDATE")
            str = ReplaceExp(str, "{chgtime}", "CHGTIME")
            str = ReplaceExp(str, "{onlyid}", snow)
            str = ReplaceExp(str, "{viptype}", "升级V1")
            str = ReplaceExp(str, "{ywlistid}", "升级提示")
            str = ReplaceExp(str, "{je}", oIC.VipCash.Cash_data_Syje.ToString)
            str = ReplaceExp(str, "{je1}", oIC.VipHy.Hy_data_TotalJf.ToString)
            str = ReplaceExp(str, "{je2}", "0.00")
            AccXs.SetMode(IAccSqliteInterFace.E_SetMode._SetInsert)
            AccXs.RunSqlIud(str)
            AccXs.SetMode(IAccSqliteInterFace.E_SetMode._UpLoadInsert)
            AccXs.RunSqlIud(str)
            Return "OK"
        Catch ex As Exception
            Tools.ShowErr(ex, "")
            Return "保存升级信息出现错误!!"
        End Try
    End Function


    Public Sub ICCard_Sale()
        If XsUse.Para.ICCardType.Value = "不启用" Then
            Me.ShowFormFix("IC卡", "没有启用IC不能使用【IC卡结账】功能", "", False)
            Exit Sub
        End If
        Dim oIc As ICCard_APP.ICProperty
        Dim IfInsert As Boolean = False

        ' IfInsert records whether the sale already had items before the swipe; only then is
        ' JZMore(False) called after repricing.
        If Me.XsItems.Count <= 0 Then
            IfInsert = False
        Else
            IfInsert = True
        End If
        ' Only one card is allowed per sale. Changing it needs the items cancelled first, which
        ' this message asks for.
        If Xs_IC_Card IsNot Nothing Then
            RaiseEvent ShowVipFormFix("IC卡会员", "已经打卡，如果想换卡，请先取消所有商品！", "", False)
            XsUse.DisplayText = "已经打卡，如果想换卡，请先取消所有商品！"
            Exit Sub
        End If
        oIc = New ICCard_APP.ICProperty
        '查询串口
        If Me.ScanIC_Card(oIc, True) Then
            ''获取信息
            Me.Xs_IC_Card = oIc
            XsUse.IC_Card_Mode = True
            '放置于此 --- 一定要放置IC操作的前面
            MakeDebugVipInfo(Xs_IC_Card)

            XsUse.show_ICCardInfo(Xs_IC_Card)
            ' Each item already in the sale gets the card's member price and discount applied
            ' through StartICSale.
            For Each oxs1 In Me.XsItems
                Me.StartICSale(oxs1)
            Next
            If IfInsert Then JZMore(False)
        Else
            ' On a failed scan, Xs_IC_Card stays Nothing and IC_Card_Mode is left unchanged.
            oIc = Nothing
        End If

    End Sub

    Public Sub StartICSale(ByVal oXsItem As XsItemInfo)
        If Xs_IC_Card Is Nothing Then
            Exit Sub
        End If
        Dim resultS As Decimal = 0
        Dim hj As Decimal = 0
        Dim dczkj As Decimal = 0
        ' Totals are recomputed first, so hj is the current sale total, taken before this item's
        ' IC reductions.
        JsXsHj()
        hj = Hjje(HjMode.XS)
        If Xs_IC_Card.VipGm.vipIf_Hy Then
            If Xs_IC_Card.VipHy.Hy_Info_ifHyj Then
                If CDbl(oXsItem.Sc0.hyj.value.ToString) <> 0 Then
                    ' The reduction is the unit gap times the quantity: lsj 10, hyj 8 and xssl 3
                    ' give (10-8)*3 = 6, applied as a "-" adjustment of 6.
                    resultS = (oXsItem.Sc0.lsj.value - oXsItem.Sc0.hyj.value) * oXsItem.Xs.xssl.value
                    ' A zero gap is skipped. A negative gap (hyj above lsj) is not zero, so it is
                    ' still passed to JsDp.
                    If resultS <> 0 Then
                        JsDp(XsItemState.IC_VIPJG, "-", resultS, oXsItem, Nothing, True, Nothing, "CHANGE")
                    End If
                End If
            End If

        End If
        If Xs_IC_Card.VipGm.vipIf_Dc Then
            ' getZkL receives the whole-sale total hj, not the item amount; only a positive result
            ' is applied to this item.
            dczkj = Xs_IC_Card.getZkL(hj)
            If dczkj > 0 Then
                JsDp(XsItemState.IC_DPBFBZK, "-", dczkj, oXsItem, Nothing, True, Nothing, "CHANGE")
            End If
        End If

    End Sub

    Public Function IC_Card_JZ_OK() As Boolean
        If Xs_IC_Card Is Nothing Then
            Return True
        End If
        ' When payment was already confirmed the method returns with XfJe kept as paid.
        If Xs_IC_Card.is_XF_OK Then
            Return True
        End If
        ' XfJe is reset and then assigned from the payment lines. Assignment, not addition, means
        ' the last IC payment line wins: lines of 30 and 20 leave 20, and no IC line leaves 0.
        Xs_IC_Card.XfJe = 0
        For Each oXfItemInfo1 In Me.XsFkItems
            If oXfItemInfo1.IC_Card_Property Is Nothing = False Then
                Xs_IC_Card.XfJe = oXfItemInfo1.Xsfk.fkje.value
            End If

        Next
        ' The points of the card's rule are worked out first; the dialog credits JfDs.
        JsIC_JF(Xs_IC_Card)
        ' The card's points and balance are copied to XsUse before the charge; the matching
        ' after-values are copied once the dialog returns OK.
        XsUse.VipJfQ = Xs_IC_Card.VipHy.Hy_data_TotalJf
        XsUse.VipNowJf = Xs_IC_Card.JfDs
        XsUse.VipSyjeQ = Xs_IC_Card.VipCash.Cash_data_Syje
        Dim ofrm As ICCard_APP.frmScanICCard
        ' checkICCard_StateOk is handed to the dialog so that cards marked lost in the Card table
        ' are refused.
        ofrm = New ICCard_APP.frmScanICCard(AddressOf checkICCard_StateOk)
        Try
            ofrm._CancKey = XsUse._CancKey
            ofrm.ICType = System.Enum.Parse(GetType(ICCard_APP.E_ICType), XsUse.Para.ICCardType.Value)
            ' Buy mode, with TempIC_Property set to the current card, makes the dialog charge the
            ' card whose XfJe and points were just prepared.
            ofrm.IC_Work_Type = ICCard_APP.frmScanICCard.E_ICWorkType.Buy
            ofrm.ICMaker.TempIC_Property = Xs_IC_Card
            ofrm.sPassword = XsUse.Para.ICCardPassword.Value
            ofrm.nPort = Val(Replace(UCase(XsUse.Para.ICCardPort.Value), "COM", ""))
            ofrm.CompanyID = XsUse.Para.ICCardQyId.Value
            ofrm.ShowDialog()
            ' A cancelled dialog returns False with is_XF_OK still False, so the next call repeats
            ' the whole charge.
            If ofrm.DialogResult <> Windows.Forms.DialogResult.OK Then
                Return False
            Else
                Xs_IC_Card.is_XF_OK = True
                XsUse.VipAllJf = Xs_IC_Card.VipHy.Hy_data_TotalJf
                XsUse.VipSyje = Xs_IC_Card.VipCash.Cash_data_Syje
            End If
            Return True
        Catch ex As Exception
            Tools.ShowErr(ex, "")
            Return False
        Finally
            ' Finally disposes the dialog on every path, including the early Returns inside Try.
            If ofrm Is Nothing = False Then
                ofrm.Dispose()
            End If
        End Try
    End Function

    Public Sub saveICDataToMdb(ByVal dTableRun As DataTable)
        If Xs_IC_Card Is Nothing Then
            Exit Sub
        End If
        ' One GUID and one time value are shared by every row this call adds, so the rows of one
        ' checkout carry the same onlyid.
        Dim guid1 As Guid = System.Guid.NewGuid()
        Dim snow As String = guid1.ToString
        Dim nowtime As String = Format(Now, "HH:mm:ss")
        Dim str1 As String = ""
        Dim str As String = ""
        str1 = "insert  into XsVipSub_u([mode],[tag],[ywgroupid],[vipid],[bz],[sc],[ny],[ctime],[lsh],[jqh],[sky],[viptype],[ywlistid],[je],[je1],[je2],[chgdate],[chgtime],[onlyid]) values "
        str1 = str1 & "('{mode}','{tag}','{ywgroupid}','{vipid}','{bz}','{sc}','{ny}','{ctime}','{lsh}','{jqh}','{sky}','{viptype}','{ywlistid}',{je},{je1},{je2},'{chgdate}','{chgtime}','{onlyid}')"

        '消费记录记录下来 sc ny ctime lsh sku onlyid
        If Xs_IC_Card.VipHy.Hy_info_ifJf Then
            ' Each row added to dTableRun holds a complete insert statement as its first column
            ' value; up to three rows are added (points, discount, stored-value payment).
            str = str1

            '插入
            replaceGmIC_InsertString(str, nowtime, snow)
            str = ReplaceExp(str, "{viptype}", "积分")
            ' The text describes the points rule: nJfSale 10 and nJfDs 1 give "10元 积1分".
            str = ReplaceExp(str, "{ywlistid}", Xs_IC_Card.VipHy.Hy_Info_nJfSale.ToString & "元 积" & Xs_IC_Card.VipHy.Hy_Info_nJfDs.ToString & "分")
            str = ReplaceExp(str, "{je}", Xs_IC_Card.JfXfJe.ToString)
            str = ReplaceExp(str, "{je1}", Xs_IC_Card.JfDs.ToString)
            str = ReplaceExp(str, "{je2}", Xs_IC_Card.JfBs.ToString)
            dTableRun.Rows.Add(str)
        End If

        If Me.Xs_IC_Card.VipGm.vipIf_Dc Then
            Dim sing As String = ""

            ' Each enabled tier appends its threshold and rate: D1 100 with V1 9 adds " 够100元 9折".
            ' With no tier enabled, ywlistid is empty.
            If Me.Xs_IC_Card.VipZk.Zk_info_IfD1 Then
                sing = sing & " 够" & Me.Xs_IC_Card.VipZk.ZK_Info_IfD1D.ToString & "元 " & Me.Xs_IC_Card.VipZk.ZK_Info_IfD1V.ToString & "折"
            End If
            If Me.Xs_IC_Card.VipZk.Zk_info_IfD2 Then
                sing = sing & " 够" & Me.Xs_IC_Card.VipZk.ZK_Info_IfD2D.ToString & "元 " & Me.Xs_IC_Card.VipZk.ZK_Info_IfD2V.ToString & "折"
            End If
            If Me.Xs_IC_Card.VipZk.Zk_info_IfD3 Then
                sing = sing & " 够" & Me.Xs_IC_Card.VipZk.ZK_Info_IfD3D.ToString & "元 " & Me.Xs_IC_Card.VipZk.ZK_Info_IfD3V.ToString & "折"
            End If

            str = str1

            '插入
            replaceGmIC_InsertString(str, nowtime, snow)
            str = ReplaceExp(str, "{viptype}", "折扣")
            str = ReplaceExp(str, "{ywlistid}", sing)
            str = ReplaceExp(str, "{je}", Me.Xs_IC_Card.TotalXfje.ToString)
            str = ReplaceExp(str, "{je1}", Me.Xs_IC_Card.ZkJe.ToString)
            str = ReplaceExp(str, "{je2}", "0")
            dTableRun.Rows.Add(str)
        End If

        If Me.Xs_IC_Card.VipGm.vipIf_Cash Then
            str = str1
            '插入
            replaceGmIC_InsertString(str, nowtime, snow)
            str = ReplaceExp(str, "{viptype}", "支付.IC")
            str = ReplaceExp(str, "{ywlistid}", "储值卡")
            ' XfJe is the card payment amount set by IC_Card_JZ_OK.
            str = ReplaceExp(str, "{je}", Me.Xs_IC_Card.XfJe.ToString)
            str = ReplaceExp(str, "{je1}", "0")
            str = ReplaceExp(str, "{je2}", "0")
            dTableRun.Rows.Add(str)
        End If

    End Sub
    ''' <summary>
    ''' Fills the fields shared by checkout rows (mode JZ, tag C, the card number and sale
    ''' identifiers) into the caller's string through ByRef. viptype, ywlistid, je, je1 and je2 are
    ''' left for the caller, and Xs_IC_Card must not be Nothing.
    ''' </summary>
    Private Sub replaceGmIC_InsertString(ByRef sInsert As String, ByVal sTime As String, ByVal sOnlyid As String)
        sInsert = ReplaceExp(sInsert, "{ywgroupid}", "IC")
        sInsert = ReplaceExp(sInsert, "{mode}", "JZ")
        sInsert = ReplaceExp(sInsert, "{tag}", "C")
        sInsert = ReplaceExp(sInsert, "{vipid}", Replace(Xs_IC_Card.vipInfo.vipId, "'", "''"))
        sInsert = ReplaceExp(sInsert, "{bz}", "IC")
        sInsert = ReplaceExp(sInsert, "{sc}", XsUse.Sc)
        sInsert = ReplaceExp(sInsert, "{ny}", XsUse.Ny)
        sInsert = ReplaceExp(sInsert, "{ctime}", sTime)
        sInsert = ReplaceExp(sInsert, "{lsh}", XsUse.Lsh)
        sInsert = ReplaceExp(sInsert, "{jqh}", XsUse.Jqh)
        sInsert = ReplaceExp(sInsert, "{sky}", XsUse.Sky)
        sInsert = ReplaceExp(sInsert, "{onlyid}", sOnlyid)
        sInsert = ReplaceExp(sInsert, "{chgdate}", "CHGDATE")
        sInsert = ReplaceExp(sInsert, "{chgtime}", "CHGTIME")
        sInsert = ReplaceExp(sInsert, "{onlyid}", sOnlyid)

    End Sub

    ''' <summary>
    ''' Returns "OK" to let the dialog accept the card, or a message text that refuses it.
    ''' </summary>
    Private Function checkICCard_StateOk(ByVal oIc As ICCard_APP.ICProperty) As String
        Dim sOk As String = "OK"
        Dim oTable As DataTable = Nothing
        '挂失判断
        If Acc.CheckTableExist("Card") = False Then
            Return sOk
        End If

        oTable = Acc.GetDataTable("select * from card where id='" & Replace(oIc.vipInfo.vipId, "'", "''") & "'", "Table")
        If oTable Is Nothing Then Return sOk
        If oTable.Rows.Count <= 0 Then
            Return sOk
        End If
        '非活动卡
        If oTable.Rows(0)("zf").ToString <> "Y" Then
            Return "此卡已经挂失,不允许正常使用"
        End If

        '生日判断
        Dim sd As String = Format(Now, "yyyy-MM-dd")
        ' Characters 6 to 10 of "yyyy-MM-dd" are the "MM-dd" part. It matches sr only when sr is
        ' stored in that same form.
        sd = Mid(sd, 6, 5)
        Dim sr As String = oTable.Rows(0)("sr").ToString
        If sd = sr Then
            ' The birthday greeting does not block the card; the function still returns OK.
            RaiseEvent ShowVipFormFix("IC卡会员", "【祝您生日快乐 】", "", False)
        End If
        Return sOk
    End Function

#End Region
End Class
