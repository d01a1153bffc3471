<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSpxxGrid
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

    '注意:  以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSpxxGrid))
        Me.dg = New System.Windows.Forms.DataGridView()
        Me.colName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colrq = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colVer = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.coldw = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.collsj = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.coljhj = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colhyj = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colpf = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colpsj = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colfl = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colghs = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colgz = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label2 = New System.Windows.Forms.Label()
        CType(Me.dg, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dg
        '
        Me.dg.AllowUserToAddRows = False
        Me.dg.AllowUserToDeleteRows = False
        Me.dg.AllowUserToResizeRows = False
        Me.dg.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dg.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.dg.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dg.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colName, Me.colrq, Me.colVer, Me.coldw, Me.collsj, Me.coljhj, Me.colhyj, Me.colpf, Me.colpsj, Me.colfl, Me.colghs, Me.colgz})
        Me.dg.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dg.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dg.Location = New System.Drawing.Point(0, 0)
        Me.dg.Name = "dg"
        Me.dg.ReadOnly = True
        Me.dg.RowHeadersVisible = False
        Me.dg.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dg.RowTemplate.Height = 23
        Me.dg.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dg.Size = New System.Drawing.Size(704, 348)
        Me.dg.TabIndex = 3
        '
        'colName
        '
        Me.colName.DataPropertyName = "spno"
        Me.colName.HeaderText = "编号"
        Me.colName.Name = "colName"
        Me.colName.ReadOnly = True
        Me.colName.Width = 80
        '
        'colrq
        '
        Me.colrq.DataPropertyName = "longmc"
        Me.colrq.HeaderText = "名称"
        Me.colrq.Name = "colrq"
        Me.colrq.ReadOnly = True
        Me.colrq.Width = 130
        '
        'colVer
        '
        Me.colVer.DataPropertyName = "spgg"
        Me.colVer.HeaderText = "规格"
        Me.colVer.Name = "colVer"
        Me.colVer.ReadOnly = True
        '
        'coldw
        '
        Me.coldw.DataPropertyName = "dw"
        Me.coldw.HeaderText = "单位"
        Me.coldw.Name = "coldw"
        Me.coldw.ReadOnly = True
        '
        'collsj
        '
        Me.collsj.DataPropertyName = "lsj"
        Me.collsj.HeaderText = "零售价"
        Me.collsj.Name = "collsj"
        Me.collsj.ReadOnly = True
        '
        'coljhj
        '
        Me.coljhj.DataPropertyName = "jhj"
        Me.coljhj.HeaderText = "进价"
        Me.coljhj.Name = "coljhj"
        Me.coljhj.ReadOnly = True
        '
        'colhyj
        '
        Me.colhyj.DataPropertyName = "hyj"
        Me.colhyj.HeaderText = "会员"
        Me.colhyj.Name = "colhyj"
        Me.colhyj.ReadOnly = True
        '
        'colpf
        '
        Me.colpf.DataPropertyName = "pfj"
        Me.colpf.HeaderText = "批发"
        Me.colpf.Name = "colpf"
        Me.colpf.ReadOnly = True
        '
        'colpsj
        '
        Me.colpsj.DataPropertyName = "psj"
        Me.colpsj.HeaderText = "配送"
        Me.colpsj.Name = "colpsj"
        Me.colpsj.ReadOnly = True
        '
        'colfl
        '
        Me.colfl.DataPropertyName = "flno"
        Me.colfl.HeaderText = "分类"
        Me.colfl.Name = "colfl"
        Me.colfl.ReadOnly = True
        '
        'colghs
        '
        Me.colghs.DataPropertyName = "mrcs"
        Me.colghs.HeaderText = "厂家"
        Me.colghs.Name = "colghs"
        Me.colghs.ReadOnly = True
        '
        'colgz
        '
        Me.colgz.DataPropertyName = "gz"
        Me.colgz.HeaderText = "柜组"
        Me.colgz.Name = "colgz"
        Me.colgz.ReadOnly = True
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.BackgroundImage = CType(resources.GetObject("PictureBox1.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PictureBox1.Location = New System.Drawing.Point(0, 348)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(704, 3)
        Me.PictureBox1.TabIndex = 18
        Me.PictureBox1.TabStop = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label2.Font = New System.Drawing.Font("黑体", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Silver
        Me.Label2.Location = New System.Drawing.Point(0, 351)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(704, 35)
        Me.Label2.TabIndex = 17
        Me.Label2.Text = "(按ESC键退出)"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmSpxxGrid
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(704, 386)
        Me.ControlBox = False
        Me.Controls.Add(Me.dg)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSpxxGrid"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.dg, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dg As System.Windows.Forms.DataGridView
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents colName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colrq As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colVer As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents coldw As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents collsj As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents coljhj As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colhyj As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colpf As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colpsj As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colfl As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colghs As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colgz As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
