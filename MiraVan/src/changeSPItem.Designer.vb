<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class changeSPItem
    Inherits GroupTools.iGroupItem

    'UserControl overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.labIndex = New System.Windows.Forms.Label()
        Me.labMc = New System.Windows.Forms.Label()
        Me.labSpno = New System.Windows.Forms.Label()
        Me.labJgc = New System.Windows.Forms.Label()
        Me.labJg = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'labIndex
        '
        Me.labIndex.BackColor = System.Drawing.Color.Black
        Me.labIndex.Cursor = System.Windows.Forms.Cursors.Hand
        Me.labIndex.Dock = System.Windows.Forms.DockStyle.Left
        Me.labIndex.Font = New System.Drawing.Font("微软雅黑", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labIndex.ForeColor = System.Drawing.Color.White
        Me.labIndex.Location = New System.Drawing.Point(0, 0)
        Me.labIndex.Name = "labIndex"
        Me.labIndex.Size = New System.Drawing.Size(28, 72)
        Me.labIndex.TabIndex = 13
        Me.labIndex.Text = "99"
        Me.labIndex.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labMc
        '
        Me.labMc.Cursor = System.Windows.Forms.Cursors.Hand
        Me.labMc.Font = New System.Drawing.Font("微软雅黑", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labMc.ForeColor = System.Drawing.Color.White
        Me.labMc.Location = New System.Drawing.Point(29, 0)
        Me.labMc.Name = "labMc"
        Me.labMc.Size = New System.Drawing.Size(196, 52)
        Me.labMc.TabIndex = 14
        Me.labMc.Text = "可以更换的商品"
        Me.labMc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labSpno
        '
        Me.labSpno.Cursor = System.Windows.Forms.Cursors.Hand
        Me.labSpno.Font = New System.Drawing.Font("微软雅黑", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labSpno.ForeColor = System.Drawing.Color.Silver
        Me.labSpno.Location = New System.Drawing.Point(29, 52)
        Me.labSpno.Name = "labSpno"
        Me.labSpno.Size = New System.Drawing.Size(196, 20)
        Me.labSpno.TabIndex = 15
        Me.labSpno.Text = "(00000012 6901028149211)"
        Me.labSpno.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labJgc
        '
        Me.labJgc.Cursor = System.Windows.Forms.Cursors.Hand
        Me.labJgc.Dock = System.Windows.Forms.DockStyle.Right
        Me.labJgc.Font = New System.Drawing.Font("微软雅黑", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labJgc.ForeColor = System.Drawing.Color.White
        Me.labJgc.Location = New System.Drawing.Point(333, 0)
        Me.labJgc.Name = "labJgc"
        Me.labJgc.Size = New System.Drawing.Size(114, 72)
        Me.labJgc.TabIndex = 16
        Me.labJgc.Text = "(0)"
        Me.labJgc.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'labJg
        '
        Me.labJg.Cursor = System.Windows.Forms.Cursors.Hand
        Me.labJg.Dock = System.Windows.Forms.DockStyle.Right
        Me.labJg.Font = New System.Drawing.Font("微软雅黑", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labJg.ForeColor = System.Drawing.Color.White
        Me.labJg.Location = New System.Drawing.Point(231, 0)
        Me.labJg.Name = "labJg"
        Me.labJg.Size = New System.Drawing.Size(102, 72)
        Me.labJg.TabIndex = 17
        Me.labJg.Text = "(0)"
        Me.labJg.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'changeSPItem
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.Controls.Add(Me.labJg)
        Me.Controls.Add(Me.labJgc)
        Me.Controls.Add(Me.labSpno)
        Me.Controls.Add(Me.labMc)
        Me.Controls.Add(Me.labIndex)
        Me.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Name = "changeSPItem"
        Me.Size = New System.Drawing.Size(447, 72)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents labIndex As System.Windows.Forms.Label
    Friend WithEvents labMc As System.Windows.Forms.Label
    Friend WithEvents labSpno As System.Windows.Forms.Label
    Friend WithEvents labJgc As System.Windows.Forms.Label
    Friend WithEvents labJg As System.Windows.Forms.Label

End Class
