' Records payment lines for a sale and runs barcode payments and refunds through WeChat Pay and
' Alipay. get3PayType reads a scanned code in a dialog, and check3PayType matches a configured
' slice of that code against a numeric range to pick the provider. WeiXinPay and AliPay each stop
' when payment lines already exist and check the merchant settings, then branch on the sign of the
' amount: a positive amount starts a charge, and a negative one starts a refund that first looks
' up the original order. SetXsFkXx builds an xsfkInfo row and can copy trade identifiers from a
' returned Alipay or WeChat object into that row and into the shared XsUse fields. It then adds
' the row to XsFkItems between XsFkBeginChange and XsFkEndChange.
Option Explicit On

Imports System.Xml.Serialization
Imports IniGale
Imports ProcInfoClass
Imports DbFactory
Imports MicrocodeShared


Partial Public Class XsSetInfo
    Implements IDisposable

    ''' <summary>
    ''' 设置支付方式信息
    ''' </summary> 
    Private Sub SetXsFkXx(ByVal sId As String, ByVal sMs As String, ByVal sJe As String _
                            , ByVal dRepeat As Boolean _
                            , ByVal sMode As String _
                            , ByVal oVip As XsCardItemInfo _
                            , ByVal oObj As Object _
                            )
        ' When dRepeat is False, a line whose fkid matches sId, ignoring case, is updated in place
        ' instead of a second line being added. Only the first match is changed.
        If dRepeat = False Then
            For Each sF As XsfkItemInfo In Me.XsFkItems
                If (UCase(sF.Xsfk.fkid.value) = UCase(sId)) Then
                    ' Val returns 0 for "", "0" or text that does not start with a digit, so any
                    ' of these leaves the existing line as it was and raises no event.
                    If Val(sJe) = 0 Then Return
                    '说明:处理付款金额
                    sF.Xsfk.fkje.value = Val(sJe)
                    ' The update path raises only EFkFsChange and returns before XsFkBeginChange
                    ' and XsFkEndChange are called.
                    RaiseEvent EFkFsChange(sF)
                    Return
                End If
            Next
        End If
        ' This path is also reached when dRepeat is True, so the same fkid can appear on more than
        ' one line.
        Dim oFk As New seaPosTableInfo.xsfkInfo
        Dim oXsFkItem As New XsfkItemInfo
        '开始付款
        Me.XsFkBeginChange(sMode)

        oFk.fkid.value = sId
        oFk.fkfs.value = sMs
        oFk.fkje.value = Val(sJe)

        '对于付款代金券的优化
        If UCase(sId) = "VOU" Then
            oFk.fkid.value = "V:" & sMs.Split(":")(1)
            oFk.fkfs.value = "代金券:" & sMs.Split(":")(1)
            oFk.otherj3.value = Val(sMs.Split(":")(1))
            oFk.fkxx.value = sMs.Split(":")(0)
        End If
        '对支付宝的优化
        If oObj IsNot Nothing Then
            ' The comparison with GetType Is needs the exact runtime type, so an object of a
            ' derived type matches neither branch.
            If oObj.GetType Is GetType(AliPayClass.AliPayReturn) Then
                oFk.out_trade_no.value = (CType(oObj, AliPayClass.AliPayReturn)).Reaponse.out_trade_no
                oFk.trade_no.value = (CType(oObj, AliPayClass.AliPayReturn)).Reaponse.trade_no
                oFk.payer.value = (CType(oObj, AliPayClass.AliPayReturn)).Reaponse.buyer_user_id
                oFk.backjeonlyid.value = (CType(oObj, AliPayClass.AliPayReturn))._BackJeOnlyid
                XsUse.AliPay_OD = "OD:" + oFk.out_trade_no.value
                XsUse.AliPay_TD = "TD:" + oFk.trade_no.value
                XsUse.AliPay_UD = "UD:" + oFk.payer.value
                XsUse.AliPay_BackOnlyid = "BD:" + oFk.backjeonlyid.value
            End If
            ' The WeChat branch writes to the same AliPay_OD/TD/UD/BackOnlyid fields as the Alipay
            ' branch, with the same prefixes, so whichever payment ran last is the one those
            ' fields hold.
            If oObj.GetType Is GetType(WeiXinPayClass.WeiXin_ReturnCode_Pay) Then
                oFk.out_trade_no.value = (CType(oObj, WeiXinPayClass.WeiXin_ReturnCode_Pay)).out_trade_no
                oFk.trade_no.value = (CType(oObj, WeiXinPayClass.WeiXin_ReturnCode_Pay)).transaction_id
                oFk.payer.value = (CType(oObj, WeiXinPayClass.WeiXin_ReturnCode_Pay)).openid
                ' WeChat has no separate refund id in this mapping, so backjeonlyid repeats
                ' out_trade_no.
                oFk.backjeonlyid.value = (CType(oObj, WeiXinPayClass.WeiXin_ReturnCode_Pay)).out_trade_no
                XsUse.AliPay_OD = "OD:" + oFk.out_trade_no.value
                XsUse.AliPay_TD = "TD:" + oFk.trade_no.value
                XsUse.AliPay_UD = "UD:" + oFk.payer.value
                XsUse.AliPay_BackOnlyid = "BD:" + oFk.backjeonlyid.value
            End If

        End If
        ' SetXsFkInfo receives the completed row before it is wrapped in XsfkItemInfo and added to
        ' the collection.
        SetXsFkInfo(oFk)

        oXsFkItem.Xsfk = oFk
        XsFkItems.Add(oXsFkItem)
        RaiseEvent XsFkItemAdded(oXsFkItem)
        '说明:处理付款金额 
        XsFkEndChange(sMode)


    End Sub


    ''' <summary>
    ''' The dialog's sPayType is read before Dispose, so the choice is still available after the
    ''' form is released.
    ''' </summary>
    Private Function get3PaySelect(ByVal nXsJe As Decimal) As String
        Dim sRet As String = ""
        Dim oFrm As New frm_Select3Pay
        oFrm.Je = nXsJe
        oFrm.ShowDialog()
        sRet = oFrm.sPayType
        oFrm.Dispose()
        Return sRet
    End Function
    ''' <summary>
    ''' A negative amount skips the dialog and puts "选择方式" into both the return value and sGmid.
    ''' Otherwise the code is checked for WeChat first and then for Alipay. If the scan is empty or
    ''' neither check passes, the result is "".
    ''' </summary>
    Private Function get3PayType(ByVal nJe As Decimal, ByRef sGmid As String) As String

        Dim sRet As String = "选择方式"
        If nJe < 0 Then
            sGmid = sRet
            Return sRet
        End If
        Dim oFrm As New frm_Get_3Pay_Id
        oFrm.Je = nJe
        oFrm.ShowDialog()
        sGmid = ""
        sGmid = oFrm.sDynamic_Id
        oFrm.Dispose()
        If sGmid = "" Then
            Return ""
        Else
            sRet = check3PayType(sGmid, "WEIXINPAY")
            If sRet = "OK" Then
                Return "WXPAY"
            End If
            sRet = check3PayType(sGmid, "ALIPAY")
            If sRet = "OK" Then
                Return "ALIPAY"
            End If
            Return sRet
        End If

    End Function
    ''' <summary>
    ''' The start, length and accepted range are read from section sPayMode of the settings file.
    ''' Blank values fall back to start 1 and length 2, with range 20-29 for ALIPAY and 10-19 for
    ''' WEIXINPAY. For any other mode all three keys must be set: Val of an empty value is 0, and
    ''' Mid needs a start of at least 1.
    ''' </summary>
    Public Function check3PayType(sBarcode As String, ByVal sPayMode As String) As String
        Dim sheader As String = ""
        Dim slen As String = ""
        Dim sOKindexMinMax As String = ""

        sheader = MicrocodeShared.MicrocodeStrIoClass.GetS.RIni(XsUse.Para.WcfParaSetupFile, sPayMode, "bz_substring_first", "")
        slen = MicrocodeShared.MicrocodeStrIoClass.GetS.RIni(XsUse.Para.WcfParaSetupFile, sPayMode, "bz_substring_len", "")
        sOKindexMinMax = MicrocodeShared.MicrocodeStrIoClass.GetS.RIni(XsUse.Para.WcfParaSetupFile, sPayMode, "bz_ok", "")

        If UCase(sPayMode) = "ALIPAY" Then
            If sheader.Trim = "" Then
                sheader = "1"
            End If
            If slen.Trim = "" Then
                slen = "2"
            End If
            If sOKindexMinMax.Trim = "" Then
                sOKindexMinMax = "20-29"
            End If
        End If

        If UCase(sPayMode) = "WEIXINPAY" Then
            If sheader.Trim = "" Then
                sheader = "1"
            End If
            If slen.Trim = "" Then
                slen = "2"
            End If
            If sOKindexMinMax.Trim = "" Then
                sOKindexMinMax = "10-19"
            End If
        End If
        ' Mid is 1-based. With the defaults, a code "134…" gives "13", which falls in 10-19 and so
        ' passes the WEIXINPAY check. A code shorter than start plus length gives a shorter or
        ' empty slice.
        Dim sIndex As String = Mid(sBarcode, CInt(Val(sheader)), CInt(Val(slen)))
        If WeiXinPayClass.WeiXin_Tools.CheckNumIn(sOKindexMinMax, sIndex) Then
            Return "OK"
        End If
        Return ""


    End Function
    ''' <summary>
    ''' A zero amount matches neither branch, so the function returns "" without contacting WeChat.
    ''' </summary>
    Private Function WeiXinPay(ByVal sGmId As String, ByVal nXsJe As Decimal, ByRef sText As String, ByRef oWeiXinReturn As WeiXinPayClass.WeiXin_ReturnCode_Pay) As String
        If XsFkItems.Count > 0 Then
            ShowFormFix("微信支付", "【微信支付】功能必须单独使用!!", "", False)
            Return "ERR"
        End If

        '说明:生成微信密钥
        Dim oWxPay As WeiXinPayClass.WeiXin_Order_Pay = Nothing
        Dim sPayReturn = ""
        oWxPay = MakeWeiXinPay_Partner_Key()
        If oWxPay Is Nothing Then
            ShowFormFix("微信支付", "您所在的门店没有开通【微信支付】功能！！", "", False)
            Return "ERR"
        End If
        ' Appid, mch_id and key must all be non-blank before any request is built.
        If oWxPay.config.appid.Trim = "" Or oWxPay.config.mch_id.Trim = "" Or oWxPay.config.key.Trim = "" Then
            ShowFormFix("微信支付", "您所在的门店【微信支付】设置有错误,请联系公司!！", "", False)
            Return "ERR"
        End If
        If nXsJe > 0 Then
            sPayReturn = startWeiXinPay(sGmId, nXsJe, oWxPay, oWeiXinReturn)
        End If
        If nXsJe < 0 Then
            ' The refund routine receives the amount as a positive number.
            sPayReturn = startWeiXinRefund(0 - nXsJe, oWxPay, oWeiXinReturn)
        End If
        Return sPayReturn
    End Function

    ''' <summary>
    ''' refund_fee is in cents, and Convert.ToInt32 rounds halves to even. For example, 12.345
    ''' becomes 1234.5 and then 1234. XsItems(0) requires at least one sale item.
    ''' </summary>
    Private Function startWeiXinRefund(ByVal nXsJe As Decimal, ByVal oWxPay As WeiXinPayClass.WeiXin_Order_Pay, ByRef oWeiXinReturn As WeiXinPayClass.WeiXin_ReturnCode_Pay) As String

        Dim sRet As String = ""
        oWxPay.orderInfo.body = XsItems(0).Xs.longmc.value + "等" + XsItems.Count.ToString + "种商品:" + XsUse.Sc + "店"
        oWxPay.config.device_info = XsUse.Sc + "店" + XsUse.Jqh + "收款机" + XsUse.Sky & "收款员"
        oWxPay.refundInfo.refund_fee = Convert.ToInt32(nXsJe * 100)
        '说明:得到当前的IP
        oWxPay.orderInfo.spbill_create_ip = smartOneLight.NetTools.getLocalIp

        oWxPay.make_out_refund_no()


        '说明获取单号
        Dim sDynamic_Id As String = ""
        ' The scanned code is used as out_trade_no both for the refund request and for the order
        ' lookup.
        Dim oFrm As New WeiXinPayClass.frm_Get_Dynamic_Id
        oFrm.ShowMode = 3
        oFrm.Je = 0 - nXsJe
        oFrm.ShowDialog()
        sDynamic_Id = oFrm.sDynamic_Id
        If sDynamic_Id = "" Then
            WeiXinPayClass.WeiXinTools.showMessage("没有扫描退货码!", WeiXinPayClass.frm_Message.Message_Icon.Icon_stop, "系统提示", ContentAlignment.MiddleCenter)
            Return "ERR:没有扫描退货码!"
        End If

        oWxPay.refundInfo.out_trade_no = sDynamic_Id

        '说明:修改原订单号
        oWxPay.orderInfo.out_trade_no = sDynamic_Id

        '说明:开始退单
        RaiseEvent ShowVipForm("结账", "正在进行微信退货....", "", False)
        Dim oOldOrder As WeiXinPayClass.WeiXin_ReturnCode_Pay = Nothing
        Try
            RaiseEvent ShowVipForm("结账", "正在查询原订单....", "", False)
            ' The original order must be found and its is_RefundSuccess must be "OK" before the
            ' refund is posted. Its total_fee is then copied so the refund request carries the
            ' original total.
            oOldOrder = oWxPay.Get_WeiXinOrder_Info()
            If oOldOrder Is Nothing Then
                WeiXinPayClass.WeiXinTools.showMessage("查询原订单失败!", WeiXinPayClass.frm_Message.Message_Icon.Icon_error, "系统提示", ContentAlignment.MiddleCenter)
                Return "ERR:查询原订单失败!"
            End If

            '说明得到订单的情况
            Dim sOldOrderError As String = oOldOrder.is_RefundSuccess
            If sOldOrderError <> "OK" Then
                WeiXinPayClass.WeiXinTools.showMessage(sOldOrderError, WeiXinPayClass.frm_Message.Message_Icon.Icon_error, "系统提示", ContentAlignment.MiddleCenter)
                Return sOldOrderError
            End If
            '说明得到原订单的总金额
            oWxPay.refundInfo.total_fee = oOldOrder.total_fee

            RaiseEvent ShowVipForm("结账", "正在进行微信退货....", "", False)
            sRet = oWxPay.PostWeiXin_refund()

        Catch ex As Exception
            smartOneLight.Tools.ShowErr(ex, "")
            Return "ERR"
        Finally
            ' Finally runs on every exit from the Try, including the early returns, so the last
            ' ShowVipForm event is always raised with True.
            RaiseEvent ShowVipForm("结账", "正在进行微信结账....", "", True)

        End Try

        ' oReturn_Pay is handed back whether or not the refund succeeded.
        oWeiXinReturn = oWxPay.oReturn_Pay
        If sRet = "OK" Then
            Return "OK"
        Else
            WeiXinPayClass.WeiXinTools.showMessage(sRet, WeiXinPayClass.frm_Message.Message_Icon.Icon_error, "系统提示", ContentAlignment.MiddleCenter)
            Return sRet
        End If


    End Function


    ''' <summary>
    ''' WeChat tag settings are comma-separated name=value pairs, and the default yields goods_tag
    ''' "huabei". Only goods_tag and body are recognised, ignoring case. For example,
    ''' "goods_tag=abc,body=Test" overrides both values.
    ''' </summary>
    Private Function startWeiXinPay(ByVal sGmId As String, ByVal nXsJe As Decimal, ByVal oWxPay As WeiXinPayClass.WeiXin_Order_Pay, ByRef oWeiXinReturn As WeiXinPayClass.WeiXin_ReturnCode_Pay) As String
        '说明:得到微信标记
        Dim sWXTag As String = smartOneLight.Tools.RIni(XsUse.Para.WcfParaSetupFile, "WeiXinPay", "WeiXin_Class_Tag", "goods_tag=huabei")
        Dim sFieldName As String = ""
        Dim sFieldValue As String = ""
        oWxPay.orderInfo.auth_code = sGmId
        oWxPay.orderInfo.goods_tag = "huabei"
        oWxPay.orderInfo.body = XsItems(0).Xs.longmc.value & "等" & XsItems.Count.ToString & "种商品:" & XsUse.Sc & "店"
        For Each sTag As String In sWXTag.Split(",")
            smartOneLight.Tools.GetPv(sTag, sFieldName, sFieldValue, "=")
            Select Case UCase(sFieldName)
                Case UCase("goods_tag")
                    oWxPay.orderInfo.goods_tag = sFieldValue
                Case UCase("body")
                    oWxPay.orderInfo.body = sFieldValue
            End Select
        Next

        oWxPay.config.device_info = XsUse.Sc & "店" & XsUse.Jqh & "收款机" & XsUse.Sky & "收款员"
        oWxPay.orderInfo.total_fee = Convert.ToInt32(nXsJe * 100)
        '说明:得到当前的IP
        oWxPay.orderInfo.spbill_create_ip = smartOneLight.NetTools.getLocalIp

        ' Both a trade number and a refund number are generated before the charge is posted.
        oWxPay.Make_out_trade_no()

        oWxPay.make_out_refund_no()
        RaiseEvent ShowVipForm("结账", "正在进行微信结账....", "", False)

        Dim sStartPayReturn As String = ""

        Try
            sStartPayReturn = oWxPay.PostWeiXin_Pay(sGmId)

        Catch ex As Exception
            smartOneLight.Tools.ShowErr(ex, "")
            Return "ERR"
        Finally
            RaiseEvent ShowVipForm("结账", "正在进行微信结账....", "", True)
        End Try
        '说明:把微信支付的返回信息放到原来的格式
        oWeiXinReturn = oWxPay.oReturn_Pay
        If sStartPayReturn = "OK" Then
            Return "OK"
        End If
        ' "等待确认" means the charge is not yet settled. The wait form gets the same order object,
        ' and its sReturn decides whether the payment counts as OK.
        If sStartPayReturn = "等待确认" Then
            Dim oFrm As New WeiXinPayClass.frm_wait_Pay
            oFrm.WOP = oWxPay

            oFrm.ShowDialog()

            Dim sRet As String = oFrm.sReturn

            If sRet = "OK" Then
                Return "OK"
            End If
            ' Any other wait result is shown to the user and returned as the error text.
            WeiXinPayClass.WeiXinTools.showMessage(sRet, WeiXinPayClass.frm_Message.Message_Icon.Icon_error, "系统提示", ContentAlignment.MiddleCenter)
            Return sRet
        End If
        '说明:开始处理错误
        WeiXinPayClass.WeiXinTools.showMessage(sStartPayReturn, WeiXinPayClass.frm_Message.Message_Icon.Icon_error, "系统提示", ContentAlignment.MiddleCenter)
        Return sStartPayReturn
    End Function


    ''' <summary>
    ''' Alipay settings are loaded into AliPayClass.Com.Alipay.Config. A blank Partner or Key is
    ''' treated as the store not having Alipay enabled.
    ''' </summary>
    Private Function AliPay(ByVal sGmId As String, ByVal nXsJe As Decimal, ByRef sText As String, ByRef oAliReturn As AliPayClass.AliPayReturn) As String
        '说明:只允许使用一种支付
        If XsFkItems.Count > 0 Then
            ShowFormFix("支付宝", "【支付宝支付】功能必须单独使用!!", "", False)
            Return "ERR"
        End If
        '说明:生成支付宝密钥
        MakeAliPay_Partner_Key()

        If (AliPayClass.Com.Alipay.Config.Partner.Trim = "") Or (AliPayClass.Com.Alipay.Config.Key.Trim = "") Then
            ShowFormFix("支付宝", "您所在的门店没有开通【支付宝支付】功能！！", "", False)
            Return "ERR"
        End If

        ' XsUse.Text is cleared before each Alipay attempt.
        XsUse.Text = ""
        Dim sPayReturn = ""
        Dim bBack As Boolean = False
        '说明:支付宝退款
        If nXsJe < 0 Then
            sPayReturn = StartBackAliPay(nXsJe, oAliReturn)
            bBack = True
        Else
            '说明:支付宝交易
            Try

                RaiseEvent ShowVipForm("结账", "支付宝服务器....", "", False)
                sPayReturn = StartAliPay(sGmId, nXsJe, oAliReturn)
            Catch ex As Exception
                smartOneLight.Tools.ShowErr(ex, "")

            Finally
                RaiseEvent ShowVipForm("结账", "支付宝服务器....", "", True)
            End Try

        End If

        Select Case sPayReturn
            ' "没有扫描条码" is returned without the ShowFormFix message that other failures get.
            Case "没有扫描条码"
                Return sPayReturn
        End Select

        If sPayReturn <> "OK" Then
            ShowFormFix("支付宝", sPayReturn, "", False)
            Return sPayReturn
        End If

        '说明:处理客户的收款信息
        If oAliReturn Is Nothing Then
            ShowFormFix("支付宝", "支付宝支付错误,可能网络原因,可能其他原因", "", False)
            Return sPayReturn
        End If
        ' For a refund, sText receives the negative amount as text, for example "-12.5".
        If bBack Then
            sText = nXsJe.ToString
        End If

        Return "OK"
    End Function

    ''' <summary>
    ''' The original trade number comes from getBackOrder using the amount and XsUse._CancKey.
    ''' SeekOrder must then report "OK" and fills the buyer fields that refundOrder needs.
    ''' </summary>
    Private Function StartBackAliPay(ByVal nJe As Decimal, ByRef oAliReturn As AliPayClass.AliPayReturn) As String
        Dim sRet As String = ""

        Dim sMachineId As String = ""

        If UCase(XsUse.Sc) = "ALL_" Then
            sMachineId = "99"
        Else
            sMachineId = XsUse.Sc
        End If
        Dim sOrginTradeNo As String = ""
        AliPayClass.Tools.getBackOrder(sOrginTradeNo, nJe, XsUse._CancKey)
        If sOrginTradeNo.Trim = "" Then Return "没有得到正确的订单号"
        Dim sBuy_logon_id As String = ""
        Dim sBuyer_id As String = ""
        Dim sValue As String = ""
        ' With Sc "01", alipay_no_bz "A", Jqh "2", Sky "7" and nJe -12.5, the text is
        ' "退款:01A-2-7[-12.5]元".
        sValue = "退款:" & XsUse.Sc & XsUse.Para.alipay_no_bz.Value & "-" & XsUse.Jqh & "-" & XsUse.Sky & "[" & nJe.ToString & "]元"
        Dim extend_param_Value As String = ""

        extend_param_Value = XsUse.Sc & " - " & XsUse.Jqh & " - " & XsUse.Sky

        oAliReturn = AliPayClass.Tools.SeekOrder(sOrginTradeNo, "", sBuy_logon_id, sBuyer_id)
        Dim sOrginTradeError As String = AliPayClass.Tools.getSeekState(oAliReturn)
        If sOrginTradeError <> "OK" Then
            Return sOrginTradeError
        End If

        ' A new GUID is used for each refund attempt, so every attempt carries a distinct
        ' out_refund_no.
        Dim sOut_refund_no As String = System.Guid.NewGuid.ToString
        ' nJe is negative, so 0 - nJe passes the refund amount as a positive value.
        oAliReturn = AliPayClass.Tools.refundOrder(sOrginTradeNo, "", sOut_refund_no, 0 - nJe, extend_param_Value, sValue, sBuy_logon_id, sBuyer_id)

        sRet = _
            AliPayClass.Tools.getBackString(oAliReturn)

        ' Only a successful refund stores the refund id in _BackJeOnlyid and writes the log block.
        ' SetXsFkXx later copies _BackJeOnlyid into backjeonlyid with the "BD:" prefix.
        If sRet = "OK" Then
            oAliReturn._BackJeOnlyid = sOut_refund_no
            WriteAliPay("====================================")
            WriteAliPay("BD:" & oAliReturn._BackJeOnlyid)
            WriteAliPay("退单成功:OD:" & sOrginTradeNo & " TD:" & oAliReturn.Reaponse.trade_no & " UD:" & oAliReturn.Reaponse.buyer_user_id & " Je:" & nJe.ToString & " Op_ID:" & sValue)
            WriteAliPay("====================================")
        End If
        Return sRet
    End Function



End Class
