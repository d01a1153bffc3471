<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ParaRight_touch
    Inherits System.Windows.Forms.UserControl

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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ParaRight_touch))
        Me.pPara = New System.Windows.Forms.Panel
        Me.labLsh = New TouchPro.MicroLabel(Me.components)
        Me.labSky = New TouchPro.MicroLabel(Me.components)
        Me.labSc = New TouchPro.MicroLabel(Me.components)
        Me.PictureBox2 = New TouchPro.MicroPic(Me.components)
        Me.labNy = New TouchPro.MicroLabel(Me.components)
        Me.MicroPic1 = New TouchPro.MicroPic(Me.components)
        Me.pPara.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MicroPic1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pPara
        '
        Me.pPara.Controls.Add(Me.MicroPic1)
        Me.pPara.Controls.Add(Me.labLsh)
        Me.pPara.Controls.Add(Me.labSky)
        Me.pPara.Controls.Add(Me.labSc)
        Me.pPara.Controls.Add(Me.PictureBox2)
        Me.pPara.Controls.Add(Me.labNy)
        Me.pPara.Dock = System.Windows.Forms.DockStyle.Top
        Me.pPara.Location = New System.Drawing.Point(0, 0)
        Me.pPara.Name = "pPara"
        Me.pPara.Size = New System.Drawing.Size(240, 83)
        Me.pPara.TabIndex = 22
        '
        'labLsh
        '
        Me.labLsh.BackColor = System.Drawing.Color.Black
        Me.labLsh.clickColor = System.Drawing.Color.Black
        Me.labLsh.Dock = System.Windows.Forms.DockStyle.Fill
        Me.labLsh.Font = New System.Drawing.Font("微软雅黑", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labLsh.ForeColor = System.Drawing.Color.White
        Me.labLsh.Location = New System.Drawing.Point(0, 54)
        Me.labLsh.Name = "labLsh"
        Me.labLsh.ObjMe = Nothing
        Me.labLsh.oldColor = System.Drawing.Color.Black
        Me.labLsh.Size = New System.Drawing.Size(240, 29)
        Me.labLsh.TabIndex = 27
        Me.labLsh.Text = "当前流水号:000125"
        Me.labLsh.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.labLsh.touchSendText = False
        '
        'labSky
        '
        Me.labSky.BackColor = System.Drawing.Color.Black
        Me.labSky.clickColor = System.Drawing.Color.Black
        Me.labSky.Dock = System.Windows.Forms.DockStyle.Top
        Me.labSky.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labSky.ForeColor = System.Drawing.Color.White
        Me.labSky.Location = New System.Drawing.Point(0, 39)
        Me.labSky.Name = "labSky"
        Me.labSky.ObjMe = Nothing
        Me.labSky.oldColor = System.Drawing.Color.Black
        Me.labSky.Size = New System.Drawing.Size(240, 15)
        Me.labSky.TabIndex = 25
        Me.labSky.Text = "收款人员:0001 一店收款员"
        Me.labSky.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.labSky.touchSendText = False
        '
        'labSc
        '
        Me.labSc.BackColor = System.Drawing.Color.Black
        Me.labSc.clickColor = System.Drawing.Color.Black
        Me.labSc.Dock = System.Windows.Forms.DockStyle.Top
        Me.labSc.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labSc.ForeColor = System.Drawing.Color.White
        Me.labSc.Location = New System.Drawing.Point(0, 25)
        Me.labSc.Name = "labSc"
        Me.labSc.ObjMe = Nothing
        Me.labSc.oldColor = System.Drawing.Color.Black
        Me.labSc.Size = New System.Drawing.Size(240, 14)
        Me.labSc.TabIndex = 24
        Me.labSc.Text = "门店信息:0001 南京路门店"
        Me.labSc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.labSc.touchSendText = False
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox2.BackgroundImage = CType(resources.GetObject("PictureBox2.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox2.clickColor = System.Drawing.Color.Red
        Me.PictureBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.PictureBox2.Location = New System.Drawing.Point(0, 24)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.oldColor = System.Drawing.SystemColors.Control
        Me.PictureBox2.Size = New System.Drawing.Size(240, 1)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox2.TabIndex = 23
        Me.PictureBox2.TabStop = False
        '
        'labNy
        '
        Me.labNy.BackColor = System.Drawing.Color.Black
        Me.labNy.clickColor = System.Drawing.Color.Black
        Me.labNy.Dock = System.Windows.Forms.DockStyle.Top
        Me.labNy.Font = New System.Drawing.Font("微软雅黑", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labNy.ForeColor = System.Drawing.Color.White
        Me.labNy.Location = New System.Drawing.Point(0, 0)
        Me.labNy.Name = "labNy"
        Me.labNy.ObjMe = Nothing
        Me.labNy.oldColor = System.Drawing.Color.Black
        Me.labNy.Size = New System.Drawing.Size(240, 24)
        Me.labNy.TabIndex = 22
        Me.labNy.Text = "结算日期:2010-04-17"
        Me.labNy.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.labNy.touchSendText = False
        '
        'MicroPic1
        '
        Me.MicroPic1.BackColor = System.Drawing.Color.Transparent
        Me.MicroPic1.BackgroundImage = CType(resources.GetObject("MicroPic1.BackgroundImage"), System.Drawing.Image)
        Me.MicroPic1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.MicroPic1.clickColor = System.Drawing.Color.Red
        Me.MicroPic1.Dock = System.Windows.Forms.DockStyle.Top
        Me.MicroPic1.Location = New System.Drawing.Point(0, 54)
        Me.MicroPic1.Name = "MicroPic1"
        Me.MicroPic1.oldColor = System.Drawing.SystemColors.Control
        Me.MicroPic1.Size = New System.Drawing.Size(240, 1)
        Me.MicroPic1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.MicroPic1.TabIndex = 28
        Me.MicroPic1.TabStop = False
        '
        'ParaRight_touch
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.pPara)
        Me.Name = "ParaRight_touch"
        Me.Size = New System.Drawing.Size(240, 88)
        Me.pPara.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MicroPic1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pPara As System.Windows.Forms.Panel
    Friend WithEvents labLsh As TouchPro.MicroLabel
    Friend WithEvents labSky As TouchPro.MicroLabel
    Friend WithEvents labSc As TouchPro.MicroLabel
    Friend WithEvents labNy As TouchPro.MicroLabel
    Friend WithEvents PictureBox2 As TouchPro.MicroPic
    Friend WithEvents MicroPic1 As TouchPro.MicroPic

End Class
