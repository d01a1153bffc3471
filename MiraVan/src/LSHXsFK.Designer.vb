<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LSHXsFK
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.labxsfk = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'labxsfk
        '
        Me.labxsfk.BackColor = System.Drawing.Color.Transparent
        Me.labxsfk.Dock = System.Windows.Forms.DockStyle.Fill
        Me.labxsfk.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labxsfk.ForeColor = System.Drawing.Color.Yellow
        Me.labxsfk.Location = New System.Drawing.Point(0, 0)
        Me.labxsfk.Name = "labxsfk"
        Me.labxsfk.Size = New System.Drawing.Size(573, 20)
        Me.labxsfk.TabIndex = 0
        Me.labxsfk.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LSHXsFK
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.labxsfk)
        Me.Name = "LSHXsFK"
        Me.Size = New System.Drawing.Size(573, 20)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents labxsfk As System.Windows.Forms.Label

End Class
