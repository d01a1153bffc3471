' Handles member card business at the till: balance, count or points top-ups, two-step points
' redemption, member lookup, voucher checking and payment, and card activation. Each operation
' creates a GetWcfDataSet.AccWcfData client from XsUse.Para.WcfSetupFile, makes one remote call,
' and disposes the client. It raises ShowVipForm with False before the call and with True once the
' reply arrives. Replies are short status strings or byte arrays: an "OK"/"OK:" prefix means
' success, and short codes mean rejection. XsUse supplies the store, terminal and cashier values
' sent with every request and receives status text through DisplayText. On success, VipFill and
' VipSubJfdh print a receipt and a backup copy through EscPrint when XsUse.isPrint() is True.
Partial Public Class XsSetInfo
    Implements IDisposable


#Region "积分业务"


    ''' <summary>
    ''' Sends a change of sJe in mode sMode for member sId to the server and returns the raw reply,
    ''' whatever it is. sJe goes through Val, so "12.5" sends 12.5 and non-numeric text sends 0.
    ''' Only the modes "JE", "CS" and "JF" add value lines to the receipt; any other mode still
    ''' prints the header and footer.
    ''' </summary>
    Public Function VipFill(ByVal sMode As String, ByVal sId As String, ByVal mingId As String, ByVal sPassword As String, ByVal sJe As String) As String


        Dim dst As DataSet = Nothing

        Dim rvalue As String = ""

        Dim wcf As New GetWcfDataSet.AccWcfData(XsUse.Para.WcfSetupFile)

        XsUse.DisplayText = "登录充值/积分服务器..."
        ' Every return path after the server call raises this event again with True, so the
        ' progress window opened here is closed on success and on each rejection code.
        RaiseEvent ShowVipForm("充值/积分", "充值/积分服务器...(20秒后超时.)", "", False)


        rvalue = wcf.VipFill(sMode, XsUse.Sc, XsUse.Skj, XsUse.Sky, sId, sPassword, Val(sJe), XsUse.Ny)
        wcf.Dispose()


        ' NZ, NODOG, D and X are rejection codes. Each one sets its own error text and returns the
        ' code unchanged, so the caller can tell them apart.
        If rvalue = "NZ" Then
            XsUse.DisplayText = "(error) Vip服务器 没有发现安全认证码！！"
            RaiseEvent ShowVipForm("充值/积分", "正在登录充值/积分服务器...", "", True)

            Return rvalue
        End If


        If rvalue = "NODOG" Then
            XsUse.DisplayText = "(error) Vip 安全设备验证错误！！"
            RaiseEvent ShowVipForm("充值/积分", "正在登录充值/积分服务器...", "", True)

            Return rvalue
        End If

        If rvalue = "D" Then
            XsUse.DisplayText = "(error) Vip服务器 安全设备未注册！！"
            RaiseEvent ShowVipForm("充值/积分", "正在登录充值/积分服务器...", "", True)

            Return rvalue
        End If

        If rvalue = "X" Then
            XsUse.DisplayText = "(error) Vip服务器 安全设备已经停用！！"
            RaiseEvent ShowVipForm("充值/积分", "正在登录充值/积分服务器...", "", True)

            Return rvalue
        End If
        RaiseEvent ShowVipForm("充值/积分", "正在登录充值/积分服务器...", "", True)

        Dim Lab_ As String = ""
        Dim nBefore As Decimal = 0
        Dim nVfh As Decimal = 0
        Dim nVfq As Decimal = 0
        Dim sText As String = ""
        Dim sFkText As String = ""
        Dim sReserve As String = ""
        ' A successful reply looks like "OK:100,50,150,ABC" and parses to nBefore 100, nVfq 50,
        ' nVfh 150 and sReserve "ABC". It must hold at least four comma fields, or the Split
        ' indexing raises an exception.
        Lab_ = Mid(rvalue, 1, 3)
        If Lab_ = "OK:" Then

            If XsUse.isPrint() = True Then

                ' Two passes print a customer copy and a backup copy. Only the second pass adds
                ' the backup heading line with the member name. The reply is re-parsed on each
                ' pass with the same result.
                For ck = 1 To 2

                    sFkText = ""
                    sText = ReplaceExp(rvalue, "OK:", "")
                    nBefore = Val(sText.Split(",")(0))
                    nVfq = Val(sText.Split(",")(1))
                    nVfh = Val(sText.Split(",")(2))
                    sReserve = sText.Split(",")(3)


                    XsUse.DisplayText = "充值成功!"
                    ' Four blank lines before and after the body give paper margin on the receipt
                    ' printer.
                    For kai = 0 To 3
                        sFkText &= vbCrLf
                    Next

                    If ck = 2 Then
                        sFkText &= "备份打印" & mingId & vbCrLf

                    End If

                    sFkText &= "会员:" & mingId & vbCrLf
                    sFkText &= "===========================" & vbCrLf
                    sFkText &= "  门店:" & XsUse.Sc & vbCrLf
                    sFkText &= "收款机:" & XsUse.Jqh & vbCrLf
                    sFkText &= "收款员:" & XsUse.Sky & vbCrLf

                    sFkText &= "===========================" & vbCrLf

                    If sMode = "JE" Then
                        ' The pattern "########0.00" keeps two decimals and at least one integer
                        ' digit: 5 prints as "5.00" and 0.3 as "0.30".
                        sFkText &= "充值前金额:" & Format(nBefore, "########0.00") & vbCrLf
                        sFkText &= "本次充值额:" & Format(nVfq, "########0.00") & vbCrLf
                        sFkText &= "充值后金额:" & Format(nVfh, "########0.00") & vbCrLf
                    End If

                    If sMode = "CS" Then
                        sFkText &= "充值前次数:" & Format(nBefore, "########0.00") & vbCrLf
                        sFkText &= "本次充值数:" & Format(nVfq, "########0.00") & vbCrLf
                        sFkText &= "充值后次数:" & Format(nVfh, "########0.00") & vbCrLf
                    End If

                    If sMode = "JF" Then
                        sFkText &= "   变更前积分:" & Format(nBefore, "########0.00") & vbCrLf
                        sFkText &= "本次变更积分:" & Format(nVfq, "########0.00") & vbCrLf
                        sFkText &= "   变更后积分:" & Format(nVfh, "########0.00") & vbCrLf

                    End If



                    sFkText &= "===========================" & vbCrLf

                    sFkText &= "打印时间:" & Date.Now.ToString & vbCrLf
                    sFkText &= "  查询码 " & vbCrLf
                    sFkText &= "-----------------------------------------------" & vbCrLf
                    ' The server's fourth reply field is printed under the query-code heading.
                    sFkText &= "  " & sReserve & vbCrLf


                    sFkText &= "===========================" & vbCrLf
                    sFkText &= " 欢迎下次光临 " & vbCrLf
                    For kai = 0 To 3
                        sFkText &= vbCrLf
                    Next
                    EscPrint.PrintData.printString(sFkText)


                Next
            End If
        Else
            ' Any reply that is none of the four rejection codes and lacks the "OK:" prefix lands
            ' here. It is still returned unchanged below.
            XsUse.DisplayText = "(error) 充值出现问题  ！！"

        End If
        Return rvalue
    End Function


