' Handles checkout for a sale: it switches the sale into and out of checkout mode, builds an
' Alipay payment request with its itemised goods list, finalises the sale in JzOk, prints receipts
' and resets the sale. Checkout starts in JZMore or JzChgJzMode, which set XsMode to JzMode and
' raise the payment-change events. JzOk then settles IC card, voucher and VIP payments, writes the
' sale and prints it. The guard flags XsUse._IC_JZ_OK and XsUse._Vip_Jz_Ok stop a card deduction
' from running twice if the local write fails and checkout is retried. ClearMe empties every
' collection and mode afterwards.
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Xml

Imports System.IO.Ports
Imports smartOneLight.Tools
Partial Public Class XsSetInfo
    Implements IDisposable



    ''' <summary>
    ''' 支付宝支付销售条码明细
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getNowSaleAliPayList() As List(Of AliPayClass.Goods_Detail)
        ' Builds at most the configured number of detail rows for an Alipay order, 1 to 50. When
        ' the items don't fit, or their list-price total differs from the sale total, the last
        ' rows are kept for a "其他商品" row holding the amount of the unlisted items and a "已优惠" row
        ' showing the difference.
        Dim oGoodList As New List(Of AliPayClass.Goods_Detail)
        Dim oGoods As AliPayClass.Goods_Detail = Nothing
        Dim iCount As Integer = 1
        Dim nLine As Integer = 50
        Dim nXsHj As Decimal = 0
        Dim nSaleXsHj As Decimal = 0
        Dim nXsSl As Decimal = 0
        Dim bBeyond As Boolean = False
        Dim bOhterRecord As Boolean = False
        Dim nSaleCount As Integer = 0
        Dim sMaxVal As String = ""

        ' A configured value of zero or less, or above 50, falls back to 50, so nLine always
        ' starts between 1 and 50.
        sMaxVal = Val(RIni(XsUse.Para.WcfParaSetupFile, "支付宝", "电子小票明细个数", "50"))
        If sMaxVal <= 0 Or sMaxVal > 50 Then
            sMaxVal = 50
        End If
        nLine = Val(sMaxVal)
        ' nHj is the payable sale total; nXsHj below is the sum of list price times quantity. Any
        ' gap between them is treated as a discount.
        Dim nHj As Decimal = Hjje(HjMode.XS)
        '如果总行数nSaleCount>默认行数
        '从第一行开始汇总【nLine-1行】
        For Each oXs As XsItemInfo In XsItems
            nXsSl = Val(oXs.Xs.xssl.value.ToString)
            '金额汇总
            nXsHj = nXsHj + Val(oXs.Xs.lsj.value.ToString) * nXsSl
            nSaleCount = nSaleCount + 1
        Next
        ' Example with limit 50, 60 items and a discounted total: this branch gives 49, the
        ' discount branch gives 48. The result is 48 item rows, one "其他商品" row and one discount
        ' row, 50 rows in all.
        If nSaleCount > nLine Then
            '需要汇总
            nLine = nLine - 1
            bBeyond = True
        End If
        ' With exactly nLine items and a discount, the discount row alone would overflow by one.
        ' So a row is freed here and another below, which leaves space for the "其他商品" row that
        ' carries the last item's amount.
        If nSaleCount = nLine And nXsHj <> nHj Then
            '如果刚好满（最后一行可能包含了折扣）
            nLine = nLine - 1
            bBeyond = True
        End If
        ' Reserves one row for the discount line. With fewer items than the limit, this only
        ' lowers nLine, and every item is still listed.
        If nXsHj <> nHj Then
            bOhterRecord = True
            nLine = nLine - 1
        End If
        iCount = 1

        ' Sums list price times quantity over the first nLine items, the same items the next loop
        ' emits. nXsHj minus this sum is therefore the amount of the items left out.
        nSaleXsHj = 0
        '如果 总行数
        For Each oXs As XsItemInfo In XsItems
            '金额汇总
            nXsSl = Val(oXs.Xs.xssl.value.ToString)
            '金额汇总
            nSaleXsHj = nSaleXsHj + Val(oXs.Xs.lsj.value.ToString) * nXsSl
            ' The add happens before this check, so exactly nLine items are summed.
            If iCount >= nLine Then
                Exit For
            End If
            iCount = iCount + 1
        Next
        iCount = 1
        For Each oXs As XsItemInfo In XsItems
            If iCount <= nLine Then
                oGoods = New AliPayClass.Goods_Detail
                ' Uses the barcode as the goods id and falls back to the item number when the
                ' barcode is blank.
                If oXs.Xs.tm.value.ToString.Trim = "" Then
                    oGoods.goodsId = oXs.Xs.spno.value
                Else
                    oGoods.goodsId = oXs.Xs.tm.value
                End If
                oGoods.goodsName = oXs.Xs.longmc.value
                ' The name is stripped of characters that would clash with a web request before it
                ' goes into the order.
                oGoods.goodsName = replaceWeb(oGoods.goodsName)
                oGoods.price = oXs.Xs.lsj.value.ToString()
                nXsSl = Val(oXs.Xs.xssl.value.ToString)
                oGoods.quantity = nXsSl
                ' Items with a non-zero discount amount get "(促)" appended to their name.
                If (oXs.Xs.zkje.value <> 0) Then
                    oGoods.goodsName = oGoods.goodsName & "(促)"
                End If
                iCount = iCount + 1
                oGoodList.Add(oGoods)
            End If
            If iCount > nLine Then
                Exit For
            End If
        Next
        If bBeyond Then
            oGoods = New AliPayClass.Goods_Detail
            oGoods.goodsName = "其他商品"
            ' The amount of all items that didn't fit in the list, entered as one line with
            ' quantity 1.
            oGoods.price = (nXsHj - nSaleXsHj)
            oGoods.quantity = 1
            oGoodList.Add(oGoods)
        End If
        If bOhterRecord Then
            oGoods = New AliPayClass.Goods_Detail
            ' Shows the discount amount in the name text and uses price 0, so this row adds
            ' nothing to the listed amounts.
            oGoods.goodsName = "已优惠:" & (nHj - nXsHj).ToString
            oGoods.price = 0
            oGoods.quantity = 1
            oGoodList.Add(oGoods)
        End If


        Return oGoodList
    End Function
    ''' <summary>
    ''' Removes characters such as &amp;, ?, ', =, slashes, commas, semicolons, @, ^ and line
    ''' breaks, and turns "+" into "_". The result can be embedded in the payment request.
    ''' </summary>
    Private Function replaceWeb(ByVal sString As String) As String
        Dim sRtn As String
        sRtn = sString
        sRtn = Replace(sRtn, "&", "")
        sRtn = Replace(sRtn, "?", "")
        sRtn = Replace(sRtn, "'", "")
        sRtn = Replace(sRtn, "=", "")
        sRtn = Replace(sRtn, vbLf, "")
        sRtn = Replace(sRtn, vbCr, "")
        sRtn = Replace(sRtn, "\", "")
        sRtn = Replace(sRtn, "/", "")
        sRtn = Replace(sRtn, ",", "")
        sRtn = Replace(sRtn, ";", "")
        sRtn = Replace(sRtn, "@", "")
        sRtn = Replace(sRtn, "^", "")
        sRtn = Replace(sRtn, "+", "_")
        sRtn = Replace(sRtn, "", "")
        Return sRtn
    End Function
    ''' <summary>
    ''' 支付宝调用
    ''' </summary>
    ''' <param name="oAliReturn"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function StartAliPay(ByVal sGmId As String, ByVal nJe As Decimal, ByRef oAliReturn As AliPayClass.AliPayReturn) As String
        ' Sends one Alipay payment for the scanned payment code and amount nJe, and returns "OK"
        ' on success or a message text otherwise. oAliReturn is passed back to the caller even on
        ' failure. When the response says the order was revoked or is pending, this method also
        ' runs the cancel or wait step.
        Dim oAliCancelReturn As AliPayClass.AliPayReturn
        Dim sPid As String = ""
        Dim sOrderId As String
        Dim oGoodsDetail As List(Of AliPayClass.Goods_Detail)
        ' The order-id prefix depends on XsUse.Sc: the value "ALL_" maps to a fixed prefix, and
        ' any other value is appended to "97".
        If UCase(XsUse.Sc) = "ALL_" Then
            sPid = "9799"
        Else
            sPid = "97" & XsUse.Sc
        End If
        oGoodsDetail = getNowSaleAliPayList()
        ' The order id combines the prefix, the Alipay number setting, the terminal number and a
        ' timestamp down to milliseconds. It is built before the empty-code check below.
        sOrderId = AliPayClass.Tools.getGuidString(sPid & XsUse.Para.alipay_no_bz.Value & XsUse.Jqh & "-" & Format(Date.Now, "yyMMdd-HHmm-ssfff"), 3, "Q")
        sOrderId = sOrderId.Trim
        Dim sCode As String
        sCode = sGmId
        If sCode.Trim = "" Then
            Return "没有扫描条码"
        End If
        Dim sGoodName As String
        Dim sTd As String = ""
        Dim sUserId As String = ""
        sGoodName = XsUse.Sc & XsUse.Para.alipay_no_bz.Value & "-" & XsUse.Jqh & "-" & XsUse.Sky
        ' The operator text sGoodName, made of site, terminal and cashier, is sent as the order
        ' subject and reused in every log and slip below, so that a failed payment can be traced.
        oAliReturn = AliPayClass.Tools.MakeOrder(oGoodsDetail, sCode, sGoodName, nJe, sOrderId, XsUse.Sc & XsUse.Para.alipay_no_bz.Value, "50", sTd, sUserId)
        Dim sErrString As String = ""
        oAliCancelReturn = Nothing
        sErrString = AliPayClass.Tools.getErrString(oAliReturn)
        ' When the gateway reports the order as revoked, an explicit cancel is sent for this order
        ' id. If the cancel doesn't return "OK", the sale must be undone by hand.
        If sErrString.Contains("【已经撤单】") Then
            oAliCancelReturn = AliPayClass.Tools.CancelOrder(sOrderId, "", sGoodName, sTd, sUserId)
            Dim sErrMsg As String = ""
            Dim sJeErr As String = ""
            sErrMsg = AliPayClass.Tools.getCancleString(oAliCancelReturn)
            If sErrMsg <> "OK" Then
                WriteAliPay("撤销失败:OD:" & sOrderId _
                            & " TD:" & oAliCancelReturn.Reaponse.trade_no _
                            & " UD:" & oAliCancelReturn.Reaponse.buyer_user_id _
                            & " Je:" & nJe.ToString _
                            & " Op_ID:" & sGoodName)
                ' Builds a slip with the order id, trade number, amount and operator. When
                ' printing is enabled it is printed twice. It is also returned as the error text,
                ' so the caller shows it instead of "OK".
                sJeErr = "撤销此单失败【请人工撤销】【撤销失败】" & vbCrLf
                sJeErr = sJeErr & "-------------------------------" & vbCrLf
                sJeErr = sJeErr & "OD:" & sOrderId & vbCrLf
                sJeErr = sJeErr & "TD:" & oAliCancelReturn.Reaponse.trade_no & vbCrLf
                sJeErr = sJeErr & "JE:" & nJe.ToString() & vbCrLf
                sJeErr = sJeErr & "OP_ID:" & sGoodName & vbCrLf
                sJeErr = sJeErr & "-------------------------------" & vbCrLf
                sJeErr = sJeErr & " " & vbCrLf
                sJeErr = sJeErr & " " & vbCrLf
                sJeErr = sJeErr & " " & vbCrLf
                sJeErr = sJeErr & " " & vbCrLf
                If XsUse.isTrue(XsUse.Para.Print.Value) Then
                    PrintString(sJeErr)
                    PrintString(sJeErr)
                End If
                Return sJeErr
            End If
        End If
        ' A pending payment, for example while the buyer confirms on the phone, is handed to
        ' WaitPay_AliPay, which polls and may cancel with XsUse._CancKey. Its result replaces
        ' sErrString, so an eventual "OK" falls through to the success log.
        If sErrString.Contains("【等待处理】") Then
            Dim sTdNo As String
            Dim sTdUserId As String
            sTdNo = ""
            sTdUserId = ""
            ' The trade number and buyer id are only read when a response object exists; otherwise
            ' empty strings are passed.
            If oAliReturn Is Nothing = False Then
                sTdNo = oAliReturn.Reaponse.trade_no
                sTdUserId = oAliReturn.Reaponse.buyer_user_id
            End If
            sErrString = AliPayClass.Tools.WaitPay_AliPay(sOrderId, sTdNo, sTdUserId, nJe, sGoodName, XsUse._CancKey)
            ' If the automatic cancel after waiting failed, the message is printed twice so a copy
            ' can be kept.
            If sErrString.Contains("【撤销失败】") Then
                If XsUse.isTrue(XsUse.Para.Print.Value) Then
                    PrintString(sErrString)
                    PrintString(sErrString)
                End If
            End If
        End If
        ' Only an exact "OK" counts as success and is logged with order id, trade number, buyer
        ' and amount. Every other text is returned to the caller unchanged.
        If sErrString = "OK" Then
            WriteAliPay("支付成功:OD:" & sOrderId _
                  & " TD:" & oAliReturn.Reaponse.trade_no _
                  & " UD:" & oAliReturn.Reaponse.buyer_user_id _
                  & " Je:" & nJe.ToString _
                  & " Op_ID:" & sGoodName)
        End If
        Return sErrString
    End Function
    ''' <summary>
    ''' Enters checkout mode without toggling back. It does nothing when there is no sale or XsUse
    ''' is missing, or when checkout mode is already on. The begin/end change pair refreshes the
    ''' payment display.
    ''' </summary>
    Private Sub JzChgJzMode()
        If NoXs() Then
            Exit Sub
        End If
        If XsUse Is Nothing Then
            Exit Sub
        End If
        If XsMode = UiMode.JzMode Then
            Exit Sub
        End If
        XsMode = UiMode.JzMode
        Me.XsFkBeginChange("CHANGE")
        Me.XsFkEndChange("CHANGE")
    End Sub
    ''' <summary>
    ''' Works as a toggle. In sale mode it opens checkout and may settle a VIP or IC card at once.
    ''' In checkout mode with no payment lines it goes back to sale mode. With payment lines present
    ''' it only tells the cashier to enter payments.
    ''' </summary>
    Public Sub JZMore(Optional dForceVipJzMode As Boolean = False)
        If NoXs() Then
            Exit Sub
        End If
        If XsUse Is Nothing Then
            Exit Sub
        End If
        ' XjOk is set on every call; JzOk clears it once payment handling has passed the voucher
        ' step.
        XjOk = True
        If XsMode = UiMode.JzMode Then
            If XsFkItems.Count <= 0 Then
                '金额等于0 才能真正现金【金额已经改变】
                RaiseEvent EClearXj()
                XsMode = UiMode.SaleMode
                '现在只会在销售窗口可以设置全局变量
                '因此 结帐了任何全局变量都应该去除
                ClearExistsGlobal()
            Else
                XsUse.DisplayText = "已经进行结账小计!请输入付款信息"
            End If
        Else
            XsUse.Text = ""
            XsMode = UiMode.JzMode

            If XsUse.isTrue(XsUse.Para.Ifshow.Value) Then
                ' Resets the customer display when the display option is on.
                EscDisPlay.PrintData.PrintData(Esc_Print._RowAttach.ReSet)
            End If
            Call XsFkBeginChange("CHANGE")
            Call XsFkEndChange("CHANGE")
            ' VIP auto-checkout uses the first sale card item only, and only when isCanAutoJz
            ' allows it. dForceVipJzMode is passed straight through to that check.
            If XsUse.VipMode Then
                If Me.isCanAutoJz(dForceVipJzMode) Then
                    JzVipLy(_SaleCardItems(0))
                    JzVip(_SaleCardItems(0))
                End If
            End If

            If Me.Xs_IC_Card Is Nothing Then
                '无IC卡
            Else
                ' IC card errors are shown but not rethrown, so checkout mode stays open.
                Try
                    JZ_IC_Card(Xs_IC_Card)
                Catch ex As Exception
                    Call ShowErr(ex, "")
                End Try

            End If
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Returns True when the sale has no payment lines, and clears the input and shows a warning at
    ''' the same time.
    ''' </summary>
    Private Function NoXsFk() As Boolean
        If XsFkItems.Count <= 0 Then
            '没有现金金额
            XsUse.Text = ""
            XsUse.DisplayText = "没有付款信息!!请确认按键是否正确..."
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Completes the sale. It recalculates totals, rejects underpayment, settles IC card, voucher
    ''' and VIP payments, opens the cash drawer and writes the sale. It then prints on success, or
    ''' prints a backup slip and raises JzError on failure.
    ''' </summary>
    Public Sub JzOk()
        Dim bGo As Boolean = False
        Dim sGet As String = ""
        Call JsXsHj()
        ' Example: a sale total of 100 with 80 paid stops here with "付款金额不足" and changes nothing.
        If Hjje(HjMode.SK) < Hjje(HjMode.XS) Then
            '以去掉了判断【此情况多发生于现金结账】.//////////
            XsUse.Text = ""
            XsUse.DisplayText = "付款金额不足！"
            Exit Sub

        Else
            Try
                XsUse.InitVIpJe()
                ' The last argument False shows the progress form; the Finally block closes it
                ' with True. An Exit Sub inside the Try still runs the Finally block.
                RaiseEvent ShowVipForm("结账", "正在进行结账...", "", False)
                WriteString("xssetJzok:出现正在结账的窗口...")
                Dim bUseIc As Boolean = False
                If Xs_IC_Card Is Nothing Then
                    'No IC Card
                Else
                    WriteString("xssetJzok:IC...")
                    XsUse.isVip = True
                    ' _IC_JZ_OK stays True after a successful IC deduction. If the local write
                    ' later fails and checkout is retried, the card isn't charged again; a warning
                    ' is shown instead.
                    If XsUse._IC_JZ_OK = False Then
                        '默认走会员卡现金结算

                        bUseIc = Me.IC_Card_JZ_OK()
                        If bUseIc = False Then
                            RaiseEvent ShowVipFormFix("IC", "IC卡【现金支付】出现问题!!", "", False)
                            Exit Sub
                        End If
                        XsUse._IC_JZ_OK = True
                    Else
                        RaiseEvent ShowVipFormFix("IC", "IC卡结账正处于金额保护状态,此问题由于本地结账没有成功造成.请联系公司!!" & vbCrLf & "【IC卡金额已经减去】", "", False)
                    End If
                End If
                ' bUseIc is reused from here on to mean "the change amount has been assigned to a
                ' payment line".
                bUseIc = False

                For Each ofkItem As XsfkItemInfo In _XsFkItems
                    '如果结账是现金
                    If UCase(ofkItem.Xsfk.fkid.value) = "XJJZ" Then
                        ofkItem.Xsfk.zqje.value = Hjje(HjMode.ZQ)
                        bUseIc = True
                    End If
                    ' Payment ids starting with "V:" are vouchers and are redeemed now. Any reply
                    ' not starting with "OK:" aborts checkout before the sale is written.
                    If Mid(UCase(ofkItem.Xsfk.fkid.value), 1, 2) = "V:" Then
                        sGet = vouchers_Pay(ofkItem.Xsfk)
                        If Mid(sGet, 1, 3) <> "OK:" Then
                            ShowFormFix("代金券支付错误!", sGet, "Fix", False)
                            Exit Sub
                        End If
                        bUseIc = True
                    End If
                Next
                ' With no cash or voucher line, the change goes on the first payment line, so the
                ' list must not be empty here.
                If bUseIc = False Then
                    _XsFkItems(0).Xsfk.zqje.value = Hjje(HjMode.ZQ)
                End If

                XjOk = False
                If Me.checkHaveVip() Then
                    XsUse.isVip = True
                    ' Works the same way as the IC guard: once the VIP deduction has succeeded,
                    ' _Vip_Jz_Ok blocks a second deduction on retry.
                    If XsUse._Vip_Jz_Ok = False Then
                        bGo = VipJzSub()

                        If bGo = False Then
                            RaiseEvent ShowVipFormFix("VIP", "会员卡【现金支付】出现问题!!", "", False)

                            Exit Sub
                        End If
                        XsUse._Vip_Jz_Ok = True

                    Else
                        '需要调用的金额保护
                        RaiseEvent ShowVipFormFix("VIP", "会员结账正处于金额保护状态,此问题由于本地结账没有成功造成.请联系公司!!" & vbCrLf & "【服务器金额已经减去】", "", False)
                    End If
                End If
                P_NowJzMode = ""
                Me.OpenBox(False)
                WriteString("xssetJzok:弹开钱箱...")
                Dim bok As Boolean = False
                Try
                    ' The identity-insert mode is set before WriteXs; the written sale keeps its
                    ' own ids.
                    AccXs.SetMode(IAccSqliteInterFace.E_SetMode.IDENTITY_INSERT)

                    ' Any exception from the write counts as failure and leads to the backup print
                    ' path, not to an escape from the method.
                    bok = WriteXs()
                    WriteString("xssetJzok:记录销售数据...")
                Catch ex As Exception
                    WriteError(ex, "WriteXs_Error")
                    bok = False
                    Call ShowErr(ex, "")
                End Try
                If bok = True Then
                    PrintData()
                    WriteString("xssetJzok:打印结束...")
                    ' SetJzOk and EJzOk only run after the sale is written and printed. A print
                    ' exception jumps to the outer Catch and skips them.
                    XsUse.SetJzOk()
                    WriteString("xssetJzok:setJzok...")
                    RaiseEvent EJzOk("")
                    WriteString("xssetJzok:Ejzok Over...")
                Else
                    If Me.Xs_IC_Card Is Nothing Then

                    Else
                        ' When the IC card transaction already went through, the message lists
                        ' what was changed on the card (points added, cash deducted) so it can be
                        ' checked by hand.
                        If Me.Xs_IC_Card.is_XF_OK = True Then
                            Dim sErrShow As String = ""
                            If Me.Xs_IC_Card.VipHy.Hy_info_ifJf = True Then
                                sErrShow = sErrShow & "IC卡内"
                                sErrShow = sErrShow & vbCrLf & "       【积分已加】"

                            End If
                            If Me.Xs_IC_Card.VipGm.vipIf_Cash = True Then
                                '已经减去金额
                                sErrShow = sErrShow & vbCrLf & "       【金额已经扣除】"

                            End If
                            RaiseEvent ShowVipFormFix("IC卡结账错误", sErrShow & vbCrLf & "   请查询", "", False)

                        End If

                    End If

                    RaiseEvent ShowVipFormFix("结账发生错误", "系统发生意外数据错误可能是停电,硬盘空间等问题" & vbCrLf & "系统将打印备份数据，请保留并报修", "", False)


                    ' The receipt is printed between two identical headers that mark it as a
                    ' backup copy and not proof of payment.
                    Dim sHead As String = ""
                    sHead = sHead & "备份使用不作为结账凭证!!" & vbCrLf
                    sHead = sHead & "因为【系统结账错误】才打印此票!!" & vbCrLf
                    sHead = sHead & Date.Now.ToString & vbCrLf
                    sHead = sHead & "===============================" & vbCrLf
                    PrintString(sHead)
                    PrintData()
                    sHead = "备份使用不作为结账凭证!!" & vbCrLf
                    sHead = sHead & "因为【系统结账错误】才打印此票!!" & vbCrLf
                    sHead = sHead & Date.Now.ToString & vbCrLf
                    sHead = sHead & "===============================" & vbCrLf
                    PrintString(sHead)

                    ' JzError reports whether a VIP checkout happened, together with the sale's
                    ' Guidstring, so handlers can tell a server-side deduction apart.
                    If _HaveVipJz Then
                        RaiseEvent JzError(True, XsUse.Guidstring)
                    Else
                        RaiseEvent JzError(False, XsUse.Guidstring)
                    End If

                End If

            Catch ex As Exception
                WriteError(ex, "JxOk_最后 Catch Exception")
                Call ShowErr(ex, "")
            Finally
                WriteString("关闭 VipForm 之前...")
                RaiseEvent ShowVipForm("结账", "正在进行结账...", "", True)
                WriteString("关闭 VipForm 之后...")

            End Try
        End If
    End Sub
    ''' <summary>
    ''' Prints raw text only when printing is enabled. Errors are logged and shown, then rethrown as
    ''' ApplicationException, so callers can stop their sequence.
    ''' </summary>
    Public Sub PrintString(ByVal sString As String)
        Try
            If XsUse.isTrue(XsUse.Para.Print.Value) Then
                EscPrint.InitPrint()
                EscPrint.PrintData.printString(sString)
            End If
        Catch ex As Exception
            WriteError(ex, "")
            Call ShowErr(ex, "打印内容出错!!")
            Throw New ApplicationException(ex.Message, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Updates the customer display, then prints the receipt and runs PrintAid. PrintAid runs even
    ''' when receipt printing is off. Each part rethrows its error, so a display failure stops the
    ''' receipt.
    ''' </summary>
    Public Sub PrintData()
        Try
            If XsUse.isTrue(XsUse.Para.Ifshow.Value) Then
                EscDisPlay.PrintData.PrintData(Esc_Print._RowAttach.Jz_Huaji)
            End If
        Catch ex As Exception
            WriteError(ex, "")
            MsgBox("顾客显示牌错误!!" & vbCrLf & ex.Message)
            Throw New ApplicationException(ex.Message, ex)
        End Try
        Try
            If XsUse.isTrue(XsUse.Para.Print.Value) Then
                EscPrint.InitPrint()
                EscPrint.PrintData.PrintDataV2()
            End If
            PrintAid(XsUse)
        Catch ex As Exception
            WriteError(ex, "")
            MsgBox("打印小票错误!!" & vbCrLf & ex.Message)
            Throw New ApplicationException(ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Undoes one recorded change on a sale line by restoring the amount to MState.oldJe. The three
    ''' delete kinds reset the unit price to the base list price.
    ''' </summary>
    Private Sub ReSetDelState(ByVal oXs As XsItemInfo, ByVal MState As M_SaleStateItem)
        oXs.Xs.xsje.value = MState.oldJe

        Select Case MState.Id
            Case XsItemState.Del
                oXs.Xs.xsdj.value = oXs.Sc0.lsj.value
            Case XsItemState.DelJe
                oXs.Xs.xsdj.value = oXs.Sc0.lsj.value
            Case XsItemState.DelName
                oXs.Xs.xsdj.value = oXs.Sc0.lsj.value
            ' For a quantity change, the stock use is moved back: newSl is released and oldSl
            ' reserved again before the line quantity is restored.
            Case XsItemState.DelSl
                DelUseSl(oXs.Xs.spno.value, MState.newSl)
                AddUseSl(oXs.Xs.spno.value, MState.oldSl)
                oXs.Xs.xssl.value = MState.oldSl
        End Select
    End Sub

    ''' <summary>
    ''' Resets the whole sale after checkout or cancel. dClearCard False keeps the sale card items
    ''' and VIP mode. dclearXS False skips the events that tell listeners to clear their views.
    ''' </summary>
    Public Sub ClearMe(Optional ByVal dClearCard As Boolean = True, Optional ByVal dclearXS As Boolean = True)
        Try
            WriteString("xsfkitems clear befor")
            XsFkItems.Clear()
            WriteString("xsfkitems clear late")

            WriteString("xsItems clear  before")
            XsItems.Clear()
            WriteString("xsItems clear  late")
            If dClearCard Then
                WriteString("SaleCardItems clear  before")

                SaleCardItems.Clear()
                WriteString("SaleCardItems clear  late")
                XsUse.VipMode = False
            End If

            WriteString("Xs_IC_Card clear  before")


            ' The IC card is always cleared, whatever dClearCard says, and the IC card panel is
            ' emptied as well.
            Xs_IC_Card = Nothing
            WriteString("Xs_IC_Card clear  late")
            XsUse.IC_Card_Mode = False
            WriteString("show_ICCardInfo clear  before")

            XsUse.show_ICCardInfo(Nothing)

            WriteString("show_ICCardInfo clear  late")
            WriteString("me.Nowxs=Nothing")
            NowXs = Nothing
            WriteString("me.JzCardClear")

            JzCardItems.Clear()
            WriteString("me.XjZkItems.clear")

            XjZkItems.Clear()
            WriteString("me.Critical.clear")
            Critical.Clear()
            WriteString("me.GlobalSale.clear")

            GlobalSale.Clear()

            XjOk = False
            WriteString("me.UseTable.rows.Clear")
            ' AcceptChanges after clearing leaves the table with no pending deletes.
            UseTable.Rows.Clear()
            UseTable.AcceptChanges()

            WriteString("me.XsMode=UiMode.SaleMode")
            ' Returns to sale mode and parameter right mode, so the next JZMore call opens
            ' checkout again.
            XsMode = UiMode.SaleMode
            WriteString("me.rightMode=_RightMode.Para")
            RightMode = _RightMode.Para
            If dclearXS Then
                RaiseEvent _ClearMe("ALL")
                RaiseEvent EEndChange("CHANGE")
            End If

        Catch ex As Exception
            ' Errors while clearing are logged and shown but not rethrown; any later steps are
            ' skipped.
            WriteError(ex, "")
            Call ShowErr(ex, "")
        End Try

    End Sub


End Class
