<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VipDhItem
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
        Me.labMemo = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.labUseJf = New System.Windows.Forms.Label
        Me.labSp = New System.Windows.Forms.Label
        Me.labKc = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'labMemo
        '
        Me.labMemo.BackColor = System.Drawing.Color.Transparent
        Me.labMemo.ForeColor = System.Drawing.Color.Yellow
        Me.labMemo.Location = New System.Drawing.Point(76, 71)
        Me.labMemo.Name = "labMemo"
        Me.labMemo.Size = New System.Drawing.Size(395, 27)
        Me.labMemo.TabIndex = 59
        Me.labMemo.Text = "(备注:可以城东万达店,长安路万千百货店使用,期限到2012-01-31号)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(看看备注2有什么变化)"
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.Green
        Me.Label12.Font = New System.Drawing.Font("微软雅黑", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Red
        Me.Label12.Location = New System.Drawing.Point(477, 21)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(132, 29)
        Me.Label12.TabIndex = 53
        Me.Label12.Text = "(2)"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Font = New System.Drawing.Font("微软雅黑", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.White
        Me.Label11.Location = New System.Drawing.Point(76, 47)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(145, 22)
        Me.Label11.TabIndex = 57
        Me.Label11.Text = "兑换本项所需积分:"
        '
        'labUseJf
        '
        Me.labUseJf.BackColor = System.Drawing.Color.Transparent
        Me.labUseJf.Font = New System.Drawing.Font("微软雅黑", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labUseJf.ForeColor = System.Drawing.Color.Red
        Me.labUseJf.Location = New System.Drawing.Point(227, 46)
        Me.labUseJf.Name = "labUseJf"
        Me.labUseJf.Size = New System.Drawing.Size(244, 22)
        Me.labUseJf.TabIndex = 55
        Me.labUseJf.Text = "10000000"
        Me.labUseJf.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labSp
        '
        Me.labSp.BackColor = System.Drawing.Color.Transparent
        Me.labSp.Font = New System.Drawing.Font("微软雅黑", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labSp.ForeColor = System.Drawing.Color.White
        Me.labSp.Location = New System.Drawing.Point(76, 3)
        Me.labSp.Name = "labSp"
        Me.labSp.Size = New System.Drawing.Size(395, 23)
        Me.labSp.TabIndex = 52
        Me.labSp.Text = "12345678 万达影城电影票 价值 (120.98元)"
        '
        'labKc
        '
        Me.labKc.BackColor = System.Drawing.Color.Transparent
        Me.labKc.Font = New System.Drawing.Font("微软雅黑", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labKc.ForeColor = System.Drawing.Color.White
        Me.labKc.Location = New System.Drawing.Point(76, 25)
        Me.labKc.Name = "labKc"
        Me.labKc.Size = New System.Drawing.Size(395, 23)
        Me.labKc.TabIndex = 60
        Me.labKc.Text = "库存量:9999999.99 总共兑换:259999.58"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Green
        Me.Label1.Font = New System.Drawing.Font("微软雅黑", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Red
        Me.Label1.Location = New System.Drawing.Point(477, 71)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(132, 29)
        Me.Label1.TabIndex = 61
        Me.Label1.Text = "999999.99"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label2.Font = New System.Drawing.Font("微软雅黑", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(477, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(132, 21)
        Me.Label2.TabIndex = 62
        Me.Label2.Text = "兑换数量"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label3.Font = New System.Drawing.Font("微软雅黑", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(477, 50)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(132, 21)
        Me.Label3.TabIndex = 63
        Me.Label3.Text = "扣减积分"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label4.Font = New System.Drawing.Font("微软雅黑", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(0, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(59, 101)
        Me.Label4.TabIndex = 64
        Me.Label4.Text = "123"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'VipDhItem
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.labMemo)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.labUseJf)
        Me.Controls.Add(Me.labKc)
        Me.Controls.Add(Me.labSp)
        Me.Name = "VipDhItem"
        Me.Size = New System.Drawing.Size(609, 101)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents labMemo As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents labUseJf As System.Windows.Forms.Label
    Friend WithEvents labSp As System.Windows.Forms.Label
    Friend WithEvents labKc As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label

End Class
