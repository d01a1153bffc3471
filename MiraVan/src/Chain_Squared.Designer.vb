<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Chain_Squared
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Chain_Squared))
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.QuickItem2 = New MiraVan.QuickItem()
        Me.QuickItem1 = New MiraVan.QuickItem()
        Me.buttQDT = New TouchPro.MicroPic(Me.components)
        Me.quickQdt = New MiraVan.QuickItem()
        Me.pQuickSale = New System.Windows.Forms.Panel()
        Me.butt_Platform = New TouchPro.MicroPic(Me.components)
        Me.Platform = New MiraVan.QuickItem()
        Me.butt_Kq = New TouchPro.MicroPic(Me.components)
        Me.butt_Quick = New TouchPro.MicroPic(Me.components)
        Me.attenDance = New MiraVan.QuickItem()
        Me.quick = New MiraVan.QuickItem()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.labJfdh = New TouchPro.MicroPic(Me.components)
        Me.quickJfDh = New MiraVan.QuickItem()
        Me.labFill = New TouchPro.MicroPic(Me.components)
        Me.QuickFill = New MiraVan.QuickItem()
        Me.labCard = New TouchPro.MicroPic(Me.components)
        Me.quickCard = New MiraVan.QuickItem()
        Me.butt_Fresh = New TouchPro.MicroPic(Me.components)
        Me.Fresh = New MiraVan.QuickItem()
        Me.Panel3.SuspendLayout()
        CType(Me.buttQDT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pQuickSale.SuspendLayout()
        CType(Me.butt_Platform, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.butt_Kq, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.butt_Quick, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.labJfdh, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.labFill, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.labCard, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.butt_Fresh, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Panel3.Controls.Add(Me.butt_Kq)
        Me.Panel3.Controls.Add(Me.attenDance)
        Me.Panel3.Controls.Add(Me.QuickItem2)
        Me.Panel3.Controls.Add(Me.QuickItem1)
        Me.Panel3.Controls.Add(Me.buttQDT)
        Me.Panel3.Controls.Add(Me.quickQdt)
        Me.Panel3.Location = New System.Drawing.Point(-1, 181)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Padding = New System.Windows.Forms.Padding(0, 2, 0, 2)
        Me.Panel3.Size = New System.Drawing.Size(239, 92)
        Me.Panel3.TabIndex = 14
        '
        'QuickItem2
        '
        Me.QuickItem2.BackColor = System.Drawing.Color.Black
        Me.QuickItem2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.QuickItem2.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.QuickItem2.Image = Nothing
        Me.QuickItem2.Index = CType(0, Long)
        Me.QuickItem2.Location = New System.Drawing.Point(163, 3)
        Me.QuickItem2.Margin = New System.Windows.Forms.Padding(6, 7, 6, 7)
        Me.QuickItem2.MeParent = Nothing
        Me.QuickItem2.Name = "QuickItem2"
        Me.QuickItem2.Selected = False
        Me.QuickItem2.ShowText = ""
        Me.QuickItem2.Size = New System.Drawing.Size(75, 86)
        Me.QuickItem2.TabIndex = 9
        '
        'QuickItem1
        '
        Me.QuickItem1.BackColor = System.Drawing.Color.Black
        Me.QuickItem1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.QuickItem1.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.QuickItem1.Image = Nothing
        Me.QuickItem1.Index = CType(0, Long)
        Me.QuickItem1.Location = New System.Drawing.Point(81, 3)
        Me.QuickItem1.Margin = New System.Windows.Forms.Padding(6, 7, 6, 7)
        Me.QuickItem1.MeParent = Nothing
        Me.QuickItem1.Name = "QuickItem1"
        Me.QuickItem1.Selected = False
        Me.QuickItem1.ShowText = ""
        Me.QuickItem1.Size = New System.Drawing.Size(78, 86)
        Me.QuickItem1.TabIndex = 8
        '
        'buttQDT
        '
        Me.buttQDT.BackColor = System.Drawing.Color.Black
        Me.buttQDT.clickColor = System.Drawing.Color.Red
        Me.buttQDT.Cursor = System.Windows.Forms.Cursors.Hand
        Me.buttQDT.Image = CType(resources.GetObject("buttQDT.Image"), System.Drawing.Image)
        Me.buttQDT.Location = New System.Drawing.Point(2, 4)
        Me.buttQDT.Name = "buttQDT"
        Me.buttQDT.oldColor = System.Drawing.Color.Black
        Me.buttQDT.Size = New System.Drawing.Size(75, 67)
        Me.buttQDT.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.buttQDT.TabIndex = 7
        Me.buttQDT.TabStop = False
        '
        'quickQdt
        '
        Me.quickQdt.BackColor = System.Drawing.Color.Black
        Me.quickQdt.Cursor = System.Windows.Forms.Cursors.Hand
        Me.quickQdt.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.quickQdt.Image = Nothing
        Me.quickQdt.Index = CType(0, Long)
        Me.quickQdt.Location = New System.Drawing.Point(2, 3)
        Me.quickQdt.Margin = New System.Windows.Forms.Padding(6, 7, 6, 7)
        Me.quickQdt.MeParent = Nothing
        Me.quickQdt.Name = "quickQdt"
        Me.quickQdt.Selected = False
        Me.quickQdt.ShowText = "7.便民充值"
        Me.quickQdt.Size = New System.Drawing.Size(76, 86)
        Me.quickQdt.TabIndex = 6
        '
        'pQuickSale
        '
        Me.pQuickSale.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.pQuickSale.Controls.Add(Me.butt_Fresh)
        Me.pQuickSale.Controls.Add(Me.Fresh)
        Me.pQuickSale.Controls.Add(Me.butt_Platform)
        Me.pQuickSale.Controls.Add(Me.Platform)
        Me.pQuickSale.Controls.Add(Me.butt_Quick)
        Me.pQuickSale.Controls.Add(Me.quick)
        Me.pQuickSale.Location = New System.Drawing.Point(1, 2)
        Me.pQuickSale.Name = "pQuickSale"
        Me.pQuickSale.Padding = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.pQuickSale.Size = New System.Drawing.Size(237, 89)
        Me.pQuickSale.TabIndex = 12
        '
        'butt_Platform
        '
        Me.butt_Platform.BackColor = System.Drawing.Color.Black
        Me.butt_Platform.clickColor = System.Drawing.Color.Red
        Me.butt_Platform.Cursor = System.Windows.Forms.Cursors.Hand
        Me.butt_Platform.Image = CType(resources.GetObject("butt_Platform.Image"), System.Drawing.Image)
        Me.butt_Platform.Location = New System.Drawing.Point(161, 2)
        Me.butt_Platform.Name = "butt_Platform"
        Me.butt_Platform.oldColor = System.Drawing.Color.Black
        Me.butt_Platform.Size = New System.Drawing.Size(75, 67)
        Me.butt_Platform.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.butt_Platform.TabIndex = 17
        Me.butt_Platform.TabStop = False
        '
        'Platform
        '
        Me.Platform.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Platform.BackColor = System.Drawing.Color.Black
        Me.Platform.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Platform.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Platform.Image = Nothing
        Me.Platform.Index = CType(0, Long)
        Me.Platform.Location = New System.Drawing.Point(162, 1)
        Me.Platform.Margin = New System.Windows.Forms.Padding(0)
        Me.Platform.MeParent = Nothing
        Me.Platform.Name = "Platform"
        Me.Platform.Selected = False
        Me.Platform.ShowText = "3.散货专区"
        Me.Platform.Size = New System.Drawing.Size(75, 86)
        Me.Platform.TabIndex = 16
        '
        'butt_Kq
        '
        Me.butt_Kq.BackColor = System.Drawing.Color.Black
        Me.butt_Kq.clickColor = System.Drawing.Color.Red
        Me.butt_Kq.Cursor = System.Windows.Forms.Cursors.Hand
        Me.butt_Kq.Image = CType(resources.GetObject("butt_Kq.Image"), System.Drawing.Image)
        Me.butt_Kq.Location = New System.Drawing.Point(164, 4)
        Me.butt_Kq.Name = "butt_Kq"
        Me.butt_Kq.oldColor = System.Drawing.Color.Black
        Me.butt_Kq.Size = New System.Drawing.Size(72, 67)
        Me.butt_Kq.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.butt_Kq.TabIndex = 15
        Me.butt_Kq.TabStop = False
        '
        'butt_Quick
        '
        Me.butt_Quick.BackColor = System.Drawing.Color.Black
        Me.butt_Quick.clickColor = System.Drawing.Color.Red
        Me.butt_Quick.Cursor = System.Windows.Forms.Cursors.Hand
        Me.butt_Quick.Image = CType(resources.GetObject("butt_Quick.Image"), System.Drawing.Image)
        Me.butt_Quick.Location = New System.Drawing.Point(2, 2)
        Me.butt_Quick.Name = "butt_Quick"
        Me.butt_Quick.oldColor = System.Drawing.Color.Black
        Me.butt_Quick.Size = New System.Drawing.Size(74, 66)
        Me.butt_Quick.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.butt_Quick.TabIndex = 14
        Me.butt_Quick.TabStop = False
        '
        'attenDance
        '
        Me.attenDance.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.attenDance.BackColor = System.Drawing.Color.Black
        Me.attenDance.Cursor = System.Windows.Forms.Cursors.Hand
        Me.attenDance.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.attenDance.Image = Nothing
        Me.attenDance.Index = CType(0, Long)
        Me.attenDance.Location = New System.Drawing.Point(162, 3)
        Me.attenDance.Margin = New System.Windows.Forms.Padding(0)
        Me.attenDance.MeParent = Nothing
        Me.attenDance.Name = "attenDance"
        Me.attenDance.Selected = False
        Me.attenDance.ShowText = "9.考勤打卡"
        Me.attenDance.Size = New System.Drawing.Size(77, 86)
        Me.attenDance.TabIndex = 12
        '
        'quick
        '
        Me.quick.BackColor = System.Drawing.Color.Black
        Me.quick.Cursor = System.Windows.Forms.Cursors.Hand
        Me.quick.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.quick.Image = Nothing
        Me.quick.Index = CType(0, Long)
        Me.quick.Location = New System.Drawing.Point(2, 1)
        Me.quick.Margin = New System.Windows.Forms.Padding(0)
        Me.quick.MeParent = Nothing
        Me.quick.Name = "quick"
        Me.quick.Selected = False
        Me.quick.ShowText = "1.触摸销售"
        Me.quick.Size = New System.Drawing.Size(75, 86)
        Me.quick.TabIndex = 4
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Panel2.Controls.Add(Me.labJfdh)
        Me.Panel2.Controls.Add(Me.quickJfDh)
        Me.Panel2.Controls.Add(Me.labFill)
        Me.Panel2.Controls.Add(Me.QuickFill)
        Me.Panel2.Controls.Add(Me.labCard)
        Me.Panel2.Controls.Add(Me.quickCard)
        Me.Panel2.Location = New System.Drawing.Point(-1, 91)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(0, 2, 0, 2)
        Me.Panel2.Size = New System.Drawing.Size(240, 92)
        Me.Panel2.TabIndex = 13
        '
        'labJfdh
        '
        Me.labJfdh.BackColor = System.Drawing.Color.Black
        Me.labJfdh.clickColor = System.Drawing.Color.Red
        Me.labJfdh.Cursor = System.Windows.Forms.Cursors.Hand
        Me.labJfdh.Image = CType(resources.GetObject("labJfdh.Image"), System.Drawing.Image)
        Me.labJfdh.Location = New System.Drawing.Point(164, 4)
        Me.labJfdh.Name = "labJfdh"
        Me.labJfdh.oldColor = System.Drawing.Color.Black
        Me.labJfdh.Size = New System.Drawing.Size(74, 67)
        Me.labJfdh.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.labJfdh.TabIndex = 9
        Me.labJfdh.TabStop = False
        '
        'quickJfDh
        '
        Me.quickJfDh.BackColor = System.Drawing.Color.Black
        Me.quickJfDh.Cursor = System.Windows.Forms.Cursors.Hand
        Me.quickJfDh.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.quickJfDh.Image = Nothing
        Me.quickJfDh.Index = CType(0, Long)
        Me.quickJfDh.Location = New System.Drawing.Point(163, 3)
        Me.quickJfDh.Margin = New System.Windows.Forms.Padding(6, 7, 6, 7)
        Me.quickJfDh.MeParent = Nothing
        Me.quickJfDh.Name = "quickJfDh"
        Me.quickJfDh.Selected = False
        Me.quickJfDh.ShowText = "6.积分兑换"
        Me.quickJfDh.Size = New System.Drawing.Size(76, 86)
        Me.quickJfDh.TabIndex = 8
        '
        'labFill
        '
        Me.labFill.BackColor = System.Drawing.Color.Black
        Me.labFill.clickColor = System.Drawing.Color.Red
        Me.labFill.Cursor = System.Windows.Forms.Cursors.Hand
        Me.labFill.Image = CType(resources.GetObject("labFill.Image"), System.Drawing.Image)
        Me.labFill.Location = New System.Drawing.Point(82, 4)
        Me.labFill.Name = "labFill"
        Me.labFill.oldColor = System.Drawing.Color.Black
        Me.labFill.Size = New System.Drawing.Size(77, 67)
        Me.labFill.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.labFill.TabIndex = 7
        Me.labFill.TabStop = False
        '
        'QuickFill
        '
        Me.QuickFill.BackColor = System.Drawing.Color.Black
        Me.QuickFill.Cursor = System.Windows.Forms.Cursors.Hand
        Me.QuickFill.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.QuickFill.Image = Nothing
        Me.QuickFill.Index = CType(0, Long)
        Me.QuickFill.Location = New System.Drawing.Point(81, 3)
        Me.QuickFill.Margin = New System.Windows.Forms.Padding(6, 7, 6, 7)
        Me.QuickFill.MeParent = Nothing
        Me.QuickFill.Name = "QuickFill"
        Me.QuickFill.Selected = False
        Me.QuickFill.ShowText = "5.会员查充"
        Me.QuickFill.Size = New System.Drawing.Size(78, 86)
        Me.QuickFill.TabIndex = 6
        '
        'labCard
        '
        Me.labCard.BackColor = System.Drawing.Color.Black
        Me.labCard.clickColor = System.Drawing.Color.Red
        Me.labCard.Cursor = System.Windows.Forms.Cursors.Hand
        Me.labCard.Image = CType(resources.GetObject("labCard.Image"), System.Drawing.Image)
        Me.labCard.Location = New System.Drawing.Point(2, 4)
        Me.labCard.Name = "labCard"
        Me.labCard.oldColor = System.Drawing.Color.Black
        Me.labCard.Size = New System.Drawing.Size(76, 67)
        Me.labCard.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.labCard.TabIndex = 5
        Me.labCard.TabStop = False
        '
        'quickCard
        '
        Me.quickCard.BackColor = System.Drawing.Color.Black
        Me.quickCard.Cursor = System.Windows.Forms.Cursors.Hand
        Me.quickCard.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.quickCard.Image = Nothing
        Me.quickCard.Index = CType(0, Long)
        Me.quickCard.Location = New System.Drawing.Point(2, 3)
        Me.quickCard.Margin = New System.Windows.Forms.Padding(6, 7, 6, 7)
        Me.quickCard.MeParent = Nothing
        Me.quickCard.Name = "quickCard"
        Me.quickCard.Selected = False
        Me.quickCard.ShowText = "4.会员消费"
        Me.quickCard.Size = New System.Drawing.Size(75, 86)
        Me.quickCard.TabIndex = 4
        '
        'butt_Fresh
        '
        Me.butt_Fresh.BackColor = System.Drawing.Color.Black
        Me.butt_Fresh.clickColor = System.Drawing.Color.Red
        Me.butt_Fresh.Cursor = System.Windows.Forms.Cursors.Hand
        Me.butt_Fresh.Image = CType(resources.GetObject("butt_Fresh.Image"), System.Drawing.Image)
        Me.butt_Fresh.Location = New System.Drawing.Point(82, 2)
        Me.butt_Fresh.Name = "butt_Fresh"
        Me.butt_Fresh.oldColor = System.Drawing.Color.Black
        Me.butt_Fresh.Size = New System.Drawing.Size(72, 67)
        Me.butt_Fresh.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.butt_Fresh.TabIndex = 19
        Me.butt_Fresh.TabStop = False
        '
        'Fresh
        '
        Me.Fresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Fresh.BackColor = System.Drawing.Color.Black
        Me.Fresh.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Fresh.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Fresh.Image = Nothing
        Me.Fresh.Index = CType(0, Long)
        Me.Fresh.Location = New System.Drawing.Point(80, 1)
        Me.Fresh.Margin = New System.Windows.Forms.Padding(0)
        Me.Fresh.MeParent = Nothing
        Me.Fresh.Name = "Fresh"
        Me.Fresh.Selected = False
        Me.Fresh.ShowText = "2.生鲜商品"
        Me.Fresh.Size = New System.Drawing.Size(77, 86)
        Me.Fresh.TabIndex = 18
        '
        'Chain_Squared
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.pQuickSale)
        Me.Controls.Add(Me.Panel2)
        Me.Name = "Chain_Squared"
        Me.Size = New System.Drawing.Size(238, 273)
        Me.Panel3.ResumeLayout(False)
        CType(Me.buttQDT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pQuickSale.ResumeLayout(False)
        CType(Me.butt_Platform, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.butt_Kq, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.butt_Quick, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        CType(Me.labJfdh, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.labFill, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.labCard, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.butt_Fresh, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents QuickItem2 As MiraVan.QuickItem
    Friend WithEvents QuickItem1 As MiraVan.QuickItem
    Friend WithEvents buttQDT As TouchPro.MicroPic
    Friend WithEvents quickQdt As MiraVan.QuickItem
    Friend WithEvents pQuickSale As System.Windows.Forms.Panel
    Friend WithEvents butt_Platform As TouchPro.MicroPic
    Friend WithEvents Platform As MiraVan.QuickItem
    Friend WithEvents butt_Kq As TouchPro.MicroPic
    Friend WithEvents butt_Quick As TouchPro.MicroPic
    Friend WithEvents attenDance As MiraVan.QuickItem
    Friend WithEvents quick As MiraVan.QuickItem
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents labJfdh As TouchPro.MicroPic
    Friend WithEvents quickJfDh As MiraVan.QuickItem
    Friend WithEvents labFill As TouchPro.MicroPic
    Friend WithEvents QuickFill As MiraVan.QuickItem
    Friend WithEvents labCard As TouchPro.MicroPic
    Friend WithEvents quickCard As MiraVan.QuickItem
    Friend WithEvents butt_Fresh As TouchPro.MicroPic
    Friend WithEvents Fresh As MiraVan.QuickItem

End Class
