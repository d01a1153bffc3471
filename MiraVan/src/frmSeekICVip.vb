' Shows an IC member card's details and lets the operator start either a stored-cash top-up (JE)
' or a points change (JF). The caller sets oXsSet, oIC and _CancKey, calls ShowVipInfo, then shows
' the form and afterwards reads Canc, sMode, sValue, _Id and _MingId. F1, F5 and clicks on the
' top-up or points controls all go through FillVip. FillVip checks a password, asks for a number
' through frmSr and closes the form once a value is entered.
Imports XsClass
Imports ICCard_APP
Imports VipTableInfo
Public Class frmSeekICVip
    Public oXsSet As XsSetInfo = Nothing
    Public oIC As ICProperty = Nothing
    Public sBz As String = ""
    Public sShow As String = ""
    Public _Id As String = ""
    Public _MingId As String = ""
    Public _CancKey As Integer = 0
    Public sPass As String = ""
    Public sValue As String = ""
    Public sMode As String = ""
    Public Canc As Boolean = False
    Private Sub frmScanVip_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Cancelling sets Canc and clears every result field before closing, so the caller should
        ' check Canc before using sValue or _Id.
        If (e.KeyCode = Keys.Escape) Or (e.KeyCode = _CancKey) Then
            Canc = True
            _Id = ""
            sMode = ""
            sPass = ""
            sValue = ""
            Me.Close()
        End If
        ' FillVip does nothing unless the matching panel is visible, so these keys only work for
        ' features ShowVipInfo found on the card.
        If e.KeyCode = Keys.F1 Then
            Canc = False
            sMode = "JE"
            FillVip("JE")
        End If
        If e.KeyCode = Keys.F5 Then
            Canc = False
            sMode = "JF"
            FillVip("JF")
        End If
    End Sub
    ''' <summary>
    ''' All labels are reset and the action controls hidden before the Nothing check, so with no
    ''' card the form shows only these defaults.
    ''' </summary>
    Public Sub ShowVipInfo()
        labTitle.Text = "会员查询结果{???}"
        labXj.Text = "不是充值会员"
        labJf.Text = "不是积分会员"
        labZk.Text = "不是领用会员"
        PXj.Visible = False
        labFillXj.Visible = False
        pJf.Visible = False
        labAddJf.Visible = False
        lab_Show.Text = "IC 会员卡业务"
        labZk.Text = ""
        If oIC Is Nothing Then Exit Sub
        Dim sYy As String = ""
        Dim sDate As String = ""
        Dim s0 As String = ""
        Dim s01 As String = ""
        sYy = oIC.vipInfo.vipMc.Trim
        s01 = oIC.vipInfo.vipMid.Trim
        labTitle.Text = "会员查询结果[" & sYy & " " & s01 & "]"
        Dim sCz As String = ""
        Dim sTitle As String = ""
        Dim sShow As String = ""
        ' Flags are joined with no separator; for example, member yes, points no and member price
        ' yes gives "会员:Y积分:N会员价:Y".
        If oIC.VipGm.vipIf_Hy Then sShow = sShow & "会员:Y" Else sShow = sShow & "会员:N"
        If oIC.VipHy.Hy_info_ifJf Then sShow = sShow & "积分:Y" Else sShow = sShow & "积分:N"
        If oIC.VipHy.Hy_Info_ifHyj Then sShow = sShow & "会员价:Y" Else sShow = sShow & "会员价:N"
        If oIC.VipGm.vipIf_Dc Then
            sShow = sShow & "折扣:Y"
        End If
        If oIC.VipGm.vipIf_Cash Then
            sShow = sShow & "储值:Y"
        End If
        lab_Show.Text = sShow
        If oIC.VipGm.vipIf_Dc Then
            labZk.Text = "折扣享受:"
            ' Each of the up to three discount tiers adds its own line, giving the spend threshold
            ' and then the rate.
            If oIC.VipZk.Zk_info_IfD1 Then
                labZk.Text = labZk.Text & vbCrLf & "       够" & oIC.VipZk.ZK_Info_IfD1D.ToString & "元 " & oIC.VipZk.ZK_Info_IfD1V.ToString & "折"
            End If
            If oIC.VipZk.Zk_info_IfD2 Then
                labZk.Text = labZk.Text & vbCrLf & "       够" & oIC.VipZk.ZK_Info_IfD2D.ToString & "元 " & oIC.VipZk.ZK_Info_IfD2V.ToString & "折"
            End If
            If oIC.VipZk.Zk_info_IfD3 Then
                labZk.Text = labZk.Text & vbCrLf & "       够" & oIC.VipZk.ZK_Info_IfD3D.ToString & "元 " & oIC.VipZk.ZK_Info_IfD3V.ToString & "折"
            End If
        End If
        If oIC.VipHy.Hy_info_ifJf Then
            labJf.Text = "当前积分:" & oIC.VipHy.Hy_data_TotalJf.ToString & "分"
            labJf.Text = labJf.Text & vbCrLf & "   " & oIC.VipHy.Hy_Info_nJfSale.ToString & "元 积" & oIC.VipHy.Hy_Info_nJfDs.ToString & "分"
            ' The visibility of pJf and PXj is what later lets FillVip proceed for JF and JE.
            pJf.Visible = True
            labAddJf.Visible = True
        End If
        If oIC.VipGm.vipIf_Cash Then
            labXj.Text = "剩余金额:" & oIC.VipCash.Cash_data_Syje.ToString & "元"
            PXj.Visible = True
            labFillXj.Visible = True
            If oIC.VipCash.Cash_data_XfKeep > 0 Then
                labXj.Text = labXj.Text & vbCrLf & "保留金额:" & oIC.VipCash.Cash_data_XfKeep.ToString & "元"
            End If
        End If
        sDate = Format(Date.Now, "yyyy-MM-dd")
        ' Mid takes characters 6 to 10 of the yyyy-MM-dd text, which is the MM-dd part.
        s0 = Mid(sDate, 6, 5)
        lab_XX.Text = ""
        lab_xx1.Text = ""
    End Sub

    Private Sub PictureBox3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox3.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Returns the text before the first dot of the type value; for example, "2.Cash" gives "2".
    ''' </summary>
    Private Function GetVipType(ByVal oItem As Yw_ListsInfo) As String
        Dim stxt As String = CStr(oItem.type.value)
        Return stxt.Split("."c)(0)
    End Function
    Private Sub FillVip(ByVal sMode As String)
        If oXsSet Is Nothing Then
            MsgBox("没有参数传递!!oXsSet!!")
            Exit Sub
        End If
        If UCase(sMode) = "JE" Then
            If PXj.Visible = False Then
                Exit Sub
            End If
        End If
        If UCase(sMode) = "JF" Then
            If pJf.Visible = False Then
                Exit Sub
            End If
        End If
        Dim sPwd As String = ""
        sPwd = UiTools.GetPassWord("输入密码")
        ' The typed password is encrypted with EnAes before the comparison, so the configured
        ' ICCardFillPassword must hold the same encrypted form.
        sPwd = EnDe.EnDe.EnAes(sPwd, "MicroCode")
        If sPwd <> oXsSet.XsUse.Para.ICCardFillPassword.Value Then
            oXsSet.ShowFormFix("密码验证", "输入的密码不正确!!", "", False)
            sValue = ""
            sPass = ""
            sMode = ""
            _Id = ""
            _MingId = ""
            Exit Sub
        End If
        Dim frmSr = New MiraVan.frmSr
        If UCase(sMode) = "JE" Then frmSr._show = "请输入充值金额"
        ' CS passes both visibility guards above because neither check applies to it.
        If UCase(sMode) = "CS" Then frmSr._show = "请输入充次次数"
        If UCase(sMode) = "JF" Then frmSr._show = "请输变更的积分值"
        frmSr._Canc = False
        frmSr._canckey = _CancKey
        frmSr._isPassword = False
        frmSr._isNumeric = True
        ' The prompt, cancel key and numeric-only flag are set before setValue and ShowDialog;
        ' frmSr reports cancellation back through _Canc.
        frmSr.setValue()
        frmSr.ShowDialog()
        If frmSr._Canc Then
            sValue = ""
            sPass = ""
            sMode = ""
            _Id = ""
            _MingId = ""
            frmSr.Dispose()
            Exit Sub
        End If
        sValue = frmSr._Value
        ' oIC is not Nothing here, because ShowVipInfo only makes the panels visible after its
        ' Nothing check.
        _Id = oIC.vipInfo.vipId
        _MingId = oIC.vipInfo.vipMid
        frmSr.Dispose()
        Me.Close()
        Exit Sub
    End Sub
    ''' <summary>
    ''' Returns True for an empty string, and also for one made up only of character code 0 (for
    ''' example "\0\0\0", such as a zero-padded card buffer).
    ''' </summary>
    Public Function checkIsNull(ByVal sCheck As String) As Boolean
        Dim ayc As Char() = sCheck.ToArray
        If ayc.Length <= 0 Then Return True
        For Each c As Char In ayc
            If Asc(c) <> 0 Then
                Return False
            End If
        Next
        Return True
    End Function
    ''' <summary>
    ''' The label and its panel share this handler, so a click on either starts a cash top-up.
    ''' </summary>
    Private Sub labFillXj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles labFillXj.Click, PXj.Click
        Canc = False
        sMode = "JE"
        FillVip("JE")
    End Sub
    Private Sub labAddJf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles labAddJf.Click, pJf.Click
        Canc = False
        sMode = "JF"
        FillVip("JF")
    End Sub
End Class
