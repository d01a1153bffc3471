<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectCx
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(disposing As Boolean)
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SelectCx))
        Me.pRight = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pBottom = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.labSm = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PAll = New System.Windows.Forms.Panel()
        Me.ISelect = New GroupTools.IGroupI()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.pRight.SuspendLayout()
        Me.pBottom.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PAll.SuspendLayout()
        Me.SuspendLayout()
        '
        'pRight
        '
        Me.pRight.BackColor = System.Drawing.Color.Black
        Me.pRight.Controls.Add(Me.Panel1)
        Me.pRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.pRight.Location = New System.Drawing.Point(457, 3)
        Me.pRight.Name = "pRight"
        Me.pRight.Size = New System.Drawing.Size(224, 299)
        Me.pRight.TabIndex = 16
        Me.pRight.Visible = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Black
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(224, 299)
        Me.Panel1.TabIndex = 0
        '
        'pBottom
        '
        Me.pBottom.BackColor = System.Drawing.Color.Black
        Me.pBottom.Controls.Add(Me.Label1)
        Me.pBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pBottom.Location = New System.Drawing.Point(0, 260)
        Me.pBottom.Name = "pBottom"
        Me.pBottom.Size = New System.Drawing.Size(454, 39)
        Me.pBottom.TabIndex = 24
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Font = New System.Drawing.Font("黑体", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(454, 23)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "按左右键选择,按[回车]键确认,按[取消]键关闭"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Black
        Me.PictureBox1.BackgroundImage = CType(resources.GetObject("PictureBox1.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PictureBox1.Location = New System.Drawing.Point(0, 250)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(454, 10)
        Me.PictureBox1.TabIndex = 25
        Me.PictureBox1.TabStop = False
        '
        'labSm
        '
        Me.labSm.BackColor = System.Drawing.Color.Black
        Me.labSm.Dock = System.Windows.Forms.DockStyle.Top
        Me.labSm.Font = New System.Drawing.Font("黑体", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labSm.ForeColor = System.Drawing.Color.Silver
        Me.labSm.Location = New System.Drawing.Point(0, 0)
        Me.labSm.Name = "labSm"
        Me.labSm.Size = New System.Drawing.Size(454, 30)
        Me.labSm.TabIndex = 26
        Me.labSm.Text = "此商品处于多种促销状态下,请任选一种"
        Me.labSm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.Black
        Me.PictureBox2.BackgroundImage = CType(resources.GetObject("PictureBox2.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.PictureBox2.Location = New System.Drawing.Point(0, 30)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(454, 10)
        Me.PictureBox2.TabIndex = 27
        Me.PictureBox2.TabStop = False
        '
        'PAll
        '
        Me.PAll.BackColor = System.Drawing.Color.Black
        Me.PAll.Controls.Add(Me.ISelect)
        Me.PAll.Controls.Add(Me.PictureBox2)
        Me.PAll.Controls.Add(Me.labSm)
        Me.PAll.Controls.Add(Me.PictureBox1)
        Me.PAll.Controls.Add(Me.pBottom)
        Me.PAll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PAll.ForeColor = System.Drawing.Color.White
        Me.PAll.Location = New System.Drawing.Point(3, 3)
        Me.PAll.Name = "PAll"
        Me.PAll.Size = New System.Drawing.Size(454, 299)
        Me.PAll.TabIndex = 21
        '
        'ISelect
        '
        Me.ISelect.AllowPaging = False
        Me.ISelect.AllowSelected = True
        Me.ISelect.AutoHeight = False
        Me.ISelect.AutoScroll = True
        Me.ISelect.BackColor = System.Drawing.Color.Black
        Me.ISelect.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ISelect.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ISelect.Location = New System.Drawing.Point(0, 40)
        Me.ISelect.Mig = 1
        Me.ISelect.Name = "ISelect"
        Me.ISelect.NoSelectColor = System.Drawing.Color.White
        Me.ISelect.OpaCity = CType(100, Short)
        Me.ISelect.Page = 1
        Me.ISelect.SelectBorderColor = System.Drawing.Color.Red
        Me.ISelect.SelectBorderstyle = System.Drawing.Drawing2D.DashStyle.Solid
        Me.ISelect.SelectBorderWidth = CType(3, Short)
        Me.ISelect.SelectColor = System.Drawing.Color.Red
        Me.ISelect.SelectImage = Nothing
        Me.ISelect.SelectImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ISelect.SelectIndex = CType(-1, Short)
        Me.ISelect.SelectItem = Nothing
        Me.ISelect.SelectMode = GroupTools.IGroupI.SelectStyle.Sub
        Me.ISelect.SelectShowBorderStyle = True
        Me.ISelect.SetLayOut = GroupTools.IGroupI.LayoutStyle.Horizontal
        Me.ISelect.SetRowType = GroupTools.IGroupI.RowType.NumbyRows
        Me.ISelect.ShowScrollbar = True
        Me.ISelect.Size = New System.Drawing.Size(454, 210)
        Me.ISelect.TabIndex = 28
        '
        'Timer1
        '
        Me.Timer1.Interval = 30
        '
        'SelectCx
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(684, 305)
        Me.Controls.Add(Me.PAll)
        Me.Controls.Add(Me.pRight)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "SelectCx"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SelectCx"
        Me.pRight.ResumeLayout(False)
        Me.pBottom.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PAll.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pRight As System.Windows.Forms.Panel
    Friend WithEvents pBottom As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents labSm As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PAll As System.Windows.Forms.Panel
    Friend WithEvents ISelect As GroupTools.IGroupI
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
