' Turns keyboard input into key codes and typed text. KeyDown and KeyUp take the key code from a
' raw window message of the matching type. GetShowKey maps a KeyEventArgs to the one-character
' string that key would type. The methods keep no state and can be called in any order.
Imports System.Windows.Forms

Public Class WindowKeys

    Private Const WM_ACTIVATE As Integer = &H6
    Private Const WM_RBUTTONDOWN As Integer = &H204
    Private Const WM_MOUSEMOVE As Integer = &H200
    Private Const WM_RBUTTONUP As Integer = &H205
    Private Const WM_LBUTTONDOWN As Integer = &H202
    Private Const WM_LBUTTONUP As Integer = &H203
    Private Const WM_DROPFILES As Integer = &H233

#Region "DEFINE KEY"
    Private Const WM_KEYDOWN As Integer = &H100
    Private Const WM_KEYUP As Integer = &H101
    Public Event FormKeyDown(ByVal e As KeyEventArgs)
    Public Event FormKeyUp(ByVal e As KeyEventArgs)
    Public Function KeyDown(ByVal msg As Message) As Keys
        ' The low 16 bits of WParam hold the virtual-key code, and masking with Keys.KeyCode drops
        ' the modifier bits. For any other message the function ends without a Return and yields
        ' Keys.None.
        Dim key As Keys = CType(msg.WParam.ToInt32() And &HFFFF, Keys)
        If (msg.Msg = WM_KEYDOWN) Then
            Return key And Keys.KeyCode
        End If
    End Function
    Public Function KeyUp(ByVal msg As Message) As Keys
        Dim key As Keys = CType(msg.WParam.ToInt32() And &HFFFF, Keys)
        If (msg.Msg = WM_KEYUP) Then ' KEYUP
            Return key And Keys.KeyCode
        End If
    End Function

    Public Function GetShowKey(ByVal e As KeyEventArgs) As String
        Dim sKey As String = ""
        Select Case e.KeyCode
            ' Key values 65 to 90 are the upper-case letters; while Ctrl or Alt is held the result
            ' stays empty.
            Case Keys.A To Keys.Z
                If Not e.Control And Not e.Alt Then
                    If e.Shift Then
                        sKey = Chr(e.KeyValue)
                    Else
                        sKey = Char.ToLower(Chr(e.KeyValue))
                    End If
                End If
            ' D0 to D9 are 48 to 57, the character codes of '0' to '9', and Shift is ignored.
            Case Keys.D0 To Keys.D9
                sKey = Chr(e.KeyValue)
            Case Keys.NumPad0 To Keys.NumPad9
                ' NumPad0 to NumPad9 are 96 to 105, so subtracting 48 gives '0' to '9'.
                sKey = Chr(e.KeyValue - 48)
            Case Keys.Decimal, Keys.Add, Keys.Subtract
                ' Decimal 110, Add 107 and Subtract 109, minus 64, give 46, 43 and 45, which are
                ' '.', '+' and '-'.
                sKey = Convert.ToChar(e.KeyValue - 64)
            Case Keys.Oem1 To Keys.Oem102
                ' Oem1 (186) to Oemtilde (192) and OemOpenBrackets (219) to OemQuotes (222) give their
                ' US layout characters, except that Oemplus gives "+", as Add does.
                If e.KeyValue <= Keys.Oemtilde Then
                    sKey = ";+,-./`".Substring(e.KeyValue - Keys.Oem1, 1)
                ElseIf e.KeyValue >= Keys.OemOpenBrackets AndAlso e.KeyValue <= Keys.OemQuotes Then
                    sKey = "[\]'".Substring(e.KeyValue - Keys.OemOpenBrackets, 1)
                End If
            Case Else
        End Select

        Return sKey
    End Function

#End Region
End Class
