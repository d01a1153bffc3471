''' <summary>
''' Shows a keyboard-driven chooser for promotions: on load, each critical in oCxs whose dSelect is
''' set is wrapped in a CxSelectItem, added to ISelect, and the first item is preselected. Left and
''' Right move the selection. Enter copies the chosen critical into oSelectCx and closes. The cancel
''' key closes without changing oSelectCx. Timer1 meanwhile pulses the alpha of a shadowed white
''' frame on pRight, so callers set oCxs (and optionally CancKey) before showing the form and read
''' oSelectCx afterwards.
''' </summary>
Public Class SelectCx
    'Creation Date:2018/12/26 15:05:08
    'Current Version: 1.0 .Net Framework v2.0.50727    VB 9.0 
    'File Name:SeleCx
    'Description:重复促销商品选择窗体,将商品名称以UI的方式展现到前台，可以选择
    'History:
    '<Time> 2018/12/26 <Version> 1.0 <Desc> : Creation;Modification;.....
    Dim _Ai As Single = 255
    '这是最后消失时的透明度度
    Dim _LastA As Single = 60
    ''' <summary>
    ''' True while the frame fades out (alpha falling), False while it fades back in.
    ''' </summary>
    Dim _Dj As Boolean = True
    Public oCxs As CxCritical.Criticals = Nothing
    Public oSelectCx As CxCritical.Critical = Nothing
    ''' <summary>
    ''' Zero makes Escape the cancel key; any other value is compared with the pressed key code.
    ''' </summary>
    Public CancKey As Integer = 0
    Private Sub InitData()
        For Each oCx As CxCritical.Critical In oCxs.Items
            If oCx.dSelect Then
                Dim tempItem As New CxSelectItem
                tempItem.oCx = oCx
                tempItem.SetValue()
                Me.ISelect.Additem(tempItem)
                Application.DoEvents()
            End If
        Next
        Me.ISelect.SelectItem = Me.ISelect.Items.Item(0)
    End Sub
    Private Sub SelectCx_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        InitData()
    End Sub

    Private Sub SelectCx_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint

    End Sub

    ''' <summary>
    ''' 重写键盘事件
    ''' </summary>
    ''' <param name="msg"></param>
    ''' <param name="keyData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' KeyCode drops the modifier bits, so Shift+Escape still matches Escape.
        Dim e As New KeyEventArgs(keyData Or Control.ModifierKeys)
        If CancKey <> 0 Then
            If CInt(e.KeyCode) = CancKey Then
                ' Stops the fade animation before the form closes.
                Me.Timer1.Enabled = False
                Me.Close()
                Return False
            End If
        Else
            If e.KeyCode = Keys.Escape Then
                Me.Timer1.Enabled = False
                Me.Close()
                Return False
            End If
        End If
        If e.KeyCode = Keys.Left Then
            Me.ISelect.SelectUp()
            Application.DoEvents()
            Return False
        End If
        If e.KeyCode = Keys.Right Then
            Me.ISelect.SelectDown()
            Application.DoEvents()
            Return False
        End If
        If e.KeyCode = Keys.Enter Then
            ' Only Enter sets oSelectCx; both cancel paths leave it as it was.
            oSelectCx = CType(Me.ISelect.SelectItem, CxSelectItem).oCx
            Me.Close()
            Return False
        End If
        e.Handled = True
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Private Sub DrawMs()
        Dim bit As New Bitmap(Me.pRight.Width, Me.pRight.Height)
        Dim penred As New Pen(System.Drawing.Color.FromArgb(CInt(_Ai), System.Drawing.Color.White), 2)
        Dim g As Graphics = Me.pRight.CreateGraphics()
        UiTools.DropShadow(bit, System.Drawing.Color.White, System.Drawing.Color.Black, UiTools.ShadowDirections.ARound, CInt(_Ai), 7, 20, True)
        g.DrawImage(bit, -1, -1, Me.pRight.Width + 2, Me.pRight.Height + 2)
        ' The frame is inset 9 px, so a 200-px-wide panel gets a rectangle 184 px wide.
        g.DrawRectangle(penred, 9, 9, (Me.pRight.Width - 20) + 2, (Me.pRight.Height - 20) + 2)
        g.Dispose()
        penred.Dispose()
        bit.Dispose()
    End Sub

    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        If _Dj Then
            _Ai = _Ai - 12
        Else
            _Ai = _Ai + 12
        End If
        If _Ai >= 255 Then _Dj = True
        ' From 255 the alpha steps 243 … 63, 51; 51 is below 60, so it climbs back by twelves to
        ' exactly 255 and turns around again.
        If _Ai < _LastA Then
            _Dj = False
        End If
        DrawMs()
    End Sub

    Private Sub pRight_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles pRight.Paint

    End Sub
End Class
