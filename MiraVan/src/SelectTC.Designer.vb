<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectTC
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SelectTC))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.labSM = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.pOld = New System.Windows.Forms.PictureBox
        Me.pOk = New System.Windows.Forms.PictureBox
        Me.pEsc = New System.Windows.Forms.PictureBox
        Me.pDown = New System.Windows.Forms.PictureBox
        Me.pUp = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.IG = New GroupTools.IGroupI
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.pOld, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pOk, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pEsc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pUp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Black
        Me.Panel1.Controls.Add(Me.labSM)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(1, 1)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(475, 36)
        Me.Panel1.TabIndex = 0
        '
        'labSM
        '
        Me.labSM.BackColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.labSM.Dock = System.Windows.Forms.DockStyle.Fill
        Me.labSM.Font = New System.Drawing.Font("微软雅黑", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labSM.ForeColor = System.Drawing.Color.White
        Me.labSM.Location = New System.Drawing.Point(0, 0)
        Me.labSM.Name = "labSM"
        Me.labSM.Size = New System.Drawing.Size(475, 36)
        Me.labSM.TabIndex = 0
        Me.labSM.Text = "可以更换的商品"
        Me.labSM.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
        Me.Panel2.Controls.Add(Me.pOld)
        Me.Panel2.Controls.Add(Me.pOk)
        Me.Panel2.Controls.Add(Me.pEsc)
        Me.Panel2.Controls.Add(Me.pDown)
        Me.Panel2.Controls.Add(Me.pUp)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(1, 455)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(2)
        Me.Panel2.Size = New System.Drawing.Size(475, 110)
        Me.Panel2.TabIndex = 1
        '
        'pOld
        '
        Me.pOld.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pOld.Image = CType(resources.GetObject("pOld.Image"), System.Drawing.Image)
        Me.pOld.Location = New System.Drawing.Point(196, 32)
        Me.pOld.Name = "pOld"
        Me.pOld.Size = New System.Drawing.Size(70, 70)
        Me.pOld.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pOld.TabIndex = 6
        Me.pOld.TabStop = False
        Me.pOld.Visible = False
        '
        'pOk
        '
        Me.pOk.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pOk.Image = CType(resources.GetObject("pOk.Image"), System.Drawing.Image)
        Me.pOk.Location = New System.Drawing.Point(302, 31)
        Me.pOk.Name = "pOk"
        Me.pOk.Size = New System.Drawing.Size(70, 70)
        Me.pOk.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pOk.TabIndex = 5
        Me.pOk.TabStop = False
        '
        'pEsc
        '
        Me.pEsc.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pEsc.Image = CType(resources.GetObject("pEsc.Image"), System.Drawing.Image)
        Me.pEsc.Location = New System.Drawing.Point(398, 32)
        Me.pEsc.Name = "pEsc"
        Me.pEsc.Size = New System.Drawing.Size(70, 70)
        Me.pEsc.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pEsc.TabIndex = 4
        Me.pEsc.TabStop = False
        '
        'pDown
        '
        Me.pDown.BackColor = System.Drawing.Color.Transparent
        Me.pDown.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pDown.Image = CType(resources.GetObject("pDown.Image"), System.Drawing.Image)
        Me.pDown.Location = New System.Drawing.Point(96, 32)
        Me.pDown.Name = "pDown"
        Me.pDown.Size = New System.Drawing.Size(70, 70)
        Me.pDown.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pDown.TabIndex = 3
        Me.pDown.TabStop = False
        '
        'pUp
        '
        Me.pUp.BackColor = System.Drawing.Color.Transparent
        Me.pUp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pUp.Image = CType(resources.GetObject("pUp.Image"), System.Drawing.Image)
        Me.pUp.Location = New System.Drawing.Point(12, 31)
        Me.pUp.Name = "pUp"
        Me.pUp.Size = New System.Drawing.Size(70, 70)
        Me.pUp.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pUp.TabIndex = 2
        Me.pUp.TabStop = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Font = New System.Drawing.Font("微软雅黑", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Silver
        Me.Label1.Location = New System.Drawing.Point(2, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(471, 23)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "[上下]键选择[回车]确认促销[N/ESC]键取消"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'IG
        '
        Me.IG.AllowPaging = False
        Me.IG.AllowSelected = True
        Me.IG.AutoHeight = False
        Me.IG.AutoScroll = True
        Me.IG.BackColor = System.Drawing.Color.Black
        Me.IG.Dock = System.Windows.Forms.DockStyle.Fill
        Me.IG.Location = New System.Drawing.Point(1, 37)
        Me.IG.Mig = 1
        Me.IG.Name = "IG"
        Me.IG.NoSelectColor = System.Drawing.Color.White
        Me.IG.OpaCity = CType(100, Short)
        Me.IG.Page = 1
        Me.IG.SelectBorderColor = System.Drawing.Color.Blue
        Me.IG.SelectBorderstyle = System.Drawing.Drawing2D.DashStyle.Solid
        Me.IG.SelectBorderWidth = CType(3, Short)
        Me.IG.SelectColor = System.Drawing.Color.Green
        Me.IG.SelectImage = Nothing
        Me.IG.SelectImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.IG.SelectIndex = CType(-1, Short)
        Me.IG.SelectItem = Nothing
        Me.IG.SelectMode = GroupTools.IGroupI.SelectStyle.Bar
        Me.IG.SelectShowBorderStyle = False
        Me.IG.SetLayOut = GroupTools.IGroupI.LayoutStyle.Vertical
        Me.IG.SetRowType = GroupTools.IGroupI.RowType.AutoHieghtWidth
        Me.IG.ShowScrollbar = False
        Me.IG.Size = New System.Drawing.Size(475, 418)
        Me.IG.TabIndex = 2
        '
        'SelectTC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(477, 566)
        Me.Controls.Add(Me.IG)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "SelectTC"
        Me.Padding = New System.Windows.Forms.Padding(1)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        CType(Me.pOld, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pOk, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pEsc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pUp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents labSM As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pOk As System.Windows.Forms.PictureBox
    Friend WithEvents pEsc As System.Windows.Forms.PictureBox
    Friend WithEvents pDown As System.Windows.Forms.PictureBox
    Friend WithEvents pUp As System.Windows.Forms.PictureBox
    Friend WithEvents IG As GroupTools.IGroupI
    Friend WithEvents pOld As System.Windows.Forms.PictureBox
End Class
