<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JzError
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.buttQuit = New System.Windows.Forms.Button()
        Me.buttPrint = New System.Windows.Forms.Button()
        Me.textVipOnlyid = New System.Windows.Forms.TextBox()
        Me.labVip = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Black
        Me.Panel1.Controls.Add(Me.buttQuit)
        Me.Panel1.Controls.Add(Me.buttPrint)
        Me.Panel1.Controls.Add(Me.textVipOnlyid)
        Me.Panel1.Controls.Add(Me.labVip)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(5, 5)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(659, 406)
        Me.Panel1.TabIndex = 0
        '
        'buttQuit
        '
        Me.buttQuit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.buttQuit.Font = New System.Drawing.Font("微软雅黑", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.buttQuit.ForeColor = System.Drawing.Color.White
        Me.buttQuit.Location = New System.Drawing.Point(369, 325)
        Me.buttQuit.Name = "buttQuit"
        Me.buttQuit.Size = New System.Drawing.Size(217, 62)
        Me.buttQuit.TabIndex = 4
        Me.buttQuit.Text = "退出"
        Me.buttQuit.UseVisualStyleBackColor = True
        '
        'buttPrint
        '
        Me.buttPrint.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.buttPrint.Font = New System.Drawing.Font("微软雅黑", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.buttPrint.ForeColor = System.Drawing.Color.White
        Me.buttPrint.Location = New System.Drawing.Point(81, 325)
        Me.buttPrint.Name = "buttPrint"
        Me.buttPrint.Size = New System.Drawing.Size(198, 62)
        Me.buttPrint.TabIndex = 0
        Me.buttPrint.Text = "打印vip核对码"
        Me.buttPrint.UseVisualStyleBackColor = True
        '
        'textVipOnlyid
        '
        Me.textVipOnlyid.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.textVipOnlyid.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textVipOnlyid.Font = New System.Drawing.Font("微软雅黑", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.textVipOnlyid.ForeColor = System.Drawing.Color.Silver
        Me.textVipOnlyid.Location = New System.Drawing.Point(11, 109)
        Me.textVipOnlyid.Multiline = True
        Me.textVipOnlyid.Name = "textVipOnlyid"
        Me.textVipOnlyid.ReadOnly = True
        Me.textVipOnlyid.Size = New System.Drawing.Size(628, 210)
        Me.textVipOnlyid.TabIndex = 2
        Me.textVipOnlyid.TabStop = False
        Me.textVipOnlyid.Text = "1234567890123456789012345678901234567890123456"
        Me.textVipOnlyid.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'labVip
        '
        Me.labVip.Font = New System.Drawing.Font("微软雅黑", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labVip.ForeColor = System.Drawing.Color.Cyan
        Me.labVip.Location = New System.Drawing.Point(75, 62)
        Me.labVip.Name = "labVip"
        Me.labVip.Size = New System.Drawing.Size(535, 44)
        Me.labVip.TabIndex = 1
        Me.labVip.Text = "有会员结账方式(请记住以下的数据进行查询)"
        Me.labVip.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Font = New System.Drawing.Font("微软雅黑", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(659, 62)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "结账发生错误"
        '
        'JzError
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Red
        Me.ClientSize = New System.Drawing.Size(669, 416)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "JzError"
        Me.Padding = New System.Windows.Forms.Padding(5)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "JzError"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents textVipOnlyid As System.Windows.Forms.TextBox
    Friend WithEvents labVip As System.Windows.Forms.Label
    Friend WithEvents buttQuit As System.Windows.Forms.Button
    Friend WithEvents buttPrint As System.Windows.Forms.Button
End Class
