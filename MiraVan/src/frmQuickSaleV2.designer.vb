<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQuickSaleV2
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
        Me.PItem = New System.Windows.Forms.Panel
        Me.item17 = New TouchPro.MicroLabel(Me.components)
        Me.item16 = New TouchPro.MicroLabel(Me.components)
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.labNextPage = New TouchPro.MicroLabel(Me.components)
        Me.labPervPage = New TouchPro.MicroLabel(Me.components)
        Me.buttQuit = New TouchPro.MicroLabel(Me.components)
        Me.item15 = New TouchPro.MicroLabel(Me.components)
        Me.item14 = New TouchPro.MicroLabel(Me.components)
        Me.item13 = New TouchPro.MicroLabel(Me.components)
        Me.item12 = New TouchPro.MicroLabel(Me.components)
        Me.item11 = New TouchPro.MicroLabel(Me.components)
        Me.item10 = New TouchPro.MicroLabel(Me.components)
        Me.item9 = New TouchPro.MicroLabel(Me.components)
        Me.Lp = New TouchPro.MicroLabel(Me.components)
        Me.Item8 = New TouchPro.MicroLabel(Me.components)
        Me.Item7 = New TouchPro.MicroLabel(Me.components)
        Me.Item6 = New TouchPro.MicroLabel(Me.components)
        Me.Item5 = New TouchPro.MicroLabel(Me.components)
        Me.Item4 = New TouchPro.MicroLabel(Me.components)
        Me.Item3 = New TouchPro.MicroLabel(Me.components)
        Me.Item2 = New TouchPro.MicroLabel(Me.components)
        Me.Item1 = New TouchPro.MicroLabel(Me.components)
        Me.Item0 = New TouchPro.MicroLabel(Me.components)
        Me.labQuick = New TouchPro.MicroLabel(Me.components)
        Me.PItem.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'PItem
        '
        Me.PItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
        Me.PItem.Controls.Add(Me.item17)
        Me.PItem.Controls.Add(Me.item16)
        Me.PItem.Controls.Add(Me.Panel2)
        Me.PItem.Controls.Add(Me.item15)
        Me.PItem.Controls.Add(Me.item14)
        Me.PItem.Controls.Add(Me.item13)
        Me.PItem.Controls.Add(Me.item12)
        Me.PItem.Controls.Add(Me.item11)
        Me.PItem.Controls.Add(Me.item10)
        Me.PItem.Controls.Add(Me.item9)
        Me.PItem.Controls.Add(Me.Lp)
        Me.PItem.Controls.Add(Me.Item8)
        Me.PItem.Controls.Add(Me.Item7)
        Me.PItem.Controls.Add(Me.Item6)
        Me.PItem.Controls.Add(Me.Item5)
        Me.PItem.Controls.Add(Me.Item4)
        Me.PItem.Controls.Add(Me.Item3)
        Me.PItem.Controls.Add(Me.Item2)
        Me.PItem.Controls.Add(Me.Item1)
        Me.PItem.Controls.Add(Me.Item0)
        Me.PItem.Controls.Add(Me.labQuick)
        Me.PItem.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PItem.ForeColor = System.Drawing.Color.Black
        Me.PItem.Location = New System.Drawing.Point(0, 0)
        Me.PItem.Name = "PItem"
        Me.PItem.Size = New System.Drawing.Size(240, 600)
        Me.PItem.TabIndex = 0
        '
        'item17
        '
        Me.item17.BackColor = System.Drawing.Color.Green
        Me.item17.clickColor = System.Drawing.Color.Red
        Me.item17.Cursor = System.Windows.Forms.Cursors.Hand
        Me.item17.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.item17.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.item17.ForeColor = System.Drawing.Color.White
        Me.item17.Location = New System.Drawing.Point(122, 408)
        Me.item17.Name = "item17"
        Me.item17.ObjMe = Nothing
        Me.item17.oldColor = System.Drawing.Color.Green
        Me.item17.Size = New System.Drawing.Size(116, 46)
        Me.item17.TabIndex = 34
        Me.item17.Text = "包子类的商品"
        Me.item17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.item17.touchSendText = False
        Me.item17.Visible = False
        '
        'item16
        '
        Me.item16.BackColor = System.Drawing.Color.Green
        Me.item16.clickColor = System.Drawing.Color.Red
        Me.item16.Cursor = System.Windows.Forms.Cursors.Hand
        Me.item16.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.item16.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.item16.ForeColor = System.Drawing.Color.White
        Me.item16.Location = New System.Drawing.Point(1, 408)
        Me.item16.Name = "item16"
        Me.item16.ObjMe = Nothing
        Me.item16.oldColor = System.Drawing.Color.Green
        Me.item16.Size = New System.Drawing.Size(119, 46)
        Me.item16.TabIndex = 33
        Me.item16.Text = "包子类的商品"
        Me.item16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.item16.touchSendText = False
        Me.item16.Visible = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Black
        Me.Panel2.Controls.Add(Me.labNextPage)
        Me.Panel2.Controls.Add(Me.labPervPage)
        Me.Panel2.Controls.Add(Me.buttQuit)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 557)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(240, 43)
        Me.Panel2.TabIndex = 5
        '
        'labNextPage
        '
        Me.labNextPage.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.labNextPage.clickColor = System.Drawing.Color.Fuchsia
        Me.labNextPage.Cursor = System.Windows.Forms.Cursors.Hand
        Me.labNextPage.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.labNextPage.Font = New System.Drawing.Font("黑体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labNextPage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.labNextPage.Location = New System.Drawing.Point(79, 1)
        Me.labNextPage.Name = "labNextPage"
        Me.labNextPage.ObjMe = Nothing
        Me.labNextPage.oldColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.labNextPage.Size = New System.Drawing.Size(76, 39)
        Me.labNextPage.TabIndex = 29
        Me.labNextPage.Text = "下页"
        Me.labNextPage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.labNextPage.touchSendText = False
        '
        'labPervPage
        '
        Me.labPervPage.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.labPervPage.clickColor = System.Drawing.Color.Fuchsia
        Me.labPervPage.Cursor = System.Windows.Forms.Cursors.Hand
        Me.labPervPage.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.labPervPage.Font = New System.Drawing.Font("黑体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labPervPage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.labPervPage.Location = New System.Drawing.Point(2, 1)
        Me.labPervPage.Name = "labPervPage"
        Me.labPervPage.ObjMe = Nothing
        Me.labPervPage.oldColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.labPervPage.Size = New System.Drawing.Size(76, 39)
        Me.labPervPage.TabIndex = 28
        Me.labPervPage.Text = "上页"
        Me.labPervPage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.labPervPage.touchSendText = False
        '
        'buttQuit
        '
        Me.buttQuit.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.buttQuit.clickColor = System.Drawing.Color.Fuchsia
        Me.buttQuit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.buttQuit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.buttQuit.Font = New System.Drawing.Font("黑体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.buttQuit.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.buttQuit.Location = New System.Drawing.Point(156, 1)
        Me.buttQuit.Name = "buttQuit"
        Me.buttQuit.ObjMe = Nothing
        Me.buttQuit.oldColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.buttQuit.Size = New System.Drawing.Size(82, 39)
        Me.buttQuit.TabIndex = 27
        Me.buttQuit.Text = "退出"
        Me.buttQuit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.buttQuit.touchSendText = False
        '
        'item15
        '
        Me.item15.BackColor = System.Drawing.Color.Green
        Me.item15.clickColor = System.Drawing.Color.Red
        Me.item15.Cursor = System.Windows.Forms.Cursors.Hand
        Me.item15.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.item15.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.item15.ForeColor = System.Drawing.Color.White
        Me.item15.Location = New System.Drawing.Point(122, 360)
        Me.item15.Name = "item15"
        Me.item15.ObjMe = Nothing
        Me.item15.oldColor = System.Drawing.Color.Green
        Me.item15.Size = New System.Drawing.Size(116, 46)
        Me.item15.TabIndex = 32
        Me.item15.Text = "包子类的商品"
        Me.item15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.item15.touchSendText = False
        Me.item15.Visible = False
        '
        'item14
        '
        Me.item14.BackColor = System.Drawing.Color.Green
        Me.item14.clickColor = System.Drawing.Color.Red
        Me.item14.Cursor = System.Windows.Forms.Cursors.Hand
        Me.item14.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.item14.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.item14.ForeColor = System.Drawing.Color.White
        Me.item14.Location = New System.Drawing.Point(1, 360)
        Me.item14.Name = "item14"
        Me.item14.ObjMe = Nothing
        Me.item14.oldColor = System.Drawing.Color.Green
        Me.item14.Size = New System.Drawing.Size(119, 46)
        Me.item14.TabIndex = 31
        Me.item14.Text = "包子类的商品"
        Me.item14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.item14.touchSendText = False
        Me.item14.Visible = False
        '
        'item13
        '
        Me.item13.BackColor = System.Drawing.Color.Green
        Me.item13.clickColor = System.Drawing.Color.Red
        Me.item13.Cursor = System.Windows.Forms.Cursors.Hand
        Me.item13.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.item13.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.item13.ForeColor = System.Drawing.Color.White
        Me.item13.Location = New System.Drawing.Point(122, 312)
        Me.item13.Name = "item13"
        Me.item13.ObjMe = Nothing
        Me.item13.oldColor = System.Drawing.Color.Green
        Me.item13.Size = New System.Drawing.Size(116, 46)
        Me.item13.TabIndex = 30
        Me.item13.Text = "包子类的商品"
        Me.item13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.item13.touchSendText = False
        Me.item13.Visible = False
        '
        'item12
        '
        Me.item12.BackColor = System.Drawing.Color.Green
        Me.item12.clickColor = System.Drawing.Color.Red
        Me.item12.Cursor = System.Windows.Forms.Cursors.Hand
        Me.item12.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.item12.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.item12.ForeColor = System.Drawing.Color.White
        Me.item12.Location = New System.Drawing.Point(1, 312)
        Me.item12.Name = "item12"
        Me.item12.ObjMe = Nothing
        Me.item12.oldColor = System.Drawing.Color.Green
        Me.item12.Size = New System.Drawing.Size(119, 46)
        Me.item12.TabIndex = 29
        Me.item12.Text = "包子类的商品"
        Me.item12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.item12.touchSendText = False
        Me.item12.Visible = False
        '
        'item11
        '
        Me.item11.BackColor = System.Drawing.Color.Green
        Me.item11.clickColor = System.Drawing.Color.Red
        Me.item11.Cursor = System.Windows.Forms.Cursors.Hand
        Me.item11.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.item11.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.item11.ForeColor = System.Drawing.Color.White
        Me.item11.Location = New System.Drawing.Point(122, 264)
        Me.item11.Name = "item11"
        Me.item11.ObjMe = Nothing
        Me.item11.oldColor = System.Drawing.Color.Green
        Me.item11.Size = New System.Drawing.Size(116, 46)
        Me.item11.TabIndex = 28
        Me.item11.Text = "包子类的商品"
        Me.item11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.item11.touchSendText = False
        Me.item11.Visible = False
        '
        'item10
        '
        Me.item10.BackColor = System.Drawing.Color.Green
        Me.item10.clickColor = System.Drawing.Color.Red
        Me.item10.Cursor = System.Windows.Forms.Cursors.Hand
        Me.item10.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.item10.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.item10.ForeColor = System.Drawing.Color.White
        Me.item10.Location = New System.Drawing.Point(1, 264)
        Me.item10.Name = "item10"
        Me.item10.ObjMe = Nothing
        Me.item10.oldColor = System.Drawing.Color.Green
        Me.item10.Size = New System.Drawing.Size(119, 46)
        Me.item10.TabIndex = 27
        Me.item10.Text = "(00010001)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "包子类的商品" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "  折行了"
        Me.item10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.item10.touchSendText = False
        Me.item10.Visible = False
        '
        'item9
        '
        Me.item9.BackColor = System.Drawing.Color.Green
        Me.item9.clickColor = System.Drawing.Color.Red
        Me.item9.Cursor = System.Windows.Forms.Cursors.Hand
        Me.item9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.item9.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.item9.ForeColor = System.Drawing.Color.White
        Me.item9.Location = New System.Drawing.Point(122, 216)
        Me.item9.Name = "item9"
        Me.item9.ObjMe = Nothing
        Me.item9.oldColor = System.Drawing.Color.Green
        Me.item9.Size = New System.Drawing.Size(116, 46)
        Me.item9.TabIndex = 26
        Me.item9.Text = "包子类的商品"
        Me.item9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.item9.touchSendText = False
        Me.item9.Visible = False
        '
        'Lp
        '
        Me.Lp.BackColor = System.Drawing.Color.Transparent
        Me.Lp.clickColor = System.Drawing.Color.Red
        Me.Lp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Lp.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Lp.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Lp.Location = New System.Drawing.Point(114, 5)
        Me.Lp.Name = "Lp"
        Me.Lp.ObjMe = Nothing
        Me.Lp.oldColor = System.Drawing.SystemColors.Control
        Me.Lp.Size = New System.Drawing.Size(99, 19)
        Me.Lp.TabIndex = 25
        Me.Lp.Text = "Page/Pages"
        Me.Lp.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Lp.touchSendText = False
        '
        'Item8
        '
        Me.Item8.BackColor = System.Drawing.Color.Green
        Me.Item8.clickColor = System.Drawing.Color.Red
        Me.Item8.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Item8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Item8.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Item8.ForeColor = System.Drawing.Color.White
        Me.Item8.Location = New System.Drawing.Point(1, 216)
        Me.Item8.Name = "Item8"
        Me.Item8.ObjMe = Nothing
        Me.Item8.oldColor = System.Drawing.Color.Green
        Me.Item8.Size = New System.Drawing.Size(119, 46)
        Me.Item8.TabIndex = 14
        Me.Item8.Text = "包子类的商品"
        Me.Item8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Item8.touchSendText = False
        Me.Item8.Visible = False
        '
        'Item7
        '
        Me.Item7.BackColor = System.Drawing.Color.Green
        Me.Item7.clickColor = System.Drawing.Color.Red
        Me.Item7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Item7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Item7.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Item7.ForeColor = System.Drawing.Color.White
        Me.Item7.Location = New System.Drawing.Point(122, 168)
        Me.Item7.Name = "Item7"
        Me.Item7.ObjMe = Nothing
        Me.Item7.oldColor = System.Drawing.Color.Green
        Me.Item7.Size = New System.Drawing.Size(116, 46)
        Me.Item7.TabIndex = 13
        Me.Item7.Text = "包子类的商品"
        Me.Item7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Item7.touchSendText = False
        Me.Item7.Visible = False
        '
        'Item6
        '
        Me.Item6.BackColor = System.Drawing.Color.Green
        Me.Item6.clickColor = System.Drawing.Color.Red
        Me.Item6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Item6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Item6.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Item6.ForeColor = System.Drawing.Color.White
        Me.Item6.Location = New System.Drawing.Point(1, 168)
        Me.Item6.Name = "Item6"
        Me.Item6.ObjMe = Nothing
        Me.Item6.oldColor = System.Drawing.Color.Green
        Me.Item6.Size = New System.Drawing.Size(119, 46)
        Me.Item6.TabIndex = 12
        Me.Item6.Text = "包子类的商品"
        Me.Item6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Item6.touchSendText = False
        Me.Item6.Visible = False
        '
        'Item5
        '
        Me.Item5.BackColor = System.Drawing.Color.Green
        Me.Item5.clickColor = System.Drawing.Color.Red
        Me.Item5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Item5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Item5.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Item5.ForeColor = System.Drawing.Color.White
        Me.Item5.Location = New System.Drawing.Point(122, 120)
        Me.Item5.Name = "Item5"
        Me.Item5.ObjMe = Nothing
        Me.Item5.oldColor = System.Drawing.Color.Green
        Me.Item5.Size = New System.Drawing.Size(116, 46)
        Me.Item5.TabIndex = 11
        Me.Item5.Text = "包子类的商品"
        Me.Item5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Item5.touchSendText = False
        Me.Item5.Visible = False
        '
        'Item4
        '
        Me.Item4.BackColor = System.Drawing.Color.Green
        Me.Item4.clickColor = System.Drawing.Color.Red
        Me.Item4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Item4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Item4.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Item4.ForeColor = System.Drawing.Color.White
        Me.Item4.Location = New System.Drawing.Point(1, 120)
        Me.Item4.Name = "Item4"
        Me.Item4.ObjMe = Nothing
        Me.Item4.oldColor = System.Drawing.Color.Green
        Me.Item4.Size = New System.Drawing.Size(119, 46)
        Me.Item4.TabIndex = 10
        Me.Item4.Text = "包子类的商品"
        Me.Item4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Item4.touchSendText = False
        Me.Item4.Visible = False
        '
        'Item3
        '
        Me.Item3.BackColor = System.Drawing.Color.Green
        Me.Item3.clickColor = System.Drawing.Color.Red
        Me.Item3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Item3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Item3.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Item3.ForeColor = System.Drawing.Color.White
        Me.Item3.Location = New System.Drawing.Point(122, 72)
        Me.Item3.Name = "Item3"
        Me.Item3.ObjMe = Nothing
        Me.Item3.oldColor = System.Drawing.Color.Green
        Me.Item3.Size = New System.Drawing.Size(116, 46)
        Me.Item3.TabIndex = 9
        Me.Item3.Text = "包子类的商品"
        Me.Item3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Item3.touchSendText = False
        Me.Item3.Visible = False
        '
        'Item2
        '
        Me.Item2.BackColor = System.Drawing.Color.Green
        Me.Item2.clickColor = System.Drawing.Color.Red
        Me.Item2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Item2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Item2.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Item2.ForeColor = System.Drawing.Color.White
        Me.Item2.Location = New System.Drawing.Point(1, 72)
        Me.Item2.Name = "Item2"
        Me.Item2.ObjMe = Nothing
        Me.Item2.oldColor = System.Drawing.Color.Green
        Me.Item2.Size = New System.Drawing.Size(119, 46)
        Me.Item2.TabIndex = 8
        Me.Item2.Text = "包子类的商品"
        Me.Item2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Item2.touchSendText = False
        Me.Item2.Visible = False
        '
        'Item1
        '
        Me.Item1.BackColor = System.Drawing.Color.Green
        Me.Item1.clickColor = System.Drawing.Color.Red
        Me.Item1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Item1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Item1.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Item1.ForeColor = System.Drawing.Color.White
        Me.Item1.Location = New System.Drawing.Point(122, 24)
        Me.Item1.Name = "Item1"
        Me.Item1.ObjMe = Nothing
        Me.Item1.oldColor = System.Drawing.Color.Green
        Me.Item1.Size = New System.Drawing.Size(116, 46)
        Me.Item1.TabIndex = 7
        Me.Item1.Text = "包子类的商品"
        Me.Item1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Item1.touchSendText = False
        Me.Item1.Visible = False
        '
        'Item0
        '
        Me.Item0.BackColor = System.Drawing.Color.Green
        Me.Item0.clickColor = System.Drawing.Color.Red
        Me.Item0.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Item0.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Item0.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Item0.ForeColor = System.Drawing.Color.White
        Me.Item0.Location = New System.Drawing.Point(1, 24)
        Me.Item0.Name = "Item0"
        Me.Item0.ObjMe = Nothing
        Me.Item0.oldColor = System.Drawing.Color.Green
        Me.Item0.Size = New System.Drawing.Size(119, 46)
        Me.Item0.TabIndex = 6
        Me.Item0.Text = "(00010001)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "包子类的商品" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "  折行了"
        Me.Item0.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Item0.touchSendText = False
        Me.Item0.Visible = False
        '
        'labQuick
        '
        Me.labQuick.clickColor = System.Drawing.Color.Red
        Me.labQuick.Dock = System.Windows.Forms.DockStyle.Top
        Me.labQuick.Font = New System.Drawing.Font("黑体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labQuick.ForeColor = System.Drawing.Color.Silver
        Me.labQuick.Location = New System.Drawing.Point(0, 0)
        Me.labQuick.Name = "labQuick"
        Me.labQuick.ObjMe = Nothing
        Me.labQuick.oldColor = System.Drawing.Color.Black
        Me.labQuick.Size = New System.Drawing.Size(240, 24)
        Me.labQuick.TabIndex = 3
        Me.labQuick.Text = "点击选择组"
        Me.labQuick.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.labQuick.touchSendText = False
        '
        'frmQuickSaleV2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Red
        Me.ClientSize = New System.Drawing.Size(240, 600)
        Me.Controls.Add(Me.PItem)
        Me.ForeColor = System.Drawing.Color.White
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmQuickSaleV2"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "frmQuickSale"
        Me.PItem.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PItem As System.Windows.Forms.Panel
    Friend WithEvents labQuick As TouchPro.MicroLabel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Item0 As TouchPro.MicroLabel
    Friend WithEvents Item8 As TouchPro.MicroLabel
    Friend WithEvents Item7 As TouchPro.MicroLabel
    Friend WithEvents Item6 As TouchPro.MicroLabel
    Friend WithEvents Item5 As TouchPro.MicroLabel
    Friend WithEvents Item4 As TouchPro.MicroLabel
    Friend WithEvents Item3 As TouchPro.MicroLabel
    Friend WithEvents Item2 As TouchPro.MicroLabel
    Friend WithEvents Item1 As TouchPro.MicroLabel
    Friend WithEvents Lp As TouchPro.MicroLabel
    Friend WithEvents item9 As TouchPro.MicroLabel
    Friend WithEvents buttQuit As TouchPro.MicroLabel
    Friend WithEvents labPervPage As TouchPro.MicroLabel
    Friend WithEvents labNextPage As TouchPro.MicroLabel
    Friend WithEvents item15 As TouchPro.MicroLabel
    Friend WithEvents item14 As TouchPro.MicroLabel
    Friend WithEvents item13 As TouchPro.MicroLabel
    Friend WithEvents item12 As TouchPro.MicroLabel
    Friend WithEvents item11 As TouchPro.MicroLabel
    Friend WithEvents item10 As TouchPro.MicroLabel
    Friend WithEvents item17 As TouchPro.MicroLabel
    Friend WithEvents item16 As TouchPro.MicroLabel
End Class
