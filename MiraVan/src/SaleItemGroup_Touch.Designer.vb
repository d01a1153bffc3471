<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SaleItemGroup_Touch
    Inherits GroupTools.iGroupItem

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            Me.oiSale = Nothing
            Me.oXsItem = Nothing

            Dim oSon As Control
            For Each oSon In Me.SaleItemSon.Items
                oSon.Dispose()
            Next
            Me.SaleItemSon.Items.Clear()
            Me.SaleItemSon.Clear()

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
        Me.textXssl = New System.Windows.Forms.Label
        Me.TEXTZKJE = New System.Windows.Forms.Label
        Me.textXsje = New System.Windows.Forms.Label
        Me.SaleItemSon = New GroupTools.IGroupI
        Me.labSpnoTm = New System.Windows.Forms.Label
        Me.textMc = New System.Windows.Forms.Label
        Me.textXsdj = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'textXssl
        '
        Me.textXssl.BackColor = System.Drawing.Color.Transparent
        Me.textXssl.Cursor = System.Windows.Forms.Cursors.Hand
        Me.textXssl.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.textXssl.ForeColor = System.Drawing.Color.White
        Me.textXssl.Location = New System.Drawing.Point(139, 3)
        Me.textXssl.Name = "textXssl"
        Me.textXssl.Size = New System.Drawing.Size(53, 26)
        Me.textXssl.TabIndex = 3
        Me.textXssl.Text = "999.00"
        Me.textXssl.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TEXTZKJE
        '
        Me.TEXTZKJE.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TEXTZKJE.BackColor = System.Drawing.Color.Transparent
        Me.TEXTZKJE.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TEXTZKJE.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TEXTZKJE.ForeColor = System.Drawing.Color.White
        Me.TEXTZKJE.Location = New System.Drawing.Point(248, 3)
        Me.TEXTZKJE.Name = "TEXTZKJE"
        Me.TEXTZKJE.Size = New System.Drawing.Size(53, 26)
        Me.TEXTZKJE.TabIndex = 4
        Me.TEXTZKJE.Text = "(-999.00)"
        Me.TEXTZKJE.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'textXsje
        '
        Me.textXsje.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textXsje.BackColor = System.Drawing.Color.Transparent
        Me.textXsje.Cursor = System.Windows.Forms.Cursors.Hand
        Me.textXsje.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textXsje.ForeColor = System.Drawing.Color.White
        Me.textXsje.Location = New System.Drawing.Point(302, 3)
        Me.textXsje.Name = "textXsje"
        Me.textXsje.Size = New System.Drawing.Size(72, 27)
        Me.textXsje.TabIndex = 5
        Me.textXsje.Text = "9999.00"
        Me.textXsje.TextAlign = System.Drawing.ContentAlignment.MiddleRight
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
        Me.SaleItemSon.Location = New System.Drawing.Point(40, 32)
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
        Me.SaleItemSon.SelectMode = GroupTools.IGroupI.SelectStyle.Single
        Me.SaleItemSon.SelectShowBorderStyle = False
        Me.SaleItemSon.SetLayOut = GroupTools.IGroupI.LayoutStyle.FlowLayoutPanel
        Me.SaleItemSon.SetRowType = GroupTools.IGroupI.RowType.Nomarl
        Me.SaleItemSon.ShowScrollbar = True
        Me.SaleItemSon.Size = New System.Drawing.Size(333, 10)
        Me.SaleItemSon.TabIndex = 6
        '
        'labSpnoTm
        '
        Me.labSpnoTm.BackColor = System.Drawing.Color.Transparent
        Me.labSpnoTm.Cursor = System.Windows.Forms.Cursors.Hand
        Me.labSpnoTm.Font = New System.Drawing.Font("宋体", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labSpnoTm.ForeColor = System.Drawing.Color.White
        Me.labSpnoTm.Location = New System.Drawing.Point(-4, 2)
        Me.labSpnoTm.Name = "labSpnoTm"
        Me.labSpnoTm.Size = New System.Drawing.Size(143, 10)
        Me.labSpnoTm.TabIndex = 9
        Me.labSpnoTm.Text = "(6901028149211)12345678"
        Me.labSpnoTm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textMc
        '
        Me.textMc.BackColor = System.Drawing.Color.Transparent
        Me.textMc.Cursor = System.Windows.Forms.Cursors.Hand
        Me.textMc.Font = New System.Drawing.Font("宋体", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.textMc.ForeColor = System.Drawing.Color.White
        Me.textMc.Location = New System.Drawing.Point(-2, 14)
        Me.textMc.Name = "textMc"
        Me.textMc.Size = New System.Drawing.Size(141, 18)
        Me.textMc.TabIndex = 1
        Me.textMc.Text = "康师傅方便面康师"
        Me.textMc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textXsdj
        '
        Me.textXsdj.BackColor = System.Drawing.Color.Transparent
        Me.textXsdj.Cursor = System.Windows.Forms.Cursors.Hand
        Me.textXsdj.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.textXsdj.ForeColor = System.Drawing.Color.White
        Me.textXsdj.Location = New System.Drawing.Point(195, 3)
        Me.textXsdj.Name = "textXsdj"
        Me.textXsdj.Size = New System.Drawing.Size(51, 26)
        Me.textXsdj.TabIndex = 2
        Me.textXsdj.Text = "999.00"
        Me.textXsdj.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'SaleItemGroup_Touch
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Black
        Me.Controls.Add(Me.textXssl)
        Me.Controls.Add(Me.textXsje)
        Me.Controls.Add(Me.textXsdj)
        Me.Controls.Add(Me.TEXTZKJE)
        Me.Controls.Add(Me.labSpnoTm)
        Me.Controls.Add(Me.textMc)
        Me.Controls.Add(Me.SaleItemSon)
        Me.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Name = "SaleItemGroup_Touch"
        Me.Size = New System.Drawing.Size(375, 33)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents textXssl As System.Windows.Forms.Label
    Friend WithEvents TEXTZKJE As System.Windows.Forms.Label
    Friend WithEvents textXsje As System.Windows.Forms.Label
    Friend WithEvents SaleItemSon As GroupTools.IGroupI
    Friend WithEvents labSpnoTm As System.Windows.Forms.Label
    Friend WithEvents textMc As System.Windows.Forms.Label
    Friend WithEvents textXsdj As System.Windows.Forms.Label

End Class
