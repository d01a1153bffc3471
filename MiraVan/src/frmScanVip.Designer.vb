<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmScanVip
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmScanVip))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.pic_Kq = New System.Windows.Forms.PictureBox
        Me.labD = New System.Windows.Forms.Label
        Me.buttquit = New System.Windows.Forms.Button
        Me.buttYes = New System.Windows.Forms.Button
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.labTitle = New System.Windows.Forms.Label
        Me.labNote = New System.Windows.Forms.Label
        Me.textId = New ScanTextBox
        Me.Panel1.SuspendLayout()
        CType(Me.pic_Kq, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Black
        Me.Panel1.Controls.Add(Me.labNote)
        Me.Panel1.Controls.Add(Me.pic_Kq)
        Me.Panel1.Controls.Add(Me.textId)
        Me.Panel1.Controls.Add(Me.labD)
        Me.Panel1.Controls.Add(Me.buttquit)
        Me.Panel1.Controls.Add(Me.buttYes)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.labTitle)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(3, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(398, 312)
        Me.Panel1.TabIndex = 0
        '
        'pic_Kq
        '
        Me.pic_Kq.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pic_Kq.BackColor = System.Drawing.Color.Black
        Me.pic_Kq.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pic_Kq.Image = CType(resources.GetObject("pic_Kq.Image"), System.Drawing.Image)
        Me.pic_Kq.Location = New System.Drawing.Point(347, 4)
        Me.pic_Kq.Name = "pic_Kq"
        Me.pic_Kq.Size = New System.Drawing.Size(46, 43)
        Me.pic_Kq.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pic_Kq.TabIndex = 44
        Me.pic_Kq.TabStop = False
        '
        'labD
        '
        Me.labD.AutoSize = True
        Me.labD.Font = New System.Drawing.Font("微软雅黑", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labD.ForeColor = System.Drawing.Color.Cyan
        Me.labD.Location = New System.Drawing.Point(50, 130)
        Me.labD.Name = "labD"
        Me.labD.Size = New System.Drawing.Size(311, 31)
        Me.labD.TabIndex = 40
        Me.labD.Text = "按:F9键切换到【电话】模式"
        '
        'buttquit
        '
        Me.buttquit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.buttquit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.buttquit.Font = New System.Drawing.Font("微软雅黑", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.buttquit.ForeColor = System.Drawing.Color.White
        Me.buttquit.Location = New System.Drawing.Point(238, 205)
        Me.buttquit.Name = "buttquit"
        Me.buttquit.Size = New System.Drawing.Size(99, 76)
        Me.buttquit.TabIndex = 39
        Me.buttquit.TabStop = False
        Me.buttquit.Text = "退出"
        Me.buttquit.UseVisualStyleBackColor = True
        '
        'buttYes
        '
        Me.buttYes.Cursor = System.Windows.Forms.Cursors.Hand
        Me.buttYes.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.buttYes.Font = New System.Drawing.Font("微软雅黑", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.buttYes.ForeColor = System.Drawing.Color.White
        Me.buttYes.Location = New System.Drawing.Point(59, 205)
        Me.buttYes.Name = "buttYes"
        Me.buttYes.Size = New System.Drawing.Size(99, 76)
        Me.buttYes.TabIndex = 38
        Me.buttYes.TabStop = False
        Me.buttYes.Text = "确认"
        Me.buttYes.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.BackgroundImage = CType(resources.GetObject("PictureBox1.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PictureBox1.Location = New System.Drawing.Point(0, 49)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(398, 5)
        Me.PictureBox1.TabIndex = 36
        Me.PictureBox1.TabStop = False
        Me.PictureBox1.Visible = False
        '
        'labTitle
        '
        Me.labTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.labTitle.Font = New System.Drawing.Font("微软雅黑", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labTitle.ForeColor = System.Drawing.Color.White
        Me.labTitle.Location = New System.Drawing.Point(0, 0)
        Me.labTitle.Name = "labTitle"
        Me.labTitle.Size = New System.Drawing.Size(398, 49)
        Me.labTitle.TabIndex = 0
        Me.labTitle.Text = "请刷卡..."
        '
        'labNote
        '
        Me.labNote.AutoSize = True
        Me.labNote.Font = New System.Drawing.Font("微软雅黑", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labNote.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.labNote.Location = New System.Drawing.Point(55, 162)
        Me.labNote.Name = "labNote"
        Me.labNote.Size = New System.Drawing.Size(282, 21)
        Me.labNote.TabIndex = 45
        Me.labNote.Text = "【电话】模式只限于非储值的业务项目"
        '
        'textId
        '
        Me.textId.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.textId.Font = New System.Drawing.Font("黑体", 42.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.textId.Location = New System.Drawing.Point(7, 63)
        Me.textId.Name = "textId"
        Me.textId.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.textId.Size = New System.Drawing.Size(386, 64)
        Me.textId.TabIndex = 43
        Me.textId.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'frmScanVip
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(404, 318)
        Me.Controls.Add(Me.Panel1)
        Me.ForeColor = System.Drawing.Color.Silver
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmScanVip"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "刷卡"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.pic_Kq, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents labTitle As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents buttquit As System.Windows.Forms.Button
    Friend WithEvents buttYes As System.Windows.Forms.Button
    Friend WithEvents labD As System.Windows.Forms.Label
    Friend WithEvents textId As ScanTextBox
    Friend WithEvents pic_Kq As System.Windows.Forms.PictureBox
    Friend WithEvents labNote As System.Windows.Forms.Label
End Class
