' Stand-in for the Alipay gateway (barcode pay, query, cancel, refund) and its refund dialog.
' No gateway can be reached here: every order answers "not paid", queries and refunds are refused,
' unless a test sets Tools.TestPaid = True, which makes the gateway answer paid.

Namespace Com.Alipay
    Public Class Config
        Public Shared Property Partner As String = ""
        Public Shared Property Key As String = ""
        Public Shared Property Seller_Id As String = ""
        Public Shared Property Seller_email As String = ""
        Public Shared Property Agent_id As String = ""
    End Class
End Namespace

Public Class Goods_Detail
    Public Property goodsId As String = ""
    Public Property goodsName As String = ""
    Public Property price As String = ""
    Public Property quantity As Decimal
End Class

Public Class AliPayResponse
    Public Property out_trade_no As String = ""
    Public Property trade_no As String = ""
    Public Property buyer_user_id As String = ""
End Class

Public Class AliPayReturn
    Public Property Reaponse As New AliPayResponse
    Public Property _BackJeOnlyid As String = ""
    ''' <summary>The gateway's answer as text: "OK" or its refusal.</summary>
    Friend Msg As String = ""
End Class

Public Class Tools
    ''' <summary>Only a test sets this: the stand-in gateway then answers paid.</summary>
    Public Shared Property TestPaid As Boolean = False

    Private Shared Function Answer(sOutTradeNo As String, sTradeNo As String, sBuyer As String, sRefused As String) As AliPayReturn
        Dim r As New AliPayReturn With {.Msg = If(TestPaid, "OK", sRefused)}
        r.Reaponse.out_trade_no = sOutTradeNo
        If TestPaid Then r.Reaponse.trade_no = If(sTradeNo = "", "2088" & Format(Date.Now, "yyyyMMddHHmmssfff"), sTradeNo) : r.Reaponse.buyer_user_id = If(sBuyer = "", "2088000000000001", sBuyer)
        Return r
    End Function

    ''' <summary>sText with nLen characters of a new GUID before it (sSide "Q") or after it (any other sSide).</summary>
    Public Shared Function getGuidString(ByVal sText As String, ByVal nLen As Integer, ByVal sSide As String) As String
        Dim sGuid As String = Guid.NewGuid.ToString("N").Substring(0, nLen)
        If sSide = "Q" Then
            Return sGuid & sText
        End If
        Return sText & sGuid
    End Function

    Public Shared Function MakeOrder(oGoods As List(Of Goods_Detail), sAuthCode As String, sSubject As String, nJe As Decimal, sOrderId As String, sStoreId As String, sTimeout As String, ByRef sTradeNo As String, ByRef sBuyerId As String) As AliPayReturn
        Dim r = Answer(sOrderId, "", "", "支付失败:买家未付款(ACQ.PAYMENT_FAIL)")
        sTradeNo = r.Reaponse.trade_no : sBuyerId = r.Reaponse.buyer_user_id
        Return r
    End Function

    Public Shared Function CancelOrder(sOrderId As String, sTradeNo As String, sOperator As String, sTd As String, sUserId As String) As AliPayReturn
        Return New AliPayReturn With {.Msg = "OK", .Reaponse = New AliPayResponse With {.out_trade_no = sOrderId, .trade_no = sTradeNo, .buyer_user_id = sUserId}}
    End Function

    Public Shared Function WaitPay_AliPay(sOrderId As String, sTradeNo As String, sBuyerId As String, nJe As Decimal, sOperator As String, nCancKey As Integer) As String
        Return Answer(sOrderId, sTradeNo, sBuyerId, "支付失败:买家未付款,订单已撤销").Msg
    End Function

    Public Shared Function SeekOrder(sTradeNo As String, sOutTradeNo As String, ByRef sBuyLogonId As String, ByRef sBuyerId As String) As AliPayReturn
        Dim r = Answer(sOutTradeNo, sTradeNo, "", "查询失败:交易不存在(ACQ.TRADE_NOT_EXIST)")
        sBuyerId = r.Reaponse.buyer_user_id : sBuyLogonId = r.Reaponse.buyer_user_id
        Return r
    End Function

    Public Shared Function refundOrder(sTradeNo As String, sOutTradeNo As String, sOutRequestNo As String, nJe As Decimal, sExtendParam As String, sReason As String, sBuyLogonId As String, sBuyerId As String) As AliPayReturn
        Return Answer(sOutTradeNo, sTradeNo, sBuyerId, "退款失败:交易不存在(ACQ.TRADE_NOT_EXIST)")
    End Function

    Public Shared Function getErrString(oReturn As AliPayReturn) As String
        Return If(oReturn Is Nothing, "支付宝没有返回", oReturn.Msg)
    End Function

    Public Shared Function getCancleString(oReturn As AliPayReturn) As String
        Return getErrString(oReturn)
    End Function

    Public Shared Function getSeekState(oReturn As AliPayReturn) As String
        Return getErrString(oReturn)
    End Function

    Public Shared Function getBackString(oReturn As AliPayReturn) As String
        Return getErrString(oReturn)
    End Function

    ''' <summary>Dialog asking for the original trade number of a refund; Enter accepts, Esc leaves sTradeNo "".</summary>
    Public Shared Sub getBackOrder(ByRef sTradeNo As String, nJe As Decimal, nCancKey As Integer)
        Dim f As New Form With {.Text = "支付宝退款", .Width = 360, .Height = 130, .StartPosition = FormStartPosition.CenterScreen}
        Dim t As New TextBox With {.Dock = DockStyle.Bottom}
        Dim sGot = ""
        f.Controls.Add(t)
        f.Controls.Add(New Label With {.Dock = DockStyle.Top, .Text = "请扫描原支付宝交易号  退款金额:" & nJe.ToString})
        AddHandler t.KeyDown, Sub(s, e)
                                  If e.KeyCode = Keys.Enter Then sGot = t.Text.Trim : f.Close()
                                  If e.KeyCode = Keys.Escape OrElse e.KeyValue = nCancKey Then sGot = "" : f.Close()
                              End Sub
        f.ShowDialog()
        sTradeNo = sGot
    End Sub
End Class
