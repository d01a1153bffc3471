<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CxLShow
    Inherits System.Windows.Forms.UserControl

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
        Me.components = New System.ComponentModel.Container()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Ig = New GroupTools.IGroupI()
        Me.SuspendLayout()
        '
        'Timer1
        '
        Me.Timer1.Interval = 30
        '
        'Ig
        '
        Me.Ig.AllowPaging = False
        Me.Ig.AllowSelected = True
        Me.Ig.AutoHeight = False
        Me.Ig.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Ig.Location = New System.Drawing.Point(0, 0)
        Me.Ig.Mig = 1
        Me.Ig.Name = "Ig"
        Me.Ig.NoSelectColor = System.Drawing.Color.White
        Me.Ig.OpaCity = CType(100, Short)
        Me.Ig.Page = 1
        Me.Ig.SelectBorderColor = System.Drawing.Color.Blue
        Me.Ig.SelectBorderstyle = System.Drawing.Drawing2D.DashStyle.Solid
        Me.Ig.SelectBorderWidth = CType(3, Short)
        Me.Ig.SelectColor = System.Drawing.Color.Red
        Me.Ig.SelectImage = Nothing
        Me.Ig.SelectImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Ig.SelectIndex = CType(-1, Short)
        Me.Ig.SelectItem = Nothing
        Me.Ig.SelectMode = GroupTools.IGroupI.SelectStyle.SelectedIndexsII
        Me.Ig.SelectShowBorderStyle = False
        Me.Ig.SetLayOut = GroupTools.IGroupI.LayoutStyle.T蜂窝
        Me.Ig.SetRowType = GroupTools.IGroupI.RowType.带表头II
        Me.Ig.ShowScrollbar = True
        Me.Ig.Size = New System.Drawing.Size(194, 275)
        Me.Ig.TabIndex = 0
        '
        'CxLShow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.Controls.Add(Me.Ig)
        Me.Name = "CxLShow"
        Me.Size = New System.Drawing.Size(194, 275)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Ig As GroupTools.IGroupI

End Class
