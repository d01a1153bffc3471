<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VipDhItemV2
    Inherits GroupTools.iGroupItem

    'UserControl 重写 Dispose，以清理组件列表。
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
        Me.Pp = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.labCanDhsl = New System.Windows.Forms.Label()
        Me.labuse = New System.Windows.Forms.Label()
        Me.labRq = New System.Windows.Forms.Label()
        Me.labAllDh = New System.Windows.Forms.Label()
        Me.labKc = New System.Windows.Forms.Label()
        Me.labUseJf = New System.Windows.Forms.Label()
        Me.labLsj = New System.Windows.Forms.Label()
        Me.labSpno = New System.Windows.Forms.Label()
        Me.labLongmc = New System.Windows.Forms.Label()
        Me.Pp.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Pp
        '
        Me.Pp.BackColor = System.Drawing.Color.Black
        Me.Pp.Controls.Add(Me.Panel1)
        Me.Pp.Controls.Add(Me.labRq)
        Me.Pp.Controls.Add(Me.labAllDh)
        Me.Pp.Controls.Add(Me.labKc)
        Me.Pp.Controls.Add(Me.labUseJf)
        Me.Pp.Controls.Add(Me.labLsj)
        Me.Pp.Controls.Add(Me.labSpno)
        Me.Pp.Controls.Add(Me.labLongmc)
        Me.Pp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Pp.Location = New System.Drawing.Point(3, 3)
        Me.Pp.Name = "Pp"
        Me.Pp.Size = New System.Drawing.Size(155, 142)
        Me.Pp.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.labCanDhsl)
        Me.Panel1.Controls.Add(Me.labuse)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 118)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(155, 24)
        Me.Panel1.TabIndex = 79
        '
        'labCanDhsl
        '
        Me.labCanDhsl.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.labCanDhsl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.labCanDhsl.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labCanDhsl.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.labCanDhsl.Location = New System.Drawing.Point(85, 0)
        Me.labCanDhsl.Name = "labCanDhsl"
        Me.labCanDhsl.Size = New System.Drawing.Size(70, 24)
        Me.labCanDhsl.TabIndex = 76
        Me.labCanDhsl.Text = "剩余(99)"
        Me.labCanDhsl.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labuse
        '
        Me.labuse.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.labuse.Dock = System.Windows.Forms.DockStyle.Left
        Me.labuse.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labuse.ForeColor = System.Drawing.Color.Yellow
        Me.labuse.Location = New System.Drawing.Point(0, 0)
        Me.labuse.Name = "labuse"
        Me.labuse.Size = New System.Drawing.Size(85, 24)
        Me.labuse.TabIndex = 69
        Me.labuse.Text = "(99)999999"
        Me.labuse.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.labuse.Visible = False
        '
        'labRq
        '
        Me.labRq.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
        Me.labRq.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labRq.ForeColor = System.Drawing.Color.White
        Me.labRq.Location = New System.Drawing.Point(-1, 89)
        Me.labRq.Name = "labRq"
        Me.labRq.Size = New System.Drawing.Size(154, 26)
        Me.labRq.TabIndex = 78
        Me.labRq.Text = "2013-03-01 12:00:00" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "2013-04-01 12:00:00"
        Me.labRq.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labAllDh
        '
        Me.labAllDh.BackColor = System.Drawing.Color.Transparent
        Me.labAllDh.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labAllDh.ForeColor = System.Drawing.Color.White
        Me.labAllDh.Location = New System.Drawing.Point(-2, 70)
        Me.labAllDh.Name = "labAllDh"
        Me.labAllDh.Size = New System.Drawing.Size(155, 18)
        Me.labAllDh.TabIndex = 77
        Me.labAllDh.Text = "共被兑换:9999999次"
        '
        'labKc
        '
        Me.labKc.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.labKc.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labKc.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.labKc.Location = New System.Drawing.Point(63, 0)
        Me.labKc.Name = "labKc"
        Me.labKc.Size = New System.Drawing.Size(91, 17)
        Me.labKc.TabIndex = 75
        Me.labKc.Text = "存:999999"
        Me.labKc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labUseJf
        '
        Me.labUseJf.BackColor = System.Drawing.Color.Transparent
        Me.labUseJf.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labUseJf.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.labUseJf.Location = New System.Drawing.Point(-1, 54)
        Me.labUseJf.Name = "labUseJf"
        Me.labUseJf.Size = New System.Drawing.Size(154, 18)
        Me.labUseJf.TabIndex = 74
        Me.labUseJf.Text = "所需积分:99999.99"
        '
        'labLsj
        '
        Me.labLsj.BackColor = System.Drawing.Color.Transparent
        Me.labLsj.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labLsj.ForeColor = System.Drawing.Color.White
        Me.labLsj.Location = New System.Drawing.Point(0, 36)
        Me.labLsj.Name = "labLsj"
        Me.labLsj.Size = New System.Drawing.Size(153, 16)
        Me.labLsj.TabIndex = 73
        Me.labLsj.Text = "价值 (120.98元)"
        '
        'labSpno
        '
        Me.labSpno.BackColor = System.Drawing.Color.Transparent
        Me.labSpno.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labSpno.ForeColor = System.Drawing.Color.White
        Me.labSpno.Location = New System.Drawing.Point(0, 0)
        Me.labSpno.Name = "labSpno"
        Me.labSpno.Size = New System.Drawing.Size(85, 16)
        Me.labSpno.TabIndex = 72
        Me.labSpno.Text = "12345678"
        '
        'labLongmc
        '
        Me.labLongmc.BackColor = System.Drawing.Color.Transparent
        Me.labLongmc.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labLongmc.ForeColor = System.Drawing.Color.White
        Me.labLongmc.Location = New System.Drawing.Point(0, 19)
        Me.labLongmc.Name = "labLongmc"
        Me.labLongmc.Size = New System.Drawing.Size(147, 15)
        Me.labLongmc.TabIndex = 67
        Me.labLongmc.Text = "万达影城电影票"
        '
        'VipDhItemV2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.Controls.Add(Me.Pp)
        Me.Name = "VipDhItemV2"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.Size = New System.Drawing.Size(161, 148)
        Me.Pp.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Pp As System.Windows.Forms.Panel
    Friend WithEvents labUseJf As System.Windows.Forms.Label
    Friend WithEvents labLsj As System.Windows.Forms.Label
    Friend WithEvents labuse As System.Windows.Forms.Label
    Friend WithEvents labSpno As System.Windows.Forms.Label
    Friend WithEvents labLongmc As System.Windows.Forms.Label
    Friend WithEvents labKc As System.Windows.Forms.Label
    Friend WithEvents labCanDhsl As System.Windows.Forms.Label
    Friend WithEvents labAllDh As System.Windows.Forms.Label
    Friend WithEvents labRq As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel

End Class
