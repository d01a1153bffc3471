''' <summary>
''' On-screen number pad that types into the control held in ObjMe. Keys placed on it by a designer
''' are used as they are; without them it makes its own (0-9, 00, '.', '+', '-', 清 = clear,
''' Cr = backspace, Esc, 回车 = Enter). Esc and Enter reach ObjMe as key presses
''' (its KeyDown/KeyPress and the form's KeyPreview see them).
''' </summary>
Public Class NumKey
    Inherits UserControl

    Public Enum E_theme
        Cont
        star
        theme1
    End Enum

    Public Property ObjMe As Object
    Public Property theme As E_theme

    Protected Overrides Sub OnControlAdded(e As ControlEventArgs)
        MyBase.OnControlAdded(e)
        If TypeOf e.Control Is MicroLabel Then AddHandler e.Control.Click, AddressOf KeyClick
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        If Controls.Count > 0 Then Exit Sub
        Dim keyColor = If(theme = E_theme.star, Color.Black, If(theme = E_theme.Cont, Color.DimGray, Color.DarkSlateGray))
        KeyPad.Build(Me, {"7 8 9 +", "4 5 6 -", "1 2 3 清", "0 00 . Cr", "Esc Esc 回车 回车"}, 0, keyColor)
    End Sub

    Private Sub KeyClick(sender As Object, e As EventArgs)
        Dim key As String = CType(sender, Control).Text
        Dim target = TryCast(ObjMe, Control)
        If target Is Nothing Then Exit Sub
        Dim tb = TryCast(target, TextBoxBase)
        Select Case key.ToUpperInvariant()
            Case "清"
                target.Text = ""
            Case "CR"
                If tb IsNot Nothing AndAlso tb.SelectionLength = 0 AndAlso tb.SelectionStart > 0 Then tb.Select(tb.SelectionStart - 1, 1)
                If tb IsNot Nothing Then tb.SelectedText = "" Else If target.Text.Length > 0 Then target.Text = target.Text.Substring(0, target.Text.Length - 1)
            Case "ESC", "回车", "ENTER"
                target.Focus()
                KeyPad.SendCaption(target, key)
            Case Else
                If tb IsNot Nothing Then tb.SelectedText = key Else target.Text &= key
        End Select
    End Sub
End Class
