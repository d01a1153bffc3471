<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLshSeek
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLshSeek))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.IG = New GroupTools.IGroupI()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.pDown = New System.Windows.Forms.PictureBox()
        Me.pUp = New System.Windows.Forms.PictureBox()
        Me.pEsc = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.labTime = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.labLsh = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.pDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pUp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pEsc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Black
        Me.Panel1.Controls.Add(Me.IG)
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(3, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(707, 564)
        Me.Panel1.TabIndex = 0
        '
        'IG
        '
        Me.IG.AllowPaging = False
        Me.IG.AllowSelected = True
        Me.IG.AutoHeight = False
        Me.IG.AutoScroll = True
        Me.IG.BackColor = System.Drawing.Color.Transparent
        Me.IG.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.IG.Dock = System.Windows.Forms.DockStyle.Fill
        Me.IG.ForeColor = System.Drawing.Color.Green
        Me.IG.Location = New System.Drawing.Point(0, 42)
        Me.IG.Mig = 2
        Me.IG.Name = "IG"
        Me.IG.NoSelectColor = System.Drawing.Color.White
        Me.IG.OpaCity = CType(75, Short)
        Me.IG.Page = 1
        Me.IG.SelectBorderColor = System.Drawing.Color.Lime
        Me.IG.SelectBorderstyle = System.Drawing.Drawing2D.DashStyle.Solid
        Me.IG.SelectBorderWidth = CType(2, Short)
        Me.IG.SelectColor = System.Drawing.Color.Green
        Me.IG.SelectImage = Nothing
        Me.IG.SelectImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.IG.SelectIndex = CType(-1, Short)
        Me.IG.SelectItem = Nothing
        Me.IG.SelectMode = GroupTools.IGroupI.SelectStyle.NoDefault
        Me.IG.SelectShowBorderStyle = True
        Me.IG.SetLayOut = GroupTools.IGroupI.LayoutStyle.Left_Right
        Me.IG.SetRowType = GroupTools.IGroupI.RowType.Auto
        Me.IG.ShowScrollbar = False
        Me.IG.Size = New System.Drawing.Size(707, 451)
        Me.IG.TabIndex = 10
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.pDown)
        Me.Panel3.Controls.Add(Me.pUp)
        Me.Panel3.Controls.Add(Me.pEsc)
        Me.Panel3.Controls.Add(Me.PictureBox1)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 493)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(707, 71)
        Me.Panel3.TabIndex = 1
        '
        'pDown
        '
        Me.pDown.BackColor = System.Drawing.Color.Transparent
        Me.pDown.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pDown.Image = CType(resources.GetObject("pDown.Image"), System.Drawing.Image)
        Me.pDown.Location = New System.Drawing.Point(72, 11)
        Me.pDown.Name = "pDown"
        Me.pDown.Size = New System.Drawing.Size(58, 55)
        Me.pDown.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pDown.TabIndex = 35
        Me.pDown.TabStop = False
        '
        'pUp
        '
        Me.pUp.BackColor = System.Drawing.Color.Transparent
        Me.pUp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pUp.Image = CType(resources.GetObject("pUp.Image"), System.Drawing.Image)
        Me.pUp.Location = New System.Drawing.Point(4, 11)
        Me.pUp.Name = "pUp"
        Me.pUp.Size = New System.Drawing.Size(58, 55)
        Me.pUp.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pUp.TabIndex = 34
        Me.pUp.TabStop = False
        '
        'pEsc
        '
        Me.pEsc.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pEsc.Image = CType(resources.GetObject("pEsc.Image"), System.Drawing.Image)
        Me.pEsc.Location = New System.Drawing.Point(644, 11)
        Me.pEsc.Name = "pEsc"
        Me.pEsc.Size = New System.Drawing.Size(58, 55)
        Me.pEsc.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pEsc.TabIndex = 33
        Me.pEsc.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.BackgroundImage = CType(resources.GetObject("PictureBox1.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(707, 5)
        Me.PictureBox1.TabIndex = 32
        Me.PictureBox1.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.labTime)
        Me.Panel2.Controls.Add(Me.PictureBox2)
        Me.Panel2.Controls.Add(Me.labLsh)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(707, 42)
        Me.Panel2.TabIndex = 0
        '
        'labTime
        '
        Me.labTime.BackColor = System.Drawing.Color.Transparent
        Me.labTime.Dock = System.Windows.Forms.DockStyle.Left
        Me.labTime.Font = New System.Drawing.Font("微软雅黑", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labTime.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.labTime.Location = New System.Drawing.Point(0, 0)
        Me.labTime.Name = "labTime"
        Me.labTime.Size = New System.Drawing.Size(321, 37)
        Me.labTime.TabIndex = 34
        Me.labTime.Text = "销售时间:"
        Me.labTime.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox2.BackgroundImage = CType(resources.GetObject("PictureBox2.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PictureBox2.Location = New System.Drawing.Point(0, 37)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(707, 5)
        Me.PictureBox2.TabIndex = 32
        Me.PictureBox2.TabStop = False
        '
        'labLsh
        '
        Me.labLsh.BackColor = System.Drawing.Color.Transparent
        Me.labLsh.Dock = System.Windows.Forms.DockStyle.Fill
        Me.labLsh.Font = New System.Drawing.Font("微软雅黑", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labLsh.ForeColor = System.Drawing.Color.White
        Me.labLsh.Location = New System.Drawing.Point(0, 0)
        Me.labLsh.Name = "labLsh"
        Me.labLsh.Size = New System.Drawing.Size(707, 42)
        Me.labLsh.TabIndex = 33
        Me.labLsh.Text = "流水号:1234567890000"
        Me.labLsh.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmLshSeek
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(12.0!, 27.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Red
        Me.ClientSize = New System.Drawing.Size(713, 570)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("微软雅黑", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ForeColor = System.Drawing.Color.White
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Margin = New System.Windows.Forms.Padding(6, 7, 6, 7)
        Me.Name = "frmLshSeek"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmLshSeek"
        Me.Panel1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        CType(Me.pDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pUp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pEsc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents labLsh As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents pEsc As System.Windows.Forms.PictureBox
    Friend WithEvents pDown As System.Windows.Forms.PictureBox
    Friend WithEvents pUp As System.Windows.Forms.PictureBox
    Friend WithEvents IG As GroupTools.IGroupI
    Friend WithEvents labTime As System.Windows.Forms.Label
End Class
