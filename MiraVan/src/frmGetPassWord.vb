''' <summary>
''' Asks the user for a password: the caller sets the prompt with SetValue, shows the form, then
''' reads sPassWord once it closes. Enter or buttYes stores the typed text, while Escape or buttquit
''' stores "NO_PASS". On load, NumKey1.ObjMe is set to the password box.
''' </summary>
Public Class frmGetPassWord
    Public sPassWord As String = ""
    Public Sub SetValue(ByVal sTitle As String)
        ' Starting from "NO_PASS" means that closing the form any other way reads as cancelled.
        sPassWord = "NO_PASS"
        labms.Text = sTitle
    End Sub

    Private Sub frmGetPassWord_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Chr(13) is Enter and Chr(27) is Escape.
        If e.KeyChar = Chr(13) Then
            sPassWord = textPassword.Text
            Me.Close()
        End If
        If e.KeyChar = Chr(27) Then
            sPassWord = "NO_PASS"
            Me.Close()
        End If
    End Sub

    Private Sub buttYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttYes.Click
        sPassWord = textPassword.Text
        Me.Close()

    End Sub

    Private Sub buttquit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttquit.Click
        sPassWord = "NO_PASS"
        Me.Close()
    End Sub

    Private Sub frmGetPassWord_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        NumKey1.ObjMe = textPassword
    End Sub
End Class
