''' <summary>
''' Shows one membership card's balances and benefits, and lets the operator either start one top-up
''' action (amount, count or points) or change the card's payment password. The caller reads the
''' results from public fields after the form closes. ShowVipInfo resets every section and then
''' reveals the stored-value, count and points panels only for the business types found in
''' oCardItem.Yw_lists. FillVip runs when a function key is pressed or a panel is clicked. It
''' refuses a mode whose panel is hidden, then asks for a password and then a number through two
''' frmSr dialogs, and on success fills sPass, sValue, _Id and _MingId before closing. LoadColor
''' must have run before ShowVipInfo.
''' </summary>
Public Class frmSeekVip
    Public oXsSet As XsClass.XsSetInfo = Nothing
    Public oCardItem As XsClass.XsCardItemInfo = Nothing
    Public sBz As String = ""
    Public sShow As String = ""
    Public _Id As String = "" '会员卡ID
    Public _MingId As String = "" '会员卡号
    Public Para As ParaInfoClass.ParaInfo = Nothing
    Public _CancKey As Integer = 0
    Public sPass As String = ""
    Public sValue As String = ""
    Public sMode As String = ""
    Public Canc As Boolean = False
    Private _colorList As New List(Of System.Drawing.Color)

    Private Sub frmScanVip_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' KeyCode is compared as an integer with _CancKey, so while _CancKey is left at 0 this
        ' branch also matches Keys.None. After Close the later checks still run against the same
        ' key but none of them match it.
        If e.KeyCode = Keys.Escape Or e.KeyCode = _CancKey Then
            Canc = True
            _Id = ""
            sMode = ""
            sPass = ""
            sValue = ""
            Me.Close()
        End If
        ' sMode is set before FillVip checks the panel, so it stays "JE", "CS" or "JF" even when
        ' FillVip returns at once because that panel is hidden.
        If e.KeyCode = Keys.F1 Then
            Canc = False
            sMode = "JE"
            FillVip("JE")
        End If
        If e.KeyCode = Keys.F12 Then
            Canc = False
            sMode = "CS"
            FillVip("CS")
        End If
        If e.KeyCode = Keys.F5 Then
            Canc = False
            sMode = "JF"
            FillVip("JF")
        End If
        If e.KeyCode = Keys.F9 Then
            ' F9 reuses the click handler; its Nothing arguments are never read.
            lab_Password_Click(Nothing, Nothing)
        End If
    End Sub

    Public Sub ShowVipInfo()
        ' Defaults are written first, so a card with no matching items, or no card at all, shows
        ' every section as not applicable with all action panels hidden.
        labTitle.Text = "会员查询结果{???}"
        labXj.Text = "不是充值会员"
        labJf.Text = "不是积分会员"
        labLy.Text = "不是领用会员"

        labXj.ForeColor = Color.Gray
        labJf.ForeColor = Color.Gray
        labLy.ForeColor = Color.Gray

        Pcz.Visible = False
        labCz.Visible = False
        pCs.Visible = False
        labcs.Visible = False
        pJf.Visible = False
        labAddJf.Visible = False
        lab_Jf.Visible = False
        ' Without a card the placeholder title stays and nothing else is filled.
        If oCardItem Is Nothing Then Exit Sub
        labTitle.Text = "会员查询结果[" + oCardItem.Card.mid.value + " " + oCardItem.Card.mc.value + "]"
        lab_Other3.Text = oCardItem.Card.other3.value
        Dim sType As String = ""
        Dim mValue As Int16 = 0
        Dim mRandom As New Random
        ' LoadColor must run before this. With the 26 colours it adds, Next(26) gives an index
        ' from 0 to 25. If the list is empty, _colorList(0) throws.
        mValue = mRandom.Next(_colorList.Count)
        mRandom = Nothing
        ' The background changes randomly on each call.
        Me.BackColor = _colorList(mValue)
        Dim sLy As String = ""
        ' Items of the same kind overwrite the same label. Price and discount items accumulate
        ' instead: ms "A", then ms "B" with valuemain 8, give "[A][B8折]".
        For Each Yw_item As VipTableInfo.Yw_ListsInfo In oCardItem.Yw_lists
            sType = GetVipType(Yw_item)
            ' UCase leaves Chinese text unchanged, so each type must match a case label exactly.
            Select Case UCase(sType)
                Case "领用", "计次", "套餐"
                    labLy.Text = "可用次数:" + oCardItem.Card.sycs.value.ToString + "次"
                    pCs.Visible = True
                    labcs.Visible = True
                    labLy.ForeColor = Color.FromArgb(128, 255, 128)
                Case "积分"
                    labJf.Text = "当前积分:" + oCardItem.Card.jfds.value.ToString + "分"
                    labJf.ForeColor = Color.FromArgb(128, 255, 128)
                    pJf.Visible = True
                    labAddJf.Visible = True
                    Dim sJb As String = "" '金币
                    Dim sJf As String = "" '积分
                    ' Val gives 0 for empty or non-numeric text, so a zero, negative or unreadable
                    ' value leaves that part blank. For example, valuefield 10 with valuemain 0
                    ' shows "10元 积".
                    If Val(Yw_item.valuefield.value.ToString) > 0 Then
                        sJb = Yw_item.valuefield.value.ToString
                    End If
                    If Val(Yw_item.valuemain.value.ToString) > 0 Then
                        sJf = Yw_item.valuemain.value.ToString
                    End If
                    lab_Jf.Visible = True
                    lab_Jf.Text = sJb + "元 积" + sJf
                Case "支付", "储值", "现金", "充值", "现金卡", "代金"
                    labXj.Text = "剩余金额:" + oCardItem.Card.syje.value.ToString + "元"
                    Pcz.Visible = True
                    labCz.Visible = True
                    labXj.ForeColor = Color.FromArgb(128, 255, 128)
                Case "价格"
                    sLy = sLy + "[" + Yw_item.ms.value + "]"
                Case "折扣"
                    sLy = sLy + "[" + Yw_item.ms.value + Yw_item.valuemain.value.ToString + "折]"
            End Select
        Next
        lab_Zk.Text = sLy
        ' The birthday greeting only appears when oXsSet was supplied.
        If Not oXsSet Is Nothing Then
            If (oXsSet.checkVipSr(oCardItem.Card.sr.value)) Then
                oXsSet.ShowFormFix("会员生日快乐!!", "【生日快乐】❤" + oCardItem.Card.mc.value + "❤" + vbCrLf + oXsSet.getSrDate(oCardItem.Card.sr.value), "生日快乐", False)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Each call appends 26 more entries. Calling it twice duplicates the colours, but the random
    ''' index still stays within Count.
    ''' </summary>
    Public Sub LoadColor()
        _colorList.Add(Color.Blue)
        _colorList.Add(Color.Orange)
        _colorList.Add(Color.Green)
        _colorList.Add(Color.DarkOrange)
        _colorList.Add(Color.DarkOrchid)
        _colorList.Add(Color.OrangeRed)
        _colorList.Add(Color.Orchid)
        _colorList.Add(Color.Yellow)
        _colorList.Add(Color.SkyBlue)
        _colorList.Add(Color.LightCoral)
        _colorList.Add(Color.Brown)
        _colorList.Add(Color.SteelBlue)
        _colorList.Add(Color.DarkSeaGreen)
        _colorList.Add(Color.DarkMagenta)
        _colorList.Add(Color.SpringGreen)
        _colorList.Add(Color.Lime)
        _colorList.Add(Color.SlateGray)
        _colorList.Add(Color.RoyalBlue)
        _colorList.Add(Color.Tan)
        _colorList.Add(Color.Teal)
        _colorList.Add(Color.SeaShell)
        _colorList.Add(Color.Turquoise)
        _colorList.Add(Color.Thistle)
        _colorList.Add(Color.AliceBlue)
        _colorList.Add(Color.Sienna)
        _colorList.Add(Color.Honeydew)
    End Sub

    Private Sub PictureBox3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox3.Click
        Me.Close()
    End Sub
    Private Function GetVipType(ByVal oItem As VipTableInfo.Yw_ListsInfo) As String
        ' Keeps only the text before the first dot, so "积分.x" becomes "积分". A type with no dot is
        ' returned whole.
        Return CStr(oItem.type.value).Split(".")(0)
    End Function
    Private Sub FillVip(ByVal sMode As String)
        ' Each mode works only if ShowVipInfo revealed its panel, which in turn guarantees that
        ' oCardItem is not Nothing when it is used later on.
        If UCase(sMode) = "JE" Then
            If Not Pcz.Visible Then Exit Sub
        End If
        If UCase(sMode) = "CS" Then
            If Not pCs.Visible Then Exit Sub
        End If
        If UCase(sMode) = "JF" Then
            If Not pJf.Visible Then Exit Sub
        End If
        ' The first prompt collects a masked password for the chosen mode.
        Dim oSr As New frmSr
        If UCase(sMode) = "JE" Then oSr._show = "请输入充值密码"
        If UCase(sMode) = "CS" Then oSr._show = "请输入充次密码"
        If UCase(sMode) = "JF" Then oSr._show = "请输入变更积分密码"
        oSr._canckey = _CancKey
        oSr._Canc = False
        oSr._isPassword = True
        oSr.setValue()
        oSr.ShowDialog()
        ' Cancelling either prompt clears every returned field but leaves Canc False and keeps the
        ' form open.
        If oSr._Canc Then
            sValue = ""
            sPass = ""
            sMode = ""
            _Id = ""
            _MingId = ""
            oSr.Dispose()
            Exit Sub
        Else
            sPass = oSr._Value
            oSr.Dispose()
            ' The first dialog has been disposed, so the second prompt needs a fresh instance.
            oSr = New frmSr
        End If
        If UCase(sMode) = "JE" Then oSr._show = "请输入充值金额"
        If UCase(sMode) = "CS" Then oSr._show = "请输入充次次数"
        If UCase(sMode) = "JF" Then oSr._show = "请输变更的积分值"
        oSr._Canc = False
        oSr._canckey = _CancKey
        oSr._isPassword = False
        ' The second prompt is numeric. sValue keeps the text exactly as frmSr returns it, without
        ' further checking here.
        oSr._isNumeric = True
        oSr.setValue()
        oSr.ShowDialog()
        If oSr._Canc Then
            sValue = ""
            sPass = ""
            sMode = ""
            _Id = ""
            _MingId = ""
            oSr.Dispose()
            Exit Sub
        End If
        sValue = oSr._Value
        ' The card identifiers are filled only after both prompts succeed; the caller treats a
        ' non-empty _Id as a completed request.
        _Id = oCardItem.Card.id.value
        _MingId = oCardItem.Card.mid.value
        oSr.Dispose()
        Me.Close()
    End Sub

    ''' <summary>
    ''' The panel and its label share one handler, so clicking either starts the same flow as F1;
    ''' pCs/labcs and pJf/labAddJf below do the same for F12 and F5.
    ''' </summary>
    Private Sub labCz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Pcz.Click, labCz.Click
        Canc = False
        sMode = "JE"
        FillVip("JE")
    End Sub

    Private Sub labcs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pCs.Click, labcs.Click
        Canc = False
        sMode = "CS"
        FillVip("CS")
    End Sub

    Private Sub labAddJf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pJf.Click, labAddJf.Click
        Canc = False
        sMode = "JF"
        FillVip("JF")
    End Sub

    Private Sub lab_Password_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pic_Password.Click, lab_Password.Click
        changePassword()
    End Sub
    ''' <summary>
    ''' Without oXsSet the change cannot be saved, so the operator is only warned.
    ''' </summary>
    Private Sub changePassword()
        If oXsSet Is Nothing Then
            MsgBox("系统未升级,不能使用此功能!!", MsgBoxStyle.OkOnly, "会员消费密码更改")
            Exit Sub
        End If
        If oCardItem Is Nothing Then Exit Sub
        ' This local variable shadows the sPass field, so changing the password never alters the
        ' value returned to the caller.
        Dim sPass As String = ""
        sPass = UiTools.getChgPassword("更改支付密码!", oCardItem.Card.kl.value.ToString)
        ' getChgPassword is given the card's current kl value, and "NO_PASS" means the operator
        ' abandoned the change.
        If sPass = "NO_PASS" Then Exit Sub
        Dim Vl As Boolean = oXsSet.VipChangePassword(oCardItem.Card.id.value, sPass)
        ' The confirmation appears only when VipChangePassword returns True; a False result shows
        ' nothing.
        If Vl Then
            oXsSet.ShowFormFix("会员消费密码", "密码更改成功!请牢记", "", False)
        End If
    End Sub

    ''' <summary>
    ''' Closing here, like PictureBox3, leaves Canc and the returned fields as they were, so the
    ''' caller sees no cancellation flag.
    ''' </summary>
    Private Sub Label6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.Click
        Me.Close()
    End Sub
End Class
