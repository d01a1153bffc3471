''' <summary>
''' A dialog that collects an id from text_DId: OK stores it in sDynamic_Id, while Cancel or the key
''' matching CancKeyNum clears it, and a mouse press on the form or its panels, labels or picture is
''' handed to XsClassTools.DropForm_No_Title.
''' </summary>
Public Class frm_Get_Kargo_Id
    ''' <summary>
    ''' With the default -1 no key code matches, so the cancel key stays off until a caller sets it.
    ''' </summary>
    Public CancKeyNum As Integer = -1
    Public sDynamic_Id As String = ""
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        sDynamic_Id = text_DId.Text
        Me.Close()
    End Sub
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        sDynamic_Id = ""
        Me.Close()
    End Sub
    Private Sub text_DId_KeyDown(sender As Object, e As KeyEventArgs) Handles text_DId.KeyDown
        If e.KeyCode = CancKeyNum Then '取消
            ' Both arguments are Nothing, which is fine because the cancel handler never reads
            ' them.
            Cancel_Button_Click(Nothing, Nothing)
        End If
    End Sub
    Private Sub frm_Get_Dynamic_Id_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown, T_Panel.MouseDown, p_Top.MouseDown, p_Bottom.MouseDown, lab_Xx.MouseDown, p_All.MouseDown, lab_Show.MouseDown, pic_barcode2.MouseDown
        XsClassTools.DropForm_No_Title(Me.Handle)
    End Sub
End Class
