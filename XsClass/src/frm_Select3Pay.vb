''' <summary>
''' Lets the user pick a payment method by key or button and reports it in sPayType as "ALIPAY",
''' "WXPAY" or an empty string for cancel. Every choice sets sPayType before closing the form, so
''' the caller should read it after the form closes. Je shows the amount due in lab_Je.
''' </summary>
Public Class frm_Select3Pay
    Private _Je As Decimal = 0
    Public Property Je() As Decimal
        Get
            Return _Je
        End Get
        Set(ByVal Value As Decimal)
            _Je = Value
            ' The format always keeps at least one whole digit and two decimals, so 5.5 shows as
            ' "￥ 5.50" and 0 as "￥ 0.00".
            Me.lab_Je.Text = "￥ " & Format(_Je, "######0.00")
        End Set
    End Property

    Private Sub me_KeyDonw(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape键可以关闭本窗体
        If e.KeyCode = Keys.D0 Or e.KeyCode = Keys.NumPad0 Or e.KeyCode = Keys.Escape Then
            sPayType = ""
            Me.Close()
        End If
        If e.KeyCode = Keys.D1 Or e.KeyCode = Keys.NumPad1 Then
            sPayType = "ALIPAY"
            Me.Close()
        End If
        If e.KeyCode = Keys.D2 Or e.KeyCode = Keys.NumPad2 Then
            sPayType = "WXPAY"
            Me.Close()
        End If
    End Sub
    Private Sub frm_Get_Dynamic_Id_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown, lab_Show.MouseDown, pic_Barcode1.MouseDown, p_All.MouseDown, p_Bottom.MouseDown, p_Top.MouseDown, lab_Je.MouseDown
        XsClassTools.DropForm_No_Title(Me.Handle)
    End Sub
    ''' <summary>
    ''' Stays empty if the form closes without any of these handlers running.
    ''' </summary>
    Public sPayType As String = ""
    Private Sub butt_AliPay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butt_AliPay.Click, butt_alipay_ms.Click
        sPayType = "ALIPAY"
        Me.Close()
    End Sub
    Private Sub butt_WeiXinPay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butt_WeiXinPay.Click, butt_WeiXinPay_ms.Click
        sPayType = "WXPAY"
        Me.Close()
    End Sub

    Private Sub butt_Quit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butt_Quit.Click, butt_Quit_ms.Click
        sPayType = ""
        Me.Close()
    End Sub
End Class
