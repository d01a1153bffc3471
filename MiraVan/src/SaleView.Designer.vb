<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SaleView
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SaleView))
        Me.pShowXj = New System.Windows.Forms.Panel()
        Me.PTop = New System.Windows.Forms.Panel()
        Me.pXj = New System.Windows.Forms.Panel()
        Me.pZk = New System.Windows.Forms.Panel()
        Me.Pb = New System.Windows.Forms.PictureBox()
        Me.pShowXx = New System.Windows.Forms.Panel()
        Me.ISale = New GroupTools.IGroupI()
        Me.lab_Showxx = New System.Windows.Forms.Label()
        Me.pXj.SuspendLayout()
        Me.pZk.SuspendLayout()
        CType(Me.Pb, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pShowXx.SuspendLayout()
        Me.SuspendLayout()
        '
        'pShowXj
        '
        Me.pShowXj.BackColor = System.Drawing.Color.Black
        Me.pShowXj.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pShowXj.Location = New System.Drawing.Point(0, 366)
        Me.pShowXj.Name = "pShowXj"
        Me.pShowXj.Size = New System.Drawing.Size(694, 55)
        Me.pShowXj.TabIndex = 8
        '
        'PTop
        '
        Me.PTop.BackColor = System.Drawing.Color.Transparent
        Me.PTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.PTop.Location = New System.Drawing.Point(0, 0)
        Me.PTop.Name = "PTop"
        Me.PTop.Size = New System.Drawing.Size(694, 31)
        Me.PTop.TabIndex = 7
        '
        'pXj
        '
        Me.pXj.BackColor = System.Drawing.Color.Transparent
        Me.pXj.Controls.Add(Me.pZk)
        Me.pXj.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pXj.Location = New System.Drawing.Point(0, 311)
        Me.pXj.Name = "pXj"
        Me.pXj.Size = New System.Drawing.Size(694, 55)
        Me.pXj.TabIndex = 11
        Me.pXj.Visible = False
        '
        'pZk
        '
        Me.pZk.BackColor = System.Drawing.Color.Black
        Me.pZk.Controls.Add(Me.Pb)
        Me.pZk.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pZk.Location = New System.Drawing.Point(0, 0)
        Me.pZk.Name = "pZk"
        Me.pZk.Size = New System.Drawing.Size(694, 55)
        Me.pZk.TabIndex = 12
        '
        'Pb
        '
        Me.Pb.BackColor = System.Drawing.Color.Transparent
        Me.Pb.BackgroundImage = CType(resources.GetObject("Pb.BackgroundImage"), System.Drawing.Image)
        Me.Pb.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Pb.Dock = System.Windows.Forms.DockStyle.Top
        Me.Pb.Location = New System.Drawing.Point(0, 0)
        Me.Pb.Name = "Pb"
        Me.Pb.Size = New System.Drawing.Size(694, 3)
        Me.Pb.TabIndex = 13
        Me.Pb.TabStop = False
        '
        'pShowXx
        '
        Me.pShowXx.BackColor = System.Drawing.Color.Black
        Me.pShowXx.Controls.Add(Me.lab_Showxx)
        Me.pShowXx.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pShowXx.Location = New System.Drawing.Point(0, 421)
        Me.pShowXx.Name = "pShowXx"
        Me.pShowXx.Size = New System.Drawing.Size(694, 45)
        Me.pShowXx.TabIndex = 19
        Me.pShowXx.Visible = False
        '
        'ISale
        '
        Me.ISale.AllowPaging = False
        Me.ISale.AllowSelected = True
        Me.ISale.AutoHeight = False
        Me.ISale.AutoScroll = True
        Me.ISale.BackColor = System.Drawing.Color.Transparent
        Me.ISale.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ISale.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ISale.ForeColor = System.Drawing.Color.Green
        Me.ISale.Location = New System.Drawing.Point(0, 31)
        Me.ISale.Mig = 2
        Me.ISale.Name = "ISale"
        Me.ISale.NoSelectColor = System.Drawing.Color.White
        Me.ISale.OpaCity = CType(75, Short)
        Me.ISale.Page = 1
        Me.ISale.SelectBorderColor = System.Drawing.Color.Lime
        Me.ISale.SelectBorderstyle = System.Drawing.Drawing2D.DashStyle.Solid
        Me.ISale.SelectBorderWidth = CType(2, Short)
        Me.ISale.SelectColor = System.Drawing.Color.Teal
        Me.ISale.SelectImage = Nothing
        Me.ISale.SelectImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ISale.SelectIndex = CType(-1, Short)
        Me.ISale.SelectItem = Nothing
        Me.ISale.SelectMode = GroupTools.IGroupI.SelectStyle.OnlyOne
        Me.ISale.SelectShowBorderStyle = True
        Me.ISale.SetLayOut = GroupTools.IGroupI.LayoutStyle.Vertical
        Me.ISale.SetRowType = GroupTools.IGroupI.RowType.None
        Me.ISale.ShowScrollbar = False
        Me.ISale.Size = New System.Drawing.Size(694, 280)
        Me.ISale.TabIndex = 9
        '
        'lab_Showxx
        '
        Me.lab_Showxx.BackColor = System.Drawing.Color.Green
        Me.lab_Showxx.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lab_Showxx.Font = New System.Drawing.Font("微软雅黑", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lab_Showxx.ForeColor = System.Drawing.Color.Yellow
        Me.lab_Showxx.Location = New System.Drawing.Point(0, 0)
        Me.lab_Showxx.Name = "lab_Showxx"
        Me.lab_Showxx.Size = New System.Drawing.Size(694, 45)
        Me.lab_Showxx.TabIndex = 0
        Me.lab_Showxx.Text = "(...)"
        Me.lab_Showxx.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SaleView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.ISale)
        Me.Controls.Add(Me.pXj)
        Me.Controls.Add(Me.pShowXj)
        Me.Controls.Add(Me.PTop)
        Me.Controls.Add(Me.pShowXx)
        Me.Name = "SaleView"
        Me.Size = New System.Drawing.Size(694, 466)
        Me.pXj.ResumeLayout(False)
        Me.pZk.ResumeLayout(False)
        CType(Me.Pb, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pShowXx.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pShowXj As System.Windows.Forms.Panel
    Friend WithEvents PTop As System.Windows.Forms.Panel
    Friend WithEvents ISale As GroupTools.IGroupI
    Friend WithEvents pXj As System.Windows.Forms.Panel
    Friend WithEvents pZk As System.Windows.Forms.Panel
    Friend WithEvents pShowXx As System.Windows.Forms.Panel
    Friend WithEvents Pb As System.Windows.Forms.PictureBox
    Friend WithEvents lab_Showxx As System.Windows.Forms.Label

End Class
