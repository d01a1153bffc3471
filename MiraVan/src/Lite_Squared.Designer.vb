<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Lite_Squared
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

    '注意:  以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Lite_Squared))
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.QuickItem7 = New MiraVan.QuickItem()
        Me.QuickItem6 = New MiraVan.QuickItem()
        Me.QuickItem2 = New MiraVan.QuickItem()
        Me.pQuickSale = New System.Windows.Forms.Panel()
        Me.m_QuickSeek = New TouchPro.MicroPic(Me.components)
        Me.q_QuickSeek = New MiraVan.QuickItem()
        Me.butt_Platform = New TouchPro.MicroPic(Me.components)
        Me.Platform = New MiraVan.QuickItem()
        Me.butt_Quick = New TouchPro.MicroPic(Me.components)
        Me.quick = New MiraVan.QuickItem()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.QuickItem5 = New MiraVan.QuickItem()
        Me.QuickItem4 = New MiraVan.QuickItem()
        Me.QuickItem3 = New MiraVan.QuickItem()
        Me.Panel3.SuspendLayout()
        Me.pQuickSale.SuspendLayout()
        CType(Me.m_QuickSeek, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.butt_Platform, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.butt_Quick, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Panel3.Controls.Add(Me.QuickItem7)
        Me.Panel3.Controls.Add(Me.QuickItem6)
        Me.Panel3.Controls.Add(Me.QuickItem2)
        Me.Panel3.Location = New System.Drawing.Point(-1, 181)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Padding = New System.Windows.Forms.Padding(0, 2, 0, 2)
        Me.Panel3.Size = New System.Drawing.Size(239, 92)
        Me.Panel3.TabIndex = 14
        '
        'QuickItem7
        '
        Me.QuickItem7.BackColor = System.Drawing.Color.Black
        Me.QuickItem7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.QuickItem7.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.QuickItem7.Image = Nothing
        Me.QuickItem7.Index = 0
        Me.QuickItem7.Location = New System.Drawing.Point(3, 2)
        Me.QuickItem7.Margin = New System.Windows.Forms.Padding(6, 7, 6, 7)
        Me.QuickItem7.MeParent = Nothing
        Me.QuickItem7.Name = "QuickItem7"
        Me.QuickItem7.Selected = False
        Me.QuickItem7.ShowText = ""
        Me.QuickItem7.Size = New System.Drawing.Size(75, 87)
        Me.QuickItem7.TabIndex = 11
        '
        'QuickItem6
        '
        Me.QuickItem6.BackColor = System.Drawing.Color.Black
        Me.QuickItem6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.QuickItem6.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.QuickItem6.Image = Nothing
        Me.QuickItem6.Index = 0
        Me.QuickItem6.Location = New System.Drawing.Point(83, 2)
        Me.QuickItem6.Margin = New System.Windows.Forms.Padding(6, 7, 6, 7)
        Me.QuickItem6.MeParent = Nothing
        Me.QuickItem6.Name = "QuickItem6"
        Me.QuickItem6.Selected = False
        Me.QuickItem6.ShowText = ""
        Me.QuickItem6.Size = New System.Drawing.Size(75, 87)
        Me.QuickItem6.TabIndex = 10
        '
        'QuickItem2
        '
        Me.QuickItem2.BackColor = System.Drawing.Color.Black
        Me.QuickItem2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.QuickItem2.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.QuickItem2.Image = Nothing
        Me.QuickItem2.Index = 0
        Me.QuickItem2.Location = New System.Drawing.Point(163, 2)
        Me.QuickItem2.Margin = New System.Windows.Forms.Padding(6, 7, 6, 7)
        Me.QuickItem2.MeParent = Nothing
        Me.QuickItem2.Name = "QuickItem2"
        Me.QuickItem2.Selected = False
        Me.QuickItem2.ShowText = ""
        Me.QuickItem2.Size = New System.Drawing.Size(75, 87)
        Me.QuickItem2.TabIndex = 9
        '
        'pQuickSale
        '
        Me.pQuickSale.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.pQuickSale.Controls.Add(Me.m_QuickSeek)
        Me.pQuickSale.Controls.Add(Me.q_QuickSeek)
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
        'm_QuickSeek
        '
        Me.m_QuickSeek.BackColor = System.Drawing.Color.Black
        Me.m_QuickSeek.clickColor = System.Drawing.Color.Red
        Me.m_QuickSeek.Cursor = System.Windows.Forms.Cursors.Hand
        Me.m_QuickSeek.Image = CType(resources.GetObject("m_QuickSeek.Image"), System.Drawing.Image)
        Me.m_QuickSeek.Location = New System.Drawing.Point(165, 8)
        Me.m_QuickSeek.Name = "m_QuickSeek"
        Me.m_QuickSeek.oldColor = System.Drawing.Color.Black
        Me.m_QuickSeek.Size = New System.Drawing.Size(66, 61)
        Me.m_QuickSeek.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.m_QuickSeek.TabIndex = 18
        Me.m_QuickSeek.TabStop = False
        '
        'q_QuickSeek
        '
        Me.q_QuickSeek.BackColor = System.Drawing.Color.Black
        Me.q_QuickSeek.Cursor = System.Windows.Forms.Cursors.Hand
        Me.q_QuickSeek.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.q_QuickSeek.Image = Nothing
        Me.q_QuickSeek.Index = 0
        Me.q_QuickSeek.Location = New System.Drawing.Point(161, 1)
        Me.q_QuickSeek.Margin = New System.Windows.Forms.Padding(6, 7, 6, 7)
        Me.q_QuickSeek.MeParent = Nothing
        Me.q_QuickSeek.Name = "q_QuickSeek"
        Me.q_QuickSeek.Selected = False
        Me.q_QuickSeek.ShowText = "3.快速查找"
        Me.q_QuickSeek.Size = New System.Drawing.Size(75, 87)
        Me.q_QuickSeek.TabIndex = 10
        '
        'butt_Platform
        '
        Me.butt_Platform.BackColor = System.Drawing.Color.Black
        Me.butt_Platform.clickColor = System.Drawing.Color.Red
        Me.butt_Platform.Cursor = System.Windows.Forms.Cursors.Hand
        Me.butt_Platform.Image = CType(resources.GetObject("butt_Platform.Image"), System.Drawing.Image)
        Me.butt_Platform.Location = New System.Drawing.Point(80, 4)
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
        Me.Platform.Index = 0
        Me.Platform.Location = New System.Drawing.Point(82, 3)
        Me.Platform.Margin = New System.Windows.Forms.Padding(0)
        Me.Platform.MeParent = Nothing
        Me.Platform.Name = "Platform"
        Me.Platform.Selected = False
        Me.Platform.ShowText = "2.散货专区"
        Me.Platform.Size = New System.Drawing.Size(75, 86)
        Me.Platform.TabIndex = 16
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
        'quick
        '
        Me.quick.BackColor = System.Drawing.Color.Black
        Me.quick.Cursor = System.Windows.Forms.Cursors.Hand
        Me.quick.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.quick.Image = Nothing
        Me.quick.Index = 0
        Me.quick.Location = New System.Drawing.Point(2, 1)
        Me.quick.Margin = New System.Windows.Forms.Padding(0)
        Me.quick.MeParent = Nothing
        Me.quick.Name = "quick"
        Me.quick.Selected = False
        Me.quick.ShowText = "1.触摸销售"
        Me.quick.Size = New System.Drawing.Size(75, 87)
        Me.quick.TabIndex = 4
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Panel2.Controls.Add(Me.QuickItem5)
        Me.Panel2.Controls.Add(Me.QuickItem4)
        Me.Panel2.Controls.Add(Me.QuickItem3)
        Me.Panel2.Location = New System.Drawing.Point(-1, 91)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(0, 2, 0, 2)
        Me.Panel2.Size = New System.Drawing.Size(240, 92)
        Me.Panel2.TabIndex = 13
        '
        'QuickItem5
        '
        Me.QuickItem5.BackColor = System.Drawing.Color.Black
        Me.QuickItem5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.QuickItem5.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.QuickItem5.Image = Nothing
        Me.QuickItem5.Index = 0
        Me.QuickItem5.Location = New System.Drawing.Point(163, 2)
        Me.QuickItem5.Margin = New System.Windows.Forms.Padding(6, 7, 6, 7)
        Me.QuickItem5.MeParent = Nothing
        Me.QuickItem5.Name = "QuickItem5"
        Me.QuickItem5.Selected = False
        Me.QuickItem5.ShowText = ""
        Me.QuickItem5.Size = New System.Drawing.Size(75, 86)
        Me.QuickItem5.TabIndex = 12
        '
        'QuickItem4
        '
        Me.QuickItem4.BackColor = System.Drawing.Color.Black
        Me.QuickItem4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.QuickItem4.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.QuickItem4.Image = Nothing
        Me.QuickItem4.Index = 0
        Me.QuickItem4.Location = New System.Drawing.Point(84, 2)
        Me.QuickItem4.Margin = New System.Windows.Forms.Padding(6, 7, 6, 7)
        Me.QuickItem4.MeParent = Nothing
        Me.QuickItem4.Name = "QuickItem4"
        Me.QuickItem4.Selected = False
        Me.QuickItem4.ShowText = ""
        Me.QuickItem4.Size = New System.Drawing.Size(75, 86)
        Me.QuickItem4.TabIndex = 11
        '
        'QuickItem3
        '
        Me.QuickItem3.BackColor = System.Drawing.Color.Black
        Me.QuickItem3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.QuickItem3.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.QuickItem3.Image = Nothing
        Me.QuickItem3.Index = 0
        Me.QuickItem3.Location = New System.Drawing.Point(4, 2)
        Me.QuickItem3.Margin = New System.Windows.Forms.Padding(6, 7, 6, 7)
        Me.QuickItem3.MeParent = Nothing
        Me.QuickItem3.Name = "QuickItem3"
        Me.QuickItem3.Selected = False
        Me.QuickItem3.ShowText = ""
        Me.QuickItem3.Size = New System.Drawing.Size(75, 86)
        Me.QuickItem3.TabIndex = 10
        '
        'Lite_Squared
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.pQuickSale)
        Me.Controls.Add(Me.Panel2)
        Me.Name = "Lite_Squared"
        Me.Size = New System.Drawing.Size(238, 273)
        Me.Panel3.ResumeLayout(False)
        Me.pQuickSale.ResumeLayout(False)
        CType(Me.m_QuickSeek, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.butt_Platform, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.butt_Quick, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents pQuickSale As System.Windows.Forms.Panel
    Friend WithEvents butt_Platform As TouchPro.MicroPic
    Friend WithEvents Platform As QuickItem
    Friend WithEvents butt_Quick As TouchPro.MicroPic
    Friend WithEvents quick As QuickItem
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents QuickItem2 As MiraVan.QuickItem
    Friend WithEvents QuickItem7 As MiraVan.QuickItem
    Friend WithEvents QuickItem6 As MiraVan.QuickItem
    Friend WithEvents q_QuickSeek As MiraVan.QuickItem
    Friend WithEvents QuickItem5 As MiraVan.QuickItem
    Friend WithEvents QuickItem4 As MiraVan.QuickItem
    Friend WithEvents QuickItem3 As MiraVan.QuickItem
    Friend WithEvents m_QuickSeek As TouchPro.MicroPic
End Class
