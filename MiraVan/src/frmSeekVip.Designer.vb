<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSeekVip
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSeekVip))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lab_Jf = New System.Windows.Forms.Label
        Me.lab_Zk = New System.Windows.Forms.Label
        Me.pic_Password = New System.Windows.Forms.PictureBox
        Me.labAddJf = New System.Windows.Forms.Label
        Me.pJf = New System.Windows.Forms.PictureBox
        Me.labcs = New System.Windows.Forms.Label
        Me.labCz = New System.Windows.Forms.Label
        Me.pCs = New System.Windows.Forms.PictureBox
        Me.Pcz = New System.Windows.Forms.PictureBox
        Me.labLy = New System.Windows.Forms.Label
        Me.labXj = New System.Windows.Forms.Label
        Me.labJf = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.labTitle = New System.Windows.Forms.Label
        Me.lab_Password = New System.Windows.Forms.Label
        Me.lab_Other3 = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        CType(Me.pic_Password, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pJf, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pCs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Pcz, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Black
        Me.Panel1.Controls.Add(Me.lab_Other3)
        Me.Panel1.Controls.Add(Me.lab_Jf)
        Me.Panel1.Controls.Add(Me.lab_Zk)
        Me.Panel1.Controls.Add(Me.pic_Password)
        Me.Panel1.Controls.Add(Me.labAddJf)
        Me.Panel1.Controls.Add(Me.pJf)
        Me.Panel1.Controls.Add(Me.labcs)
        Me.Panel1.Controls.Add(Me.labCz)
        Me.Panel1.Controls.Add(Me.pCs)
        Me.Panel1.Controls.Add(Me.Pcz)
        Me.Panel1.Controls.Add(Me.labLy)
        Me.Panel1.Controls.Add(Me.labXj)
        Me.Panel1.Controls.Add(Me.labJf)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.PictureBox3)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.labTitle)
        Me.Panel1.Controls.Add(Me.lab_Password)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(3, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(628, 399)
        Me.Panel1.TabIndex = 0
        '
        'lab_Jf
        '
        Me.lab_Jf.AutoSize = True
        Me.lab_Jf.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lab_Jf.ForeColor = System.Drawing.Color.Yellow
        Me.lab_Jf.Location = New System.Drawing.Point(15, 269)
        Me.lab_Jf.Name = "lab_Jf"
        Me.lab_Jf.Size = New System.Drawing.Size(103, 16)
        Me.lab_Jf.TabIndex = 61
        Me.lab_Jf.Text = "(一元积1分)"
        Me.lab_Jf.Visible = False
        '
        'lab_Zk
        '
        Me.lab_Zk.Font = New System.Drawing.Font("微软雅黑", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lab_Zk.ForeColor = System.Drawing.Color.Yellow
        Me.lab_Zk.Location = New System.Drawing.Point(12, 290)
        Me.lab_Zk.Name = "lab_Zk"
        Me.lab_Zk.Size = New System.Drawing.Size(613, 42)
        Me.lab_Zk.TabIndex = 60
        Me.lab_Zk.Text = "享受折扣率:90折"
        Me.lab_Zk.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pic_Password
        '
        Me.pic_Password.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pic_Password.BackColor = System.Drawing.Color.Transparent
        Me.pic_Password.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pic_Password.Image = CType(resources.GetObject("pic_Password.Image"), System.Drawing.Image)
        Me.pic_Password.Location = New System.Drawing.Point(7, 337)
        Me.pic_Password.Name = "pic_Password"
        Me.pic_Password.Size = New System.Drawing.Size(64, 52)
        Me.pic_Password.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pic_Password.TabIndex = 58
        Me.pic_Password.TabStop = False
        '
        'labAddJf
        '
        Me.labAddJf.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labAddJf.Cursor = System.Windows.Forms.Cursors.Hand
        Me.labAddJf.Font = New System.Drawing.Font("微软雅黑", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labAddJf.ForeColor = System.Drawing.Color.Fuchsia
        Me.labAddJf.Location = New System.Drawing.Point(507, 237)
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
        Me.pJf.Location = New System.Drawing.Point(442, 225)
        Me.pJf.Name = "pJf"
        Me.pJf.Size = New System.Drawing.Size(64, 52)
        Me.pJf.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pJf.TabIndex = 56
        Me.pJf.TabStop = False
        '
        'labcs
        '
        Me.labcs.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labcs.Cursor = System.Windows.Forms.Cursors.Hand
        Me.labcs.Font = New System.Drawing.Font("微软雅黑", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labcs.ForeColor = System.Drawing.Color.Fuchsia
        Me.labcs.Location = New System.Drawing.Point(508, 185)
        Me.labcs.Name = "labcs"
        Me.labcs.Size = New System.Drawing.Size(126, 40)
        Me.labcs.TabIndex = 55
        Me.labcs.Text = "按[F12]加次数"
        Me.labcs.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labCz
        '
        Me.labCz.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labCz.Cursor = System.Windows.Forms.Cursors.Hand
        Me.labCz.Font = New System.Drawing.Font("微软雅黑", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labCz.ForeColor = System.Drawing.Color.Fuchsia
        Me.labCz.Location = New System.Drawing.Point(509, 119)
        Me.labCz.Name = "labCz"
        Me.labCz.Size = New System.Drawing.Size(131, 40)
        Me.labCz.TabIndex = 53
        Me.labCz.Text = "按[F1]可充值"
        Me.labCz.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pCs
        '
        Me.pCs.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pCs.BackColor = System.Drawing.Color.Transparent
        Me.pCs.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pCs.Image = CType(resources.GetObject("pCs.Image"), System.Drawing.Image)
        Me.pCs.Location = New System.Drawing.Point(442, 170)
        Me.pCs.Name = "pCs"
        Me.pCs.Size = New System.Drawing.Size(64, 52)
        Me.pCs.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pCs.TabIndex = 52
        Me.pCs.TabStop = False
        '
        'Pcz
        '
        Me.Pcz.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Pcz.BackColor = System.Drawing.Color.Transparent
        Me.Pcz.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Pcz.Image = CType(resources.GetObject("Pcz.Image"), System.Drawing.Image)
        Me.Pcz.Location = New System.Drawing.Point(442, 113)
        Me.Pcz.Name = "Pcz"
        Me.Pcz.Size = New System.Drawing.Size(64, 52)
        Me.Pcz.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Pcz.TabIndex = 51
        Me.Pcz.TabStop = False
        '
        'labLy
        '
        Me.labLy.Font = New System.Drawing.Font("微软雅黑", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labLy.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.labLy.Location = New System.Drawing.Point(12, 161)
        Me.labLy.Name = "labLy"
        Me.labLy.Size = New System.Drawing.Size(265, 64)
        Me.labLy.TabIndex = 50
        Me.labLy.Text = "可用次数:123456.78次"
        Me.labLy.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labXj
        '
        Me.labXj.Font = New System.Drawing.Font("微软雅黑", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labXj.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.labXj.Location = New System.Drawing.Point(12, 108)
        Me.labXj.Name = "labXj"
        Me.labXj.Size = New System.Drawing.Size(265, 64)
        Me.labXj.TabIndex = 49
        Me.labXj.Text = "剩余金额:123456.78元"
        Me.labXj.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labJf
        '
        Me.labJf.Font = New System.Drawing.Font("微软雅黑", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labJf.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.labJf.Location = New System.Drawing.Point(12, 218)
        Me.labJf.Name = "labJf"
        Me.labJf.Size = New System.Drawing.Size(265, 64)
        Me.labJf.TabIndex = 48
        Me.labJf.Text = "当前积分:123456.78分"
        Me.labJf.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label6.Font = New System.Drawing.Font("微软雅黑", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label6.Location = New System.Drawing.Point(419, 355)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(119, 34)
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
        Me.PictureBox3.Location = New System.Drawing.Point(554, 334)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(71, 62)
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
        Me.PictureBox1.Location = New System.Drawing.Point(0, 43)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(628, 5)
        Me.PictureBox1.TabIndex = 36
        Me.PictureBox1.TabStop = False
        '
        'labTitle
        '
        Me.labTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.labTitle.Font = New System.Drawing.Font("微软雅黑", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labTitle.ForeColor = System.Drawing.Color.White
        Me.labTitle.Location = New System.Drawing.Point(0, 0)
        Me.labTitle.Name = "labTitle"
        Me.labTitle.Size = New System.Drawing.Size(628, 43)
        Me.labTitle.TabIndex = 0
        Me.labTitle.Text = "会员查询结果(00087)"
        '
        'lab_Password
        '
        Me.lab_Password.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lab_Password.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lab_Password.Font = New System.Drawing.Font("微软雅黑", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lab_Password.ForeColor = System.Drawing.Color.Red
        Me.lab_Password.Location = New System.Drawing.Point(76, 350)
        Me.lab_Password.Name = "lab_Password"
        Me.lab_Password.Size = New System.Drawing.Size(322, 40)
        Me.lab_Password.TabIndex = 59
        Me.lab_Password.Text = "[F9]更改会员消费密码(储值卡消费时使用)"
        Me.lab_Password.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lab_Other3
        '
        Me.lab_Other3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lab_Other3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lab_Other3.Font = New System.Drawing.Font("微软雅黑", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lab_Other3.ForeColor = System.Drawing.Color.Red
        Me.lab_Other3.Location = New System.Drawing.Point(3, 50)
        Me.lab_Other3.Name = "lab_Other3"
        Me.lab_Other3.Size = New System.Drawing.Size(622, 47)
        Me.lab_Other3.TabIndex = 62
        Me.lab_Other3.Text = "这里显示会员的备注信息"
        Me.lab_Other3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmSeekVip
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(634, 405)
        Me.Controls.Add(Me.Panel1)
        Me.ForeColor = System.Drawing.Color.Silver
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmSeekVip"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "刷卡"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.pic_Password, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pJf, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pCs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Pcz, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents labTitle As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents labJf As System.Windows.Forms.Label
    Friend WithEvents labXj As System.Windows.Forms.Label
    Friend WithEvents labLy As System.Windows.Forms.Label
    Friend WithEvents labcs As System.Windows.Forms.Label
    Friend WithEvents labCz As System.Windows.Forms.Label
    Friend WithEvents pCs As System.Windows.Forms.PictureBox
    Friend WithEvents Pcz As System.Windows.Forms.PictureBox
    Friend WithEvents labAddJf As System.Windows.Forms.Label
    Friend WithEvents pJf As System.Windows.Forms.PictureBox
    Friend WithEvents pic_Password As System.Windows.Forms.PictureBox
    Friend WithEvents lab_Password As System.Windows.Forms.Label
    Friend WithEvents lab_Zk As System.Windows.Forms.Label
    Friend WithEvents lab_Jf As System.Windows.Forms.Label
    Friend WithEvents lab_Other3 As System.Windows.Forms.Label
End Class
