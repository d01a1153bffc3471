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

    Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
        MyBase.OnControlAdded(e)
        If TypeOf e.Control Is MicroLabel Then AddHandler e.Control.Click, AddressOf KeyClick
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        If Controls.Count > 0 Then Exit Sub
        Dim oKeyColor As Color = If(theme = E_theme.star, Color.Black, If(theme = E_theme.Cont, Color.DimGray, Color.DarkSlateGray))
        KeyPad.Build(Me, {"7 8 9 +", "4 5 6 -", "1 2 3 清", "0 00 . Cr", "Esc Esc 回车 回车"}, 0, oKeyColor)
    End Sub

    Private Sub KeyClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim sKey As String = CType(sender, Control).Text
        Dim oTarget As Control = TryCast(ObjMe, Control)
        If oTarget Is Nothing Then Exit Sub
        Dim oTextBox As TextBoxBase = TryCast(oTarget, TextBoxBase)
        Select Case sKey.ToUpperInvariant()
            Case "清"
                oTarget.Text = ""
            Case "CR"
                If oTextBox IsNot Nothing AndAlso oTextBox.SelectionLength = 0 AndAlso oTextBox.SelectionStart > 0 Then oTextBox.Select(oTextBox.SelectionStart - 1, 1)
                If oTextBox IsNot Nothing Then
                    oTextBox.SelectedText = ""
                ElseIf oTarget.Text.Length > 0 Then
                    oTarget.Text = oTarget.Text.Substring(0, oTarget.Text.Length - 1)
                End If
            Case "ESC", "回车", "ENTER"
                oTarget.Focus()
                KeyPad.SendCaption(oTarget, sKey)
            Case Else
                If oTextBox IsNot Nothing Then
                    oTextBox.SelectedText = sKey
                Else
                    oTarget.Text &= sKey
                End If
        End Select
    End Sub
End Class
