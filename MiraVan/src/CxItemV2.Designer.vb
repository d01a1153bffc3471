<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CxItemV2
    Inherits GroupTools.iGroupItem

    'Designer 需要 (包括代码编辑器中新添加的任何方法) 调用 Dispose。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '需要此代码段调用 Windows 窗体设计器。
    '可能不修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.labMs = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'labMs
        '
        Me.labMs.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labMs.ForeColor = System.Drawing.Color.White
        Me.labMs.Location = New System.Drawing.Point(2, 2)
        Me.labMs.Name = "labMs"
        Me.labMs.Size = New System.Drawing.Size(260, 98)
        Me.labMs.TabIndex = 1
        Me.labMs.Text = "促销Id:"
        '
        'CxItemV2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.Controls.Add(Me.labMs)
        Me.Name = "CxItemV2"
        Me.Size = New System.Drawing.Size(265, 101)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents labMs As System.Windows.Forms.Label

End Class
