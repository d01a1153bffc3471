<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSeekICVip
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSeekICVip))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.lab_Show = New System.Windows.Forms.Label
        Me.labAddJf = New System.Windows.Forms.Label
        Me.pJf = New System.Windows.Forms.PictureBox
        Me.labFillXj = New System.Windows.Forms.Label
        Me.PXj = New System.Windows.Forms.PictureBox
        Me.labZk = New System.Windows.Forms.Label
        Me.labXj = New System.Windows.Forms.Label
        Me.labJf = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.lab_xx1 = New System.Windows.Forms.Label
        Me.lab_XX = New System.Windows.Forms.Label
        Me.labTitle = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pJf, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PXj, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Black
        Me.Panel1.Controls.Add(Me.PictureBox2)
        Me.Panel1.Controls.Add(Me.lab_Show)
        Me.Panel1.Controls.Add(Me.labAddJf)
        Me.Panel1.Controls.Add(Me.pJf)
        Me.Panel1.Controls.Add(Me.labFillXj)
        Me.Panel1.Controls.Add(Me.PXj)
        Me.Panel1.Controls.Add(Me.labZk)
        Me.Panel1.Controls.Add(Me.labXj)
        Me.Panel1.Controls.Add(Me.labJf)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.PictureBox3)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(3, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(748, 567)
        Me.Panel1.TabIndex = 0
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox2.BackgroundImage = CType(resources.GetObject("PictureBox2.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.PictureBox2.Location = New System.Drawing.Point(0, 187)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(748, 5)
        Me.PictureBox2.TabIndex = 59
        Me.PictureBox2.TabStop = False
        '
        'lab_Show
        '
        Me.lab_Show.Dock = System.Windows.Forms.DockStyle.Top
        Me.lab_Show.Font = New System.Drawing.Font("微软雅黑", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lab_Show.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lab_Show.Location = New System.Drawing.Point(0, 107)
        Me.lab_Show.Name = "lab_Show"
        Me.lab_Show.Size = New System.Drawing.Size(748, 80)
        Me.lab_Show.TabIndex = 58
        Me.lab_Show.Text = "会员:积分:储值:折扣"
        Me.lab_Show.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labAddJf
        '
        Me.labAddJf.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labAddJf.Font = New System.Drawing.Font("微软雅黑", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labAddJf.ForeColor = System.Drawing.Color.Fuchsia
        Me.labAddJf.Location = New System.Drawing.Point(597, 430)
        Me.labAddJf.Name = "labAddJf"
        Me.labAddJf.Size = New System.Drawing.Size(108, 40)
        Me.labAddJf.TabIndex = 57
        Me.labAddJf.Text = "按[F5]加积分"
        Me.labAddJf.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pJf
        '
        Me.pJf.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pJf.BackColor = System.Drawing.Color.Transparent
        Me.pJf.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pJf.Image = CType(resources.GetObject("pJf.Image"), System.Drawing.Image)
        Me.pJf.Location = New System.Drawing.Point(517, 406)
        Me.pJf.Name = "pJf"
        Me.pJf.Size = New System.Drawing.Size(74, 64)
        Me.pJf.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pJf.TabIndex = 56
        Me.pJf.TabStop = False
        '
        'labFillXj
        '
        Me.labFillXj.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labFillXj.Font = New System.Drawing.Font("微软雅黑", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labFillXj.ForeColor = System.Drawing.Color.Fuchsia
        Me.labFillXj.Location = New System.Drawing.Point(597, 352)
        Me.labFillXj.Name = "labFillXj"
        Me.labFillXj.Size = New System.Drawing.Size(131, 40)
        Me.labFillXj.TabIndex = 53
        Me.labFillXj.Text = "按[F1]可充值"
        Me.labFillXj.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PXj
        '
        Me.PXj.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PXj.BackColor = System.Drawing.Color.Transparent
        Me.PXj.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PXj.Image = CType(resources.GetObject("PXj.Image"), System.Drawing.Image)
        Me.PXj.Location = New System.Drawing.Point(517, 336)
        Me.PXj.Name = "PXj"
        Me.PXj.Size = New System.Drawing.Size(74, 64)
        Me.PXj.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PXj.TabIndex = 51
        Me.PXj.TabStop = False
        '
        'labZk
        '
        Me.labZk.Font = New System.Drawing.Font("微软雅黑", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labZk.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.labZk.Location = New System.Drawing.Point(21, 358)
        Me.labZk.Name = "labZk"
        Me.labZk.Size = New System.Drawing.Size(322, 139)
        Me.labZk.TabIndex = 50
        Me.labZk.Text = "享受折扣:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "           1.消费10000元85折" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "           2.消费20000元75折" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "           3" & _
            ".消费30000元60折"
        Me.labZk.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labXj
        '
        Me.labXj.Font = New System.Drawing.Font("微软雅黑", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labXj.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.labXj.Location = New System.Drawing.Point(21, 209)
        Me.labXj.Name = "labXj"
        Me.labXj.Size = New System.Drawing.Size(326, 64)
        Me.labXj.TabIndex = 49
        Me.labXj.Text = "剩余金额:123456.78元 " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "需保留(10000元）"
        Me.labXj.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labJf
        '
        Me.labJf.Font = New System.Drawing.Font("微软雅黑", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labJf.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.labJf.Location = New System.Drawing.Point(21, 282)
        Me.labJf.Name = "labJf"
        Me.labJf.Size = New System.Drawing.Size(326, 64)
        Me.labJf.TabIndex = 48
        Me.labJf.Text = "当前积分:123456.78分" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "1000元积10分"
        Me.labJf.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.Font = New System.Drawing.Font("微软雅黑", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label6.Location = New System.Drawing.Point(494, 520)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(164, 41)
        Me.Label6.TabIndex = 47
        Me.Label6.Text = "(ESC退出)"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PictureBox3
        '
        Me.PictureBox3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox3.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(664, 492)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(81, 75)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox3.TabIndex = 46
        Me.PictureBox3.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.BackgroundImage = CType(resources.GetObject("PictureBox1.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PictureBox1.Location = New System.Drawing.Point(0, 102)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(748, 5)
        Me.PictureBox1.TabIndex = 36
        Me.PictureBox1.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.lab_xx1)
        Me.Panel2.Controls.Add(Me.lab_XX)
        Me.Panel2.Controls.Add(Me.labTitle)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(748, 102)
        Me.Panel2.TabIndex = 60
        '
        'lab_xx1
        '
        Me.lab_xx1.Dock = System.Windows.Forms.DockStyle.Top
        Me.lab_xx1.Font = New System.Drawing.Font("微软雅黑", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lab_xx1.ForeColor = System.Drawing.Color.White
        Me.lab_xx1.Location = New System.Drawing.Point(0, 72)
        Me.lab_xx1.Name = "lab_xx1"
        Me.lab_xx1.Size = New System.Drawing.Size(748, 30)
        Me.lab_xx1.TabIndex = 2
        Me.lab_xx1.Text = "有效期"
        Me.lab_xx1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lab_XX
        '
        Me.lab_XX.Dock = System.Windows.Forms.DockStyle.Top
        Me.lab_XX.Font = New System.Drawing.Font("微软雅黑", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lab_XX.ForeColor = System.Drawing.Color.White
        Me.lab_XX.Location = New System.Drawing.Point(0, 42)
        Me.lab_XX.Name = "lab_XX"
        Me.lab_XX.Size = New System.Drawing.Size(748, 30)
        Me.lab_XX.TabIndex = 1
        Me.lab_XX.Text = "生日"
        Me.lab_XX.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'labTitle
        '
        Me.labTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.labTitle.Font = New System.Drawing.Font("微软雅黑", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labTitle.ForeColor = System.Drawing.Color.White
        Me.labTitle.Location = New System.Drawing.Point(0, 0)
        Me.labTitle.Name = "labTitle"
        Me.labTitle.Size = New System.Drawing.Size(748, 42)
        Me.labTitle.TabIndex = 0
        Me.labTitle.Text = "会员查询结果(00087)"
        '
        'frmSeekICVip
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Red
        Me.ClientSize = New System.Drawing.Size(754, 573)
        Me.Controls.Add(Me.Panel1)
        Me.ForeColor = System.Drawing.Color.Silver
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmSeekICVip"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "刷卡"
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pJf, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PXj, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents labTitle As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents labJf As System.Windows.Forms.Label
    Friend WithEvents labXj As System.Windows.Forms.Label
    Friend WithEvents labZk As System.Windows.Forms.Label
    Friend WithEvents labFillXj As System.Windows.Forms.Label
    Friend WithEvents PXj As System.Windows.Forms.PictureBox
    Friend WithEvents labAddJf As System.Windows.Forms.Label
    Friend WithEvents pJf As System.Windows.Forms.PictureBox
    Friend WithEvents lab_Show As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lab_xx1 As System.Windows.Forms.Label
    Friend WithEvents lab_XX As System.Windows.Forms.Label

End Class
