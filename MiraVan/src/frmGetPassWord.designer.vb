<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGetPassWord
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGetPassWord))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.textPassword = New System.Windows.Forms.TextBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.buttquit = New System.Windows.Forms.Button
        Me.buttYes = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.labms = New System.Windows.Forms.Label
        Me.NumKey1 = New TouchPro.NumKey
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Black
        Me.Panel1.Controls.Add(Me.textPassword)
        Me.Panel1.Controls.Add(Me.PictureBox2)
        Me.Panel1.Controls.Add(Me.buttquit)
        Me.Panel1.Controls.Add(Me.buttYes)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(1, 1)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(383, 306)
        Me.Panel1.TabIndex = 0
        '
        'textPassword
        '
        Me.textPassword.BackColor = System.Drawing.Color.Black
        Me.textPassword.Font = New System.Drawing.Font("黑体", 42.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.textPassword.ForeColor = System.Drawing.Color.Red
        Me.textPassword.Location = New System.Drawing.Point(14, 62)
        Me.textPassword.Name = "textPassword"
        Me.textPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.textPassword.Size = New System.Drawing.Size(366, 71)
        Me.textPassword.TabIndex = 3
        Me.textPassword.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox2.BackgroundImage = CType(resources.GetObject("PictureBox2.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox2.Location = New System.Drawing.Point(3, 172)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(375, 10)
        Me.PictureBox2.TabIndex = 31
        Me.PictureBox2.TabStop = False
        '
        'buttquit
        '
        Me.buttquit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.buttquit.Font = New System.Drawing.Font("微软雅黑", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.buttquit.ForeColor = System.Drawing.Color.White
        Me.buttquit.Location = New System.Drawing.Point(212, 206)
        Me.buttquit.Name = "buttquit"
        Me.buttquit.Size = New System.Drawing.Size(102, 71)
        Me.buttquit.TabIndex = 6
        Me.buttquit.Text = "退出"
        Me.buttquit.UseVisualStyleBackColor = True
        '
        'buttYes
        '
        Me.buttYes.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.buttYes.Font = New System.Drawing.Font("微软雅黑", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.buttYes.ForeColor = System.Drawing.Color.White
        Me.buttYes.Location = New System.Drawing.Point(45, 206)
        Me.buttYes.Name = "buttYes"
        Me.buttYes.Size = New System.Drawing.Size(102, 71)
        Me.buttYes.TabIndex = 5
        Me.buttYes.Text = "确认"
        Me.buttYes.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Black
        Me.Label2.Font = New System.Drawing.Font("微软雅黑", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlLight
        Me.Label2.Location = New System.Drawing.Point(24, 141)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(334, 23)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "(提示:按回车确认,按ESC取消)"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.DimGray
        Me.Panel2.Controls.Add(Me.labms)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(383, 51)
        Me.Panel2.TabIndex = 1
        '
        'labms
        '
        Me.labms.Dock = System.Windows.Forms.DockStyle.Fill
        Me.labms.Font = New System.Drawing.Font("微软雅黑", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labms.ForeColor = System.Drawing.Color.White
        Me.labms.Location = New System.Drawing.Point(0, 0)
        Me.labms.Name = "labms"
        Me.labms.Size = New System.Drawing.Size(383, 51)
        Me.labms.TabIndex = 0
        Me.labms.Text = "请出入密码"
        Me.labms.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'NumKey1
        '
        Me.NumKey1.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.NumKey1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NumKey1.Dock = System.Windows.Forms.DockStyle.Right
        Me.NumKey1.ForeColor = System.Drawing.Color.Black
        Me.NumKey1.Location = New System.Drawing.Point(384, 1)
        Me.NumKey1.Name = "NumKey1"
        Me.NumKey1.Size = New System.Drawing.Size(246, 306)
        Me.NumKey1.TabIndex = 34
        Me.NumKey1.theme = TouchPro.NumKey.E_theme.theme1
        '
        'frmGetPassWord
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightGray
        Me.ClientSize = New System.Drawing.Size(631, 308)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.NumKey1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmGetPassWord"
        Me.Opacity = 0.96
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
End Class
