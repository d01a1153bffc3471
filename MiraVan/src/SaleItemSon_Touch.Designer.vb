<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SaleItemSon_Touch
    Inherits GroupTools.iGroupItem

    'UserControl 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            oMState = Nothing
            oAState = Nothing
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
        Me.labMs = New System.Windows.Forms.Label
        Me.labIndex = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'labMs
        '
        Me.labMs.BackColor = System.Drawing.Color.Transparent
        Me.labMs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.labMs.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labMs.ForeColor = System.Drawing.Color.Yellow
        Me.labMs.Location = New System.Drawing.Point(0, 0)
        Me.labMs.Name = "labMs"
        Me.labMs.Size = New System.Drawing.Size(303, 14)
        Me.labMs.TabIndex = 0
        Me.labMs.Text = "(在这里可以显示对与此产品的各种资料:例如促销,打折,赠送等状态)"
        Me.labMs.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'labIndex
        '
        Me.labIndex.AutoSize = True
        Me.labIndex.Dock = System.Windows.Forms.DockStyle.Right
        Me.labIndex.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labIndex.ForeColor = System.Drawing.Color.White
        Me.labIndex.Location = New System.Drawing.Point(303, 0)
        Me.labIndex.Name = "labIndex"
        Me.labIndex.Size = New System.Drawing.Size(36, 19)
        Me.labIndex.TabIndex = 1
        Me.labIndex.Text = "123"
        Me.labIndex.Visible = False
        '
        'SaleItemSon_Touch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.labMs)
        Me.Controls.Add(Me.labIndex)
        Me.Name = "SaleItemSon_Touch"
        Me.Size = New System.Drawing.Size(339, 14)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents labMs As System.Windows.Forms.Label
    Friend WithEvents labIndex As System.Windows.Forms.Label

End Class
