<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CxSelectItem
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CxSelectItem))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.labId = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.labMs = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Black
        Me.Panel1.Controls.Add(Me.labId)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.labMs)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(2, 2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(123, 162)
        Me.Panel1.TabIndex = 0
        '
        'labId
        '
        Me.labId.BackColor = System.Drawing.Color.Transparent
        Me.labId.Dock = System.Windows.Forms.DockStyle.Top
        Me.labId.Font = New System.Drawing.Font("Arial", 10.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labId.ForeColor = System.Drawing.Color.Lime
        Me.labId.Location = New System.Drawing.Point(0, 23)
        Me.labId.Name = "labId"
        Me.labId.Size = New System.Drawing.Size(123, 56)
        Me.labId.TabIndex = 4
        Me.labId.Text = "促销Id号:10"
        Me.labId.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(24, 82)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(78, 76)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 3
        Me.PictureBox1.TabStop = False
        '
        'labMs
        '
        Me.labMs.BackColor = System.Drawing.Color.Teal
        Me.labMs.Dock = System.Windows.Forms.DockStyle.Top
        Me.labMs.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labMs.ForeColor = System.Drawing.Color.White
        Me.labMs.Location = New System.Drawing.Point(0, 0)
        Me.labMs.Name = "labMs"
        Me.labMs.Size = New System.Drawing.Size(123, 23)
        Me.labMs.TabIndex = 2
        Me.labMs.Text = "赠送"
        Me.labMs.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CxSelectItem
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Silver
        Me.Controls.Add(Me.Panel1)
        Me.Name = "CxSelectItem"
        Me.Padding = New System.Windows.Forms.Padding(2)
        Me.Size = New System.Drawing.Size(127, 166)
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents labMs As System.Windows.Forms.Label
    Friend WithEvents labId As System.Windows.Forms.Label

End Class
