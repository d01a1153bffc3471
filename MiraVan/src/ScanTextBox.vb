''' <summary>
''' Blocks pasting by dropping the paste message in WndProc; every other message, cut and copy
''' included, goes to the base handler.
''' </summary>
Public Class ScanTextBox

    '禁止粘贴
    Public Const WM_PASTE As Integer = &H302  ' 粘贴
    Public Const WM_CUT As Long = &H300  ' 剪贴
    Public Const WM_COPY As Long = &H301  '复制
    ''重载 
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

        If m.Msg <> WM_PASTE Then
            MyBase.WndProc(m)
        End If
    End Sub
End Class
