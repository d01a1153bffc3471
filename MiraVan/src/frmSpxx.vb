''' <summary>
''' Displays one record's fields from oSc0 as captions on the form's labels, and closes the form
''' when Escape is pressed. The caller must set oSc0 before the form loads, because Load fills every
''' label from it.
''' </summary>
Public Class frmSpxx

    Public oSc0 As seaPosTableInfo.sc0Info = Nothing

    Private Sub SetValue()
        Me.labmc.Text = "品名:(" + oSc0.spno.value + ")" + oSc0.longmc.value
        Me.labtm.Text = "条码:" + oSc0.bz.value
        ' The format keeps at least one integer digit and two decimals, so 12.5 shows as "12.50"
        ' and 0.5 as "0.50".
        Me.lablsj.Text = "售价:" + Format(oSc0.lsj.value, "######0.00")
        Me.labjhj.Text = "进价:" + Format(oSc0.jhj.value, "######0.00")
        Me.labPfj.Text = "批发:" + Format(oSc0.pfj.value, "######0.00")
        Me.labHyj.Text = "会员:" + Format(oSc0.hyj.value, "######0.00")
        Me.labFl.Text = "分类:" + oSc0.flno.value
        Me.labGz.Text = "柜组:" + oSc0.gz.value
        Me.labGhs.Text = "供货:" + oSc0.mrcs.value
    End Sub
    Private Sub frmSpxx_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub frmSpxx_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        SetValue()
    End Sub
End Class
