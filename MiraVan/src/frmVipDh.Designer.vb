<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVipDh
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVipDh))
        Me.pAll = New System.Windows.Forms.Panel()
        Me.labPage = New System.Windows.Forms.Label()
        Me.iG = New GroupTools.IGroupI()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.labUsedJf = New System.Windows.Forms.Label()
        Me.labQuit = New TouchPro.MicroLabel(Me.components)
        Me.labYes = New TouchPro.MicroLabel(Me.components)
        Me.labDel = New TouchPro.MicroLabel(Me.components)
        Me.labAdd = New TouchPro.MicroLabel(Me.components)
        Me.pDown = New TouchPro.MicroLabel(Me.components)
        Me.pUp = New TouchPro.MicroLabel(Me.components)
        Me.Label3 = New System.Windows.Forms.Label()
        Me.labCanUse = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Pb = New System.Windows.Forms.PictureBox()
        Me.p_Show = New System.Windows.Forms.Panel()
        Me.T11 = New MiraVan.VipDhItemV2()
        Me.T10 = New MiraVan.VipDhItemV2()
        Me.T9 = New MiraVan.VipDhItemV2()
        Me.T8 = New MiraVan.VipDhItemV2()
        Me.T7 = New MiraVan.VipDhItemV2()
        Me.T6 = New MiraVan.VipDhItemV2()
        Me.T5 = New MiraVan.VipDhItemV2()
        Me.T4 = New MiraVan.VipDhItemV2()
        Me.T3 = New MiraVan.VipDhItemV2()
        Me.T2 = New MiraVan.VipDhItemV2()
        Me.T1 = New MiraVan.VipDhItemV2()
        Me.T0 = New MiraVan.VipDhItemV2()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.labJfAll = New System.Windows.Forms.Label()
        Me.labMc = New System.Windows.Forms.Label()
        Me.labMid = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.pAll.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Pb, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.p_Show.SuspendLayout()
        Me.SuspendLayout()
        '
        'pAll
        '
        Me.pAll.BackColor = System.Drawing.Color.Black
        Me.pAll.Controls.Add(Me.labPage)
        Me.pAll.Controls.Add(Me.iG)
        Me.pAll.Controls.Add(Me.Label8)
        Me.pAll.Controls.Add(Me.labUsedJf)
        Me.pAll.Controls.Add(Me.labQuit)
        Me.pAll.Controls.Add(Me.labYes)
        Me.pAll.Controls.Add(Me.labDel)
        Me.pAll.Controls.Add(Me.labAdd)
        Me.pAll.Controls.Add(Me.pDown)
        Me.pAll.Controls.Add(Me.pUp)
        Me.pAll.Controls.Add(Me.Label3)
        Me.pAll.Controls.Add(Me.labCanUse)
        Me.pAll.Controls.Add(Me.PictureBox1)
        Me.pAll.Controls.Add(Me.Pb)
        Me.pAll.Controls.Add(Me.p_Show)
        Me.pAll.Controls.Add(Me.Label6)
        Me.pAll.Controls.Add(Me.Label4)
        Me.pAll.Controls.Add(Me.labJfAll)
        Me.pAll.Controls.Add(Me.labMc)
        Me.pAll.Controls.Add(Me.labMid)
        Me.pAll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pAll.Location = New System.Drawing.Point(3, 3)
        Me.pAll.Name = "pAll"
        Me.pAll.Size = New System.Drawing.Size(691, 588)
        Me.pAll.TabIndex = 0
        '
        'labPage
        '
        Me.labPage.BackColor = System.Drawing.Color.Black
        Me.labPage.Cursor = System.Windows.Forms.Cursors.Hand
        Me.labPage.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.labPage.Font = New System.Drawing.Font("微软雅黑", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labPage.ForeColor = System.Drawing.Color.White
        Me.labPage.Location = New System.Drawing.Point(3, 532)
        Me.labPage.Name = "labPage"
        Me.labPage.Size = New System.Drawing.Size(85, 46)
        Me.labPage.TabIndex = 62
        Me.labPage.Text = "页:(1/1)"
        Me.labPage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'iG
        '
        Me.iG.AllowPaging = True
        Me.iG.AllowSelected = True
        Me.iG.AutoHeight = False
        Me.iG.BackColor = System.Drawing.Color.White
        Me.iG.ForeColor = System.Drawing.Color.White
        Me.iG.Location = New System.Drawing.Point(334, 12)
        Me.iG.Mig = 1
        Me.iG.Name = "iG"
        Me.iG.NoSelectColor = System.Drawing.Color.White
        Me.iG.OpaCity = CType(100, Short)
        Me.iG.Page = 1
        Me.iG.SelectBorderColor = System.Drawing.Color.Blue
        Me.iG.SelectBorderstyle = System.Drawing.Drawing2D.DashStyle.Solid
        Me.iG.SelectBorderWidth = CType(3, Short)
        Me.iG.SelectColor = System.Drawing.Color.Red
        Me.iG.SelectImage = Nothing
        Me.iG.SelectImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.iG.SelectIndex = CType(-1, Short)
        Me.iG.SelectItem = Nothing
        Me.iG.SelectMode = GroupTools.IGroupI.SelectStyle.None
        Me.iG.SelectShowBorderStyle = False
        Me.iG.SetLayOut = GroupTools.IGroupI.LayoutStyle.Left
        Me.iG.SetRowType = GroupTools.IGroupI.RowType.Row
        Me.iG.ShowScrollbar = True
        Me.iG.Size = New System.Drawing.Size(57, 10)
        Me.iG.TabIndex = 5
        Me.iG.Visible = False
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("微软雅黑", 10.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.White
        Me.Label8.Location = New System.Drawing.Point(415, 39)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(69, 18)
        Me.Label8.TabIndex = 55
        Me.Label8.Text = "本次扣减:"
        '
        'labUsedJf
        '
        Me.labUsedJf.Font = New System.Drawing.Font("微软雅黑", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labUsedJf.ForeColor = System.Drawing.Color.Red
        Me.labUsedJf.Location = New System.Drawing.Point(486, 40)
        Me.labUsedJf.Name = "labUsedJf"
        Me.labUsedJf.Size = New System.Drawing.Size(197, 20)
        Me.labUsedJf.TabIndex = 54
        Me.labUsedJf.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labQuit
        '
        Me.labQuit.BackColor = System.Drawing.Color.Maroon
        Me.labQuit.clickColor = System.Drawing.Color.Red
        Me.labQuit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.labQuit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.labQuit.Font = New System.Drawing.Font("微软雅黑", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labQuit.ForeColor = System.Drawing.Color.White
        Me.labQuit.Location = New System.Drawing.Point(601, 530)
        Me.labQuit.Name = "labQuit"
        Me.labQuit.ObjMe = Nothing
        Me.labQuit.oldColor = System.Drawing.Color.Maroon
        Me.labQuit.Size = New System.Drawing.Size(80, 51)
        Me.labQuit.TabIndex = 61
        Me.labQuit.Text = "退出" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(ESC/N)"
        Me.labQuit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.labQuit.touchSendText = False
        '
        'labYes
        '
        Me.labYes.BackColor = System.Drawing.Color.Green
        Me.labYes.clickColor = System.Drawing.Color.Red
        Me.labYes.Cursor = System.Windows.Forms.Cursors.Hand
        Me.labYes.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.labYes.Font = New System.Drawing.Font("微软雅黑", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labYes.ForeColor = System.Drawing.Color.White
        Me.labYes.Location = New System.Drawing.Point(452, 530)
        Me.labYes.Name = "labYes"
        Me.labYes.ObjMe = Nothing
        Me.labYes.oldColor = System.Drawing.Color.Green
        Me.labYes.Size = New System.Drawing.Size(145, 54)
        Me.labYes.TabIndex = 60
        Me.labYes.Text = "确认兑换" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Y)"
        Me.labYes.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.labYes.touchSendText = False
        '
        'labDel
        '
        Me.labDel.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
        Me.labDel.clickColor = System.Drawing.Color.Blue
        Me.labDel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.labDel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.labDel.Font = New System.Drawing.Font("宋体", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labDel.ForeColor = System.Drawing.Color.White
        Me.labDel.Location = New System.Drawing.Point(380, 531)
        Me.labDel.Name = "labDel"
        Me.labDel.ObjMe = Nothing
        Me.labDel.oldColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
        Me.labDel.Size = New System.Drawing.Size(64, 51)
        Me.labDel.TabIndex = 59
        Me.labDel.Text = "-" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(-)"
        Me.labDel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.labDel.touchSendText = False
        '
        'labAdd
        '
        Me.labAdd.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
        Me.labAdd.clickColor = System.Drawing.Color.Red
        Me.labAdd.Cursor = System.Windows.Forms.Cursors.Hand
        Me.labAdd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.labAdd.Font = New System.Drawing.Font("宋体", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labAdd.ForeColor = System.Drawing.Color.White
        Me.labAdd.Location = New System.Drawing.Point(314, 531)
        Me.labAdd.Name = "labAdd"
        Me.labAdd.ObjMe = Nothing
        Me.labAdd.oldColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
        Me.labAdd.Size = New System.Drawing.Size(64, 51)
        Me.labAdd.TabIndex = 58
        Me.labAdd.Text = "+" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(+)"
        Me.labAdd.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.labAdd.touchSendText = False
        '
        'pDown
        '
        Me.pDown.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
        Me.pDown.clickColor = System.Drawing.Color.Red
        Me.pDown.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pDown.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.pDown.Font = New System.Drawing.Font("微软雅黑", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.pDown.ForeColor = System.Drawing.Color.White
        Me.pDown.Location = New System.Drawing.Point(198, 531)
        Me.pDown.Name = "pDown"
        Me.pDown.ObjMe = Nothing
        Me.pDown.oldColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
        Me.pDown.Size = New System.Drawing.Size(110, 51)
        Me.pDown.TabIndex = 57
        Me.pDown.Text = "下页" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(PageDown)"
        Me.pDown.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pDown.touchSendText = False
        '
        'pUp
        '
        Me.pUp.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
        Me.pUp.clickColor = System.Drawing.Color.Red
        Me.pUp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pUp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.pUp.Font = New System.Drawing.Font("微软雅黑", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.pUp.ForeColor = System.Drawing.Color.White
        Me.pUp.Location = New System.Drawing.Point(93, 531)
        Me.pUp.Name = "pUp"
        Me.pUp.ObjMe = Nothing
        Me.pUp.oldColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
        Me.pUp.Size = New System.Drawing.Size(102, 51)
        Me.pUp.TabIndex = 56
        Me.pUp.Text = "上页" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(PageUp)"
        Me.pUp.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pUp.touchSendText = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("微软雅黑", 10.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(415, 19)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(69, 19)
        Me.Label3.TabIndex = 53
        Me.Label3.Text = "本次可用:"
        '
        'labCanUse
        '
        Me.labCanUse.Font = New System.Drawing.Font("微软雅黑", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labCanUse.ForeColor = System.Drawing.Color.Lime
        Me.labCanUse.Location = New System.Drawing.Point(490, 21)
        Me.labCanUse.Name = "labCanUse"
        Me.labCanUse.Size = New System.Drawing.Size(114, 20)
        Me.labCanUse.TabIndex = 52
        Me.labCanUse.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.BackgroundImage = CType(resources.GetObject("PictureBox1.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox1.Location = New System.Drawing.Point(3, 526)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(697, 1)
        Me.PictureBox1.TabIndex = 51
        Me.PictureBox1.TabStop = False
        '
        'Pb
        '
        Me.Pb.BackColor = System.Drawing.Color.Transparent
        Me.Pb.BackgroundImage = CType(resources.GetObject("Pb.BackgroundImage"), System.Drawing.Image)
        Me.Pb.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Pb.Location = New System.Drawing.Point(-3, 62)
        Me.Pb.Name = "Pb"
        Me.Pb.Size = New System.Drawing.Size(697, 1)
        Me.Pb.TabIndex = 50
        Me.Pb.TabStop = False
        '
        'p_Show
        '
        Me.p_Show.BackColor = System.Drawing.Color.Black
        Me.p_Show.Controls.Add(Me.T11)
        Me.p_Show.Controls.Add(Me.T10)
        Me.p_Show.Controls.Add(Me.T9)
        Me.p_Show.Controls.Add(Me.T8)
        Me.p_Show.Controls.Add(Me.T7)
        Me.p_Show.Controls.Add(Me.T6)
        Me.p_Show.Controls.Add(Me.T5)
        Me.p_Show.Controls.Add(Me.T4)
        Me.p_Show.Controls.Add(Me.T3)
        Me.p_Show.Controls.Add(Me.T2)
        Me.p_Show.Controls.Add(Me.T1)
        Me.p_Show.Controls.Add(Me.T0)
        Me.p_Show.Location = New System.Drawing.Point(3, 63)
        Me.p_Show.Name = "p_Show"
        Me.p_Show.Size = New System.Drawing.Size(682, 460)
        Me.p_Show.TabIndex = 49
        '
        'T11
        '
        Me.T11.BackColor = System.Drawing.Color.Gray
        Me.T11.Index = CType(0, Long)
        Me.T11.isSelected = False
        Me.T11.Location = New System.Drawing.Point(513, 307)
        Me.T11.MeParent = Nothing
        Me.T11.Name = "T11"
        Me.T11.Padding = New System.Windows.Forms.Padding(3)
        Me.T11.Selected = False
        Me.T11.Size = New System.Drawing.Size(162, 148)
        Me.T11.TabIndex = 11
        Me.T11.Visible = False
        '
        'T10
        '
        Me.T10.BackColor = System.Drawing.Color.Gray
        Me.T10.Index = CType(0, Long)
        Me.T10.isSelected = False
        Me.T10.Location = New System.Drawing.Point(344, 307)
        Me.T10.MeParent = Nothing
        Me.T10.Name = "T10"
        Me.T10.Padding = New System.Windows.Forms.Padding(3)
        Me.T10.Selected = False
        Me.T10.Size = New System.Drawing.Size(162, 148)
        Me.T10.TabIndex = 10
        Me.T10.Visible = False
        '
        'T9
        '
        Me.T9.BackColor = System.Drawing.Color.Gray
        Me.T9.Index = CType(0, Long)
        Me.T9.isSelected = False
        Me.T9.Location = New System.Drawing.Point(175, 307)
        Me.T9.MeParent = Nothing
        Me.T9.Name = "T9"
        Me.T9.Padding = New System.Windows.Forms.Padding(3)
        Me.T9.Selected = False
        Me.T9.Size = New System.Drawing.Size(162, 148)
        Me.T9.TabIndex = 9
        Me.T9.Visible = False
        '
        'T8
        '
        Me.T8.BackColor = System.Drawing.Color.Gray
        Me.T8.Index = CType(0, Long)
        Me.T8.isSelected = False
        Me.T8.Location = New System.Drawing.Point(6, 307)
        Me.T8.MeParent = Nothing
        Me.T8.Name = "T8"
        Me.T8.Padding = New System.Windows.Forms.Padding(3)
        Me.T8.Selected = False
        Me.T8.Size = New System.Drawing.Size(162, 148)
        Me.T8.TabIndex = 8
        Me.T8.Visible = False
        '
        'T7
        '
        Me.T7.BackColor = System.Drawing.Color.Gray
        Me.T7.Index = CType(0, Long)
        Me.T7.isSelected = False
        Me.T7.Location = New System.Drawing.Point(513, 155)
        Me.T7.MeParent = Nothing
        Me.T7.Name = "T7"
        Me.T7.Padding = New System.Windows.Forms.Padding(3)
        Me.T7.Selected = False
        Me.T7.Size = New System.Drawing.Size(162, 148)
        Me.T7.TabIndex = 7
        Me.T7.Visible = False
        '
        'T6
        '
        Me.T6.BackColor = System.Drawing.Color.Gray
        Me.T6.Index = CType(0, Long)
        Me.T6.isSelected = False
        Me.T6.Location = New System.Drawing.Point(344, 155)
        Me.T6.MeParent = Nothing
        Me.T6.Name = "T6"
        Me.T6.Padding = New System.Windows.Forms.Padding(3)
        Me.T6.Selected = False
        Me.T6.Size = New System.Drawing.Size(162, 148)
        Me.T6.TabIndex = 6
        Me.T6.Visible = False
        '
        'T5
        '
        Me.T5.BackColor = System.Drawing.Color.Gray
        Me.T5.Index = CType(0, Long)
        Me.T5.isSelected = False
        Me.T5.Location = New System.Drawing.Point(175, 155)
        Me.T5.MeParent = Nothing
        Me.T5.Name = "T5"
        Me.T5.Padding = New System.Windows.Forms.Padding(3)
        Me.T5.Selected = False
        Me.T5.Size = New System.Drawing.Size(162, 148)
        Me.T5.TabIndex = 5
        Me.T5.Visible = False
        '
        'T4
        '
        Me.T4.BackColor = System.Drawing.Color.Gray
        Me.T4.Index = CType(0, Long)
        Me.T4.isSelected = False
        Me.T4.Location = New System.Drawing.Point(6, 155)
        Me.T4.MeParent = Nothing
        Me.T4.Name = "T4"
        Me.T4.Padding = New System.Windows.Forms.Padding(3)
        Me.T4.Selected = False
        Me.T4.Size = New System.Drawing.Size(162, 148)
        Me.T4.TabIndex = 4
        Me.T4.Visible = False
        '
        'T3
        '
        Me.T3.BackColor = System.Drawing.Color.Gray
        Me.T3.Index = CType(0, Long)
        Me.T3.isSelected = False
        Me.T3.Location = New System.Drawing.Point(513, 3)
        Me.T3.MeParent = Nothing
        Me.T3.Name = "T3"
        Me.T3.Padding = New System.Windows.Forms.Padding(3)
        Me.T3.Selected = False
        Me.T3.Size = New System.Drawing.Size(162, 148)
        Me.T3.TabIndex = 3
        Me.T3.Visible = False
        '
        'T2
        '
        Me.T2.BackColor = System.Drawing.Color.Gray
        Me.T2.Index = CType(0, Long)
        Me.T2.isSelected = False
        Me.T2.Location = New System.Drawing.Point(344, 3)
        Me.T2.MeParent = Nothing
        Me.T2.Name = "T2"
        Me.T2.Padding = New System.Windows.Forms.Padding(3)
        Me.T2.Selected = False
        Me.T2.Size = New System.Drawing.Size(162, 148)
        Me.T2.TabIndex = 2
        Me.T2.Visible = False
        '
        'T1
        '
        Me.T1.BackColor = System.Drawing.Color.Gray
        Me.T1.Index = CType(0, Long)
        Me.T1.isSelected = False
        Me.T1.Location = New System.Drawing.Point(175, 3)
        Me.T1.MeParent = Nothing
        Me.T1.Name = "T1"
        Me.T1.Padding = New System.Windows.Forms.Padding(3)
        Me.T1.Selected = False
        Me.T1.Size = New System.Drawing.Size(162, 148)
        Me.T1.TabIndex = 1
        Me.T1.Visible = False
        '
        'T0
        '
        Me.T0.BackColor = System.Drawing.Color.Gray
        Me.T0.Index = CType(0, Long)
        Me.T0.isSelected = False
        Me.T0.Location = New System.Drawing.Point(6, 3)
        Me.T0.MeParent = Nothing
        Me.T0.Name = "T0"
        Me.T0.Padding = New System.Windows.Forms.Padding(3)
        Me.T0.Selected = False
        Me.T0.Size = New System.Drawing.Size(162, 148)
        Me.T0.TabIndex = 0
        Me.T0.Visible = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("微软雅黑", 10.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(9, 41)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(107, 19)
        Me.Label6.TabIndex = 44
        Me.Label6.Text = "可兑换以下项目"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("微软雅黑", 10.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(415, -1)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(69, 19)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "应有积分:"
        '
        'labJfAll
        '
        Me.labJfAll.Font = New System.Drawing.Font("微软雅黑", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labJfAll.ForeColor = System.Drawing.Color.White
        Me.labJfAll.Location = New System.Drawing.Point(490, 1)
        Me.labJfAll.Name = "labJfAll"
        Me.labJfAll.Size = New System.Drawing.Size(114, 23)
        Me.labJfAll.TabIndex = 2
        Me.labJfAll.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labMc
        '
        Me.labMc.AutoSize = True
        Me.labMc.Font = New System.Drawing.Font("微软雅黑", 10.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labMc.ForeColor = System.Drawing.Color.White
        Me.labMc.Location = New System.Drawing.Point(9, 22)
        Me.labMc.Name = "labMc"
        Me.labMc.Size = New System.Drawing.Size(177, 19)
        Me.labMc.TabIndex = 1
        Me.labMc.Text = "会员名称:XXXX-xx-XXXX"
        '
        'labMid
        '
        Me.labMid.AutoSize = True
        Me.labMid.Font = New System.Drawing.Font("微软雅黑", 10.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labMid.ForeColor = System.Drawing.Color.White
        Me.labMid.Location = New System.Drawing.Point(9, 2)
        Me.labMid.Name = "labMid"
        Me.labMid.Size = New System.Drawing.Size(160, 19)
        Me.labMid.TabIndex = 0
        Me.labMid.Text = "会员卡号:xxxxxxxxMid"
        '
        'Timer1
        '
        '
        'frmVipDh
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(697, 594)
        Me.Controls.Add(Me.pAll)
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmVipDh"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmVipDh"
        Me.pAll.ResumeLayout(False)
        Me.pAll.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Pb, System.ComponentModel.ISupportInitialize).EndInit()
        Me.p_Show.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pAll As System.Windows.Forms.Panel
    Friend WithEvents labMc As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents labJfAll As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents p_Show As System.Windows.Forms.Panel
    Friend WithEvents iG As GroupTools.IGroupI
    Friend WithEvents Pb As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents labUsedJf As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents labCanUse As System.Windows.Forms.Label
    Friend WithEvents labAdd As TouchPro.MicroLabel
    Friend WithEvents pDown As TouchPro.MicroLabel
    Friend WithEvents pUp As TouchPro.MicroLabel
    Friend WithEvents labQuit As TouchPro.MicroLabel
    Friend WithEvents labYes As TouchPro.MicroLabel
    Friend WithEvents labMid As System.Windows.Forms.Label
    Friend WithEvents labDel As TouchPro.MicroLabel
    Friend WithEvents labPage As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents T11 As MiraVan.VipDhItemV2
    Friend WithEvents T10 As MiraVan.VipDhItemV2
    Friend WithEvents T9 As MiraVan.VipDhItemV2
    Friend WithEvents T8 As MiraVan.VipDhItemV2
    Friend WithEvents T7 As MiraVan.VipDhItemV2
    Friend WithEvents T6 As MiraVan.VipDhItemV2
    Friend WithEvents T5 As MiraVan.VipDhItemV2
    Friend WithEvents T4 As MiraVan.VipDhItemV2
    Friend WithEvents T3 As MiraVan.VipDhItemV2
    Friend WithEvents T2 As MiraVan.VipDhItemV2
    Friend WithEvents T1 As MiraVan.VipDhItemV2
    Friend WithEvents T0 As MiraVan.VipDhItemV2
End Class
