<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class QuickItem
    Inherits GroupTools.iGroupItem

    'Component 重写 Dispose，以清理组件列表。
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

    'Windows Form 设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows Form 设计器所必需的
    '可以使用 Windows Form 设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(QuickItem))
        Me.pImage = New System.Windows.Forms.PictureBox
        Me.lText = New System.Windows.Forms.Label
        CType(Me.pImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pImage
        '
        Me.pImage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pImage.Image = CType(resources.GetObject("pImage.Image"), System.Drawing.Image)
        Me.pImage.Location = New System.Drawing.Point(0, 0)
        Me.pImage.Name = "pImage"
        Me.pImage.Size = New System.Drawing.Size(119, 75)
        Me.pImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pImage.TabIndex = 1
        Me.pImage.TabStop = False
        '
        'lText
        '
        Me.lText.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lText.Font = New System.Drawing.Font("微软雅黑", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lText.ForeColor = System.Drawing.Color.White
        Me.lText.Location = New System.Drawing.Point(0, 75)
        Me.lText.Name = "lText"
        Me.lText.Size = New System.Drawing.Size(119, 31)
        Me.lText.TabIndex = 2
        Me.lText.Text = "网上缴费"
        Me.lText.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'QuickItem
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.Controls.Add(Me.pImage)
        Me.Controls.Add(Me.lText)
        Me.Name = "QuickItem"
        Me.Size = New System.Drawing.Size(119, 106)
        CType(Me.pImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pImage As System.Windows.Forms.PictureBox
    Public WithEvents lText As System.Windows.Forms.Label

End Class
