''' <summary>
''' Shows an amount and collects an ID typed into text_DId. After the dialog closes, the caller
''' reads sDynamic_Id: it holds the typed text on OK and an empty string on Cancel. Setting Je also
''' refreshes the amount label. A caller-set CancKeyNum lets one key cancel from the text box.
''' </summary>
Public Class frm_Get_3Pay_Id
    Private _Je As Decimal = 0
    ''' <summary>
    ''' -1 matches no key code, so the cancel key is off until set.
    ''' </summary>
    Public CancKeyNum As Integer = -1
    Public sDynamic_Id As String = ""
    Property Je As Decimal
        Get
            Return _Je
        End Get
        Set(ByVal value As Decimal)
            _Je = value
            ' For example, 5 displays as "￥ 5.00".
            lab_Je.Text = "￥ " + Format(_Je, "######0.00")
        End Set
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        sDynamic_Id = text_DId.Text
        Me.Close()

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        sDynamic_Id = ""
        Me.Close()
    End Sub

    Private Sub text_DId_KeyDown(sender As Object, e As KeyEventArgs) Handles text_DId.KeyDown
        ' KeyCode excludes modifier keys, so Shift or Ctrl with the key still cancels.
        If CInt(e.KeyCode) = CancKeyNum Then
            Cancel_Button_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub frm_Get_Dynamic_Id_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown, T_Panel.MouseDown, p_Top.MouseDown, lab_Show.MouseDown, lab_Je.MouseDown, p_Bottom.MouseDown, lab_Xx.MouseDown, p_All.MouseDown, pic_Barcode1.MouseDown, pic_barcode2.MouseDown
        XsClassTools.DropForm_No_Title(Me.Handle)
    End Sub

End Class
