<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectZs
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

    'Windows 窗体设计器必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.labSM = New System.Windows.Forms.Label()
        Me.P_Up = New System.Windows.Forms.Panel()
        Me.MicroLabel4 = New TouchPro.MicroLabel(Me.components)
        Me.MicroLabel3 = New TouchPro.MicroLabel(Me.components)
        Me.butt_Esc = New TouchPro.MicroLabel(Me.components)
        Me.MicroLabel2 = New TouchPro.MicroLabel(Me.components)
        Me.MicroLabel1 = New TouchPro.MicroLabel(Me.components)
        Me.butt_Up = New TouchPro.MicroLabel(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pShow = New System.Windows.Forms.Panel()
        Me.Panel1.SuspendLayout()
        Me.P_Up.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Black
        Me.Panel1.Controls.Add(Me.labSM)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(2, 2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(656, 35)
        Me.Panel1.TabIndex = 0
        '
        'labSM
        '
        Me.labSM.Dock = System.Windows.Forms.DockStyle.Fill
        Me.labSM.Font = New System.Drawing.Font("黑体", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labSM.ForeColor = System.Drawing.Color.Lime
        Me.labSM.Location = New System.Drawing.Point(0, 0)
        Me.labSM.Name = "labSM"
        Me.labSM.Size = New System.Drawing.Size(656, 35)
        Me.labSM.TabIndex = 0
        Me.labSM.Text = "Label1"
        Me.labSM.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'P_Up
        '
        Me.P_Up.BackColor = System.Drawing.Color.Black
        Me.P_Up.Controls.Add(Me.MicroLabel4)
        Me.P_Up.Controls.Add(Me.MicroLabel3)
        Me.P_Up.Controls.Add(Me.butt_Esc)
        Me.P_Up.Controls.Add(Me.MicroLabel2)
        Me.P_Up.Controls.Add(Me.MicroLabel1)
        Me.P_Up.Controls.Add(Me.butt_Up)
        Me.P_Up.Controls.Add(Me.Label1)
        Me.P_Up.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.P_Up.Location = New System.Drawing.Point(2, 352)
        Me.P_Up.Name = "P_Up"
        Me.P_Up.Padding = New System.Windows.Forms.Padding(2)
        Me.P_Up.Size = New System.Drawing.Size(656, 90)
        Me.P_Up.TabIndex = 1
        '
        'MicroLabel4
        '
        Me.MicroLabel4.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.MicroLabel4.clickColor = System.Drawing.Color.Red
        Me.MicroLabel4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.MicroLabel4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MicroLabel4.Font = New System.Drawing.Font("微软雅黑", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.MicroLabel4.ForeColor = System.Drawing.Color.Blue
        Me.MicroLabel4.Location = New System.Drawing.Point(541, 23)
        Me.MicroLabel4.Name = "MicroLabel4"
        Me.MicroLabel4.ObjMe = Nothing
        Me.MicroLabel4.oldColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.MicroLabel4.Size = New System.Drawing.Size(110, 59)
        Me.MicroLabel4.TabIndex = 28
        Me.MicroLabel4.Text = "确认促销"
        Me.MicroLabel4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.MicroLabel4.touchSendText = False
        '
        'MicroLabel3
        '
        Me.MicroLabel3.BackColor = System.Drawing.Color.Green
        Me.MicroLabel3.clickColor = System.Drawing.Color.Red
        Me.MicroLabel3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.MicroLabel3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MicroLabel3.Font = New System.Drawing.Font("微软雅黑", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.MicroLabel3.ForeColor = System.Drawing.Color.White
        Me.MicroLabel3.Location = New System.Drawing.Point(422, 24)
        Me.MicroLabel3.Name = "MicroLabel3"
        Me.MicroLabel3.ObjMe = Nothing
        Me.MicroLabel3.oldColor = System.Drawing.Color.Green
        Me.MicroLabel3.Size = New System.Drawing.Size(99, 59)
        Me.MicroLabel3.TabIndex = 27
        Me.MicroLabel3.Text = "不选[-]"
        Me.MicroLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.MicroLabel3.touchSendText = False
        '
        'butt_Esc
        '
        Me.butt_Esc.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.butt_Esc.clickColor = System.Drawing.Color.Fuchsia
        Me.butt_Esc.Cursor = System.Windows.Forms.Cursors.Hand
        Me.butt_Esc.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.butt_Esc.Font = New System.Drawing.Font("微软雅黑", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.butt_Esc.ForeColor = System.Drawing.Color.White
        Me.butt_Esc.Location = New System.Drawing.Point(5, 24)
        Me.butt_Esc.Name = "butt_Esc"
        Me.butt_Esc.ObjMe = Nothing
        Me.butt_Esc.oldColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.butt_Esc.Size = New System.Drawing.Size(109, 59)
        Me.butt_Esc.TabIndex = 26
        Me.butt_Esc.Text = "退出不促销"
        Me.butt_Esc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.butt_Esc.touchSendText = False
        '
        'MicroLabel2
        '
        Me.MicroLabel2.BackColor = System.Drawing.Color.Green
        Me.MicroLabel2.clickColor = System.Drawing.Color.Red
        Me.MicroLabel2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.MicroLabel2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MicroLabel2.Font = New System.Drawing.Font("微软雅黑", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.MicroLabel2.ForeColor = System.Drawing.Color.White
        Me.MicroLabel2.Location = New System.Drawing.Point(321, 24)
        Me.MicroLabel2.Name = "MicroLabel2"
        Me.MicroLabel2.ObjMe = Nothing
        Me.MicroLabel2.oldColor = System.Drawing.Color.Green
        Me.MicroLabel2.Size = New System.Drawing.Size(99, 59)
        Me.MicroLabel2.TabIndex = 25
        Me.MicroLabel2.Text = "选中[+]"
        Me.MicroLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.MicroLabel2.touchSendText = False
        '
        'MicroLabel1
        '
        Me.MicroLabel1.BackColor = System.Drawing.Color.Green
        Me.MicroLabel1.clickColor = System.Drawing.Color.Red
        Me.MicroLabel1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.MicroLabel1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MicroLabel1.Font = New System.Drawing.Font("微软雅黑", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.MicroLabel1.ForeColor = System.Drawing.Color.White
        Me.MicroLabel1.Location = New System.Drawing.Point(220, 22)
        Me.MicroLabel1.Name = "MicroLabel1"
        Me.MicroLabel1.ObjMe = Nothing
        Me.MicroLabel1.oldColor = System.Drawing.Color.Green
        Me.MicroLabel1.Size = New System.Drawing.Size(67, 59)
        Me.MicroLabel1.TabIndex = 24
        Me.MicroLabel1.Text = "向下"
        Me.MicroLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.MicroLabel1.touchSendText = False
        '
        'butt_Up
        '
        Me.butt_Up.BackColor = System.Drawing.Color.Green
        Me.butt_Up.clickColor = System.Drawing.Color.Red
        Me.butt_Up.Cursor = System.Windows.Forms.Cursors.Hand
        Me.butt_Up.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.butt_Up.Font = New System.Drawing.Font("微软雅黑", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.butt_Up.ForeColor = System.Drawing.Color.White
        Me.butt_Up.Location = New System.Drawing.Point(150, 22)
        Me.butt_Up.Name = "butt_Up"
        Me.butt_Up.ObjMe = Nothing
        Me.butt_Up.oldColor = System.Drawing.Color.Green
        Me.butt_Up.Size = New System.Drawing.Size(67, 59)
        Me.butt_Up.TabIndex = 23
        Me.butt_Up.Text = "向上"
        Me.butt_Up.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.butt_Up.touchSendText = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Black
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Font = New System.Drawing.Font("黑体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Lime
        Me.Label1.Location = New System.Drawing.Point(2, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(652, 17)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "[上下]键选择 [+号]键选中[-号]键取消选择 [回车]确认促销[N/ESC]键不促销"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pShow
        '
        Me.pShow.BackColor = System.Drawing.Color.Black
        Me.pShow.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pShow.Location = New System.Drawing.Point(2, 37)
        Me.pShow.Name = "pShow"
        Me.pShow.Size = New System.Drawing.Size(656, 315)
        Me.pShow.TabIndex = 2
        '
        'SelectZs
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(660, 444)
        Me.Controls.Add(Me.pShow)
        Me.Controls.Add(Me.P_Up)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "SelectZs"
        Me.Padding = New System.Windows.Forms.Padding(2)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Panel1.ResumeLayout(False)
        Me.P_Up.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents P_Up As System.Windows.Forms.Panel
    Friend WithEvents pShow As System.Windows.Forms.Panel
    Friend WithEvents labSM As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents butt_Up As TouchPro.MicroLabel
    Friend WithEvents MicroLabel4 As TouchPro.MicroLabel
    Friend WithEvents MicroLabel3 As TouchPro.MicroLabel
    Friend WithEvents butt_Esc As TouchPro.MicroLabel
    Friend WithEvents MicroLabel2 As TouchPro.MicroLabel
    Friend WithEvents MicroLabel1 As TouchPro.MicroLabel
End Class
