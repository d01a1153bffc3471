<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_Select3Pay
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_Select3Pay))
        Me.p_Top = New System.Windows.Forms.Panel()
        Me.lab_Show = New System.Windows.Forms.Label()
        Me.lab_Je = New System.Windows.Forms.Label()
        Me.p_Bottom = New System.Windows.Forms.Panel()
        Me.p_All = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.butt_Quit_ms = New System.Windows.Forms.Label()
        Me.butt_Quit = New System.Windows.Forms.Label()
        Me.butt_WeiXinPay_ms = New System.Windows.Forms.Label()
        Me.butt_alipay_ms = New System.Windows.Forms.Label()
        Me.butt_WeiXinPay = New System.Windows.Forms.Label()
        Me.butt_AliPay = New System.Windows.Forms.Label()
        Me.pic_Barcode1 = New System.Windows.Forms.PictureBox()
        Me.p_Top.SuspendLayout()
        Me.p_Bottom.SuspendLayout()
        Me.p_All.SuspendLayout()
        CType(Me.pic_Barcode1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'p_Top
        '
        Me.p_Top.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.p_Top.Controls.Add(Me.lab_Show)
        Me.p_Top.Dock = System.Windows.Forms.DockStyle.Top
        Me.p_Top.ForeColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.p_Top.Location = New System.Drawing.Point(0, 0)
        Me.p_Top.Name = "p_Top"
        Me.p_Top.Size = New System.Drawing.Size(601, 62)
        Me.p_Top.TabIndex = 1
        '
        'lab_Show
        '
        Me.lab_Show.BackColor = System.Drawing.Color.SteelBlue
        Me.lab_Show.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lab_Show.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lab_Show.Font = New System.Drawing.Font("微软雅黑", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lab_Show.ForeColor = System.Drawing.Color.White
        Me.lab_Show.Location = New System.Drawing.Point(0, 0)
        Me.lab_Show.Name = "lab_Show"
        Me.lab_Show.Size = New System.Drawing.Size(601, 62)
        Me.lab_Show.TabIndex = 1
        Me.lab_Show.Text = "请选择第三方支付方式"
        Me.lab_Show.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lab_Je
        '
        Me.lab_Je.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lab_Je.Font = New System.Drawing.Font("微软雅黑", 42.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lab_Je.ForeColor = System.Drawing.Color.White
        Me.lab_Je.Location = New System.Drawing.Point(0, 0)
        Me.lab_Je.Name = "lab_Je"
        Me.lab_Je.Size = New System.Drawing.Size(601, 75)
        Me.lab_Je.TabIndex = 2
        Me.lab_Je.Text = "0.00"
        Me.lab_Je.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'p_Bottom
        '
        Me.p_Bottom.BackColor = System.Drawing.Color.SteelBlue
        Me.p_Bottom.Controls.Add(Me.lab_Je)
        Me.p_Bottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.p_Bottom.Location = New System.Drawing.Point(0, 375)
        Me.p_Bottom.Name = "p_Bottom"
        Me.p_Bottom.Size = New System.Drawing.Size(601, 75)
        Me.p_Bottom.TabIndex = 3
        '
        'p_All
        '
        Me.p_All.BackColor = System.Drawing.Color.White
        Me.p_All.Controls.Add(Me.Label1)
        Me.p_All.Controls.Add(Me.butt_Quit_ms)
        Me.p_All.Controls.Add(Me.butt_Quit)
        Me.p_All.Controls.Add(Me.butt_WeiXinPay_ms)
        Me.p_All.Controls.Add(Me.butt_alipay_ms)
        Me.p_All.Controls.Add(Me.butt_WeiXinPay)
        Me.p_All.Controls.Add(Me.butt_AliPay)
        Me.p_All.Controls.Add(Me.pic_Barcode1)
        Me.p_All.Controls.Add(Me.p_Bottom)
        Me.p_All.Controls.Add(Me.p_Top)
        Me.p_All.Dock = System.Windows.Forms.DockStyle.Fill
        Me.p_All.Location = New System.Drawing.Point(2, 2)
        Me.p_All.Name = "p_All"
        Me.p_All.Size = New System.Drawing.Size(601, 450)
        Me.p_All.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label1.Font = New System.Drawing.Font("微软雅黑", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(166, 268)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(419, 2)
        Me.Label1.TabIndex = 12
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'butt_Quit_ms
        '
        Me.butt_Quit_ms.BackColor = System.Drawing.Color.SteelBlue
        Me.butt_Quit_ms.Cursor = System.Windows.Forms.Cursors.Hand
        Me.butt_Quit_ms.Font = New System.Drawing.Font("微软雅黑", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.butt_Quit_ms.ForeColor = System.Drawing.Color.White
        Me.butt_Quit_ms.Location = New System.Drawing.Point(166, 287)
        Me.butt_Quit_ms.Name = "butt_Quit_ms"
        Me.butt_Quit_ms.Size = New System.Drawing.Size(129, 76)
        Me.butt_Quit_ms.TabIndex = 11
        Me.butt_Quit_ms.Text = "按[0]或Esc"
        Me.butt_Quit_ms.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'butt_Quit
        '
        Me.butt_Quit.BackColor = System.Drawing.Color.SteelBlue
        Me.butt_Quit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.butt_Quit.Font = New System.Drawing.Font("微软雅黑", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.butt_Quit.ForeColor = System.Drawing.Color.White
        Me.butt_Quit.Location = New System.Drawing.Point(320, 287)
        Me.butt_Quit.Name = "butt_Quit"
        Me.butt_Quit.Size = New System.Drawing.Size(265, 76)
        Me.butt_Quit.TabIndex = 10
        Me.butt_Quit.Text = "退出"
        Me.butt_Quit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'butt_WeiXinPay_ms
        '
        Me.butt_WeiXinPay_ms.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.butt_WeiXinPay_ms.Cursor = System.Windows.Forms.Cursors.Hand
        Me.butt_WeiXinPay_ms.Font = New System.Drawing.Font("微软雅黑", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.butt_WeiXinPay_ms.ForeColor = System.Drawing.Color.White
        Me.butt_WeiXinPay_ms.Location = New System.Drawing.Point(166, 170)
        Me.butt_WeiXinPay_ms.Name = "butt_WeiXinPay_ms"
        Me.butt_WeiXinPay_ms.Size = New System.Drawing.Size(129, 76)
        Me.butt_WeiXinPay_ms.TabIndex = 9
        Me.butt_WeiXinPay_ms.Text = "按[2]"
        Me.butt_WeiXinPay_ms.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'butt_alipay_ms
        '
        Me.butt_alipay_ms.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.butt_alipay_ms.Cursor = System.Windows.Forms.Cursors.Hand
        Me.butt_alipay_ms.Font = New System.Drawing.Font("微软雅黑", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.butt_alipay_ms.ForeColor = System.Drawing.Color.White
        Me.butt_alipay_ms.Location = New System.Drawing.Point(166, 70)
        Me.butt_alipay_ms.Name = "butt_alipay_ms"
        Me.butt_alipay_ms.Size = New System.Drawing.Size(129, 76)
        Me.butt_alipay_ms.TabIndex = 8
        Me.butt_alipay_ms.Text = "按[1]"
        Me.butt_alipay_ms.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'butt_WeiXinPay
        '
        Me.butt_WeiXinPay.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.butt_WeiXinPay.Cursor = System.Windows.Forms.Cursors.Hand
        Me.butt_WeiXinPay.Font = New System.Drawing.Font("微软雅黑", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.butt_WeiXinPay.ForeColor = System.Drawing.Color.White
        Me.butt_WeiXinPay.Location = New System.Drawing.Point(320, 170)
        Me.butt_WeiXinPay.Name = "butt_WeiXinPay"
        Me.butt_WeiXinPay.Size = New System.Drawing.Size(265, 76)
        Me.butt_WeiXinPay.TabIndex = 7
        Me.butt_WeiXinPay.Text = "微信支付"
        Me.butt_WeiXinPay.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'butt_AliPay
        '
        Me.butt_AliPay.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.butt_AliPay.Cursor = System.Windows.Forms.Cursors.Hand
        Me.butt_AliPay.Font = New System.Drawing.Font("微软雅黑", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.butt_AliPay.ForeColor = System.Drawing.Color.White
        Me.butt_AliPay.Location = New System.Drawing.Point(320, 70)
        Me.butt_AliPay.Name = "butt_AliPay"
        Me.butt_AliPay.Size = New System.Drawing.Size(265, 76)
        Me.butt_AliPay.TabIndex = 6
        Me.butt_AliPay.Text = "支付宝支付"
        Me.butt_AliPay.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pic_Barcode1
        '
        Me.pic_Barcode1.BackColor = System.Drawing.Color.White
        Me.pic_Barcode1.Dock = System.Windows.Forms.DockStyle.Left
        Me.pic_Barcode1.Image = CType(resources.GetObject("pic_Barcode1.Image"), System.Drawing.Image)
        Me.pic_Barcode1.Location = New System.Drawing.Point(0, 62)
        Me.pic_Barcode1.Name = "pic_Barcode1"
        Me.pic_Barcode1.Size = New System.Drawing.Size(149, 313)
        Me.pic_Barcode1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pic_Barcode1.TabIndex = 5
        Me.pic_Barcode1.TabStop = False
        '
        'frm_Select3Pay
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.ClientSize = New System.Drawing.Size(605, 454)
        Me.ControlBox = False
        Me.Controls.Add(Me.p_All)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frm_Select3Pay"
        Me.Padding = New System.Windows.Forms.Padding(2)
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.p_Top.ResumeLayout(False)
        Me.p_Bottom.ResumeLayout(False)
        Me.p_All.ResumeLayout(False)
        CType(Me.pic_Barcode1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents p_Top As System.Windows.Forms.Panel
    Friend WithEvents lab_Show As System.Windows.Forms.Label
    Friend WithEvents lab_Je As System.Windows.Forms.Label
    Friend WithEvents p_Bottom As System.Windows.Forms.Panel
    Friend WithEvents p_All As System.Windows.Forms.Panel
    Friend WithEvents pic_Barcode1 As System.Windows.Forms.PictureBox
    Friend WithEvents butt_WeiXinPay As System.Windows.Forms.Label
    Friend WithEvents butt_AliPay As System.Windows.Forms.Label
    Friend WithEvents butt_Quit_ms As System.Windows.Forms.Label
    Friend WithEvents butt_Quit As System.Windows.Forms.Label
    Friend WithEvents butt_WeiXinPay_ms As System.Windows.Forms.Label
    Friend WithEvents butt_alipay_ms As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