#Region "新兑换模式"
    ''' <summary>
    ''' Submits the member's chosen redemption items to the server as a DataTable compressed by
    ''' ZipDataTable. The mid, nVfq, nUse and nVfh parameters are not sent; they are only printed on
    ''' the receipt. Success is an exact "OK" reply, and any other text is returned without a
    ''' message.
    ''' </summary>
    Public Function VipSubJfdh(ByVal mid As String, ByVal nVfq As Decimal, ByVal nUse As Decimal, ByVal nVfh As Decimal, ByVal dTab As DataTable) As String
        ' The GUID is created locally, sent with the request and printed as the query code, so the
        ' receipt and the submitted request carry the same identifier.
        Dim Guidstr As String = Guid.NewGuid.ToString
        Dim vipPrintTxt As String
        Dim wcf As New GetWcfDataSet.AccWcfData(XsUse.Para.WcfSetupFile)
        Dim rvalue As Byte() = ZipDataTable(dTab)
        Dim rst As String = ""
        RaiseEvent ShowVipForm("兑换", "提交会员兑换请求...(23秒后超时.)", "", False)

        rst = wcf.VipSubJfDh(XsUse.Sc, XsUse.Skj, XsUse.Sky, XsUse.Ny, Guidstr, Nothing, rvalue)
        wcf.Dispose()

        If rst = "OK" Then
            If XsUse.isPrint() = True Then

                For ck = 1 To 2

                    vipPrintTxt = ""

                    XsUse.DisplayText = "积分兑换成功!"
                    For kai = 0 To 3
                        vipPrintTxt &= vbCrLf
                    Next

                    If ck = 2 Then
                        vipPrintTxt &= "备份打印" & vbCrLf
                        vipPrintTxt &= "会员:" & mid & vbCrLf
                    Else
                        vipPrintTxt &= "会员:" & mid & vbCrLf
                    End If

                    vipPrintTxt &= "===========================" & vbCrLf
                    vipPrintTxt &= "  门店:" & XsUse.Sc & vbCrLf
                    vipPrintTxt &= "收款机:" & XsUse.Jqh & vbCrLf
                    vipPrintTxt &= "收款员:" & XsUse.Sky & vbCrLf
                    vipPrintTxt &= "===========================" & vbCrLf
                    vipPrintTxt &= "兑换前剩余积分:" & Format(nVfq, "########0.00") & vbCrLf
                    vipPrintTxt &= "  兑换扣减积分:" & Format(nUse, "########0.00") & vbCrLf
                    vipPrintTxt &= "  卡内剩余积分:" & Format(nVfh, "########0.00") & vbCrLf
                    vipPrintTxt &= "===========================" & vbCrLf
                    vipPrintTxt &= "打印时间:" & Date.Now.ToString & vbCrLf
                    vipPrintTxt &= "          查询码          " & vbCrLf
                    vipPrintTxt &= Guidstr & vbCrLf
                    vipPrintTxt &= "===========================" & vbCrLf
                    vipPrintTxt &= " 欢迎下次光临 " & vbCrLf
                    For kai = 0 To 3
                        vipPrintTxt &= vbCrLf
                    Next
                    EscPrint.PrintData.printString(vipPrintTxt)


                Next
            End If

        End If
        ' Closes the progress window whatever the reply was.
        RaiseEvent ShowVipForm("兑换", "提交会员兑换请求...(23秒后超时.)", "", True)
        Return rst
    End Function
    ''' <summary>
    ''' Fetches the items a member can redeem, as a DataSet. A blank argument prompts for an ID
    ''' through GetVipId("SEEK"). Element 1 equal to "TEL" (phone-number mode) is refused, and
    ''' element 2 supplies the ID. The result is Nothing for a blank ID, a recognised error code, or
    ''' a decode failure.
    ''' </summary>
    Public Function VipJfdh(ByVal sVipIdShow As String) As DataSet
        Dim sVipId As String()
        Dim sId As String = ""
        Dim dst As DataSet

        If sVipIdShow.Trim = "" Then
            sVipId = GetVipId("SEEK")
            If sVipId(1) = "TEL" Then
                RaiseEvent ShowVipFormFix("兑换", "对不起!使用电话号码模式不能兑换积分", "", False)
                Return Nothing
            End If
            sId = sVipId(2)
        Else
            sId = sVipIdShow
        End If


        If sId.Trim = "" Then Return Nothing

        Dim wcf As New GetWcfDataSet.AccWcfData(XsUse.Para.WcfSetupFile)
        RaiseEvent ShowVipForm("兑换", "会员兑换服务...(20秒后超时.)", "", False)
        Dim rvalue As Byte() = wcf.VipJfDh("", XsUse.Sc, XsUse.Skj, XsUse.Sky, sId, "", -1, "")

        ' The client must be disposed here because the Try/Finally below has not been entered yet.
        If isError(rvalue) = True Then

            wcf.Dispose()
            RaiseEvent ShowVipForm("兑换", "会员兑换服务...(20秒后超时.)", "", True)
            Return Nothing
        End If
        RaiseEvent ShowVipForm("兑换", "会员兑换服务...(20秒后超时.)", "", True)
        dst = Nothing
        Try

            ' Finally disposes the client on both the return and the exception path. After an
            ' exception has been logged and shown, execution falls through to Return Nothing.
            dst = wcf.GetZipSDataSet(rvalue)

            Return dst

        Catch ex As Exception

            WriteError(ex, "")
            MsgBox(ex.Message)

        Finally
            If wcf IsNot Nothing Then wcf.Dispose()

        End Try
        Return Nothing

    End Function

    ''' <summary>
    ''' Treats any reply longer than two bytes as data. A shorter reply is decoded with the system
    ''' default encoding, upper-cased and matched against known codes, so bytes for "no" become
    ''' "NO". Each known code raises ShowVipFormFix with its own message and returns True. An
    ''' unknown short reply returns False and is then handled as data by the caller.
    ''' </summary>
    Private Function isError(ByVal bytes As Byte()) As Boolean

        If bytes.Count > 2 Then
            Return False
        End If
        Dim Value As String = UCase(System.Text.Encoding.Default.GetString(bytes))


        Select Case Value


            Case "MC"


                RaiseEvent ShowVipFormFix("兑换", "创建类:GetdataPrarInfo出错!!", "", True)


                Return True

            Case "NO"

                RaiseEvent ShowVipFormFix("兑换", "没有找到这个会员的信息!!", "", True)


                Return True

            ' "-0" and "0" are separate codes, one for a negative points balance and one for a
            ' zero balance.
            Case "-0"

                RaiseEvent ShowVipFormFix("兑换", "此会员的积分是负数!!", "", True)
                Return True

            Case "0"

                RaiseEvent ShowVipFormFix("兑换", "此会员的积分是0!!", "", True)

                Return True

            Case "ND"

                RaiseEvent ShowVipFormFix("兑换", "没有找到可供兑换的项目", "", True)
                Return True

            Case "ER"

                RaiseEvent ShowVipFormFix("兑换", "错误!进行会员积分兑换时服务器错误!", "", True)

                Return True
            Case "EV"

                RaiseEvent ShowVipFormFix("兑换", "积分兑换GetdataParaInfo错误!!", "", True)
                Return True


            Case "EA"


                RaiseEvent ShowVipFormFix("兑换", "AccwcfData积分兑换错误!!", "", True)
                Return True
            Case "HN"


                RaiseEvent ShowVipFormFix("兑换", "不能连接服务器!!", "", True)
                Return True


            Case Else


        End Select

        Return False
    End Function
