''' <summary>
''' Collects the current password, a new password and its confirmation, and reports the outcome
''' through sPassWord after the form closes. The caller is expected to set sOldPassword and call
''' SetValue before showing the form. "NO_PASS" means the change was cancelled, an empty string
''' means the password should be removed, and any other value is the new password. Each text box
''' hands itself to NumKey1 when it gets focus, so on-screen key input reaches the box that has
''' focus. Enter moves focus like Tab, Escape cancels, F10 confirms and F4 toggles the no-password
''' option.
''' </summary>
Public Class frmChgPassWord
    Public sOldPassword As String = ""
    Public sPassWord As String = ""

    Public Sub SetValue(ByVal sTitle As String)
        ' Resetting the result here means that closing the form without confirming is read as a
        ' cancel.
        sPassWord = "NO_PASS"
        labms.Text = sTitle
    End Sub

    Private Sub frmChgPassWord_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Enter Then
            System.Windows.Forms.SendKeys.Send(vbTab)
            e.Handled = True
        End If

        If e.KeyCode = Windows.Forms.Keys.Escape Then
            sPassWord = "NO_PASS"
            Me.Close()
        End If

        If e.KeyCode = Windows.Forms.Keys.F10 Then
            ' Uses the same checks as clicking the confirm button, so every path to accepting the
            ' change goes through the same validation.
            Call buttYes_Click(Nothing, Nothing)
            e.Handled = True
        End If

        If e.KeyCode = Windows.Forms.Keys.F4 Then
            ' The colour shows the state: red when the password will be removed, gray when it will
            ' not.
            che_NoPassword.Checked = Not che_NoPassword.Checked
            If che_NoPassword.Checked Then
                che_NoPassword.ForeColor = Color.Red
            Else
                che_NoPassword.ForeColor = Color.Gray
            End If
            e.Handled = True
        End If
    End Sub

    Private Sub buttYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttYes.Click
        '检测原密码
        If checkOldPassword() = False Then
            Exit Sub
        End If

        If Me.che_NoPassword.Checked = False Then
            '不选择不使用密码,那么检测密码是否正确
            If Me.text_PasswordNew.Text <> text_PasswordNewTow.Text Then
                MsgBox("【新密码】和【确认密码】不一致!!", , "密码检测")
                text_PasswordNew.Focus()
                text_PasswordNew.SelectAll()
                Exit Sub
            End If

            If Me.text_PasswordNew.Text = "" Then
                MsgBox("【新密码】不能为空!!", , "密码检测")
                text_PasswordNew.Focus()
                Exit Sub
            End If

            ' This compares the untrimmed text, while checkOldPassword trims both sides, so " 12"
            ' as the old entry and "12" as the new one pass here.
            If Me.text_PasswordNew.Text = Me.textPassword.Text Then
                MsgBox("设置的【新密码】和【原密码】一致!!", , "密码检测")
                text_PasswordNew.Focus()
                text_PasswordNew.SelectAll()
                Exit Sub
            End If

            sPassWord = text_PasswordNew.Text
        Else
            ' An empty string means "remove the password", which is kept distinct from the
            ' "NO_PASS" cancel marker.
            sPassWord = ""
        End If

        Me.Close()
    End Sub

    Private Sub buttquit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttquit.Click
        sPassWord = "NO_PASS"
        Me.Close()
    End Sub

    Private Sub frmGetPassWord_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        NumKey1.ObjMe = textPassword
    End Sub
    '密码获取焦点
    Private Sub textPassword_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textPassword.GotFocus
        NumKey1.ObjMe = textPassword
        textPassword.SelectAll()
    End Sub
    '新密码获取焦点
    Private Sub text_PasswordNew_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles text_PasswordNew.GotFocus
        NumKey1.ObjMe = text_PasswordNew
        text_PasswordNew.SelectAll()
    End Sub
    '新密码--再次确认
    Private Sub text_PasswordNewTow_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles text_PasswordNewTow.GotFocus
        NumKey1.ObjMe = text_PasswordNewTow
        text_PasswordNewTow.SelectAll()
    End Sub
    '密码离开焦点
    Private Sub textPassword_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles textPassword.Leave
        checkOldPassword()
    End Sub

    Private Function checkOldPassword() As Boolean
        ' When focus is moving to Cancel, the mismatch message is skipped so that it does not
        ' block leaving the form.
        If Me.ActiveControl Is buttquit Then
            '点击取消无需判断
            Return False
        End If
        '检测密码是否正确
        If Me.textPassword.Text.Trim <> sOldPassword.Trim Then
            MsgBox("原密码不正确", , "密码检测")
            textPassword.Focus()
            textPassword.SelectAll()
            Return False
        End If

        Return True
    End Function

End Class
