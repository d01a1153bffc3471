<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SaleJzItem
    Inherits GroupTools.iGroupItem

    'UserControl 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            Me.oXsFkItem = Nothing
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Catch ERR As Exception

            WriteError(ERR, "")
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SaleJzItem))
        Me.labIndex = New System.Windows.Forms.Label
        Me.textFkFs = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Pb = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        CType(Me.Pb, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'labIndex
        '
        Me.labIndex.BackColor = System.Drawing.Color.Transparent
        Me.labIndex.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labIndex.Dock = System.Windows.Forms.DockStyle.Left
        Me.labIndex.Font = New System.Drawing.Font("黑体", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labIndex.ForeColor = System.Drawing.Color.White
        Me.labIndex.Location = New System.Drawing.Point(0, 0)
        Me.labIndex.Name = "labIndex"
        Me.labIndex.Size = New System.Drawing.Size(59, 72)
        Me.labIndex.TabIndex = 0
        Me.labIndex.Text = "0"
        Me.labIndex.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.labIndex.Visible = False
        '
        'textFkFs
        '
        Me.textFkFs.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textFkFs.BackColor = System.Drawing.Color.Transparent
        Me.textFkFs.Font = New System.Drawing.Font("幼圆", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.textFkFs.ForeColor = System.Drawing.Color.Transparent
        Me.textFkFs.Location = New System.Drawing.Point(63, 27)
        Me.textFkFs.Name = "textFkFs"
        Me.textFkFs.Size = New System.Drawing.Size(310, 34)
        Me.textFkFs.TabIndex = 2
        Me.textFkFs.Text = "现金收款"
        Me.textFkFs.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.textFkFs.Visible = False
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("宋体", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Silver
        Me.Label2.Location = New System.Drawing.Point(61, 2)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(312, 21)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "(XJJZ)"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label2.Visible = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("幼圆", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(63, 67)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(581, 34)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "付款:100.00 应收:95.00 找钱:5.00"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label3.Visible = False
        '
        'Pb
        '
        Me.Pb.BackColor = System.Drawing.Color.Transparent
        Me.Pb.BackgroundImage = CType(resources.GetObject("Pb.BackgroundImage"), System.Drawing.Image)
        Me.Pb.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Pb.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Pb.Location = New System.Drawing.Point(59, 64)
        Me.Pb.Name = "Pb"
        Me.Pb.Size = New System.Drawing.Size(589, 8)
        Me.Pb.TabIndex = 13
        Me.Pb.TabStop = False
        Me.Pb.Visible = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Label1.Font = New System.Drawing.Font("黑体", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(382, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(266, 64)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "收款:99999.99"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label1.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.BackgroundImage = CType(resources.GetObject("PictureBox1.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox1.Location = New System.Drawing.Point(61, 22)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(277, 5)
        Me.PictureBox1.TabIndex = 15
        Me.PictureBox1.TabStop = False
        Me.PictureBox1.Visible = False
        '
        'SaleJzItem
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Pb)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.textFkFs)
        Me.Controls.Add(Me.labIndex)
        Me.Name = "SaleJzItem"
        Me.Size = New System.Drawing.Size(648, 72)
        CType(Me.Pb, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents labIndex As System.Windows.Forms.Label
    Friend WithEvents textFkFs As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Pb As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox

End Class
