' Manages the payment lines of the current sale in XsFkItems, using the shared XsUse state for
' amounts, parameters and display text. JzFs handles one press of a payment key. It checks the
' sale state and the entered amount, switches the UI into checkout mode, and resolves the payment
' name. For third-party and voucher payments it runs an extra step before recording the line
' through SetXsFkXx and recalculating with JsSkje. The WeiXinPay and AliPay helpers read numbered,
' encrypted entries from the INI file at XsUse.Para.WcfParaSetupFile and pick the first entry
' whose _md list matches XsUse.Para.Scno.Value.
Imports XsClass.DataBase
Imports XsClass.XsClassTools
Imports XsClass.GlobalDeff
Imports XsClass.PosFlow
Imports ICCard_APP
Imports ProcInfoClass
Imports seaPosTableInfo
Imports GetWcfDataSet
Imports MicrocodeShared.MicrocodeStrIoClass
Imports smartOneLight.Tools
Imports IniGale
Imports VipTableInfo
Imports Esc_Print
Imports WeiXinPayClass
Imports AliPayClass.Com.Alipay

Partial Public Class XsSetInfo
    Implements IDisposable
    '//==============取得方式====
    '============扩展类

#Region "外部函数调用"

    ''' <summary>
    ''' The clear runs between XsFkBeginChange and XsFkEndChange with the same mode, and
    ''' EDeleteAllXsFk is raised inside that bracket, so handlers already see an empty list before
    ''' the end-change call.
    ''' </summary>
    Public Sub DeleteAllXsfk(sMode As String)
        XsFkBeginChange(sMode)
        XsFkItems.Clear()
        RaiseEvent EDeleteAllXsFk(sMode)
        XsFkEndChange(sMode)
    End Sub

    ''' <summary>
    ''' For an XsUse.Ny of the form yyyy-MM-dd, removing the dashes and taking the first 6 and 4
    ''' characters gives ym as yyyyMM and yy as yyyy. ctime keeps only the time of day, and onlyid
    ''' gets a fresh GUID, so no two records share a key.
    ''' </summary>
    Private Sub SetXsFkInfo(ByRef oXsFkInfo As seaPosTableInfo.xsfkInfo)
        oXsFkInfo.ym.value = Mid(Replace(XsUse.Ny, "-", ""), 1, 6)
        oXsFkInfo.yy.value = Mid(Replace(XsUse.Ny, "-", ""), 1, 4)
        oXsFkInfo.ny.value = XsUse.Ny
        oXsFkInfo.jqh.value = XsUse.Para.Skjno.Value
        oXsFkInfo.sky.value = XsUse.NowKey.SkyId
        oXsFkInfo.lsh.value = XsUse.Lsh
        oXsFkInfo.sc.value = XsUse.Para.Scno.Value
        oXsFkInfo.ctime.value = Format(DateTime.Now, "HH:mm:ss")
        oXsFkInfo.SetDateTime()
        oXsFkInfo.onlyid.value = Guid.NewGuid().ToString()
    End Sub

    ''' <summary>
    ''' Sums fkje over every payment line and returns 0 for an empty list. JzFs compares this paid
    ''' total with the amount due from Hjje(HjMode.XS).
    ''' </summary>
    Private Function GetFkje() As Decimal
        Dim cFkJe As Decimal = 0
        For Each oXsFkItem As XsfkItemInfo In XsFkItems
            cFkJe = cFkJe + oXsFkItem.Xsfk.fkje.value
        Next
        Return cFkJe
    End Function

    ''' <summary>
    ''' "ALL" or "ALL_" in any letter case matches every value. Any other string is turned into a
    ''' list by GlobalTools.CoverStringToLong using iBc (default 4), and the list overload does the
    ''' matching.
    ''' </summary>
    Public Function CheckStrInList(sShortString As String, sCheck As String, Optional iBc As Short = 4) As Boolean
        Dim oList As List(Of String)
        If UCase(sShortString) = "ALL_" Then
            Return True
        Else
            If UCase(sShortString) = "ALL" Then
                Return True
            Else
                oList = GlobalTools.CoverStringToLong(sShortString, iBc)
                Return CheckStrInList(oList, sCheck)
            End If
        End If
    End Function

    ''' <summary>
    ''' Matching is exact and case-sensitive. A Nothing list or an empty list returns False.
    ''' </summary>
    Public Function CheckStrInList(oList As List(Of String), sCheck As String) As Boolean
        Dim oFind As IEnumerable(Of String)
        If oList Is Nothing Then
            Return False
        Else
            oFind = oList.Where(Function(sItem As String) sItem = sCheck)
            If oFind.Count <= 0 Then
                Return False
            Else
                Return True
            End If
        End If
    End Function

    ''' <summary>
    ''' Scans entries 1 to 300 of the WeiXinPay section and returns a configured WeiXin_Order_Pay
    ''' for the first entry whose _md list contains Scno. It returns Nothing when no entry matches.
    ''' </summary>
    Private Function MakeWeiXinPay_Partner_Key() As WeiXinPayClass.WeiXin_Order_Pay
        Dim sAppId As String = ""
        Dim sKey As String = ""
        Dim sMd As String = ""
        Dim sMchId As String = ""
        Dim sSubMchId As String = ""
        For i As Integer = 1 To 300
            sMd = GetS.RIni(XsUse.Para.WcfParaSetupFile, "WeiXinPay", "WeiXinPay_" & i.ToString & "_md", "")
            sAppId = GetS.RIni(XsUse.Para.WcfParaSetupFile, "WeiXinPay", "WeiXinPay_AppId_" & i.ToString, "")
            sKey = GetS.RIni(XsUse.Para.WcfParaSetupFile, "WeiXinPay", "WeiXinPay_Key_" & i.ToString, "")
            sMchId = GetS.RIni(XsUse.Para.WcfParaSetupFile, "WeiXinPay", "WeiXinPay_MchId_" & i.ToString, "")
            sSubMchId = GetS.RIni(XsUse.Para.WcfParaSetupFile, "WeiXinPay", "WeiXinPay_SubMchId_" & i.ToString, "")
            ' Entries must be numbered without gaps: the first empty AppId ends the search, even
            ' if higher numbers exist.
            If sAppId.Trim = "" Then
                Exit For
            End If
            If CheckStrInList(sMd, XsUse.Para.Scno.Value, EvAll.ENUM_STRINLIST.SCLIST) Then
                Dim sPKey As String = "YOUR_WEIXINPAY_P_KEY"
                Dim sKKey As String = "YOUR_WEIXINPAY_K_KEY"
                Dim sMchIdKey As String = "YOUR_WEIXINPAY_MCH_ID_KEY"
                Dim sSubMchIdKey As String = "YOUR_WEIXINPAY_SUB_MCH_ID_KEY"
                Dim oPay As New WeiXinPayClass.WeiXin_Order_Pay
                ' appid, key and mch_id are stored AES-encrypted in the INI file and are decrypted
                ' here, each with its own key. Md and Skj come from the current XsUse.
                oPay.config.appid = EnDe.EnDe.DeAes(sAppId, sPKey)
                oPay.config.key = EnDe.EnDe.DeAes(sKey, sKKey)
                oPay.config.mch_id = EnDe.EnDe.DeAes(sMchId, sMchIdKey)
                oPay.config.Md = XsUse.Sc
                oPay.config.Skj = XsUse.Skj
                ' sub_mch_id is optional; an empty entry stays empty instead of being decrypted.
                If sSubMchId.Trim = "" Then
                    oPay.config.sub_mch_id = ""
                Else
                    oPay.config.sub_mch_id = EnDe.EnDe.DeAes(sSubMchId, sSubMchIdKey)
                End If
                Return oPay
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Uses the same numbered-entry scan as the WeiXinPay helper. The result is written into the
    ''' shared static AliPayClass.Com.Alipay.Config rather than returned, so later AliPay calls read
    ''' whatever this call last set.
    ''' </summary>
    Private Sub MakeAliPay_Partner_Key()
        Dim sPartner As String = ""
        Dim sKey As String = ""
        Dim sMd As String = ""
        Dim sSem As String
        Dim sSid As String = ""
        sSem = ""
        Dim sAgentId As String = ""
        ' Key and Partner are reset before the scan, so when no entry matches they end up empty.
        AliPayClass.Com.Alipay.Config.Key = ""
        AliPayClass.Com.Alipay.Config.Partner = ""
        For i As Integer = 1 To 300
            sMd = GetS.RIni(XsUse.Para.WcfParaSetupFile, "alipay", "alipay_" & i.ToString & "_md", "")
            sPartner = GetS.RIni(XsUse.Para.WcfParaSetupFile, "alipay", "alipay_partner_" & i.ToString, "")
            sKey = GetS.RIni(XsUse.Para.WcfParaSetupFile, "alipay", "alipay_Key_" & i.ToString, "")
            sSid = GetS.RIni(XsUse.Para.WcfParaSetupFile, "alipay", "alipay_SID_" & i.ToString, "")
            sSem = GetS.RIni(XsUse.Para.WcfParaSetupFile, "alipay", "alipay_SEM_" & i.ToString, "")
            sAgentId = GetS.RIni(XsUse.Para.WcfParaSetupFile, "alipay", "alipay_Agentid_" & i.ToString, "")
            If sPartner.Trim = "" Then
                Exit For
            End If
            If CheckStrInList(sMd, XsUse.Para.Scno.Value, EvAll.ENUM_STRINLIST.SCLIST) Then
                Dim sPKey As String = "YOUR_ALIPAY_P_KEY"
                Dim sKKey As String = "YOUR_ALIPAY_K_KEY"
                Dim sSidKey As String = "YOUR_ALIPAY_SID_KEY"
                Dim sSemKey As String = "YOUR_ALIPAY_SEM_KEY"
                Dim sAKey As String = "YOUR_ALIPAY_A_KEY"
                AliPayClass.Com.Alipay.Config.Key = EnDe.EnDe.DeAes(sKey, sKKey)
                AliPayClass.Com.Alipay.Config.Partner = EnDe.EnDe.DeAes(sPartner, sPKey)
                AliPayClass.Com.Alipay.Config.Seller_Id = EnDe.EnDe.DeAes(sSid, sSidKey)
                AliPayClass.Com.Alipay.Config.Seller_email = EnDe.EnDe.DeAes(sSem, sSemKey)
                If sAgentId = "" Then
                    AliPayClass.Com.Alipay.Config.Agent_id = ""
                Else
                    AliPayClass.Com.Alipay.Config.Agent_id = EnDe.EnDe.DeAes(sAgentId, sAKey)
                End If
                ' Stops at the first matching entry, so a lower-numbered entry wins over later
                ' ones that also list Scno.
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns True when any existing line's fkid is Alipay or WXPAY, compared case-insensitively.
    ''' JzFs then refuses every further payment.
    ''' </summary>
    Private Function check3Pay() As Boolean
        For Each oXsFkItem As XsfkItemInfo In XsFkItems
            If UCase(oXsFkItem.Xsfk.fkid.value) = UCase("Alipay") Or UCase(oXsFkItem.Xsfk.fkid.value) = UCase("WXPAY") Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Only VOU is restricted: it is refused when any existing line's fkid starts with "V:". Every
    ''' other id returns True.
    ''' </summary>
    Public Function check_Can_Pay(sid As String) As Boolean
        If UCase(sid) = "VOU" Then
            For Each oXsFkItem As XsfkItemInfo In XsFkItems
                If Mid(UCase(oXsFkItem.Xsfk.fkid.value), 1, 2) = "V:" Then
                    Return False
                End If
            Next
        End If
        Return True
    End Function

#Region "支付流程"
    Public Sub JzFs(sId As String)
        ' Clears the checkout mode and the AliPay order fields first, so values from an earlier
        ' attempt cannot carry into this one, even when the method exits early.
        P_NowJzMode = ""
        XsUse.AliPay_OD = ""
        XsUse.AliPay_TD = ""
        XsUse.AliPay_UD = ""
        XsUse.AliPay_BackOnlyid = ""
        If NoXs() = True Then Exit Sub
        If XsUse Is Nothing Then
            Exit Sub
        Else
            ' When the Xsxj parameter is "Y", a subtotal must have been taken (XjOk) before any
            ' payment is accepted.
            If XsUse.Para.Xsxj.Value = "Y" Then
                If XjOk = False Then
                    XsUse.Text = ""
                    XsUse.DisplayText = "结账前请先按【小计】"
                    Exit Sub
                End If
            End If
            If check_Can_Pay(sId) = False Then
                ShowFormFix("支付提示", "此付款方式不能重复使用", "", False)
                Exit Sub
            End If

            ' Any existing third-party line blocks all further payments, including another
            ' third-party payment.
            If check3Pay() = True Then
                ShowFormFix("第三方支付提示", "使用【第三方支付】不能与其他支付一起使用!!", "", False)
                Exit Sub

            End If
            '
            Dim bInvoice As Boolean
            Dim cFkJe As Decimal = 0
            Dim cCanFkJe As Decimal = 0
            Dim sXsFkText As String = XsUse.Text.Trim
            ' Val turns non-numeric text into 0, so such input passes this limit check and is
            ' treated as blank-like below.
            If Val(sXsFkText) > Val(XsUse.Para.maxNumeric.Value) Then
                XsUse.Text = ""
                XsUse.DisplayText = "收款数据大于[" & XsUse.Para.maxNumeric.Value & "]"
                Exit Sub
            Else
                XsUse.Text = ""
                ' With no lines yet, DeleteAllXsfk still runs so the begin/end-change calls and
                ' the delete event fire at the start of payment.
                If XsFkItems.Count <= 0 Then   '09-08
                    DeleteAllXsfk("Code")
                End If
                ' For 3PAY the mode switch waits until the actual Alipay or WeiXin method is
                ' known.
                If UCase(sId) <> "3PAY" Then
                    P_NowJzMode = UCase(sId)
                    If XsMode <> UiMode.JzMode Then
                        JzChgJzMode()
                    End If
                End If

                ' cCanFkJe is the amount due for the sale and cFkJe is the amount already paid;
                ' both are recomputed after the mode switch.
                cCanFkJe = Hjje(HjMode.XS)
                cFkJe = GetFkje()
                ' On the first payment, blank input means paying the full amount due. For example,
                ' 58.5 due becomes "58.5"; a due of zero or less, as in a return, becomes "0".
                If XsFkItems.Count <= 0 Then '////第一笔收款
                    If sXsFkText.Trim = "" Then
                        If cCanFkJe <= 0 Then
                            sXsFkText = "0"
                        Else
                            sXsFkText = cCanFkJe.ToString
                        End If
                    End If
                Else
                    ' Once the paid total covers the amount due, only a method already on the list
                    ' may add another line; a new method exits without a message.
                    If cFkJe >= cCanFkJe Then
                        bInvoice = False
                        For Each oXsFkItem As XsFkItemInfo In XsFkItems
                            If UCase(oXsFkItem.Xsfk.fkid.value) = UCase(sId) Then
                                bInvoice = True
                                Exit For
                            End If
                        Next
                        If bInvoice = False Then ' 不允许多人收款
                            Exit Sub
                        End If
                    End If
                    If sXsFkText.Trim = "" Then
                        If cCanFkJe <= 0 Then
                            sXsFkText = "0"
                        Else
                            ' For example, with 100 due and 60 paid, blank input becomes "40".
                            sXsFkText = (cCanFkJe - cFkJe).ToString    '09-18
                        End If
                    End If
                End If
                ' Vouchers cannot pay a sale whose amount due is zero or negative.
                If cCanFkJe <= 0 Then
                    If UCase(sId) = "VOU" Then  '==09-18
                        XsUse.DisplayText = "代金券不能使用到【退货】方式!!"
                        ShowFormFix("代金券", "代金券不能使用到【退货】方式!!", "", False)
                        Exit Sub
                    End If
                End If



            End If
            Dim sFkName As String = ""
            Dim bIsTh As Boolean = False
            ' Maps the key to the name stored on the line; USER1 to USER9 take their names from
            ' parameters. An unrecognised key shows an error and stops. bIsTh is False in every
            ' listed branch.
            Select Case UCase(sId)
                Case "VOU"
                    sFkName = "代金券"
                    bIsTh = False
                Case "XJJZ"
                    sFkName = "现金结账"
                    bIsTh = False
                Case "ZPJZ"
                    sFkName = "支票结账"
                    bIsTh = False
                Case "XYK"  '//信用卡
                    sFkName = "信用卡结账"
                    bIsTh = False
                Case "USER1"
                    sFkName = XsUse.Para.User1.Value
                    bIsTh = False
                Case "USER2"
                    sFkName = XsUse.Para.User2.Value
                    bIsTh = False
                Case "USER3"
                    sFkName = XsUse.Para.User3.Value
                    bIsTh = False
                Case "USER4"
                    sFkName = XsUse.Para.User4.Value
                    bIsTh = False
                Case "USER5"
                    sFkName = XsUse.Para.User5.Value
                    bIsTh = False
                Case "USER6"
                    sFkName = XsUse.Para.User6.Value
                    bIsTh = False
                Case "USER7"
                    sFkName = XsUse.Para.User7.Value
                    bIsTh = False
                Case "USER8"
                    sFkName = XsUse.Para.User8.Value
                    bIsTh = False
                Case "USER9"
                    sFkName = XsUse.Para.User9.Value
                    bIsTh = False
                Case UCase("3PAY")

                    sFkName = "第三方支付"
                    bIsTh = False
                Case Else
                    XsUse.DisplayText = "没有设置支付方式!!"
                    ShowFormFix("支付方式错误", "使用的支付方式没有设置", "", False)
                    Exit Sub
            End Select
            Dim txt_object As Object = Nothing
            If UCase(sId) = "3PAY" Then
                Dim s3PayType As String = ""
                Dim sStrSelect As String = get3PayType(cCanFkJe, s3PayType)
                Dim sRetValue As String = ""
                ' An empty s3PayType after get3PayType stops the flow with a no-code-scanned
                ' message.
                If s3PayType = "" Then
                    XsUse.DisplayText = "没有扫描支付码!!"
                    Exit Sub
                End If
                ' Any answer other than "选择方式" becomes the checkout mode. The totals are then
                ' recalculated and the full amount due is used as the payment amount.
                If sStrSelect <> "选择方式" Then
                    P_NowJzMode = UCase(sStrSelect)
                    If XsMode <> UiMode.JzMode Then
                        JzChgJzMode()
                    End If
                    cCanFkJe = Hjje(HjMode.XS)
                    cFkJe = GetFkje()
                    sXsFkText = cCanFkJe.ToString
                End If
                Select Case UCase(sStrSelect)
                    Case "ALIPAY"
                        sId = "ALIPAY"
                        sFkName = "支付宝"
                        sRetValue = AliPay(s3PayType, cCanFkJe, sXsFkText, txt_object)
                    Case "WXPAY"
                        sId = "WXPAY"
                        sFkName = "微信支付"
                        sRetValue = WeiXinPay(s3PayType, cCanFkJe, sXsFkText, txt_object)

                    ' When the choice is still open, get3PaySelect supplies it. Each known branch
                    ' repeats the mode switch and recalculation before calling the payment, and a
                    ' blank answer abandons the payment.
                    Case Else
                        Dim sPayStringType As String = get3PaySelect(cCanFkJe)
                        Select Case UCase(sPayStringType)
                            Case "ALIPAY"
                                sId = "ALIPAY"
                                sFkName = "支付宝"
                                P_NowJzMode = UCase(sPayStringType)
                                If XsMode <> UiMode.JzMode Then
                                    JzChgJzMode()
                                End If
                                cCanFkJe = Hjje(HjMode.XS)
                                cFkJe = GetFkje()
                                sXsFkText = cCanFkJe.ToString
                                sRetValue = AliPay(s3PayType, cCanFkJe, sXsFkText, txt_object)
                                If sRetValue <> "OK" Then
                                    Exit Sub
                                End If
                            Case "WXPAY"
                                sId = "WXPAY"
                                sFkName = "微信支付"
                                P_NowJzMode = UCase(sPayStringType)
                                If XsMode <> UiMode.JzMode Then
                                    JzChgJzMode()
                                End If
                                cCanFkJe = Hjje(HjMode.XS)
                                cFkJe = GetFkje()
                                sXsFkText = cCanFkJe.ToString
                                sRetValue = WeiXinPay(s3PayType, cCanFkJe, sXsFkText, txt_object)
                                If sRetValue <> "OK" Then
                                    Exit Sub
                                End If
                            ' A non-blank unknown answer leaves sRetValue empty, so it reaches the
                            ' failure message below.
                            Case Else
                                If sPayStringType.Trim = "" Then
                                    XsUse.DisplayText = "放弃第三方支付!!"
                                    Exit Sub
                                End If
                        End Select

                End Select
                ' Only an exact "OK" result lets the third-party payment be recorded.
                If sRetValue <> "OK" Then
                    XsUse.DisplayText = "第三方支付失败!!"
                    Exit Sub
                End If

                '========以下为代金券支付===========================================================================
            End If


            ' vouchers_get must return text starting with "OK:" followed by "key=value" pairs
            ' separated by commas; ID, pid and je are read from those pairs.
            If UCase(sId) = "VOU" Then
                Dim sVouInfo As String = ""
                sVouInfo = vouchers_get()
                If Mid(sVouInfo, 1, 3) <> "OK:" Then
                    Exit Sub
                End If
                sVouInfo = XsClassTools.ReplaceExp(sVouInfo, "OK:", "")
                Dim oVouId As String
                Dim oVouName As String
                Dim oVouJe As Decimal
                Dim sVouJe As String
                oVouId = getPropertyValue_User(sVouInfo, "ID", ",", "=", "")
                oVouName = getPropertyValue_User(sVouInfo, "pid", ",", "=", "")
                oVouJe = getPropertyValue_User(sVouInfo, "je", ",", "=", "")
                ' sVouJe keeps the voucher's face value for the name, while the amount charged is
                ' capped at what is still due. For example, a 50 voucher with 100 due and 70 paid
                ' charges 30 but is named "ID:50".
                sVouJe = Format(Val(oVouJe), "######0.##")
                If Val(oVouJe) > (cCanFkJe - cFkJe) Then
                    oVouJe = (cCanFkJe - cFkJe).ToString
                End If
                sFkName = oVouId & ":" & sVouJe
                sXsFkText = oVouJe
            End If


            ' Records the line in "CHANGE" mode, then JsSkje recalculates the amounts. The
            ' customer display is updated only when the Ifshow parameter is true.
            SetXsFkXx(sId, sFkName, sXsFkText, bIsTh, "CHANGE", Nothing, txt_object)
            JsSkje()
            If XsUse.isTrue(XsUse.Para.Ifshow.Value) Then
                EscDisPlay.PrintData.PrintData(_RowAttach.Change)
            End If
            ' A successful Alipay or WeiXin payment always settles the whole amount due, so the
            ' sale is completed at once through JzOk.
            If UCase(sId) = "ALIPAY" Or UCase(sId) = "WXPAY" Then
                JzOk()
            End If

        End If
    End Sub


#End Region


#End Region


End Class
