' Shows the same two-line oCx text as CxItem in labMs and sets the back colour to green when
' oCx.IsOk, black otherwise.
Imports System.Windows.Forms
Imports XsClass
Imports CxCritical

Partial Public Class CxItemV2

    Public oCx As Critical

    Public Sub SetValue()
        If oCx IsNot Nothing AndAlso oCx.IsOk Then
            Me.BackColor = Color.Green
        Else
            Me.BackColor = Color.Black
        End If
        If oCx Is Nothing Then
            Return
        End If
        If oCx.Cst0 Is Nothing Then
            Return
        End If
        labMs.Text = oCx.Cst0TjShow() & vbCrLf & oCx.AddSmCst1SpzV2
    End Sub
End Class
