<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSr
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSr))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.labOk = New System.Windows.Forms.Label()
        Me.textValue = New System.Windows.Forms.TextBox()
        Me.labMS = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.NumKey1 = New TouchPro.NumKey()
        Me.bEnter = New TouchPro.MicroLabel(Me.components)
        Me.bEsc = New TouchPro.MicroLabel(Me.components)
        Me.bcr = New TouchPro.MicroLabel(Me.components)
        Me.bd = New TouchPro.MicroLabel(Me.components)
        Me.b00 = New TouchPro.MicroLabel(Me.components)
        Me.b0 = New TouchPro.MicroLabel(Me.components)
        Me.bq = New TouchPro.MicroLabel(Me.components)
        Me.b3 = New TouchPro.MicroLabel(Me.components)
        Me.b2 = New TouchPro.MicroLabel(Me.components)
        Me.b1 = New TouchPro.MicroLabel(Me.components)
        Me.bj = New TouchPro.MicroLabel(Me.components)
        Me.b6 = New TouchPro.MicroLabel(Me.components)
        Me.b5 = New TouchPro.MicroLabel(Me.components)
        Me.b4 = New TouchPro.MicroLabel(Me.components)
        Me.ba = New TouchPro.MicroLabel(Me.components)
        Me.b9 = New TouchPro.MicroLabel(Me.components)
        Me.b8 = New TouchPro.MicroLabel(Me.components)
        Me.b7 = New TouchPro.MicroLabel(Me.components)
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.NumKey1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Black
        Me.Panel1.Controls.Add(Me.NumKey1)
        Me.Panel1.Controls.Add(Me.PictureBox2)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.labOk)
        Me.Panel1.Controls.Add(Me.textValue)
        Me.Panel1.Controls.Add(Me.labMS)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(5, 5)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(668, 305)
        Me.Panel1.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label3.Font = New System.Drawing.Font("微软雅黑", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(244, 216)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(169, 79)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "取消(ESC)"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labOk
        '
        Me.labOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.labOk.Cursor = System.Windows.Forms.Cursors.Hand
        Me.labOk.Font = New System.Drawing.Font("微软雅黑", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labOk.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.labOk.Location = New System.Drawing.Point(3, 216)
        Me.labOk.Name = "labOk"
        Me.labOk.Size = New System.Drawing.Size(169, 79)
        Me.labOk.TabIndex = 8
        Me.labOk.Text = "确认(回车)"
        Me.labOk.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'textValue
        '
        Me.textValue.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.textValue.Font = New System.Drawing.Font("微软雅黑", 42.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.textValue.ForeColor = System.Drawing.Color.Red
        Me.textValue.Location = New System.Drawing.Point(3, 79)
        Me.textValue.Name = "textValue"
        Me.textValue.Size = New System.Drawing.Size(410, 74)
        Me.textValue.TabIndex = 1
        Me.textValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'labMS
        '
        Me.labMS.Font = New System.Drawing.Font("微软雅黑", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labMS.ForeColor = System.Drawing.Color.White
        Me.labMS.Location = New System.Drawing.Point(52, 4)
        Me.labMS.Name = "labMS"
        Me.labMS.Size = New System.Drawing.Size(314, 70)
        Me.labMS.TabIndex = 0
        Me.labMS.Text = "请输入充值密码"
        Me.labMS.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox2.BackgroundImage = CType(resources.GetObject("PictureBox2.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox2.Location = New System.Drawing.Point(0, 198)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(414, 3)
        Me.PictureBox2.TabIndex = 33
        Me.PictureBox2.TabStop = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Black
        Me.Label2.Font = New System.Drawing.Font("微软雅黑", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlLight
        Me.Label2.Location = New System.Drawing.Point(54, 159)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(295, 23)
        Me.Label2.TabIndex = 32
        Me.Label2.Text = "(提示:按回车确认,按ESC取消)"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'NumKey1
        '
        Me.NumKey1.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.NumKey1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NumKey1.Controls.Add(Me.bEnter)
        Me.NumKey1.Controls.Add(Me.bEsc)
        Me.NumKey1.Controls.Add(Me.bcr)
        Me.NumKey1.Controls.Add(Me.bd)
        Me.NumKey1.Controls.Add(Me.b00)
        Me.NumKey1.Controls.Add(Me.b0)
        Me.NumKey1.Controls.Add(Me.bq)
        Me.NumKey1.Controls.Add(Me.b3)
        Me.NumKey1.Controls.Add(Me.b2)
        Me.NumKey1.Controls.Add(Me.b1)
        Me.NumKey1.Controls.Add(Me.bj)
        Me.NumKey1.Controls.Add(Me.b6)
        Me.NumKey1.Controls.Add(Me.b5)
        Me.NumKey1.Controls.Add(Me.b4)
        Me.NumKey1.Controls.Add(Me.ba)
        Me.NumKey1.Controls.Add(Me.b9)
        Me.NumKey1.Controls.Add(Me.b8)
        Me.NumKey1.Controls.Add(Me.b7)
        Me.NumKey1.Dock = System.Windows.Forms.DockStyle.Right
        Me.NumKey1.ForeColor = System.Drawing.Color.Black
        Me.NumKey1.Location = New System.Drawing.Point(422, 0)
        Me.NumKey1.Name = "NumKey1"
        Me.NumKey1.Size = New System.Drawing.Size(246, 305)
        Me.NumKey1.TabIndex = 35
        Me.NumKey1.theme = TouchPro.NumKey.E_theme.star
        '
        'bEnter
        '
        Me.bEnter.BackColor = System.Drawing.Color.Black
        Me.bEnter.clickColor = System.Drawing.Color.Red
        Me.bEnter.Cursor = System.Windows.Forms.Cursors.Hand
        Me.bEnter.Font = New System.Drawing.Font("Arial Black", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bEnter.ForeColor = System.Drawing.Color.White
        Me.bEnter.Location = New System.Drawing.Point(124, 245)
        Me.bEnter.Name = "bEnter"
        Me.bEnter.ObjMe = Nothing
        Me.bEnter.oldColor = System.Drawing.Color.Black
        Me.bEnter.Size = New System.Drawing.Size(118, 57)
        Me.bEnter.TabIndex = 17
        Me.bEnter.Text = "回车"
        Me.bEnter.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.bEnter.touchSendText = False
        '
        'bEsc
        '
        Me.bEsc.BackColor = System.Drawing.Color.Black
        Me.bEsc.clickColor = System.Drawing.Color.Red
        Me.bEsc.Cursor = System.Windows.Forms.Cursors.Hand
        Me.bEsc.Font = New System.Drawing.Font("Arial Black", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bEsc.ForeColor = System.Drawing.Color.White
        Me.bEsc.Location = New System.Drawing.Point(2, 245)
        Me.bEsc.Name = "bEsc"
        Me.bEsc.ObjMe = Nothing
        Me.bEsc.oldColor = System.Drawing.Color.Black
        Me.bEsc.Size = New System.Drawing.Size(119, 57)
        Me.bEsc.TabIndex = 16
        Me.bEsc.Text = "Esc"
        Me.bEsc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.bEsc.touchSendText = False
        '
        'bcr
        '
        Me.bcr.BackColor = System.Drawing.Color.Black
        Me.bcr.clickColor = System.Drawing.Color.Red
        Me.bcr.Cursor = System.Windows.Forms.Cursors.Hand
        Me.bcr.Font = New System.Drawing.Font("Arial Black", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bcr.ForeColor = System.Drawing.Color.White
        Me.bcr.Location = New System.Drawing.Point(186, 185)
        Me.bcr.Name = "bcr"
        Me.bcr.ObjMe = Nothing
        Me.bcr.oldColor = System.Drawing.Color.Black
        Me.bcr.Size = New System.Drawing.Size(57, 57)
        Me.bcr.TabIndex = 15
        Me.bcr.Text = "Cr"
        Me.bcr.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.bcr.touchSendText = False
        '
        'bd
        '
        Me.bd.BackColor = System.Drawing.Color.Black
        Me.bd.clickColor = System.Drawing.Color.Red
        Me.bd.Cursor = System.Windows.Forms.Cursors.Hand
        Me.bd.Font = New System.Drawing.Font("Arial Black", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bd.ForeColor = System.Drawing.Color.White
        Me.bd.Location = New System.Drawing.Point(124, 185)
        Me.bd.Name = "bd"
        Me.bd.ObjMe = Nothing
        Me.bd.oldColor = System.Drawing.Color.Black
        Me.bd.Size = New System.Drawing.Size(57, 57)
        Me.bd.TabIndex = 14
        Me.bd.Text = "."
        Me.bd.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.bd.touchSendText = False
        '
        'b00
        '
        Me.b00.BackColor = System.Drawing.Color.Black
        Me.b00.clickColor = System.Drawing.Color.Red
        Me.b00.Cursor = System.Windows.Forms.Cursors.Hand
        Me.b00.Font = New System.Drawing.Font("宋体", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.b00.ForeColor = System.Drawing.Color.White
        Me.b00.Location = New System.Drawing.Point(63, 185)
        Me.b00.Name = "b00"
        Me.b00.ObjMe = Nothing
        Me.b00.oldColor = System.Drawing.Color.Black
        Me.b00.Size = New System.Drawing.Size(57, 57)
        Me.b00.TabIndex = 13
        Me.b00.Text = "00"
        Me.b00.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.b00.touchSendText = False
        '
        'b0
        '
        Me.b0.BackColor = System.Drawing.Color.Black
        Me.b0.clickColor = System.Drawing.Color.Red
        Me.b0.Cursor = System.Windows.Forms.Cursors.Hand
        Me.b0.Font = New System.Drawing.Font("宋体", 42.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.b0.ForeColor = System.Drawing.Color.White
        Me.b0.Location = New System.Drawing.Point(2, 185)
        Me.b0.Name = "b0"
        Me.b0.ObjMe = Nothing
        Me.b0.oldColor = System.Drawing.Color.Black
        Me.b0.Size = New System.Drawing.Size(57, 57)
        Me.b0.TabIndex = 12
        Me.b0.Text = "0"
        Me.b0.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.b0.touchSendText = False
        '
        'bq
        '
        Me.bq.BackColor = System.Drawing.Color.Black
        Me.bq.clickColor = System.Drawing.Color.Red
        Me.bq.Cursor = System.Windows.Forms.Cursors.Hand
        Me.bq.Font = New System.Drawing.Font("宋体", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.bq.ForeColor = System.Drawing.Color.White
        Me.bq.Location = New System.Drawing.Point(186, 124)
        Me.bq.Name = "bq"
        Me.bq.ObjMe = Nothing
        Me.bq.oldColor = System.Drawing.Color.Black
        Me.bq.Size = New System.Drawing.Size(57, 57)
        Me.bq.TabIndex = 11
        Me.bq.Text = "清"
        Me.bq.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.bq.touchSendText = False
        '
        'b3
        '
        Me.b3.BackColor = System.Drawing.Color.Black
        Me.b3.clickColor = System.Drawing.Color.Red
        Me.b3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.b3.Font = New System.Drawing.Font("宋体", 42.0!, System.Drawing.FontStyle.Bold)
        Me.b3.ForeColor = System.Drawing.Color.White
        Me.b3.Location = New System.Drawing.Point(124, 124)
        Me.b3.Name = "b3"
        Me.b3.ObjMe = Nothing
        Me.b3.oldColor = System.Drawing.Color.Black
        Me.b3.Size = New System.Drawing.Size(57, 57)
        Me.b3.TabIndex = 10
        Me.b3.Text = "3"
        Me.b3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.b3.touchSendText = False
        '
        'b2
        '
        Me.b2.BackColor = System.Drawing.Color.Black
        Me.b2.clickColor = System.Drawing.Color.Red
        Me.b2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.b2.Font = New System.Drawing.Font("宋体", 42.0!, System.Drawing.FontStyle.Bold)
        Me.b2.ForeColor = System.Drawing.Color.White
        Me.b2.Location = New System.Drawing.Point(63, 124)
        Me.b2.Name = "b2"
        Me.b2.ObjMe = Nothing
        Me.b2.oldColor = System.Drawing.Color.Black
        Me.b2.Size = New System.Drawing.Size(57, 57)
        Me.b2.TabIndex = 9
        Me.b2.Text = "2"
        Me.b2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.b2.touchSendText = False
        '
        'b1
        '
        Me.b1.BackColor = System.Drawing.Color.Black
        Me.b1.clickColor = System.Drawing.Color.Red
        Me.b1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.b1.Font = New System.Drawing.Font("宋体", 42.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.b1.ForeColor = System.Drawing.Color.White
        Me.b1.Location = New System.Drawing.Point(2, 124)
        Me.b1.Name = "b1"
        Me.b1.ObjMe = Nothing
        Me.b1.oldColor = System.Drawing.Color.Black
        Me.b1.Size = New System.Drawing.Size(57, 57)
        Me.b1.TabIndex = 8
        Me.b1.Text = "1"
        Me.b1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.b1.touchSendText = False
        '
        'bj
        '
        Me.bj.BackColor = System.Drawing.Color.Black
        Me.bj.clickColor = System.Drawing.Color.Red
        Me.bj.Cursor = System.Windows.Forms.Cursors.Hand
        Me.bj.Font = New System.Drawing.Font("宋体", 42.0!, System.Drawing.FontStyle.Bold)
        Me.bj.ForeColor = System.Drawing.Color.White
        Me.bj.Location = New System.Drawing.Point(186, 63)
        Me.bj.Name = "bj"
        Me.bj.ObjMe = Nothing
        Me.bj.oldColor = System.Drawing.Color.Black
        Me.bj.Size = New System.Drawing.Size(57, 57)
        Me.bj.TabIndex = 7
        Me.bj.Text = "-"
        Me.bj.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.bj.touchSendText = False
        '
        'b6
        '
        Me.b6.BackColor = System.Drawing.Color.Black
        Me.b6.clickColor = System.Drawing.Color.Red
        Me.b6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.b6.Font = New System.Drawing.Font("宋体", 42.0!, System.Drawing.FontStyle.Bold)
        Me.b6.ForeColor = System.Drawing.Color.White
        Me.b6.Location = New System.Drawing.Point(124, 63)
        Me.b6.Name = "b6"
        Me.b6.ObjMe = Nothing
        Me.b6.oldColor = System.Drawing.Color.Black
        Me.b6.Size = New System.Drawing.Size(57, 57)
        Me.b6.TabIndex = 6
        Me.b6.Text = "6"
        Me.b6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.b6.touchSendText = False
        '
        'b5
        '
        Me.b5.BackColor = System.Drawing.Color.Black
        Me.b5.clickColor = System.Drawing.Color.Red
        Me.b5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.b5.Font = New System.Drawing.Font("宋体", 42.0!, System.Drawing.FontStyle.Bold)
        Me.b5.ForeColor = System.Drawing.Color.White
        Me.b5.Location = New System.Drawing.Point(63, 63)
        Me.b5.Name = "b5"
        Me.b5.ObjMe = Nothing
        Me.b5.oldColor = System.Drawing.Color.Black
        Me.b5.Size = New System.Drawing.Size(57, 57)
        Me.b5.TabIndex = 5
        Me.b5.Text = "5"
        Me.b5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.b5.touchSendText = False
        '
        'b4
        '
        Me.b4.BackColor = System.Drawing.Color.Black
        Me.b4.clickColor = System.Drawing.Color.Red
        Me.b4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.b4.Font = New System.Drawing.Font("宋体", 42.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.b4.ForeColor = System.Drawing.Color.White
        Me.b4.Location = New System.Drawing.Point(2, 63)
        Me.b4.Name = "b4"
        Me.b4.ObjMe = Nothing
        Me.b4.oldColor = System.Drawing.Color.Black
        Me.b4.Size = New System.Drawing.Size(57, 57)
        Me.b4.TabIndex = 4
        Me.b4.Text = "4"
        Me.b4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.b4.touchSendText = False
        '
        'ba
        '
        Me.ba.BackColor = System.Drawing.Color.Black
        Me.ba.clickColor = System.Drawing.Color.Red
        Me.ba.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ba.Font = New System.Drawing.Font("宋体", 42.0!, System.Drawing.FontStyle.Bold)
        Me.ba.ForeColor = System.Drawing.Color.White
        Me.ba.Location = New System.Drawing.Point(186, 3)
        Me.ba.Name = "ba"
        Me.ba.ObjMe = Nothing
        Me.ba.oldColor = System.Drawing.Color.Black
        Me.ba.Size = New System.Drawing.Size(57, 57)
        Me.ba.TabIndex = 3
        Me.ba.Text = "+"
        Me.ba.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ba.touchSendText = False
        '
        'b9
        '
        Me.b9.BackColor = System.Drawing.Color.Black
        Me.b9.clickColor = System.Drawing.Color.Red
        Me.b9.Cursor = System.Windows.Forms.Cursors.Hand
        Me.b9.Font = New System.Drawing.Font("宋体", 42.0!, System.Drawing.FontStyle.Bold)
        Me.b9.ForeColor = System.Drawing.Color.White
        Me.b9.Location = New System.Drawing.Point(124, 3)
        Me.b9.Name = "b9"
        Me.b9.ObjMe = Nothing
        Me.b9.oldColor = System.Drawing.Color.Black
        Me.b9.Size = New System.Drawing.Size(57, 57)
        Me.b9.TabIndex = 2
        Me.b9.Text = "9"
        Me.b9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.b9.touchSendText = False
        '
        'b8
        '
        Me.b8.BackColor = System.Drawing.Color.Black
        Me.b8.clickColor = System.Drawing.Color.Red
        Me.b8.Cursor = System.Windows.Forms.Cursors.Hand
        Me.b8.Font = New System.Drawing.Font("宋体", 42.0!, System.Drawing.FontStyle.Bold)
        Me.b8.ForeColor = System.Drawing.Color.White
        Me.b8.Location = New System.Drawing.Point(63, 3)
        Me.b8.Name = "b8"
        Me.b8.ObjMe = Nothing
        Me.b8.oldColor = System.Drawing.Color.Black
        Me.b8.Size = New System.Drawing.Size(57, 57)
        Me.b8.TabIndex = 1
        Me.b8.Text = "8"
        Me.b8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.b8.touchSendText = False
        '
        'b7
        '
        Me.b7.BackColor = System.Drawing.Color.Black
        Me.b7.clickColor = System.Drawing.Color.Red
        Me.b7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.b7.Font = New System.Drawing.Font("宋体", 42.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.b7.ForeColor = System.Drawing.Color.White
        Me.b7.Location = New System.Drawing.Point(2, 3)
        Me.b7.Name = "b7"
        Me.b7.ObjMe = Nothing
        Me.b7.oldColor = System.Drawing.Color.Black
        Me.b7.Size = New System.Drawing.Size(57, 57)
        Me.b7.TabIndex = 0
        Me.b7.Text = "7"
        Me.b7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.b7.touchSendText = False
        '
        'frmSr
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Red
        Me.ClientSize = New System.Drawing.Size(678, 315)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmSr"
        Me.Padding = New System.Windows.Forms.Padding(5)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmSr"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.NumKey1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents labMS As System.Windows.Forms.Label
    Friend WithEvents textValue As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents labOk As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents NumKey1 As TouchPro.NumKey
    Friend WithEvents bEnter As TouchPro.MicroLabel
    Friend WithEvents bEsc As TouchPro.MicroLabel
    Friend WithEvents bcr As TouchPro.MicroLabel
    Friend WithEvents bd As TouchPro.MicroLabel
    Friend WithEvents b00 As TouchPro.MicroLabel
    Friend WithEvents b0 As TouchPro.MicroLabel
    Friend WithEvents bq As TouchPro.MicroLabel
    Friend WithEvents b3 As TouchPro.MicroLabel
    Friend WithEvents b2 As TouchPro.MicroLabel
    Friend WithEvents b1 As TouchPro.MicroLabel
    Friend WithEvents bj As TouchPro.MicroLabel
    Friend WithEvents b6 As TouchPro.MicroLabel
    Friend WithEvents b5 As TouchPro.MicroLabel
    Friend WithEvents b4 As TouchPro.MicroLabel
    Friend WithEvents ba As TouchPro.MicroLabel
    Friend WithEvents b9 As TouchPro.MicroLabel
    Friend WithEvents b8 As TouchPro.MicroLabel
    Friend WithEvents b7 As TouchPro.MicroLabel
End Class
