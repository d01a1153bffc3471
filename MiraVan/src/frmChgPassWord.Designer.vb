<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChgPassWord
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmChgPassWord))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.che_NoPassword = New System.Windows.Forms.CheckBox()
        Me.text_PasswordNewTow = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.text_PasswordNew = New System.Windows.Forms.TextBox()
        Me.textPassword = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.buttquit = New System.Windows.Forms.Button()
        Me.buttYes = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.labms = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.NumKey1 = New TouchPro.NumKey()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Black
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.che_NoPassword)
        Me.Panel1.Controls.Add(Me.text_PasswordNewTow)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.text_PasswordNew)
        Me.Panel1.Controls.Add(Me.textPassword)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.NumKey1)
        Me.Panel1.Controls.Add(Me.PictureBox2)
        Me.Panel1.Controls.Add(Me.buttquit)
        Me.Panel1.Controls.Add(Me.buttYes)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(1, 1)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(629, 437)
        Me.Panel1.TabIndex = 0
        '
        'che_NoPassword
        '
        Me.che_NoPassword.AutoSize = True
        Me.che_NoPassword.Font = New System.Drawing.Font("微软雅黑", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.che_NoPassword.ForeColor = System.Drawing.Color.Gray
        Me.che_NoPassword.Location = New System.Drawing.Point(12, 307)
        Me.che_NoPassword.Name = "che_NoPassword"
        Me.che_NoPassword.Size = New System.Drawing.Size(224, 43)
        Me.che_NoPassword.TabIndex = 40
        Me.che_NoPassword.TabStop = False
        Me.che_NoPassword.Text = "不使用密码 F4"
        Me.che_NoPassword.UseVisualStyleBackColor = True
        '
        'text_PasswordNewTow
        '
        Me.text_PasswordNewTow.BackColor = System.Drawing.Color.Black
        Me.text_PasswordNewTow.Font = New System.Drawing.Font("黑体", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.text_PasswordNewTow.ForeColor = System.Drawing.Color.Red
        Me.text_PasswordNewTow.Location = New System.Drawing.Point(153, 231)
        Me.text_PasswordNewTow.Name = "text_PasswordNewTow"
        Me.text_PasswordNewTow.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.text_PasswordNewTow.Size = New System.Drawing.Size(215, 44)
        Me.text_PasswordNewTow.TabIndex = 2
        Me.text_PasswordNewTow.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Black
        Me.Label4.Font = New System.Drawing.Font("微软雅黑", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlLight
        Me.Label4.Location = New System.Drawing.Point(17, 234)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(130, 41)
        Me.Label4.TabIndex = 38
        Me.Label4.Text = "新密码确认:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'text_PasswordNew
        '
        Me.text_PasswordNew.BackColor = System.Drawing.Color.Black
        Me.text_PasswordNew.Font = New System.Drawing.Font("黑体", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.text_PasswordNew.ForeColor = System.Drawing.Color.Red
        Me.text_PasswordNew.Location = New System.Drawing.Point(153, 149)
        Me.text_PasswordNew.MaxLength = 6
        Me.text_PasswordNew.Name = "text_PasswordNew"
        Me.text_PasswordNew.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.text_PasswordNew.Size = New System.Drawing.Size(215, 44)
        Me.text_PasswordNew.TabIndex = 1
        Me.text_PasswordNew.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'textPassword
        '
        Me.textPassword.BackColor = System.Drawing.Color.Black
        Me.textPassword.Font = New System.Drawing.Font("黑体", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.textPassword.ForeColor = System.Drawing.Color.Red
        Me.textPassword.Location = New System.Drawing.Point(153, 70)
        Me.textPassword.MaxLength = 6
        Me.textPassword.Name = "textPassword"
        Me.textPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.textPassword.Size = New System.Drawing.Size(215, 35)
        Me.textPassword.TabIndex = 0
        Me.textPassword.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Black
        Me.Label1.Font = New System.Drawing.Font("微软雅黑", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlLight
        Me.Label1.Location = New System.Drawing.Point(58, 66)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(95, 41)
        Me.Label1.TabIndex = 35
        Me.Label1.Text = "原密码:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox2.BackgroundImage = CType(resources.GetObject("PictureBox2.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox2.Location = New System.Drawing.Point(3, 360)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(375, 5)
        Me.PictureBox2.TabIndex = 31
        Me.PictureBox2.TabStop = False
        '
        'buttquit
        '
        Me.buttquit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.buttquit.Font = New System.Drawing.Font("微软雅黑", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.buttquit.ForeColor = System.Drawing.Color.White
        Me.buttquit.Location = New System.Drawing.Point(512, 375)
        Me.buttquit.Name = "buttquit"
        Me.buttquit.Size = New System.Drawing.Size(114, 49)
        Me.buttquit.TabIndex = 6
        Me.buttquit.TabStop = False
        Me.buttquit.Text = "退出"
        Me.buttquit.UseVisualStyleBackColor = True
        '
        'buttYes
        '
        Me.buttYes.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.buttYes.Font = New System.Drawing.Font("微软雅黑", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.buttYes.ForeColor = System.Drawing.Color.White
        Me.buttYes.Location = New System.Drawing.Point(383, 375)
        Me.buttYes.Name = "buttYes"
        Me.buttYes.Size = New System.Drawing.Size(123, 49)
        Me.buttYes.TabIndex = 3
        Me.buttYes.Text = "确认"
        Me.buttYes.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Black
        Me.Label2.Font = New System.Drawing.Font("微软雅黑", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlLight
        Me.Label2.Location = New System.Drawing.Point(17, 384)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(334, 34)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "(提示:按F10确认,按ESC取消)"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.DimGray
        Me.Panel2.Controls.Add(Me.labms)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(629, 51)
        Me.Panel2.TabIndex = 1
        '
        'labms
        '
        Me.labms.Dock = System.Windows.Forms.DockStyle.Fill
        Me.labms.Font = New System.Drawing.Font("微软雅黑", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labms.ForeColor = System.Drawing.Color.White
        Me.labms.Location = New System.Drawing.Point(0, 0)
        Me.labms.Name = "labms"
        Me.labms.Size = New System.Drawing.Size(629, 51)
        Me.labms.TabIndex = 0
        Me.labms.Text = "请出入密码"
        Me.labms.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Black
        Me.Label3.Font = New System.Drawing.Font("微软雅黑", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlLight
        Me.Label3.Location = New System.Drawing.Point(58, 152)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(95, 41)
        Me.Label3.TabIndex = 37
        Me.Label3.Text = "新密码:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'NumKey1
        '
        Me.NumKey1.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.NumKey1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NumKey1.ForeColor = System.Drawing.Color.Black
        Me.NumKey1.Location = New System.Drawing.Point(383, 54)
        Me.NumKey1.Name = "NumKey1"
        Me.NumKey1.Size = New System.Drawing.Size(246, 306)
        Me.NumKey1.TabIndex = 34
        Me.NumKey1.TabStop = False
        Me.NumKey1.theme = TouchPro.NumKey.E_theme.Cont
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Black
        Me.Label5.Font = New System.Drawing.Font("微软雅黑", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Red
        Me.Label5.Location = New System.Drawing.Point(34, 199)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(334, 22)
        Me.Label5.TabIndex = 41
        Me.Label5.Text = "(请注意:密码必须是小于6位的数字)"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmChgPassWord
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.LightGray
        Me.ClientSize = New System.Drawing.Size(631, 439)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmChgPassWord"
        Me.Opacity = 0.96R
        Me.Padding = New System.Windows.Forms.Padding(1)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents labms As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents textPassword As System.Windows.Forms.TextBox
    Friend WithEvents buttYes As System.Windows.Forms.Button
    Friend WithEvents buttquit As System.Windows.Forms.Button
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents NumKey1 As TouchPro.NumKey
    Friend WithEvents text_PasswordNewTow As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents text_PasswordNew As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents che_NoPassword As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
End Class
