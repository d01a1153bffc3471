<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LSHSaleItemGroup
    Inherits GroupTools.iGroupItem

    'iGroupItem 重写 Dispose，以清理组件列表。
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
        Me.textXsdj = New System.Windows.Forms.Label
        Me.textXssl = New System.Windows.Forms.Label
        Me.TEXTZKJE = New System.Windows.Forms.Label
        Me.textXsje = New System.Windows.Forms.Label
        Me.labSpnoTm = New System.Windows.Forms.Label
        Me.textMc = New System.Windows.Forms.Label
        Me.labIndex = New System.Windows.Forms.Label
        Me.labSpno = New System.Windows.Forms.Label
        Me.SaleItemSon = New GroupTools.IGroupI
        Me.SuspendLayout()
        '
        'textXsdj
        '
        Me.textXsdj.BackColor = System.Drawing.Color.Transparent
        Me.textXsdj.Cursor = System.Windows.Forms.Cursors.Hand
        Me.textXsdj.Font = New System.Drawing.Font("Arial", 10.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textXsdj.ForeColor = System.Drawing.Color.White
        Me.textXsdj.Location = New System.Drawing.Point(339, 10)
        Me.textXsdj.Name = "textXsdj"
        Me.textXsdj.Size = New System.Drawing.Size(66, 19)
        Me.textXsdj.TabIndex = 2
        Me.textXsdj.Text = "9999.00"
        Me.textXsdj.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'textXssl
        '
        Me.textXssl.BackColor = System.Drawing.Color.Transparent
        Me.textXssl.Cursor = System.Windows.Forms.Cursors.Hand
        Me.textXssl.Font = New System.Drawing.Font("Arial", 10.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textXssl.ForeColor = System.Drawing.Color.White
        Me.textXssl.Location = New System.Drawing.Point(264, 10)
        Me.textXssl.Name = "textXssl"
        Me.textXssl.Size = New System.Drawing.Size(67, 19)
        Me.textXssl.TabIndex = 3
        Me.textXssl.Text = "9999.00"
        Me.textXssl.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TEXTZKJE
        '
        Me.TEXTZKJE.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TEXTZKJE.BackColor = System.Drawing.Color.Transparent
        Me.TEXTZKJE.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TEXTZKJE.Font = New System.Drawing.Font("Arial", 10.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TEXTZKJE.ForeColor = System.Drawing.Color.White
        Me.TEXTZKJE.Location = New System.Drawing.Point(411, 10)
        Me.TEXTZKJE.Name = "TEXTZKJE"
        Me.TEXTZKJE.Size = New System.Drawing.Size(72, 19)
        Me.TEXTZKJE.TabIndex = 4
        Me.TEXTZKJE.Text = "(-999.00)"
        Me.TEXTZKJE.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'textXsje
        '
        Me.textXsje.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textXsje.BackColor = System.Drawing.Color.Transparent
        Me.textXsje.Cursor = System.Windows.Forms.Cursors.Hand
        Me.textXsje.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textXsje.ForeColor = System.Drawing.Color.White
        Me.textXsje.Location = New System.Drawing.Point(486, 4)
        Me.textXsje.Name = "textXsje"
        Me.textXsje.Size = New System.Drawing.Size(92, 30)
        Me.textXsje.TabIndex = 5
        Me.textXsje.Text = "9999.00"
        Me.textXsje.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'labSpnoTm
        '
        Me.labSpnoTm.BackColor = System.Drawing.Color.Transparent
        Me.labSpnoTm.Cursor = System.Windows.Forms.Cursors.Hand
        Me.labSpnoTm.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labSpnoTm.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.labSpnoTm.Location = New System.Drawing.Point(122, 2)
        Me.labSpnoTm.Name = "labSpnoTm"
        Me.labSpnoTm.Size = New System.Drawing.Size(138, 13)
        Me.labSpnoTm.TabIndex = 9
        Me.labSpnoTm.Text = "(6901028149211)"
        Me.labSpnoTm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textMc
        '
        Me.textMc.BackColor = System.Drawing.Color.Transparent
        Me.textMc.Cursor = System.Windows.Forms.Cursors.Hand
        Me.textMc.Font = New System.Drawing.Font("黑体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.textMc.ForeColor = System.Drawing.Color.White
        Me.textMc.Location = New System.Drawing.Point(121, 15)
        Me.textMc.Name = "textMc"
        Me.textMc.Size = New System.Drawing.Size(138, 22)
        Me.textMc.TabIndex = 1
        Me.textMc.Text = "康师傅方便面康师"
        Me.textMc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labIndex
        '
        Me.labIndex.BackColor = System.Drawing.Color.FromArgb(CType(CType(62, Byte), Integer), CType(CType(62, Byte), Integer), CType(CType(62, Byte), Integer))
        Me.labIndex.Cursor = System.Windows.Forms.Cursors.Hand
        Me.labIndex.Dock = System.Windows.Forms.DockStyle.Left
        Me.labIndex.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labIndex.ForeColor = System.Drawing.Color.White
        Me.labIndex.Location = New System.Drawing.Point(0, 0)
        Me.labIndex.Name = "labIndex"
        Me.labIndex.Size = New System.Drawing.Size(33, 37)
        Me.labIndex.TabIndex = 12
        Me.labIndex.Text = "123"
        Me.labIndex.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labSpno
        '
        Me.labSpno.BackColor = System.Drawing.Color.Transparent
        Me.labSpno.Cursor = System.Windows.Forms.Cursors.Hand
        Me.labSpno.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labSpno.ForeColor = System.Drawing.Color.White
        Me.labSpno.Location = New System.Drawing.Point(31, 6)
        Me.labSpno.Name = "labSpno"
        Me.labSpno.Size = New System.Drawing.Size(91, 26)
        Me.labSpno.TabIndex = 13
        Me.labSpno.Text = "[12345678]"
        Me.labSpno.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SaleItemSon
        '
        Me.SaleItemSon.AllowPaging = False
        Me.SaleItemSon.AllowSelected = False
        Me.SaleItemSon.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SaleItemSon.AutoHeight = True
        Me.SaleItemSon.AutoScroll = True
        Me.SaleItemSon.BackColor = System.Drawing.Color.Transparent
        Me.SaleItemSon.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SaleItemSon.Location = New System.Drawing.Point(38, 38)
        Me.SaleItemSon.Mig = 1
        Me.SaleItemSon.Name = "SaleItemSon"
        Me.SaleItemSon.NoSelectColor = System.Drawing.Color.White
        Me.SaleItemSon.OpaCity = CType(100, Short)
        Me.SaleItemSon.Page = 1
        Me.SaleItemSon.SelectBorderColor = System.Drawing.Color.Cyan
        Me.SaleItemSon.SelectBorderstyle = System.Drawing.Drawing2D.DashStyle.DashDot
        Me.SaleItemSon.SelectBorderWidth = CType(1, Short)
        Me.SaleItemSon.SelectColor = System.Drawing.Color.Transparent
        Me.SaleItemSon.SelectImage = Nothing
        Me.SaleItemSon.SelectImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.SaleItemSon.SelectIndex = CType(-1, Short)
        Me.SaleItemSon.SelectItem = Nothing
        Me.SaleItemSon.SelectMode = GroupTools.IGroupI.SelectStyle.None
        Me.SaleItemSon.SelectShowBorderStyle = False
        Me.SaleItemSon.SetLayOut = GroupTools.IGroupI.LayoutStyle.Vertical
        Me.SaleItemSon.SetRowType = GroupTools.IGroupI.RowType.Single
        Me.SaleItemSon.ShowScrollbar = True
        Me.SaleItemSon.Size = New System.Drawing.Size(539, 15)
        Me.SaleItemSon.TabIndex = 14
        '
        'LSHSaleItemGroup
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Black
        Me.Controls.Add(Me.SaleItemSon)
        Me.Controls.Add(Me.labSpnoTm)
        Me.Controls.Add(Me.textMc)
        Me.Controls.Add(Me.labIndex)
        Me.Controls.Add(Me.textXsdj)
        Me.Controls.Add(Me.textXsje)
        Me.Controls.Add(Me.TEXTZKJE)
        Me.Controls.Add(Me.textXssl)
        Me.Controls.Add(Me.labSpno)
        Me.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Name = "LSHSaleItemGroup"
        Me.Size = New System.Drawing.Size(580, 37)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents textXsdj As System.Windows.Forms.Label
    Friend WithEvents textXssl As System.Windows.Forms.Label
    Friend WithEvents TEXTZKJE As System.Windows.Forms.Label
    Friend WithEvents textXsje As System.Windows.Forms.Label
    Friend WithEvents labSpnoTm As System.Windows.Forms.Label
    Friend WithEvents textMc As System.Windows.Forms.Label
    Friend WithEvents labIndex As System.Windows.Forms.Label
    Friend WithEvents labSpno As System.Windows.Forms.Label
    Friend WithEvents SaleItemSon As GroupTools.IGroupI

End Class
