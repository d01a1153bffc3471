<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQuickSl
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmQuickSl))
        Me.pSet = New System.Windows.Forms.Panel
        Me.cheenter = New System.Windows.Forms.CheckBox
        Me.chesl = New System.Windows.Forms.CheckBox
        Me.pOther = New System.Windows.Forms.Panel
        Me.item15 = New TouchPro.MicroLabel(Me.components)
        Me.item14 = New TouchPro.MicroLabel(Me.components)
        Me.item13 = New TouchPro.MicroLabel(Me.components)
        Me.item12 = New TouchPro.MicroLabel(Me.components)
        Me.item11 = New TouchPro.MicroLabel(Me.components)
        Me.item10 = New TouchPro.MicroLabel(Me.components)
        Me.item9 = New TouchPro.MicroLabel(Me.components)
        Me.item8 = New TouchPro.MicroLabel(Me.components)
        Me.Lp = New TouchPro.MicroLabel(Me.components)
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.labQuick = New TouchPro.MicroLabel(Me.components)
        Me.item7 = New TouchPro.MicroLabel(Me.components)
        Me.item6 = New TouchPro.MicroLabel(Me.components)
        Me.item5 = New TouchPro.MicroLabel(Me.components)
        Me.item4 = New TouchPro.MicroLabel(Me.components)
        Me.item3 = New TouchPro.MicroLabel(Me.components)
        Me.item2 = New TouchPro.MicroLabel(Me.components)
        Me.Item1 = New TouchPro.MicroLabel(Me.components)
        Me.Item0 = New TouchPro.MicroLabel(Me.components)
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.labNextPage = New TouchPro.MicroLabel(Me.components)
        Me.labPervPage = New TouchPro.MicroLabel(Me.components)
        Me.buttQuit = New TouchPro.MicroLabel(Me.components)
        Me.labQuit = New TouchPro.MicroLabel(Me.components)
        Me.labSetSf = New TouchPro.MicroLabel(Me.components)
        Me.s_Key = New TouchPro.NumKey_S
        Me.labText = New TouchPro.MicroLabel(Me.components)
        Me.pSet.SuspendLayout()
        Me.pOther.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pSet
        '
        Me.pSet.Controls.Add(Me.cheenter)
        Me.pSet.Controls.Add(Me.chesl)
        Me.pSet.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pSet.Dock = System.Windows.Forms.DockStyle.Top
        Me.pSet.Location = New System.Drawing.Point(0, 0)
        Me.pSet.Name = "pSet"
        Me.pSet.Size = New System.Drawing.Size(238, 23)
        Me.pSet.TabIndex = 9
        '
        'cheenter
        '
        Me.cheenter.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cheenter.Font = New System.Drawing.Font("宋体", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.cheenter.ForeColor = System.Drawing.Color.White
        Me.cheenter.Location = New System.Drawing.Point(107, 0)
        Me.cheenter.Name = "cheenter"
        Me.cheenter.Size = New System.Drawing.Size(108, 24)
        Me.cheenter.TabIndex = 1
        Me.cheenter.Text = "回车关闭"
        Me.cheenter.UseVisualStyleBackColor = True
        '
        'chesl
        '
        Me.chesl.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chesl.Font = New System.Drawing.Font("宋体", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.chesl.ForeColor = System.Drawing.Color.White
        Me.chesl.Location = New System.Drawing.Point(1, 0)
        Me.chesl.Name = "chesl"
        Me.chesl.Size = New System.Drawing.Size(108, 24)
        Me.chesl.TabIndex = 0
        Me.chesl.Text = "数量关闭"
        Me.chesl.UseVisualStyleBackColor = True
        '
        'pOther
        '
        Me.pOther.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.pOther.Controls.Add(Me.item15)
        Me.pOther.Controls.Add(Me.item14)
        Me.pOther.Controls.Add(Me.item13)
        Me.pOther.Controls.Add(Me.item12)
        Me.pOther.Controls.Add(Me.item11)
        Me.pOther.Controls.Add(Me.item10)
        Me.pOther.Controls.Add(Me.item9)
        Me.pOther.Controls.Add(Me.item8)
        Me.pOther.Controls.Add(Me.Lp)
        Me.pOther.Controls.Add(Me.PictureBox1)
        Me.pOther.Controls.Add(Me.labQuick)
        Me.pOther.Controls.Add(Me.item7)
        Me.pOther.Controls.Add(Me.item6)
        Me.pOther.Controls.Add(Me.item5)
        Me.pOther.Controls.Add(Me.item4)
        Me.pOther.Controls.Add(Me.item3)
        Me.pOther.Controls.Add(Me.item2)
        Me.pOther.Controls.Add(Me.Item1)
        Me.pOther.Controls.Add(Me.Item0)
        Me.pOther.Controls.Add(Me.Panel2)
        Me.pOther.Cursor = System.Windows.Forms.Cursors.Default
        Me.pOther.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pOther.Location = New System.Drawing.Point(0, 262)
        Me.pOther.Name = "pOther"
        Me.pOther.Size = New System.Drawing.Size(238, 400)
        Me.pOther.TabIndex = 11
        '
        'item15
        '
        Me.item15.BackColor = System.Drawing.Color.Green
        Me.item15.clickColor = System.Drawing.Color.Red
        Me.item15.Cursor = System.Windows.Forms.Cursors.Hand
        Me.item15.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.item15.Font = New System.Drawing.Font("微软雅黑", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.item15.ForeColor = System.Drawing.Color.White
        Me.item15.Location = New System.Drawing.Point(119, 312)
        Me.item15.Name = "item15"
        Me.item15.ObjMe = Nothing
        Me.item15.oldColor = System.Drawing.Color.Green
        Me.item15.Size = New System.Drawing.Size(115, 38)
        Me.item15.TabIndex = 35
        Me.item15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.item15.touchSendText = False
        '
        'item14
        '
        Me.item14.BackColor = System.Drawing.Color.Green
        Me.item14.clickColor = System.Drawing.Color.Red
        Me.item14.Cursor = System.Windows.Forms.Cursors.Hand
        Me.item14.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.item14.Font = New System.Drawing.Font("微软雅黑", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.item14.ForeColor = System.Drawing.Color.White
        Me.item14.Location = New System.Drawing.Point(1, 312)
        Me.item14.Name = "item14"
        Me.item14.ObjMe = Nothing
        Me.item14.oldColor = System.Drawing.Color.Green
        Me.item14.Size = New System.Drawing.Size(115, 38)
        Me.item14.TabIndex = 34
        Me.item14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.item14.touchSendText = False
        '
        'item13
        '
        Me.item13.BackColor = System.Drawing.Color.Green
        Me.item13.clickColor = System.Drawing.Color.Red
        Me.item13.Cursor = System.Windows.Forms.Cursors.Hand
        Me.item13.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.item13.Font = New System.Drawing.Font("微软雅黑", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.item13.ForeColor = System.Drawing.Color.White
        Me.item13.Location = New System.Drawing.Point(119, 271)
        Me.item13.Name = "item13"
        Me.item13.ObjMe = Nothing
        Me.item13.oldColor = System.Drawing.Color.Green
        Me.item13.Size = New System.Drawing.Size(115, 38)
        Me.item13.TabIndex = 33
        Me.item13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.item13.touchSendText = False
        '
        'item12
        '
        Me.item12.BackColor = System.Drawing.Color.Green
        Me.item12.clickColor = System.Drawing.Color.Red
        Me.item12.Cursor = System.Windows.Forms.Cursors.Hand
        Me.item12.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.item12.Font = New System.Drawing.Font("微软雅黑", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.item12.ForeColor = System.Drawing.Color.White
        Me.item12.Location = New System.Drawing.Point(1, 271)
        Me.item12.Name = "item12"
        Me.item12.ObjMe = Nothing
        Me.item12.oldColor = System.Drawing.Color.Green
        Me.item12.Size = New System.Drawing.Size(115, 38)
        Me.item12.TabIndex = 32
        Me.item12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.item12.touchSendText = False
        '
        'item11
        '
        Me.item11.BackColor = System.Drawing.Color.Green
        Me.item11.clickColor = System.Drawing.Color.Red
        Me.item11.Cursor = System.Windows.Forms.Cursors.Hand
        Me.item11.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.item11.Font = New System.Drawing.Font("微软雅黑", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.item11.ForeColor = System.Drawing.Color.White
        Me.item11.Location = New System.Drawing.Point(119, 230)
        Me.item11.Name = "item11"
        Me.item11.ObjMe = Nothing
        Me.item11.oldColor = System.Drawing.Color.Green
        Me.item11.Size = New System.Drawing.Size(115, 38)
        Me.item11.TabIndex = 31
        Me.item11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.item11.touchSendText = False
        '
        'item10
        '
        Me.item10.BackColor = System.Drawing.Color.Green
        Me.item10.clickColor = System.Drawing.Color.Red
        Me.item10.Cursor = System.Windows.Forms.Cursors.Hand
        Me.item10.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.item10.Font = New System.Drawing.Font("微软雅黑", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.item10.ForeColor = System.Drawing.Color.White
        Me.item10.Location = New System.Drawing.Point(1, 230)
        Me.item10.Name = "item10"
        Me.item10.ObjMe = Nothing
        Me.item10.oldColor = System.Drawing.Color.Green
        Me.item10.Size = New System.Drawing.Size(115, 38)
        Me.item10.TabIndex = 30
        Me.item10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.item10.touchSendText = False
        '
        'item9
        '
        Me.item9.BackColor = System.Drawing.Color.Green
        Me.item9.clickColor = System.Drawing.Color.Red
        Me.item9.Cursor = System.Windows.Forms.Cursors.Hand
        Me.item9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.item9.Font = New System.Drawing.Font("微软雅黑", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.item9.ForeColor = System.Drawing.Color.White
        Me.item9.Location = New System.Drawing.Point(119, 189)
        Me.item9.Name = "item9"
        Me.item9.ObjMe = Nothing
        Me.item9.oldColor = System.Drawing.Color.Green
        Me.item9.Size = New System.Drawing.Size(115, 38)
        Me.item9.TabIndex = 29
        Me.item9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.item9.touchSendText = False
        '
        'item8
        '
        Me.item8.BackColor = System.Drawing.Color.Green
        Me.item8.clickColor = System.Drawing.Color.Red
        Me.item8.Cursor = System.Windows.Forms.Cursors.Hand
        Me.item8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.item8.Font = New System.Drawing.Font("微软雅黑", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.item8.ForeColor = System.Drawing.Color.White
        Me.item8.Location = New System.Drawing.Point(1, 189)
        Me.item8.Name = "item8"
        Me.item8.ObjMe = Nothing
        Me.item8.oldColor = System.Drawing.Color.Green
        Me.item8.Size = New System.Drawing.Size(115, 38)
        Me.item8.TabIndex = 28
        Me.item8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.item8.touchSendText = False
        '
        'Lp
        '
        Me.Lp.BackColor = System.Drawing.Color.Transparent
        Me.Lp.clickColor = System.Drawing.Color.Red
        Me.Lp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Lp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Lp.Font = New System.Drawing.Font("黑体", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Lp.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Lp.Location = New System.Drawing.Point(101, 0)
        Me.Lp.Name = "Lp"
        Me.Lp.ObjMe = Nothing
        Me.Lp.oldColor = System.Drawing.SystemColors.Control
        Me.Lp.Size = New System.Drawing.Size(111, 24)
        Me.Lp.TabIndex = 27
        Me.Lp.Text = "Page/Pages"
        Me.Lp.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Lp.touchSendText = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(0, 24)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(238, 3)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 26
        Me.PictureBox1.TabStop = False
        '
        'labQuick
        '
        Me.labQuick.clickColor = System.Drawing.Color.Red
        Me.labQuick.Cursor = System.Windows.Forms.Cursors.Hand
        Me.labQuick.Dock = System.Windows.Forms.DockStyle.Top
        Me.labQuick.Font = New System.Drawing.Font("黑体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labQuick.ForeColor = System.Drawing.Color.White
        Me.labQuick.Location = New System.Drawing.Point(0, 0)
        Me.labQuick.Name = "labQuick"
        Me.labQuick.ObjMe = Nothing
        Me.labQuick.oldColor = System.Drawing.SystemColors.Control
        Me.labQuick.Size = New System.Drawing.Size(238, 24)
        Me.labQuick.TabIndex = 25
        Me.labQuick.Text = "点击选择组"
        Me.labQuick.touchSendText = False
        '
        'item7
        '
        Me.item7.BackColor = System.Drawing.Color.Green
        Me.item7.clickColor = System.Drawing.Color.Red
        Me.item7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.item7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.item7.Font = New System.Drawing.Font("微软雅黑", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.item7.ForeColor = System.Drawing.Color.White
        Me.item7.Location = New System.Drawing.Point(119, 148)
        Me.item7.Name = "item7"
        Me.item7.ObjMe = Nothing
        Me.item7.oldColor = System.Drawing.Color.Green
        Me.item7.Size = New System.Drawing.Size(115, 38)
        Me.item7.TabIndex = 24
        Me.item7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.item7.touchSendText = False
        '
        'item6
        '
        Me.item6.BackColor = System.Drawing.Color.Green
        Me.item6.clickColor = System.Drawing.Color.Red
        Me.item6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.item6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.item6.Font = New System.Drawing.Font("微软雅黑", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.item6.ForeColor = System.Drawing.Color.White
        Me.item6.Location = New System.Drawing.Point(1, 148)
        Me.item6.Name = "item6"
        Me.item6.ObjMe = Nothing
        Me.item6.oldColor = System.Drawing.Color.Green
        Me.item6.Size = New System.Drawing.Size(115, 38)
        Me.item6.TabIndex = 23
        Me.item6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.item6.touchSendText = False
        '
        'item5
        '
        Me.item5.BackColor = System.Drawing.Color.Green
        Me.item5.clickColor = System.Drawing.Color.Red
        Me.item5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.item5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.item5.Font = New System.Drawing.Font("微软雅黑", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.item5.ForeColor = System.Drawing.Color.White
        Me.item5.Location = New System.Drawing.Point(119, 107)
        Me.item5.Name = "item5"
        Me.item5.ObjMe = Nothing
        Me.item5.oldColor = System.Drawing.Color.Green
        Me.item5.Size = New System.Drawing.Size(115, 38)
        Me.item5.TabIndex = 22
        Me.item5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.item5.touchSendText = False
        '
        'item4
        '
        Me.item4.BackColor = System.Drawing.Color.Green
        Me.item4.clickColor = System.Drawing.Color.Red
        Me.item4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.item4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.item4.Font = New System.Drawing.Font("微软雅黑", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.item4.ForeColor = System.Drawing.Color.White
        Me.item4.Location = New System.Drawing.Point(1, 107)
        Me.item4.Name = "item4"
        Me.item4.ObjMe = Nothing
        Me.item4.oldColor = System.Drawing.Color.Green
        Me.item4.Size = New System.Drawing.Size(115, 38)
        Me.item4.TabIndex = 21
        Me.item4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.item4.touchSendText = False
        '
        'item3
        '
        Me.item3.BackColor = System.Drawing.Color.Green
        Me.item3.clickColor = System.Drawing.Color.Red
        Me.item3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.item3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.item3.Font = New System.Drawing.Font("微软雅黑", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.item3.ForeColor = System.Drawing.Color.White
        Me.item3.Location = New System.Drawing.Point(119, 66)
        Me.item3.Name = "item3"
        Me.item3.ObjMe = Nothing
        Me.item3.oldColor = System.Drawing.Color.Green
        Me.item3.Size = New System.Drawing.Size(115, 38)
        Me.item3.TabIndex = 20
        Me.item3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.item3.touchSendText = False
        '
        'item2
        '
        Me.item2.BackColor = System.Drawing.Color.Green
        Me.item2.clickColor = System.Drawing.Color.Red
        Me.item2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.item2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.item2.Font = New System.Drawing.Font("微软雅黑", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.item2.ForeColor = System.Drawing.Color.White
        Me.item2.Location = New System.Drawing.Point(1, 66)
        Me.item2.Name = "item2"
        Me.item2.ObjMe = Nothing
        Me.item2.oldColor = System.Drawing.Color.Green
        Me.item2.Size = New System.Drawing.Size(115, 38)
        Me.item2.TabIndex = 19
        Me.item2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.item2.touchSendText = False
        '
        'Item1
        '
        Me.Item1.BackColor = System.Drawing.Color.Green
        Me.Item1.clickColor = System.Drawing.Color.Red
        Me.Item1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Item1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Item1.Font = New System.Drawing.Font("微软雅黑", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Item1.ForeColor = System.Drawing.Color.White
        Me.Item1.Location = New System.Drawing.Point(119, 25)
        Me.Item1.Name = "Item1"
        Me.Item1.ObjMe = Nothing
        Me.Item1.oldColor = System.Drawing.Color.Green
        Me.Item1.Size = New System.Drawing.Size(115, 38)
        Me.Item1.TabIndex = 18
        Me.Item1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Item1.touchSendText = False
        '
        'Item0
        '
        Me.Item0.BackColor = System.Drawing.Color.Green
        Me.Item0.clickColor = System.Drawing.Color.Red
        Me.Item0.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Item0.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Item0.Font = New System.Drawing.Font("微软雅黑", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Item0.ForeColor = System.Drawing.Color.White
        Me.Item0.Location = New System.Drawing.Point(1, 25)
        Me.Item0.Name = "Item0"
        Me.Item0.ObjMe = Nothing
        Me.Item0.oldColor = System.Drawing.Color.Green
        Me.Item0.Size = New System.Drawing.Size(115, 38)
        Me.Item0.TabIndex = 17
        Me.Item0.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Item0.touchSendText = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Black
        Me.Panel2.Controls.Add(Me.PictureBox2)
        Me.Panel2.Controls.Add(Me.labNextPage)
        Me.Panel2.Controls.Add(Me.labPervPage)
        Me.Panel2.Controls.Add(Me.buttQuit)
        Me.Panel2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 361)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(238, 39)
        Me.Panel2.TabIndex = 16
        '
        'PictureBox2
        '
        Me.PictureBox2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(238, 3)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 30
        Me.PictureBox2.TabStop = False
        '
        'labNextPage
        '
        Me.labNextPage.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.labNextPage.clickColor = System.Drawing.Color.Fuchsia
        Me.labNextPage.Cursor = System.Windows.Forms.Cursors.Hand
        Me.labNextPage.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.labNextPage.Font = New System.Drawing.Font("微软雅黑", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labNextPage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.labNextPage.Location = New System.Drawing.Point(77, 3)
        Me.labNextPage.Name = "labNextPage"
        Me.labNextPage.ObjMe = Nothing
        Me.labNextPage.oldColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.labNextPage.Size = New System.Drawing.Size(78, 36)
        Me.labNextPage.TabIndex = 29
        Me.labNextPage.Text = "下页"
        Me.labNextPage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.labNextPage.touchSendText = False
        '
        'labPervPage
        '
        Me.labPervPage.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.labPervPage.clickColor = System.Drawing.Color.Fuchsia
        Me.labPervPage.Cursor = System.Windows.Forms.Cursors.Hand
        Me.labPervPage.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.labPervPage.Font = New System.Drawing.Font("微软雅黑", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labPervPage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.labPervPage.Location = New System.Drawing.Point(1, 3)
        Me.labPervPage.Name = "labPervPage"
        Me.labPervPage.ObjMe = Nothing
        Me.labPervPage.oldColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.labPervPage.Size = New System.Drawing.Size(74, 36)
        Me.labPervPage.TabIndex = 28
        Me.labPervPage.Text = "上页"
        Me.labPervPage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.labPervPage.touchSendText = False
        '
        'buttQuit
        '
        Me.buttQuit.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.buttQuit.clickColor = System.Drawing.Color.Fuchsia
        Me.buttQuit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.buttQuit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.buttQuit.Font = New System.Drawing.Font("微软雅黑", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.buttQuit.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.buttQuit.Location = New System.Drawing.Point(158, 3)
        Me.buttQuit.Name = "buttQuit"
        Me.buttQuit.ObjMe = Nothing
        Me.buttQuit.oldColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.buttQuit.Size = New System.Drawing.Size(78, 36)
        Me.buttQuit.TabIndex = 27
        Me.buttQuit.Text = "退出"
        Me.buttQuit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.buttQuit.touchSendText = False
        '
        'labQuit
        '
        Me.labQuit.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.labQuit.clickColor = System.Drawing.Color.Red
        Me.labQuit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.labQuit.Font = New System.Drawing.Font("黑体", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labQuit.ForeColor = System.Drawing.Color.White
        Me.labQuit.Location = New System.Drawing.Point(5, 213)
        Me.labQuit.Name = "labQuit"
        Me.labQuit.ObjMe = Nothing
        Me.labQuit.oldColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.labQuit.Size = New System.Drawing.Size(56, 47)
        Me.labQuit.TabIndex = 14
        Me.labQuit.Text = "消"
        Me.labQuit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.labQuit.touchSendText = False
        '
        'labSetSf
        '
        Me.labSetSf.BackColor = System.Drawing.Color.Black
        Me.labSetSf.clickColor = System.Drawing.Color.Red
        Me.labSetSf.Cursor = System.Windows.Forms.Cursors.Hand
        Me.labSetSf.Font = New System.Drawing.Font("黑体", 26.25!, System.Drawing.FontStyle.Bold)
        Me.labSetSf.ForeColor = System.Drawing.Color.White
        Me.labSetSf.Location = New System.Drawing.Point(122, 166)
        Me.labSetSf.Name = "labSetSf"
        Me.labSetSf.ObjMe = Nothing
        Me.labSetSf.oldColor = System.Drawing.SystemColors.Control
        Me.labSetSf.Size = New System.Drawing.Size(57, 45)
        Me.labSetSf.TabIndex = 13
        Me.labSetSf.Text = "让"
        Me.labSetSf.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.labSetSf.touchSendText = False
        '
        's_Key
        '
        Me.s_Key.BackColor = System.Drawing.Color.Transparent
        Me.s_Key.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.s_Key.Cursor = System.Windows.Forms.Cursors.Hand
        Me.s_Key.Dock = System.Windows.Forms.DockStyle.Top
        Me.s_Key.IsSendKey = True
        Me.s_Key.Location = New System.Drawing.Point(0, 23)
        Me.s_Key.Name = "s_Key"
        Me.s_Key.Size = New System.Drawing.Size(238, 239)
        Me.s_Key.TabIndex = 0
        Me.s_Key.theme = CType(1, TouchPro.NumKey_S.E_theme)
        '
        'labText
        '
        Me.labText.BackColor = System.Drawing.Color.Transparent
        Me.labText.clickColor = System.Drawing.Color.Red
        Me.labText.Cursor = System.Windows.Forms.Cursors.Hand
        Me.labText.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.labText.Font = New System.Drawing.Font("黑体", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labText.ForeColor = System.Drawing.Color.White
        Me.labText.Location = New System.Drawing.Point(1, 1)
        Me.labText.Name = "labText"
        Me.labText.ObjMe = Nothing
        Me.labText.oldColor = System.Drawing.SystemColors.Control
        Me.labText.Size = New System.Drawing.Size(213, 46)
        Me.labText.TabIndex = 8
        Me.labText.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.labText.touchSendText = False
        Me.labText.Visible = False
        '
        'frmQuickSl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gray
        Me.ClientSize = New System.Drawing.Size(238, 662)
        Me.ControlBox = False
        Me.Controls.Add(Me.pOther)
        Me.Controls.Add(Me.labQuit)
        Me.Controls.Add(Me.labSetSf)
        Me.Controls.Add(Me.s_Key)
        Me.Controls.Add(Me.pSet)
        Me.Controls.Add(Me.labText)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmQuickSl"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.TopMost = True
        Me.pSet.ResumeLayout(False)
        Me.pOther.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents s_Key As TouchPro.NumKey_S
    Friend WithEvents labText As TouchPro.MicroLabel
    Friend WithEvents pSet As System.Windows.Forms.Panel
    Friend WithEvents cheenter As System.Windows.Forms.CheckBox
    Friend WithEvents chesl As System.Windows.Forms.CheckBox
    Friend WithEvents pOther As System.Windows.Forms.Panel
    Friend WithEvents labSetSf As TouchPro.MicroLabel
    Friend WithEvents labQuit As TouchPro.MicroLabel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents labNextPage As TouchPro.MicroLabel
    Friend WithEvents labPervPage As TouchPro.MicroLabel
    Friend WithEvents buttQuit As TouchPro.MicroLabel
    Friend WithEvents item5 As TouchPro.MicroLabel
    Friend WithEvents item4 As TouchPro.MicroLabel
    Friend WithEvents item3 As TouchPro.MicroLabel
    Friend WithEvents item2 As TouchPro.MicroLabel
    Friend WithEvents Item1 As TouchPro.MicroLabel
    Friend WithEvents Item0 As TouchPro.MicroLabel
    Friend WithEvents item7 As TouchPro.MicroLabel
    Friend WithEvents item6 As TouchPro.MicroLabel
    Friend WithEvents labQuick As TouchPro.MicroLabel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Lp As TouchPro.MicroLabel
    Friend WithEvents item15 As TouchPro.MicroLabel
    Friend WithEvents item14 As TouchPro.MicroLabel
    Friend WithEvents item13 As TouchPro.MicroLabel
    Friend WithEvents item12 As TouchPro.MicroLabel
    Friend WithEvents item11 As TouchPro.MicroLabel
    Friend WithEvents item10 As TouchPro.MicroLabel
    Friend WithEvents item9 As TouchPro.MicroLabel
    Friend WithEvents item8 As TouchPro.MicroLabel
End Class
