<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSpxx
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSpxx))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.Pb = New System.Windows.Forms.PictureBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.labmc = New System.Windows.Forms.Label
        Me.labtm = New System.Windows.Forms.Label
        Me.lablsj = New System.Windows.Forms.Label
        Me.labjhj = New System.Windows.Forms.Label
        Me.labPfj = New System.Windows.Forms.Label
        Me.labHyj = New System.Windows.Forms.Label
        Me.labFl = New System.Windows.Forms.Label
        Me.labGz = New System.Windows.Forms.Label
        Me.labGhs = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        CType(Me.Pb, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(510, 41)
        Me.Panel1.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("黑体", 26.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(3, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(236, 35)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "商品信息查询"
        '
        'Pb
        '
        Me.Pb.BackColor = System.Drawing.Color.Transparent
        Me.Pb.BackgroundImage = CType(resources.GetObject("Pb.BackgroundImage"), System.Drawing.Image)
        Me.Pb.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Pb.Dock = System.Windows.Forms.DockStyle.Top
        Me.Pb.Location = New System.Drawing.Point(0, 41)
        Me.Pb.Name = "Pb"
        Me.Pb.Size = New System.Drawing.Size(510, 3)
        Me.Pb.TabIndex = 14
        Me.Pb.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 354)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(510, 41)
        Me.Panel2.TabIndex = 15
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("黑体", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Silver
        Me.Label2.Location = New System.Drawing.Point(3, 3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(499, 35)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "(按ESC键退出)"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.BackgroundImage = CType(resources.GetObject("PictureBox1.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PictureBox1.Location = New System.Drawing.Point(0, 351)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(510, 3)
        Me.PictureBox1.TabIndex = 16
        Me.PictureBox1.TabStop = False
        '
        'labmc
        '
        Me.labmc.BackColor = System.Drawing.Color.Transparent
        Me.labmc.Font = New System.Drawing.Font("黑体", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labmc.ForeColor = System.Drawing.Color.White
        Me.labmc.Location = New System.Drawing.Point(4, 54)
        Me.labmc.Name = "labmc"
        Me.labmc.Size = New System.Drawing.Size(504, 23)
        Me.labmc.TabIndex = 17
        Me.labmc.Text = "品名:康师傅方便面"
        '
        'labtm
        '
        Me.labtm.BackColor = System.Drawing.Color.Transparent
        Me.labtm.Font = New System.Drawing.Font("黑体", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labtm.ForeColor = System.Drawing.Color.White
        Me.labtm.Location = New System.Drawing.Point(4, 88)
        Me.labtm.Name = "labtm"
        Me.labtm.Size = New System.Drawing.Size(504, 23)
        Me.labtm.TabIndex = 18
        Me.labtm.Text = "条码:"
        '
        'lablsj
        '
        Me.lablsj.BackColor = System.Drawing.Color.Transparent
        Me.lablsj.Font = New System.Drawing.Font("黑体", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lablsj.ForeColor = System.Drawing.Color.White
        Me.lablsj.Location = New System.Drawing.Point(4, 122)
        Me.lablsj.Name = "lablsj"
        Me.lablsj.Size = New System.Drawing.Size(504, 23)
        Me.lablsj.TabIndex = 19
        Me.lablsj.Text = "售价:"
        '
        'labjhj
        '
        Me.labjhj.BackColor = System.Drawing.Color.Transparent
        Me.labjhj.Font = New System.Drawing.Font("黑体", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labjhj.ForeColor = System.Drawing.Color.Lime
        Me.labjhj.Location = New System.Drawing.Point(4, 156)
        Me.labjhj.Name = "labjhj"
        Me.labjhj.Size = New System.Drawing.Size(504, 23)
        Me.labjhj.TabIndex = 20
        Me.labjhj.Text = "进价:"
        '
        'labPfj
        '
        Me.labPfj.BackColor = System.Drawing.Color.Transparent
        Me.labPfj.Font = New System.Drawing.Font("黑体", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labPfj.ForeColor = System.Drawing.Color.White
        Me.labPfj.Location = New System.Drawing.Point(4, 186)
        Me.labPfj.Name = "labPfj"
        Me.labPfj.Size = New System.Drawing.Size(504, 23)
        Me.labPfj.TabIndex = 21
        Me.labPfj.Text = "批发:"
        '
        'labHyj
        '
        Me.labHyj.BackColor = System.Drawing.Color.Transparent
        Me.labHyj.Font = New System.Drawing.Font("黑体", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labHyj.ForeColor = System.Drawing.Color.White
        Me.labHyj.Location = New System.Drawing.Point(4, 219)
        Me.labHyj.Name = "labHyj"
        Me.labHyj.Size = New System.Drawing.Size(504, 23)
        Me.labHyj.TabIndex = 22
        Me.labHyj.Text = "会员:"
        '
        'labFl
        '
        Me.labFl.BackColor = System.Drawing.Color.Transparent
        Me.labFl.Font = New System.Drawing.Font("黑体", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labFl.ForeColor = System.Drawing.Color.White
        Me.labFl.Location = New System.Drawing.Point(4, 249)
        Me.labFl.Name = "labFl"
        Me.labFl.Size = New System.Drawing.Size(504, 23)
        Me.labFl.TabIndex = 23
        Me.labFl.Text = "分类:"
        '
        'labGz
        '
        Me.labGz.BackColor = System.Drawing.Color.Transparent
        Me.labGz.Font = New System.Drawing.Font("黑体", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labGz.ForeColor = System.Drawing.Color.White
        Me.labGz.Location = New System.Drawing.Point(4, 279)
        Me.labGz.Name = "labGz"
        Me.labGz.Size = New System.Drawing.Size(504, 23)
        Me.labGz.TabIndex = 24
        Me.labGz.Text = "柜组:"
        '
        'labGhs
        '
        Me.labGhs.BackColor = System.Drawing.Color.Transparent
        Me.labGhs.Font = New System.Drawing.Font("黑体", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labGhs.ForeColor = System.Drawing.Color.White
        Me.labGhs.Location = New System.Drawing.Point(4, 311)
        Me.labGhs.Name = "labGhs"
        Me.labGhs.Size = New System.Drawing.Size(504, 23)
        Me.labGhs.TabIndex = 25
        Me.labGhs.Text = "供货:"
        '
        'frmSpxx
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(510, 395)
        Me.ControlBox = False
        Me.Controls.Add(Me.labGhs)
        Me.Controls.Add(Me.labGz)
        Me.Controls.Add(Me.labFl)
        Me.Controls.Add(Me.labHyj)
        Me.Controls.Add(Me.labPfj)
        Me.Controls.Add(Me.labjhj)
        Me.Controls.Add(Me.lablsj)
        Me.Controls.Add(Me.labtm)
        Me.Controls.Add(Me.labmc)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Pb)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSpxx"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Panel1.ResumeLayout(False)
        CType(Me.Pb, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Pb As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents labmc As System.Windows.Forms.Label
    Friend WithEvents labtm As System.Windows.Forms.Label
    Friend WithEvents lablsj As System.Windows.Forms.Label
    Friend WithEvents labjhj As System.Windows.Forms.Label
    Friend WithEvents labPfj As System.Windows.Forms.Label
    Friend WithEvents labHyj As System.Windows.Forms.Label
    Friend WithEvents labFl As System.Windows.Forms.Label
    Friend WithEvents labGz As System.Windows.Forms.Label
    Friend WithEvents labGhs As System.Windows.Forms.Label
End Class
