''' <summary>
''' Modal dialog that collects an ID string: OK copies the text box into sDynamic_Id, while Cancel,
''' or the configured cancel key, empties it, so callers read sDynamic_Id after the dialog closes.
''' </summary>
Public Class frm_Get_VOU_Id
    '限 定数字键   小于0 不限制   取消的键码和
    Public CancKeyNum As Integer = -1
    '输入号码    设置的或获取的号码
    Public sDynamic_Id As String = ""

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = DialogResult.OK
        sDynamic_Id = text_DId.Text
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        sDynamic_Id = ""
        Me.Close()
    End Sub


    Private Sub text_DId_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles text_DId.KeyDown
        '如果按下的是设定的取消键码
        If CInt(e.KeyCode) = CancKeyNum Then
            ' The Cancel handler ignores its arguments, so Nothing gives the same result as
            ' clicking Cancel.
            Cancel_Button_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' A mouse press on the form or on any of these listed controls goes to the same call.
    ''' </summary>
    Private Sub frm_Get_Dynamic_Id_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown, lab_Show.MouseDown, p_Top.MouseDown, T_Panel.MouseDown, lab_Xx.MouseDown, p_All.MouseDown, p_Bottom.MouseDown, pic_barcode2.MouseDown
        XsClassTools.DropForm_No_Title(Me.Handle)
    End Sub

End Class
