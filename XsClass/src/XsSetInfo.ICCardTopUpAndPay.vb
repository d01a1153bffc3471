' Handles IC member cards at the till: topping up a card's balance, visit count or points, and
' paying for a sale from the card balance. Top-up runs through either VipICFillV2, which writes
' the card and then records locally, or VipICFill, which checks and records on the server before
' writing the card. Both write the card through Fill_IC_Card, print two receipts on success, and
' print a PrintFillError slip when the card write fails. For payment, ICCard_Sale_Jz gets a card
' through ScanIC_Card (or reuses Xs_IC_Card) and hands it to JZ_IC_Card, which adds one "IC"
' payment line through Add_One_ICJZ. JsIC_JF and isICJF expose the card's points and discount
' figures for the current sale.
Imports WeiXinPayClass
Imports smartOneLight
Imports VipTableInfo
Imports seaPosTableInfo
Imports System.Xml
Imports AliPayClass
Imports XsClass.XsSetInfo.XsItemInfo
Imports XsClass.XsSetInfo.XsFkInfo
Imports XsClass.XsSetInfo.XsfkSkInfo
Imports XsClass.XsSetInfo.XsMZInfo

Partial Public Class XsSetInfo
    Implements IDisposable


    ''' <summary>
    ''' Writes the card first, then records the top-up through WriteIc_Fill_To_Xs, and undoes the
    ''' card write if recording fails. sMode "JE", "CS" or "JF" picks the receipt labels. Returns
    ''' "OK:" on success and a message otherwise; sPassword is not read here.
    ''' </summary>
    Public Function VipICFillV2(ByVal sMode As String, ByVal oIC As ICCard_APP.ICProperty, ByVal sPassword As String, ByVal sJe As String) As String
        If oIC Is Nothing Then
            Return "没有检测到IC卡!!"
        End If
        Dim sIcOk As String = "OK"
        Dim sBack As String = ""
        Dim nQ As Decimal = 0
        Dim nH As Decimal = 0
        Dim n本片金额 As Decimal = 0
        Dim sVipInfo As String = ""
        Dim sVipMid As String = ""
        Dim s充值后IC卡字符串 As String = ""
        Dim sIcOkMsg As String = ""
        Dim sPrintErr As String = ""
        Dim sCxmc As String = ""

        sVipInfo = oIC.vipInfo.vipId
        sVipMid = oIC.vipInfo.vipMid

        ' check_ICIdOk must return exactly "OK"; any other text stops the top-up before the card
        ' is touched.
        sIcOk = check_ICIdOk(oIC)
        If sIcOk <> "OK" Then
            Return "Error!!读卡器上没有发现IC卡!!"
        End If

        n本片金额 = Val(sJe)

        ' is_Fill_Ok marks a card object that has already been topped up, so repeating the call on
        ' the same object is refused.
        If oIC.is_Fill_Ok = True Then
            Return "本卡本次已经充值成功!!已经重复操作!!"
        End If

        ' nQ and nH are later printed as the card's value before and after the top-up.
        If Fill_IC_Card(sMode, oIC, Val(sJe), nQ, nH) = False Then
            PrintFillError("", nQ, n本片金额, "FILL", "用户终止或读卡错误")
            Return "充值错误！！"
        End If


        s充值后IC卡字符串 = ""

        ' The returned string is either "ERROR" or the text printed as the receipt's query code.
        s充值后IC卡字符串 = WriteIc_Fill_To_Xs(sMode, oIC, Val(sJe), nQ)

        ' The count is written whether or not recording succeeded.
        WriteCount(1)
        If s充值后IC卡字符串 = "ERROR" Then
            ' Reverses the card by filling the negated amount: a top-up of 100 is undone with
            ' -100. If this also fails, the card keeps value that has no record, and the slip asks
            ' staff to re-query the card.
            If Fill_IC_Card(sMode, oIC, (0 - Val(sJe)), 0, 0) = False Then
                PrintFillError("", nQ, n本片金额, "FILL", "因为数据库记录充值数据失败!将IC的重置会充值前发生错误!!!请刷卡检查避免损失" & vbCrLf & "【请重新查询卡内数据！！】")
                Return "充值错误！！反写数据失败!!"
            End If

            nH = nQ
            PrintFillError("", nQ, n本片金额, "FILL", "因为数据库记录充值数据失败!请刷卡检查避免损失" & vbCrLf & "【请重新查询卡内数据！！】")
            Return "充值失败!数据库写入错误"
        End If

        ' Packs "OK:before,amount,after,code". For example, nQ=50, sJe="100", nH=150 and code Q1
        ' give "OK:50,100,150,Q1"; after "OK:" is stripped, split index 1 is 100 and index 3 is
        ' Q1.
        sIcOkMsg = "OK:" & nQ.ToString & "," & sJe.ToString & "," & nH.ToString & "," & s充值后IC卡字符串

        If XsUse.isPrint = True Then
            ' Prints two copies; the second is headed 备份打印 followed by the member number.
            For i As Integer = 1 To 2
                sPrintErr = ""

                sBack = ReplaceExp(sIcOkMsg, "OK:", "")
                n本片金额 = Val(sBack.Split(",")(1))
                sCxmc = sBack.Split(",")(3)
                XsUse.DisplayText = "充值成功!"

                ' Blank lines before and after the body space the slip on the paper.
                For ii As Integer = 0 To 3 : sPrintErr &= vbCrLf : Next
                If i = 2 Then
                    sPrintErr &= "备份打印" & sVipMid & vbCrLf
                End If
                sPrintErr &= "会员:" & sVipMid & vbCrLf
                sPrintErr &= "===========================" & vbCrLf
                sPrintErr &= "  门店:" & XsUse.Sc & vbCrLf
                sPrintErr &= "收款机:" & XsUse.Jqh & vbCrLf
                sPrintErr &= "收款员:" & XsUse.Sky & vbCrLf
                sPrintErr &= "===========================" & vbCrLf
                ' Only modes JE, CS and JF print the before/amount/after lines; any other mode
                ' prints the receipt without them.
                If sMode = "JE" Then
                    sPrintErr &= "充值前金额:" & Format(nQ, "########0.00") & vbCrLf
                    sPrintErr &= "本次充值额:" & Format(n本片金额, "########0.00") & vbCrLf
                    sPrintErr &= "充值后金额:" & Format(nH, "########0.00") & vbCrLf
                End If
                If sMode = "CS" Then
                    sPrintErr &= "充值前次数:" & Format(nQ, "########0.00") & vbCrLf
                    sPrintErr &= "本次充值数:" & Format(n本片金额, "########0.00") & vbCrLf
                    sPrintErr &= "充值后次数:" & Format(nH, "########0.00") & vbCrLf
                End If
                If sMode = "JF" Then
                    sPrintErr &= "   变更前积分:" & Format(nQ, "########0.00") & vbCrLf
                    sPrintErr &= "本次变更积分:" & Format(n本片金额, "########0.00") & vbCrLf
                    sPrintErr &= "   变更后积分:" & Format(nH, "########0.00") & vbCrLf
                End If
                sPrintErr &= "===========================" & vbCrLf
                sPrintErr &= "打印时间:" & DateTime.Now.ToString & vbCrLf
                sPrintErr &= "   查询码  " & vbCrLf
                sPrintErr &= "----------------------------------------------" & vbCrLf
                sPrintErr &= "    " & sCxmc & vbCrLf
                sPrintErr &= "===========================" & vbCrLf
                sPrintErr &= " 欢迎下次光临 " & vbCrLf

                For ii As Integer = 0 To 3 : sPrintErr &= vbCrLf : Next

                EscPrint.PrintData.printString(sPrintErr)

            Next
        End If

        Return "OK:"
    End Function

    ''' <summary>
    ''' Server-side top-up: confirms the card id exists on the server, asks the server to record the
    ''' fill, and only then writes the card. Returns the server's reply, which starts with "OK:" on
    ''' success.
    ''' </summary>
    Public Function VipICFill(ByVal sMode As String, ByVal oIC As ICCard_APP.ICProperty, ByVal sPassword As String, ByVal sJe As String) As String
        If oIC Is Nothing Then
            Return "没有检测到IC卡!!"
        End If
        Dim sIcOk As String = "OK"
        Dim sBack As String = ""
        Dim nQ As Decimal = 0
        Dim nH As Decimal = 0
        Dim n本片金额 As Decimal = 0
        Dim sVipInfo As String = ""
        Dim sVipMid As String = ""
        Dim s服务器金额串 As String = ""
        Dim sIcOkMsg As String = ""
        Dim sPrintErr As String = ""
        Dim sCxmc As String = ""

        sVipInfo = oIC.vipInfo.vipId
        sVipMid = oIC.vipInfo.vipMid


        If oIC.is_Fill_Ok = True Then
            Return "本卡本次已经充值成功!!已经重复操作!!"
        End If

        ' The same connection serves both Try blocks. The first Finally disposes it unless the
        ' lookup returned "Y", so it stays open for VipFill, and the second Finally disposes it.
        Dim oFs As New GetWcfDataSet.AccWcfData(XsUse.Para.WcfSetupFile)

        Try
            RaiseEvent ShowVipForm("充值/积分", "正在请求服务器验证IC卡.(20秒后超时.)", "", False)

            ' Single quotes in the id are doubled to keep the SQL literal intact. A Nothing reply
            ' means the connection failed; any reply other than "Y" means the card is not
            ' registered.
            sBack = oFs.RunOneOnev2("select top 1 'Y' from card where id='" & Replace(sVipInfo, "'", "''") & "'", "V")
            If sBack Is Nothing Then
                Return "【" & sVipMid & "】 在连接服务器时出现错误!!"
            End If
            If sBack <> "Y" Then
                Return "【" & sVipMid & "】 在服务器上没有注册!!"
            End If
        Catch ex As Exception
            ' On an exception sBack is still empty, so the Finally below disposes the connection
            ' before the error text is returned.
            RaiseEvent ShowVipForm("充值/积分", "正在登录充值/积分服务器...", "", True)
            Return "Error:" & ex.Message
        Finally
            If sBack <> "Y" Then oFs.Dispose()
        End Try


        ' The connection is disposed here because the second Try block, which would otherwise
        ' dispose it, is skipped.
        sIcOk = check_ICIdOk(oIC)
        If sIcOk <> "OK" Then
            oFs.Dispose()
            Return sIcOk
        End If
        XsUse.DisplayText = "登录充值/积分服务器..."
        Try

            RaiseEvent ShowVipForm("充值/积分", "正在将充值记录保存到服务器中...(20秒后超时.)", "", False)

            ' Any exception during the server call becomes "NZ" and is reported as a failed
            ' security check below.
            sBack = oFs.VipFill(sMode, XsUse.Sc, XsUse.Skj, XsUse.Sky, sVipInfo, sPassword, Val(sJe), XsUse.Ny)
        Catch ex As Exception
            sBack = "NZ"
            ShowErr(ex, "")
        Finally
            oFs.Dispose()
            RaiseEvent ShowVipForm("充值/积分", "正在登录充值/积分服务器...", "", True)
        End Try

        ' Only the first three characters decide success. Any reply not starting "OK:" is returned
        ' to the caller unchanged, except that "NZ" is turned into a readable message.
        sIcOkMsg = Mid(sBack, 1, 3)

        If sIcOkMsg <> "OK:" Then
            If sBack = "NZ" Then
                sBack = "安全认证失败!!"
            End If
            Return sBack
        End If

        If sBack = "NODOG" Then
            XsUse.DisplayText = "(error) Vip 安全设备验证错误！！"
            Return sBack
        End If
        If sBack = "NZ" Then
            XsUse.DisplayText = "(error) Vip服务器 没有发现安全认证码！！"
            Return sBack
        End If

        If sBack = "D" Then
            XsUse.DisplayText = "(error) Vip服务器 安全设备未注册！！"
            Return sBack
        End If

        If sBack = "X" Then
            XsUse.DisplayText = "(error) Vip服务器 安全设备已经停用！！"
            Return sBack
        End If

        ' By this point the server has already recorded the top-up. If the card write then fails,
        ' the error slip states that the server holds the record.
        If sIcOkMsg = "OK:" Then
            n本片金额 = Val(sJe)
            If oIC.is_Fill_Ok = True Then
                Return "本卡本次已经充值成功!!已经重复操作!!"
            End If

            If Fill_IC_Card(sMode, oIC, Val(sJe), nQ, nH) = False Then
                PrintFillError("", nQ, n本片金额, "FILL", "用户终止或读卡错误")
                Return "充值错误！！"
            End If

            If XsUse.isPrint = True Then
                For i As Integer = 1 To 2
                    sPrintErr = ""

                    ' The amount and query code on the receipt come from the server reply, fields
                    ' 1 and 3, not from sJe. A reply of "OK:a,100,b,Q9" prints 100 and Q9.
                    s服务器金额串 = ReplaceExp(sBack, "OK:", "")
                    n本片金额 = Val(s服务器金额串.Split(",")(1))
                    sCxmc = s服务器金额串.Split(",")(3)
                    XsUse.DisplayText = "充值成功!"

                    For ii As Integer = 0 To 3 : sPrintErr &= vbCrLf : Next
                    If i = 2 Then
                        sPrintErr &= "备份打印" & sVipMid & vbCrLf
                    End If
                    sPrintErr &= "会员:" & sVipMid & vbCrLf
                    sPrintErr &= "===========================" & vbCrLf
                    sPrintErr &= "  门店:" & XsUse.Sc & vbCrLf
                    sPrintErr &= "收款机:" & XsUse.Jqh & vbCrLf
                    sPrintErr &= "收款员:" & XsUse.Sky & vbCrLf
                    sPrintErr &= "===========================" & vbCrLf
                    If sMode = "JE" Then
                        sPrintErr &= "充值前金额:" & Format(nQ, "########0.00") & vbCrLf
                        sPrintErr &= "本次充值额:" & Format(n本片金额, "########0.00") & vbCrLf
                        sPrintErr &= "充值后金额:" & Format(nH, "########0.00") & vbCrLf
                    End If
                    If sMode = "CS" Then
                        sPrintErr &= "充值前次数:" & Format(nQ, "########0.00") & vbCrLf
                        sPrintErr &= "本次充值数:" & Format(n本片金额, "########0.00") & vbCrLf
                        sPrintErr &= "充值后次数:" & Format(nH, "########0.00") & vbCrLf
                    End If
                    If sMode = "JF" Then
                        sPrintErr &= "   变更前积分:" & Format(nQ, "########0.00") & vbCrLf
                        sPrintErr &= "本次变更积分:" & Format(n本片金额, "########0.00") & vbCrLf
                        sPrintErr &= "   变更后积分:" & Format(nH, "########0.00") & vbCrLf
                    End If
                    sPrintErr &= "===========================" & vbCrLf
                    sPrintErr &= "打印时间:" & DateTime.Now.ToString & vbCrLf
                    sPrintErr &= "  查询码" & vbCrLf
                    sPrintErr &= "-----------------------------------------------" & vbCrLf
                    sPrintErr &= "  " & sCxmc & vbCrLf
                    sPrintErr &= "===========================" & vbCrLf
                    sPrintErr &= " 欢迎下次光临 " & vbCrLf

                    For ii As Integer = 0 To 3 : sPrintErr &= vbCrLf : Next

                    EscPrint.PrintData.printString(sPrintErr)

                Next
            End If

        Else
            XsUse.DisplayText = "(error) 充值出现问题  ！！"
        End If

        ' The server reply is returned whether or not receipts were printed.
        Return sBack

    End Function
    ''' <summary>
    ''' Prints a failure slip framed by rows of x. sErrorMode "ERR" selects the read-error header;
    ''' any other value, such as "FILL" from the callers here, selects the timeout/cancel header.
    ''' sShow is repeated six times so it stands out. Nothing is printed when printing is off.
    ''' </summary>
    Private Sub PrintFillError(ByVal sOnlyid As String, ByVal nFQ As Decimal, ByVal nF As Decimal, ByVal sErrorMode As String, ByVal sShow As String)

        Dim sIcbrr As String = ""
        sIcbrr &= "xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx" & vbCrLf
        sIcbrr &= "xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx" & vbCrLf
        sIcbrr &= "xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx" & vbCrLf
        If sErrorMode = "ERR" Then
            sIcbrr &= "【IC卡读卡出错】!" & " " & vbCrLf
        Else
            sIcbrr &= "【长时间没有检测到卡,或用户取消】!" & " " & vbCrLf
        End If
        For i As Integer = 0 To 5
            sIcbrr &= sShow & vbCrLf
        Next
        sIcbrr &= "IC卡【充值失败!】!" & " " & vbCrLf
        sIcbrr &= "【服务器 已经记录充值】" & vbCrLf

        sIcbrr &= "xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx" & vbCrLf
        sIcbrr &= "xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx" & vbCrLf
        sIcbrr &= "xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx" & vbCrLf

        sIcbrr &= "===========================" & vbCrLf
        sIcbrr &= "打印时间:" & DateTime.Now.ToString & vbCrLf
        sIcbrr &= "  查询码" & vbCrLf
        sIcbrr &= "-----------------------------------------------" & vbCrLf
        ' sOnlyid fills the query-code slot; the callers in this class pass an empty string.
        sIcbrr &= "   " & sOnlyid & vbCrLf
        sIcbrr &= "===========================" & vbCrLf
        sIcbrr &= "  门店:" & XsUse.Sc & vbCrLf
        sIcbrr &= "收款机:" & XsUse.Jqh & vbCrLf
        sIcbrr &= "收款员:" & XsUse.Sky & vbCrLf
        sIcbrr &= "===========================" & vbCrLf
        sIcbrr &= "充值前金额:" & Format(nFQ, "########0.00") & vbCrLf
        sIcbrr &= "本次充值额:" & Format(nF, "########0.00") & vbCrLf
        ' No after-value is printed, because the failed write leaves the card balance unknown.
        sIcbrr &= "充值后金额:因为充值发生错误因此无法确认" & vbCrLf
        sIcbrr &= "请再按F11进行查询" & vbCrLf
        sIcbrr &= "xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx" & vbCrLf
        If XsUse.isPrint = True Then
            EscPrint.PrintData.printString(sIcbrr)
        End If


    End Sub


    ''' <summary>
    ''' Opens a modal reader dialog that fills onewIcCard through TempIC_Property. Returns True only
    ''' when the dialog ends with OK and the card state is 正常.
    ''' </summary>
    Public Function ScanIC_Card(ByVal onewIcCard As ICCard_APP.ICProperty, Optional ByVal dShowMsgbox As Boolean = True) As Boolean

        Dim ofrm As New ICCard_APP.frmScanICCard(New ICCard_APP.frmScanICCard.D_CheckICState(AddressOf checkICCard_StateOk))
        ' The configured card type must match an enum member name, or Enum.Parse throws; this
        ' happens outside the Try.
        ofrm.ICType = [Enum].Parse(GetType(ICCard_APP.E_ICType), XsUse.Para.ICCardType.Value)
        ofrm._ShowMsgBox = dShowMsgbox
        ofrm._CancKey = XsUse._CancKey
        ofrm.IC_Work_Type = ICCard_APP.frmScanICCard.E_ICWorkType.读卡识别
        ofrm.ICMaker.TempIC_Property = onewIcCard
        ofrm.sPassword = XsUse.Para.ICCardPassword.Value
        ' The port text is made upper case and "COM" is removed, so "com3" becomes port 3.
        ofrm.nPort = Val(Replace(UCase(XsUse.Para.ICCardPort.Value), "COM", ""))
        ofrm.CompanyID = XsUse.Para.ICCardQyId.Value

        ofrm.ShowDialog()

        Try
            If ofrm.DialogResult <> DialogResult.OK Then
                XsUse.DisplayText = "没有正确的识别IC卡"
                Return False
            End If

            If onewIcCard Is Nothing Then
                XsUse.DisplayText = "IC数据不正确."
                Return False
            End If
            ' Any state other than 正常 is shown to the operator by its enum name, and the card is
            ' rejected.
            Dim eIcState As ICCard_APP.ICProperty.E_IcNotUse = onewIcCard.getIcState()
            Select Case eIcState
                Case ICCard_APP.ICProperty.E_IcNotUse.正常
                    Return True
                Case Else
                    RaiseEvent ShowVipFormFix("IC卡会员", "此IC卡:" & eIcState.ToString, "", False)
                    XsUse.DisplayText = "此IC卡:" & eIcState.ToString
                    onewIcCard = Nothing
                    Return False
            End Select
        Catch ex As Exception
            ShowErr(ex, "")
        Finally
            ' Disposing in Finally releases the dialog on every return path after ShowDialog.
            If Not ofrm Is Nothing Then ofrm.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Works out the points base and discount total for the sale and stores them on oIC. The flags
    ''' and rates are read from Xs_IC_Card, while the results are written to oIC.
    ''' </summary>
    Public Sub JsIC_JF(ByVal oIC As ICCard_APP.ICProperty)

        If oIC Is Nothing Then Exit Sub
        If oIC.VipGm.vipIf_Hy = False Then Exit Sub

        Dim nJfBaseSum As Decimal = 0
        Dim nJfSum As Decimal = 0
        Dim nDcSum As Decimal = 0

        Dim sale As M_SaleStateItem = Nothing

        Dim bJf As Boolean = False
        Dim bDC As Boolean = False

        For Each oned As XsItemInfo In Me.XsItems
            If Me.Xs_IC_Card.VipHy.Hy_info_ifJf = True Then
                bJf = True
                ' Lines whose ifdel is not "N" are left out of the points base; the discount total
                ' does not filter on ifdel.
                If oned.Sc0.ifdel.value.ToString = "N" Then
                    nJfBaseSum += oned.Xs.xsje.value
                End If
            End If

            If Me.Xs_IC_Card.VipGm.vipIf_Dc = True Then
                bDC = True
                ' Each line's IC_DPBFBZK state value, when present, adds to the discount total.
                sale = oned.State.GetMStateById(XsItemState.IC_DPBFBZK)
                If Not sale Is Nothing Then
                    nDcSum += sale.Value.ToString
                End If
            End If
        Next

        ' Whole-sale discount lines (XjZkItems) are added to whichever totals were enabled.
        If bJf Then
            For Each oneitem As XjZkItemInfo In Me.XjZkItems
                nJfBaseSum += oneitem.XjZk.zkje.value
            Next
        End If
        If bDC = True Then
            For Each oneitem As XjZkItemInfo In Me.XjZkItems
                nDcSum += oneitem.XjZk.zkje.value
            Next
        End If


        If Me.Xs_IC_Card.VipHy.Hy_Info_nJfSale <= 0 Then
            nJfSum = 0
        Else
            ' Points are awarded per whole step of the rate. A base of 235, with a step of 50 and
            ' 2 points per step, gives Fix(4.7)=4, so 8 points. Fix truncates toward zero, so a
            ' base of -235 gives -8. A rate of zero or less means no points and avoids dividing by
            ' zero.
            nJfSum = Fix(nJfBaseSum / Me.Xs_IC_Card.VipHy.Hy_Info_nJfSale) * Me.Xs_IC_Card.VipHy.Hy_Info_nJfDs
        End If


        oIC.JfBs = 1
        oIC.JfDs = nJfSum
        oIC.JfXfJe = nJfBaseSum
        oIC.ZkJe = nDcSum

        oIC.TotalXfje = Me.Hjje(HjMode.XS)


    End Sub

    ''' <summary>
    ''' Pays as much of the unpaid total as the card balance covers. Cards without the cash feature
    ''' return True and add no payment.
    ''' </summary>
    Public Function JZ_IC_Card(ByVal oIC As ICCard_APP.ICProperty) As Boolean


        If oIC.VipGm.vipIf_Cash = False Then Return True

        JsXsHj()

        Dim nHj As Decimal = 0
        Dim nFk As Decimal = 0
        Dim nCha As Decimal = 0

        Dim nIcJe As Decimal = 0
        Dim nClje As Decimal = 0

        nHj = Me.Hjje(HjMode.XS)
        nFk = Me.GetFkje()

        ' Only a non-negative total can be reported as already covered. A negative total carries
        ' on, and its negative shortfall becomes the amount charged to the card.
        If nHj >= 0 Then
            If nFk >= nHj Then
                XsUse.DisplayText = "付款金额已经足够"
                Return True
            End If
        End If

        nCha = nHj - nFk

        nIcJe = oIC.XFSyje


        ' An empty or negative balance fails the payment without adding a line.
        If nIcJe <= 0 Then
            XsUse.DisplayText = "本卡内金额为0!"
            Return False
        End If
        nClje = 0

        ' The charge is the smaller of balance and shortfall: owing 80 with 50 on the card charges
        ' 50, and owing 30 with 50 charges 30.
        If nIcJe < nCha Then
            nClje = nIcJe
        Else
            nClje = nCha
        End If

        Add_One_ICJZ(oIC, nClje)

        Return True

    End Function

    ''' <summary>
    ''' Adds the card's payment line. A sale may carry only one "IC" line (compared
    ''' case-insensitively); a second attempt only shows a warning. The change is wrapped in
    ''' XsFkBeginChange/XsFkEndChange with the same key "CHANGE".
    ''' </summary>
    Public Sub Add_One_ICJZ(ByVal oIC As ICCard_APP.ICProperty, ByVal nJe As Decimal)
        For Each oneFk As XsfkItemInfo In Me.XsFkItems
            Select Case UCase(oneFk.Xsfk.fkid.value)
                Case "IC"
                    RaiseEvent ShowVipFormFix("IC卡会员", "【" & oIC.vipInfo.vipMid.Trim & "】 此IC卡已经使用过!!", "", False)
                    XsUse.DisplayText = "【" & oIC.vipInfo.vipMid.Trim & "】 此IC卡已经使用过!!"
                    Exit Sub
            End Select
        Next


        Dim oSkinfo As New seaPosTableInfo.xsfkInfo

        Dim xsf As New XsfkItemInfo

        Me.XsFkBeginChange("CHANGE")
        oSkinfo.fkid.value = "IC"
        oSkinfo.fkfs.value = "IC卡支付"
        oSkinfo.vipsx.value = "I"
        oSkinfo.vip.value = oIC.vipInfo.vipId
        oSkinfo.fkxx.value = oIC.vipInfo.vipMc
        oSkinfo.fkje.value = Val(nJe)
        ' The card object is kept on the payment item, so the line can later be tied back to its
        ' card.
        xsf.IC_Card_Property = oIC

        ' SetXsFkInfo runs on the new row before it is attached to the item and added to the list.
        Me.SetXsFkInfo(oSkinfo)

        xsf.Xsfk = oSkinfo
        XsFkItems.Add(xsf)
        RaiseEvent XsFkItemAdded(xsf)
        XsFkEndChange("CHANGE")
        XsUse.DisplayText = "IC 卡支付" & oIC.vipInfo.vipMc
    End Sub
    ''' <summary>
    ''' IC checkout command. It works only in checkout mode and only when an IC card type is set. It
    ''' reuses the card already attached to the sale; otherwise it scans one, attaches it and turns
    ''' on IC card mode before paying.
    ''' </summary>
    Public Sub ICCard_Sale_Jz()

        If Me.XsMode <> UiMode.JzMode Then Exit Sub
        If XsUse.Para.ICCardType.Value = "不启用" Then Me.ShowFormFix("IC卡", "没有启用IC不能使用【IC卡结账】功能", "", False) : Exit Sub

        JsXsHj()

        Dim nHj As Decimal = 0
        Dim nFk As Decimal = 0
        Dim nCha As Decimal = 0

        Dim nIcJe As Decimal = 0
        Dim nClje As Decimal = 0

        nHj = Me.Hjje(HjMode.XS)
        nFk = Me.GetFkje()

        ' Unlike JZ_IC_Card, this check ignores the sign, so a negative total with no payments
        ' exits here.
        If nFk >= nHj Then
            XsUse.DisplayText = "付款金额已经足够"
            Exit Sub
        End If

        If Not Xs_IC_Card Is Nothing Then
            JZ_IC_Card(Xs_IC_Card) '发现原来的卡
            Exit Sub
        End If

        Dim oneIC As New ICCard_APP.ICProperty

        If ScanIC_Card(oneIC) = False Then
            oneIC = Nothing
            Exit Sub
        End If


        Xs_IC_Card = oneIC
        XsUse.IC_Card_Mode = True

        MakeDebugVipInfo(oneIC)

        JZ_IC_Card(Xs_IC_Card)


    End Sub

    ''' <summary>
    ''' Returns the attached card's points rate through the ByRef arguments: the amount per step in
    ''' nJe and the points per step in nJf, the same pair used in JsIC_JF. When it returns False,
    ''' both arguments keep their incoming values.
    ''' </summary>
    Public Function isICJF(ByRef nJe As Decimal, ByRef nJf As Decimal) As Boolean
        If Xs_IC_Card Is Nothing Then Return False
        If Xs_IC_Card.VipGm.vipIf_Hy = False Then Return False
        If Xs_IC_Card.VipHy.Hy_info_ifJf = False Then Return False
        nJe = Xs_IC_Card.VipHy.Hy_Info_nJfSale
        nJf = Xs_IC_Card.VipHy.Hy_Info_nJfDs
        Return True
    End Function


    Private Sub MakeDebugVipInfo(ByVal onewIcCard As ICCard_APP.ICProperty)


    End Sub



End Class
