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

    Private Shared Function Answer(ByVal sOutTradeNo As String, ByVal sTradeNo As String, ByVal sBuyer As String, ByVal sRefused As String) As AliPayReturn
        Dim oReturn As New AliPayReturn
        oReturn.Msg = If(TestPaid, "OK", sRefused)
        oReturn.Reaponse.out_trade_no = sOutTradeNo
        If TestPaid Then
            oReturn.Reaponse.trade_no = If(sTradeNo = "", "2088" & Format(Date.Now, "yyyyMMddHHmmssfff"), sTradeNo)
            oReturn.Reaponse.buyer_user_id = If(sBuyer = "", "2088000000000001", sBuyer)
        End If
        Return oReturn
    End Function

    ''' <summary>sText with nLen characters of a new GUID before it (sSide "Q") or after it (any other sSide).</summary>
    Public Shared Function getGuidString(ByVal sText As String, ByVal nLen As Integer, ByVal sSide As String) As String
        Dim sGuid As String = Guid.NewGuid.ToString("N").Substring(0, nLen)
        If sSide = "Q" Then
            Return sGuid & sText
        End If
        Return sText & sGuid
    End Function

    ''' <summary>
    ''' In this stub the goods, auth code, amount, store and timeout are ignored and no request is
    ''' sent, so the answer depends only on TestPaid. With TestPaid off, sTradeNo and sBuyerId come
    ''' back empty and Msg holds the fixed refusal, whereas a real gateway answers according to the
    ''' buyer's actual payment.
    ''' </summary>
    Public Shared Function MakeOrder(ByVal oGoods As List(Of Goods_Detail), ByVal sAuthCode As String, ByVal sSubject As String, ByVal nJe As Decimal, ByVal sOrderId As String, ByVal sStoreId As String, ByVal sTimeout As String, ByRef sTradeNo As String, ByRef sBuyerId As String) As AliPayReturn
        Dim oReturn As AliPayReturn = Answer(sOrderId, "", "", "支付失败:买家未付款(ACQ.PAYMENT_FAIL)")
        sTradeNo = oReturn.Reaponse.trade_no
        sBuyerId = oReturn.Reaponse.buyer_user_id
        Return oReturn
    End Function

    ''' <summary>
    ''' Unlike the other calls, this stub ignores TestPaid and always answers OK, echoing its
    ''' arguments, without asking any gateway to cancel the order.
    ''' </summary>
    Public Shared Function CancelOrder(ByVal sOrderId As String, ByVal sTradeNo As String, ByVal sOperator As String, ByVal sTd As String, ByVal sUserId As String) As AliPayReturn
        Dim oReturn As New AliPayReturn
        oReturn.Msg = "OK"
        oReturn.Reaponse.out_trade_no = sOrderId
        oReturn.Reaponse.trade_no = sTradeNo
        oReturn.Reaponse.buyer_user_id = sUserId
        Return oReturn
    End Function

    ''' <summary>
    ''' In this stub it returns at once without polling the gateway, and the amount and cancel key
    ''' are ignored.
    ''' </summary>
    Public Shared Function WaitPay_AliPay(ByVal sOrderId As String, ByVal sTradeNo As String, ByVal sBuyerId As String, ByVal nJe As Decimal, ByVal sOperator As String, ByVal nCancKey As Integer) As String
        Return Answer(sOrderId, sTradeNo, sBuyerId, "支付失败:买家未付款,订单已撤销").Msg
    End Function

    Public Shared Function SeekOrder(ByVal sTradeNo As String, ByVal sOutTradeNo As String, ByRef sBuyLogonId As String, ByRef sBuyerId As String) As AliPayReturn
        Dim oReturn As AliPayReturn = Answer(sOutTradeNo, sTradeNo, "", "查询失败:交易不存在(ACQ.TRADE_NOT_EXIST)")
        sBuyerId = oReturn.Reaponse.buyer_user_id
        sBuyLogonId = oReturn.Reaponse.buyer_user_id
        Return oReturn
    End Function

    Public Shared Function refundOrder(ByVal sTradeNo As String, ByVal sOutTradeNo As String, ByVal sOutRequestNo As String, ByVal nJe As Decimal, ByVal sExtendParam As String, ByVal sReason As String, ByVal sBuyLogonId As String, ByVal sBuyerId As String) As AliPayReturn
        Return Answer(sOutTradeNo, sTradeNo, sBuyerId, "退款失败:交易不存在(ACQ.TRADE_NOT_EXIST)")
    End Function

    Public Shared Function getErrString(ByVal oReturn As AliPayReturn) As String
        Return If(oReturn Is Nothing, "支付宝没有返回", oReturn.Msg)
    End Function

    Public Shared Function getCancleString(ByVal oReturn As AliPayReturn) As String
        Return getErrString(oReturn)
    End Function

    Public Shared Function getSeekState(ByVal oReturn As AliPayReturn) As String
        Return getErrString(oReturn)
    End Function

    Public Shared Function getBackString(ByVal oReturn As AliPayReturn) As String
        Return getErrString(oReturn)
    End Function

    ''' <summary>Dialog asking for the original trade number of a refund; Enter accepts, Esc leaves sTradeNo "".</summary>
    Public Shared Sub getBackOrder(ByRef sTradeNo As String, ByVal nJe As Decimal, ByVal nCancKey As Integer)
        Dim oForm As New frmBackOrder(nJe, nCancKey)
        oForm.ShowDialog()
        sTradeNo = oForm.sTradeNo
    End Sub
End Class

''' <summary>The dialog of Tools.getBackOrder: Enter takes the scanned number, Esc or the cancel key gives "".</summary>
Friend Class frmBackOrder
    Inherits Form
    Friend sTradeNo As String = ""
    Private ReadOnly nCancKey As Integer
    Private WithEvents txtTradeNo As New TextBox

    Friend Sub New(ByVal nJe As Decimal, ByVal nCancKey As Integer)
        Dim oLabel As New Label
        Me.nCancKey = nCancKey
        Text = "支付宝退款"
        Width = 360
        Height = 130
        StartPosition = FormStartPosition.CenterScreen
        txtTradeNo.Dock = DockStyle.Bottom
        Controls.Add(txtTradeNo)
        oLabel.Dock = DockStyle.Top
        oLabel.Text = "请扫描原支付宝交易号  退款金额:" & nJe.ToString
        Controls.Add(oLabel)
    End Sub

    Private Sub txtTradeNo_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtTradeNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            sTradeNo = txtTradeNo.Text.Trim
            Close()
        End If
        If e.KeyCode = Keys.Escape OrElse e.KeyValue = nCancKey Then
            sTradeNo = ""
            Close()
        End If
    End Sub
End Class
