' Stand-in for the WeChat Pay gateway (micropay, order query, refund) and its dialogs.
' No gateway can be reached here: every order answers "not paid" and every query/refund is refused,
' unless a test sets WeiXin_Order_Pay.TestPaid = True, which makes the gateway answer paid.

Public Class WxPayConfig
    Public Property appid As String = ""
    Public Property key As String = ""
    Public Property mch_id As String = ""
    Public Property sub_mch_id As String = ""
    Public Property Md As String = ""
    Public Property Skj As String = ""
    Public Property device_info As String = ""
End Class

Public Class WxOrderInfo
    Public Property body As String = ""
    Public Property auth_code As String = ""
    Public Property goods_tag As String = ""
    Public Property total_fee As Integer
    Public Property spbill_create_ip As String = ""
    Public Property out_trade_no As String = ""
End Class

Public Class WxRefundInfo
    Public Property refund_fee As Integer
    Public Property total_fee As Integer
    Public Property out_trade_no As String = ""
    Public Property out_refund_no As String = ""
End Class

Public Class WeiXin_ReturnCode_Pay
    Public Property out_trade_no As String = ""
    Public Property transaction_id As String = ""
    Public Property openid As String = ""
    Public Property total_fee As Integer
    Public Property is_RefundSuccess As String = ""
End Class

Public Class WeiXin_Order_Pay
    ''' <summary>Only a test sets this: the stand-in gateway then answers paid.</summary>
    Public Shared Property TestPaid As Boolean = False
    Public Property config As New WxPayConfig
    Public Property orderInfo As New WxOrderInfo
    Public Property refundInfo As New WxRefundInfo
    Public Property oReturn_Pay As WeiXin_ReturnCode_Pay

    Public Sub Make_out_trade_no()
        orderInfo.out_trade_no = config.mch_id & Format(Date.Now, "yyyyMMddHHmmssfff")
    End Sub

    Public Sub make_out_refund_no()
        refundInfo.out_refund_no = "R" & config.mch_id & Format(Date.Now, "yyyyMMddHHmmssfff")
    End Sub

    ''' <summary>"OK" when paid; otherwise the gateway's refusal text.</summary>
    Public Function PostWeiXin_Pay(ByVal sAuthCode As String) As String
        orderInfo.auth_code = sAuthCode
        ' Unlike a real WeChat Pay micropay, which needs an answer from the gateway, nothing is
        ' sent from here. The shared TestPaid flag alone decides the result, so while it is unset
        ' every code, valid or not, is refused with this fixed text.
        If Not TestPaid Then Return "支付失败:用户未支付(USERPAYING_FAIL)"
        oReturn_Pay = New WeiXin_ReturnCode_Pay
        oReturn_Pay.out_trade_no = orderInfo.out_trade_no
        oReturn_Pay.transaction_id = "42" & Format(Date.Now, "yyyyMMddHHmmssfff")
        oReturn_Pay.openid = "o" & sAuthCode
        oReturn_Pay.total_fee = orderInfo.total_fee
        oReturn_Pay.is_RefundSuccess = "OK"
        Return "OK"
    End Function

    Public Function PostWeiXin_refund() As String
        If Not TestPaid Then Return "退款失败:订单不存在(ORDERNOTEXIST)"
        oReturn_Pay = New WeiXin_ReturnCode_Pay
        oReturn_Pay.out_trade_no = refundInfo.out_trade_no
        oReturn_Pay.transaction_id = refundInfo.out_refund_no
        oReturn_Pay.openid = ""
        oReturn_Pay.total_fee = refundInfo.total_fee
        oReturn_Pay.is_RefundSuccess = "OK"
        Return "OK"
    End Function

    ''' <summary>Query of orderInfo.out_trade_no; Nothing when the gateway knows no paid order.</summary>
    Public Function Get_WeiXinOrder_Info() As WeiXin_ReturnCode_Pay
        If Not TestPaid Then Return Nothing
        Dim oReturn As New WeiXin_ReturnCode_Pay
        oReturn.out_trade_no = orderInfo.out_trade_no
        oReturn.transaction_id = "42" & orderInfo.out_trade_no
        oReturn.total_fee = refundInfo.refund_fee
        oReturn.is_RefundSuccess = "OK"
        Return oReturn
    End Function
End Class

Public Class WeiXin_Tools
    ''' <summary>True if sIndex lies in the range "min-max".</summary>
    Public Shared Function CheckNumIn(ByVal sMinMax As String, ByVal sIndex As String) As Boolean
        Dim sRange As String() = sMinMax.Split("-"c)
        If Not IsNumeric(sIndex) OrElse sRange.Length < 2 Then Return False
        Return Val(sIndex) >= Val(sRange(0)) AndAlso Val(sIndex) <= Val(sRange(1))
    End Function
End Class

Public Class WeiXinTools
    Public Shared Sub showMessage(ByVal sText As String, ByVal eIcon As frm_Message.Message_Icon, ByVal sTitle As String, ByVal eAlign As ContentAlignment)
        Dim oIcons As MessageBoxIcon() = {MessageBoxIcon.Information, MessageBoxIcon.Warning, MessageBoxIcon.Error, MessageBoxIcon.Stop}
        MessageBox.Show(sText, sTitle, MessageBoxButtons.OK, oIcons(eIcon))
    End Sub
End Class

Public Class frm_Message
    Inherits Form
    Public Enum Message_Icon
        Icon_sucess
        Icon_warning
        Icon_error
        Icon_stop
    End Enum
End Class

''' <summary>Asks the cashier to scan a code (ShowMode 3 = refund: the original order number). Enter accepts, Esc gives "".</summary>
Public Class frm_Get_Dynamic_Id
    Inherits Form
    Public Property ShowMode As Integer
    Public Property Je As Decimal
    Public Property sDynamic_Id As String = ""
    Private WithEvents txt As New TextBox With {.Dock = DockStyle.Bottom}

    Public Sub New()
        Dim oLabel As New Label
        Text = "微信支付"
        Width = 360
        Height = 130
        KeyPreview = True
        StartPosition = FormStartPosition.CenterScreen
        Controls.Add(txt)
        oLabel.Dock = DockStyle.Top
        oLabel.Name = "lab"
        Controls.Add(oLabel)
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        Controls("lab").Text = If(ShowMode = 3, "请扫描原订单号(退货)", "请扫描付款码") & "  金额:" & Je.ToString
        MyBase.OnLoad(e)
    End Sub

    Private Sub txt_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txt.KeyDown
        If e.KeyCode = Keys.Enter Then
            sDynamic_Id = txt.Text.Trim
            Close()
        End If
        If e.KeyCode = Keys.Escape Then
            sDynamic_Id = ""
            Close()
        End If
    End Sub
End Class

''' <summary>Polls a pending payment once it is shown: sReturn is "OK" when the gateway reports it paid.</summary>
Public Class frm_wait_Pay
    Inherits Form
    Public Property WOP As WeiXin_Order_Pay
    Public Property sReturn As String = ""

    Protected Overrides Sub OnShown(ByVal e As EventArgs)
        MyBase.OnShown(e)
        sReturn = If(WOP IsNot Nothing AndAlso WOP.Get_WeiXinOrder_Info() IsNot Nothing, "OK", "支付失败:用户未支付")
        Close()
    End Sub
End Class
