<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SaleXj
    Inherits GroupTools.iGroupItem

    'UserControl 重写 Dispose，以清理组件列表。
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

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。    
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.labXj = New System.Windows.Forms.Label()
        Me.labJfTs = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'labXj
        '
        Me.labXj.BackColor = System.Drawing.Color.Teal
        Me.labXj.Dock = System.Windows.Forms.DockStyle.Fill
        Me.labXj.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labXj.ForeColor = System.Drawing.Color.White
        Me.labXj.Location = New System.Drawing.Point(0, 0)
        Me.labXj.Name = "labXj"
        Me.labXj.Size = New System.Drawing.Size(668, 45)
        Me.labXj.TabIndex = 0
        Me.labXj.Text = "小计:999999.9999"
        Me.labXj.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labJfTs
        '
        Me.labJfTs.BackColor = System.Drawing.Color.Red
        Me.labJfTs.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.labJfTs.Font = New System.Drawing.Font("微软雅黑", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labJfTs.ForeColor = System.Drawing.Color.Yellow
        Me.labJfTs.Location = New System.Drawing.Point(0, 45)
        Me.labJfTs.Name = "labJfTs"
        Me.labJfTs.Size = New System.Drawing.Size(668, 25)
        Me.labJfTs.TabIndex = 1
        Me.labJfTs.Text = "再买3.00元就可以积2分了"
        Me.labJfTs.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.labJfTs.Visible = False
        '
        'SaleXj
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.Controls.Add(Me.labXj)
        Me.Controls.Add(Me.labJfTs)
        Me.Name = "SaleXj"
        Me.Size = New System.Drawing.Size(668, 70)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents labXj As System.Windows.Forms.Label
    Friend WithEvents labJfTs As System.Windows.Forms.Label

End Class
