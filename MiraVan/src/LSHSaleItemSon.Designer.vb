<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LSHSaleItemSon
    Inherits GroupTools.iGroupItem

    'iGroupItem 重写 Dispose，以清理组件列表。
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
        Me.labMs.Size = New System.Drawing.Size(545, 20)
        Me.labMs.TabIndex = 0
        Me.labMs.Text = "(在这里可以显示对与此产品的各种资料:例如促销,打折,赠送等状态)"
        Me.labMs.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'labIndex
        '
        Me.labIndex.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labIndex.Dock = System.Windows.Forms.DockStyle.Right
        Me.labIndex.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labIndex.ForeColor = System.Drawing.Color.White
        Me.labIndex.Location = New System.Drawing.Point(545, 0)
        Me.labIndex.Name = "labIndex"
        Me.labIndex.Size = New System.Drawing.Size(28, 20)
        Me.labIndex.TabIndex = 1
        Me.labIndex.Text = "123"
        Me.labIndex.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.labIndex.Visible = False
        '
        'LSHSaleItemSon
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.labMs)
        Me.Controls.Add(Me.labIndex)
        Me.Name = "LSHSaleItemSon"
        Me.Size = New System.Drawing.Size(573, 20)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents labMs As System.Windows.Forms.Label
    Friend WithEvents labIndex As System.Windows.Forms.Label

End Class
