''' <summary>
''' Lists the replacement rows in _Spgroupmx2 and returns the user's choice through _changeValue.
''' Callers should call setOldSp and setNowSp and set the amount fields before showing the form,
''' because Load runs InitData, which reads them once. InitData builds one changeSPItem per row and
''' shows pOld only when the two codes differ. The Up and Down keys and buttons move the selection
''' in IG. OK returns the chosen code, the new price, Tcjg and "NO"; pOld returns the old values and
''' "DEFAULT"; Escape or cancel leaves the result Nothing.
''' </summary>
Public Class SelectTC

    Private _oldSpno As String = ""
    Private _oldSpmc As String = ""
    Private _NowSpno As String = ""
    Private _NowSpmc As String = ""

    Sub setOldSp(ByVal soldSpno As String, ByVal soldSpmc As String)
        _oldSpno = soldSpno
        _oldSpmc = soldSpmc
        labSM.Text = "可更换的商品:"
    End Sub

    Sub setNowSp(ByVal snowSpno As String, ByVal snowSpmc As String)
        _NowSpno = snowSpno
        _NowSpmc = snowSpmc
    End Sub

 
    Private Sub pEsc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pEsc.Click
        _changeValue = Nothing
        Me.Close()
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' Modifier keys are added, but KeyCode strips them again; processed is never set, so the
        ' method always returns False and the key is still handled normally.
        Dim e As New System.Windows.Forms.KeyEventArgs(keyData Or Control.ModifierKeys)
        Dim processed As Boolean
        If e.KeyCode = Keys.Up Then
            IG.SelectUp()
        End If
        If e.KeyCode = Keys.Down Then
            IG.SelectDown()
        End If
        If e.KeyCode = Keys.Escape Then
            pEsc_Click(Nothing, Nothing)
        End If
        Return processed
    End Function

    Private Sub pUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pUp.Click
        IG.SelectUp()
    End Sub

    Private Sub pDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pDown.Click
        IG.SelectDown()
    End Sub

    Private Sub IG_ItemAfterSelected(ByVal oldSender As Object, ByVal sender As Object) Handles IG.ItemAfterSelected
        IG.ScrollTo(sender)
    End Sub


    Public _DefaultJe As Decimal = 0 '默认折扣后
    Public _Tcje As Decimal = 0      '机种档位折扣金额
    Public _Noje As Decimal = 0      '除外折扣合计
    Public _OldJg As Decimal = 0


    '初始化数据 数据SpGroupMx2数据集
    Public _Spgroupmx2 As DataRow()
    Private Sub InitData()
        If _Spgroupmx2 Is Nothing Then Exit Sub
        For Each r As DataRow In _Spgroupmx2
            Dim obj As New changeSPItem()
            ' The starting amount is the default amount minus the net band discount, e.g. 100 -
            ' (20 - 5) = 85.
            obj.oldCe = _DefaultJe - (_Tcje - _Noje)
            obj.oldJg = _OldJg
            obj.oChgRow = r
            obj.SetValue()
            IG.Additem(obj)
        Next
        ' The first item is preselected so OK works at once; with no rows nothing is selected and
        ' OK does nothing.
        If IG.Items.Count > 0 Then IG.SelectItem = IG.Items.Item(0)
        isSource()
    End Sub

    Private Sub SelectTC_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        InitData()
    End Sub

    Public _changeValue As List(Of String) = Nothing

    Private Sub pOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pOk.Click
        changSpOk()
    End Sub

    Private Sub changSpOk()

        ' Either guard leaves _changeValue as it was and keeps the form open.
        If IG.SelectItem Is Nothing Then Exit Sub
        If IG.Items.Count <= 0 Then Exit Sub
        _changeValue = New List(Of String)
        Dim it As changeSPItem = IG.SelectItem
        _changeValue.Add(it.oChgRow("spno"))
        _changeValue.Add(it.newJg)
        _changeValue.Add(it.Tcjg)
        _changeValue.Add("NO")
        Me.Close()
    End Sub

    Private Function isSource() As Boolean
        ' Reverting is offered only when the current code is no longer the original one.
        If _oldSpno = _NowSpno Then
            pOld.Visible = False
        Else
            pOld.Visible = True
        End If
    End Function

    Private Sub pOld_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pOld.Click
        _changeValue = New List(Of String)
        _changeValue.Add(_oldSpno)
        ' The Decimal amounts are converted to text as they are added.
        _changeValue.Add(_OldJg)
        _changeValue.Add(_DefaultJe)
        _changeValue.Add("DEFAULT")
        Me.Close()
    End Sub
End Class