#End Region

#Region "老的兑换模式"

    ''' <summary>
    ''' Refuses redemption when the ID in element 2 starts with Q or O, in either case, and shows a
    ''' fixed message.
    ''' </summary>
    Private Sub Jfdh(ByVal sVipId As String())
        Dim sDb As String = Mid(sVipId(2), 1, 1)
        Dim isLs As Boolean = False
        sDb = UCase(sDb)
        If sDb = "Q" Or sDb = "O" Then
            RaiseEvent ShowVipFormFix("兑换", "临时票券！不允许积分兑换!", "", True)

            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Looks up member data with the three ID elements. It returns False when there is no reply or
    ''' when CheckReturnOk rejects a reply of two bytes or less. Otherwise it decompresses the reply
    ''' and returns True. Try/Finally disposes the client on every path, including exceptions.
    ''' </summary>
    Private Function VipJFDhFromServer(ByVal sVipId As String()) As Boolean

        Dim wcf As New GetWcfDataSet.AccWcfData(XsUse.Para.WcfSetupFile)
        Try
        Dim dst As DataSet = Nothing
        Dim rvalue As Byte() = Nothing
        XsUse.DisplayText = "正在向服务器发送请求..."

        RaiseEvent ShowVipForm("积分兑换", "正在查找积分兑换资料...(23秒后超时.)", "", False)
        rvalue = wcf.GetSeekZVip(sVipId(0), XsUse.Sc, XsUse.Skj, XsUse.Sky, sVipId(1), sVipId(2))
        RaiseEvent ShowVipForm("积分兑换", "正在查找积分兑换资料...", "", True)
        If rvalue Is Nothing Then
            XsUse.DisplayText = "无法连接服务器.网络错误!"
            Return False
        End If

        If rvalue.Length <= 2 Then
            If CheckReturnOk(sVipId(0), System.Text.Encoding.Default.GetString(rvalue)) = False Then

                Return False
            End If
        End If
        dst = wcf.GetZipSDataSet(rvalue)

        Return True
        Finally
            wcf.Dispose()
        End Try
    End Function
#End Region
#End Region

#Region "会员查询"

    Public Sub SeekVip()
        Dim sVipId As String() = GetVipId("SEEK")

        If sVipId(1) = "" Then  'sVipId(0)="TEL"手机号码查询 "Z"正式会员号码查询，"Q"临时小票号码查询

            Exit Sub

        Else
            SeekVipOk(sVipId)


        End If

    End Sub

    '扫描会员条码后，进行相应的操作
    Private Sub SeekVipOk(ByVal sVipId As String())

        ' Only the first character of the ID is checked; it is upper-cased next so that "q" and
        ' "o" also match.
        Dim sDb As String = Mid(sVipId(2), 1, 1)
        Dim isLs As Boolean = False
        sDb = UCase(sDb)
        If sDb = "Q" Or sDb = "O" Then '查询标识是"Q"临时小票,"O"打单票据号

            MsgBox("临时票券！无法查询到信息!!", vbOKOnly)

        Else

            isLs = VipZSeekok(sVipId)
        End If

    End Sub
#End Region


    ''' <summary>
    ''' Pays with the voucher whose ID is in oXsfk.fkxx.value. Returns "" when there is no reply,
    ''' "FF" in any case after a network warning, non-"OK:" text after an error popup, and otherwise
    ''' the "OK:" reply. Callers decide success by the prefix.
    ''' </summary>
    Public Function vouchers_Pay(ByVal oXsfk As seaPosTableInfo.xsfkInfo) As String
        Dim vou_Id As String = ""
        vou_Id = oXsfk.fkxx.value

        Dim rvalue As Byte() = Nothing
        Dim rst As String = ""
        Dim wcf As New GetWcfDataSet.AccWcfData(XsUse.Para.WcfSetupFile)

        XsUse.DisplayText = "正在进行代金券支付..."
        ' Builds a positional comma-separated command: VOU_PAY, store, terminal, cashier, voucher
        ' ID, XsUse.Ny, date as yyyy-MM-dd, time as HH:mm:ss, client info, then amount, serial and
        ' unique ID. The fields are identified only by their order.
        Dim sCs As String = "VOU_PAY," & XsUse.Sc & "," & XsUse.Skj & "," & XsUse.Sky & ","

        sCs &= vou_Id & "," & XsUse.Ny & "," & Format(Date.Now, "yyyy-MM-dd") & "," & Format(Date.Now, "HH:mm:ss") & ","
        sCs &= smartOneLight.NetTools.getClientInfo("", "", "|") & ","
        sCs &= oXsfk.fkje.ToString & ","
        sCs &= oXsfk.lsh.ToString & ","
        sCs &= oXsfk.onlyid.ToString
        RaiseEvent ShowVipForm("代金券支付", "正在进行【代金券支付】请稍后...(20秒后超时.)", "", False)

        ' The command travels as the second argument. The remaining arguments are the fixed
        ' placeholder "vou".
        rvalue = wcf.GetSeekZVip("VOU_PAY", sCs, "vou", "vou", "vou", "vou")
        wcf.Dispose()

        RaiseEvent ShowVipForm("代金券支付", "正在进行【代金券支付】请稍后....", "", True)
        If rvalue Is Nothing Then
            XsUse.DisplayText = "使用【代金券支付】出现问题.无法连接服务器.网络错误!"
            Return ""
        End If

        rst = System.Text.Encoding.Default.GetString(rvalue)
        If UCase(rst) = "FF" Then
            WeiXinPayClass.WeiXinTools.showMessage("由于【网络原因】完成代金券支付业务。", WeiXinPayClass.frm_Message.Message_Icon.Icon_warning, "代金券", ContentAlignment.MiddleCenter)
            Return rst
        End If
        If Mid(rst, 1, 3) <> "OK:" Then
            WeiXinPayClass.WeiXinTools.showMessage(rst, WeiXinPayClass.frm_Message.Message_Icon.Icon_error, "代金券", ContentAlignment.MiddleCenter)
            Return rst
        End If
        Return rst
    End Function

    '代金券
    Public Function vouchers_get() As String
        Dim vou_Id As String = ""

        Dim S_Kargo_Id As New frm_Get_VOU_Id


        S_Kargo_Id.ShowDialog()

        ' An empty sDynamic_Id after the dialog closes means nothing was scanned. It returns ""
        ' without contacting the server.
        If S_Kargo_Id.sDynamic_Id = "" Then
            XsUse.DisplayText = "没有扫描代金券条码."
            Return ""

        End If


        vou_Id = S_Kargo_Id.sDynamic_Id

        Dim rvalue As Byte() = Nothing
        Dim rst As String = ""
        Dim wcf As New GetWcfDataSet.AccWcfData(XsUse.Para.WcfSetupFile)
        XsUse.DisplayText = "正在检查代金券..."
        Dim sCs As String = "SEEK_VOU," & XsUse.Sc & "," & XsUse.Skj & "," & XsUse.Sky & "," & vou_Id & "," & XsUse.Ny & "," & Format(Date.Now, "yyyy-MM-dd") & "," & Format(Date.Now, "HH:mm:ss") & "," & smartOneLight.NetTools.getClientInfo("", "", "|")

        RaiseEvent ShowVipForm("代金券", "正在检测【代金券】请稍后...(20秒后超时.)", "", False)

        rvalue = wcf.GetSeekZVip("vouchers_get", sCs, "vou", "vou", "vou", "vou")
        wcf.Dispose()
        RaiseEvent ShowVipForm("代金券", "正在检测【代金券】....", "", True)
        If rvalue Is Nothing Then
            XsUse.DisplayText = "使用【代金券】出现问题.无法连接服务器.网络错误!"
            Return ""
        End If

        rst = System.Text.Encoding.Default.GetString(rvalue)
        If UCase(rst) = "FF" Then
            WeiXinPayClass.WeiXinTools.showMessage("由于【网络原因】完成代金券查询业务。", WeiXinPayClass.frm_Message.Message_Icon.Icon_warning, "代金券", ContentAlignment.MiddleCenter)

            Return rst
        End If
        If Mid(rst, 1, 3) <> "OK:" Then
            WeiXinPayClass.WeiXinTools.showMessage(rst, WeiXinPayClass.frm_Message.Message_Icon.Icon_error, "代金券", ContentAlignment.MiddleCenter)
            Return rst
        End If

        Return rst
    End Function

    '激活卡
    Public Sub active_KarGo()
        Dim sSeam As String = ""

        Dim S_Kargo_Id As New frm_Get_Kargo_Id


        S_Kargo_Id.ShowDialog()

        If S_Kargo_Id.sDynamic_Id = "" Then
            XsUse.DisplayText = "没有扫描激活码."
            Exit Sub

        End If


        sSeam = S_Kargo_Id.sDynamic_Id
        ' Codes of 15 characters or fewer are rejected before any network call. For example, a
        ' 15-character scan is refused and a 16-character one proceeds.
        If sSeam.Length <= 15 Then
            WeiXinPayClass.WeiXinTools.showMessage("激活码错误,扫描的激活码不正确", WeiXinPayClass.frm_Message.Message_Icon.Icon_warning, "激活卡", ContentAlignment.MiddleCenter)
            Exit Sub
        End If

        Dim rvalue As Byte() = Nothing
        Dim rst As String = ""
        Dim wcf As New GetWcfDataSet.AccWcfData(XsUse.Para.WcfSetupFile)
        XsUse.DisplayText = "正在激活Kargo请稍后..."
        ' Unlike the voucher commands, this string has no leading command word. It starts with the
        ' store and ends with the current XsUse.Lsh.
        Dim sCs As String = XsUse.Sc & "," & XsUse.Skj & "," & XsUse.Sky & "," & sSeam & "," & XsUse.Ny & "," & Format(Date.Now, "yyyy-MM-dd") & "," & Format(Date.Now, "HH:mm:ss") & "," & smartOneLight.NetTools.getClientInfo("", "", "|") & "," & XsUse.Lsh

        RaiseEvent ShowVipForm("Kargo", "正在激活Kargo请稍后...(20秒后超时.)", "", False)

        rvalue = wcf.GetSeekZVip("KarGo", sCs, "", "", "", "")
        wcf.Dispose()
        RaiseEvent ShowVipForm("Kargo", "正在激活Kargo请稍后....", "", True)
        If rvalue Is Nothing Then
            XsUse.DisplayText = "激活卡出现问题.无法连接服务器.网络错误!"
            Exit Sub
        End If

        rst = System.Text.Encoding.Default.GetString(rvalue)
        If UCase(rst) = "FF" Then
            WeiXinPayClass.WeiXinTools.showMessage("由于【网络原因】无法激活卡片，请按13+F4重新激活", WeiXinPayClass.frm_Message.Message_Icon.Icon_warning, "Kargo", ContentAlignment.MiddleCenter)
            Exit Sub
        End If

        If Mid(rst, 1, 3) <> "OK:" Then
            ' A reply without the "OK:" prefix is shown in full as the error text, and activation
            ' stops.
            ShowFormFix("激活卡错误!", rst, "Fix", False)
            Exit Sub
        End If
        ' The text after "OK:" is passed, in this order, with XsUse, with XsUse.Para, and again
        ' with XsUse. It is then printed when non-empty and shown in a message box before the
        ' success notice.
        Dim stxt = ReplaceExp(rst, "OK:", "")
        repl_PropertyValue(stxt, "xsuse", Me.XsUse)
        repl_Para_PropertyValue(stxt, "para", Me.XsUse.Para)
        repl_FieldValue(stxt, "xsuse", Me.XsUse)
        If stxt <> "" Then
            PrintString(stxt)

        End If
        MsgBox(stxt)
        WeiXinPayClass.WeiXinTools.showMessage("Kargo 激活成功 !", WeiXinPayClass.frm_Message.Message_Icon.Icon_sucess, "激活卡", ContentAlignment.MiddleCenter)


    End Sub

End Class
