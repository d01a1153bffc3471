<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SaleJz
    Inherits System.Windows.Forms.UserControl

    'Disposers überschreibt Dispose, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SaleJz))
        Me.PTop = New System.Windows.Forms.Panel
        Me.Pb = New System.Windows.Forms.PictureBox
        Me.PBottom = New System.Windows.Forms.Panel
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.iSale = New GroupTools.IGroupI
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.PTop.SuspendLayout()
        CType(Me.Pb, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PBottom.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PTop
        '
        Me.PTop.Controls.Add(Me.Pb)
        Me.PTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.PTop.Location = New System.Drawing.Point(0, 0)
        Me.PTop.Name = "PTop"
        Me.PTop.Size = New System.Drawing.Size(551, 66)
        Me.PTop.TabIndex = 0
        '
        'Pb
        '
        Me.Pb.BackColor = System.Drawing.Color.Transparent
        Me.Pb.BackgroundImage = CType(resources.GetObject("Pb.BackgroundImage"), System.Drawing.Image)
        Me.Pb.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Pb.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Pb.Location = New System.Drawing.Point(0, 46)
        Me.Pb.Name = "Pb"
        Me.Pb.Size = New System.Drawing.Size(551, 20)
        Me.Pb.TabIndex = 12
        Me.Pb.TabStop = False
        Me.Pb.Visible = False
        '
        'PBottom
        '
        Me.PBottom.Controls.Add(Me.PictureBox2)
        Me.PBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PBottom.Location = New System.Drawing.Point(0, 199)
        Me.PBottom.Name = "PBottom"
        Me.PBottom.Size = New System.Drawing.Size(551, 76)
        Me.PBottom.TabIndex = 1
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox2.BackgroundImage = CType(resources.GetObject("PictureBox2.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.PictureBox2.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(551, 18)
        Me.PictureBox2.TabIndex = 11
        Me.PictureBox2.TabStop = False
        Me.PictureBox2.Visible = False
        '
        'iSale
        '
        Me.iSale.AllowPaging = True
        Me.iSale.AllowSelected = True
        Me.iSale.AutoHeight = False
        Me.iSale.AutoScroll = True
        Me.iSale.BackColor = System.Drawing.Color.Transparent
        Me.iSale.Dock = System.Windows.Forms.DockStyle.Fill
        Me.iSale.Location = New System.Drawing.Point(0, 66)
        Me.iSale.Mig = 1
        Me.iSale.Name = "iSale"
        Me.iSale.NoSelectColor = System.Drawing.Color.White
        Me.iSale.OpaCity = CType(100, Short)
        Me.iSale.Page = 1
        Me.iSale.SelectBorderColor = System.Drawing.Color.Aquamarine
        Me.iSale.SelectBorderstyle = System.Drawing.Drawing2D.DashStyle.Solid
        Me.iSale.SelectBorderWidth = CType(3, Short)
        Me.iSale.SelectColor = System.Drawing.Color.DimGray
        Me.iSale.SelectImage = Nothing
        Me.iSale.SelectImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.iSale.SelectIndex = CType(-1, Short)
        Me.iSale.SelectItem = Nothing
        Me.iSale.SelectMode = GroupTools.IGroupI.SelectStyle.single
        Me.iSale.SelectShowBorderStyle = False
        Me.iSale.SetLayOut = GroupTools.IGroupI.LayoutStyle.style2
        Me.iSale.SetRowType = GroupTools.IGroupI.RowType.single
        Me.iSale.Size = New System.Drawing.Size(551, 133)
        Me.iSale.TabIndex = 2
        '
        'Panel1
        '
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 275)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(551, 36)
        Me.Panel1.TabIndex = 3
        '
        'SaleJz
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.iSale)
        Me.Controls.Add(Me.PBottom)
        Me.Controls.Add(Me.PTop)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "SaleJz"
        Me.Size = New System.Drawing.Size(551, 311)
        Me.PTop.ResumeLayout(False)
        CType(Me.Pb, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PBottom.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PTop As System.Windows.Forms.Panel
    Friend WithEvents PBottom As System.Windows.Forms.Panel
    Friend WithEvents iSale As GroupTools.IGroupI
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Pb As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel

End Class
