Imports XsClass
Imports MiraVan

''' <summary>
''' The screen's dialogs: the ones the engine asks for by its events, the jobs of the key table
''' that open a dialog (RunScreenJob), and the tiles of the right panel.
''' </summary>
Partial Public Class MainForm
    Private WithEvents oQuick As frmQuickSl

    ''' <summary>Jobs that open a dialog of the screen; False for the engine's own.</summary>
    Private Function RunScreenJob(ByVal sId As String) As Boolean
        Select Case UCase(sId)
            Case "HY_DH"
                Dim ds As DataSet = oSale.VipJfdh("")
                If ds Is Nothing Then Return True
                Using f As New frmVipDh With {.D_getVipJfdh = AddressOf oSale.VipJfdh, .D_subJfdh = AddressOf oSale.VipSubJfdh,
                                              ._VipTab = ds.Tables("VIP"), ._DhTab = ds.Tables("DH"), ._SetName = ds.DataSetName}
                    f.ShowDialog(Me)
                End Using
            Case "IC_DH"
                Dim oIc As ICCard_APP.ICProperty = Nothing
                Dim ds As DataSet = oSale.VipJfdh_IC("", oIc)
                If ds Is Nothing Then Return True
                Using f As New frmVipDh_IC With {.oIc = oIc, .D_subJfdh = AddressOf oSale.VipSubJfdh_IC,
                                                 ._VipTab = ds.Tables("VIP"), ._DhTab = ds.Tables("DH"), ._SetName = ds.DataSetName}
                    f.ShowDialog(Me)
                End Using
            Case "IC_CZ"
                oSale.SeekICVip()
            Case "QT_SPXX"
                If oSale.NowXs Is Nothing Then Return True
                Using f As New frmSpxx With {.oSc0 = oSale.NowXs.Sc0}
                    f.ShowDialog(Me)
                End Using
            Case "QT_QUICK"
                If oQuick Is Nothing Then
                    oQuick = New frmQuickSl With {.Kpro = oTill.Kpro, .RightP = New Panel With {.Height = oRight.Height}, .TopLevel = False}
                    ' Its quantity key (Cr) and 消 send their keys by SendKeys, which does nothing under Mono.
                    AddHandler CType(oQuick.Controls.Find("s_Key", True)(0), TouchPro.NumKey_S).CrEnter, AddressOf oQuick_CrEnter
                    AddHandler oQuick.Controls.Find("labQuit", True)(0).Click, AddressOf oQuick_Quit
                    Controls.Add(oQuick)
                End If
                oQuick.Show()
                oQuick.BringToFront()
                oQuick.SetTop_Left("收")
            Case Else
                Return False
        End Select
        Return True
    End Function

    Private Sub oQuick_TouchGn(ByVal sGn As String, ByVal sKey As String, ByVal oKey As Keys) Handles oQuick.TouchGn
        RunKey(sGn)
    End Sub

    Private Sub oQuick_CrEnter(ByVal sKey As String)
        If UCase(sKey) = "CR" Then RunKey("XSBZ")
    End Sub

    Private Sub oQuick_Quit(ByVal sender As Object, ByVal e As EventArgs)
        RunKey("QXXS")
    End Sub

    Private Sub oSale_LshSeekForm(ByVal oLshSeek As LshSeekClass) Handles oSale.LshSeekForm
        Using f As New frmLshSeek With {.oLshSeek = oLshSeek}
            f.LoadLsh()
            f.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>The member card found; its top-up keys (F1/F12/F5) leave the amount to fill.</summary>
    Private Sub oSale_ShowSeekVip(ByVal sBz As String, ByVal sShow As String, ByVal oCardItem As XsCardItemInfo, ByVal oXsSet As XsSetInfo) Handles oSale.ShowSeekVip
        Using f As New frmSeekVip With {.oXsSet = oXsSet, .oCardItem = oCardItem, .Para = oTill.Para, .sBz = sBz, .sShow = sShow, ._CancKey = oXsUse._CancKey}
            f.LoadColor()
            f.ShowVipInfo()
            f.ShowDialog(Me)
            If Not f.Canc AndAlso f._Id <> "" Then oSale.VipFill(f.sMode, f._Id, f._MingId, f.sPass, f.sValue)
        End Using
    End Sub

    ''' <summary>The IC card read; its top-up keys (F1/F5) leave the amount to fill onto the card.</summary>
    Private Sub oSale_ShowSeekICVip(ByVal sBz As String, ByVal sShow As String, ByVal oIC As ICCard_APP.ICProperty, ByVal oxsSet As XsSetInfo) Handles oSale.ShowSeekICVip
        Using f As New frmSeekICVip With {.oXsSet = oxsSet, .oIC = oIC, .sBz = sBz, .sShow = sShow, ._CancKey = oXsUse._CancKey}
            f.ShowVipInfo()
            f.ShowDialog(Me)
            If Not f.Canc AndAlso f._Id <> "" Then
                ' On success the engine shows 充值成功! itself; its reply is shown when it is not "OK:".
                Dim sBack As String = oSale.VipICFill(f.sMode, oIC, f.sPass, f.sValue)
                If Mid(sBack, 1, 3) <> "OK:" Then oXsUse.DisplayText = sBack
            End If
        End Using
    End Sub

    ''' <summary>Report id typed before the report key: 13 activates a Kargo card again, any other shows today's IC top-ups of this cashier.</summary>
    Private Sub oSale_E_DoReports(ByVal sReportId As String) Handles oSale.E_DoReports
        If sReportId = "13" Then
            oSale.active_KarGo()
            Return
        End If
        Dim t As DataTable = oSale.getFilldataTable(oXsUse.Ny, "SKY", "JE", oXsUse.Skj, oXsUse.Sky)
        If t Is Nothing Then Return
        Using f As New Form With {.Text = "充值记录 " & oXsUse.Ny, .Size = New Size(900, 500), .StartPosition = FormStartPosition.CenterParent, .KeyPreview = True}
            f.Controls.Add(New DataGridView With {.Dock = DockStyle.Fill, .DataSource = t, .ReadOnly = True, .AllowUserToAddRows = False})
            AddHandler f.KeyDown, AddressOf FillReport_KeyDown
            f.ShowDialog(Me)
        End Using
    End Sub

    Private Sub FillReport_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        If e.KeyCode = Keys.Escape Then CType(sender, Form).Close()
    End Sub

    ''' <summary>Progress of a server call on the display line; when it ends the engine's last message is back.</summary>
    Private Sub oSale_ShowVipForm(ByVal sTitle As String, ByVal sShow As String, ByVal sMode As String, ByVal dClose As Boolean) Handles oSale.ShowVipForm
        LabDisplay.Text = If(dClose, oXsUse.DisplayText, sTitle & ":" & sShow)
        LabDisplay.Refresh()
    End Sub

    Private Sub oRight_E_ClickXs(ByVal nSl As Decimal, ByVal sSpno As String) Handles oRight.E_ClickXs
        oXsUse.Xssl = nSl
        TextInput.Text = sSpno
        RunKey("XS")
    End Sub

    Private Sub oRight_E_ClickMode(ByVal sMode As String) Handles oRight.E_ClickMode
        Select Case UCase(sMode)
            Case "VIP"
                RunKey("HY_SK")
            Case "VIPFILL"
                RunKey("HY_CX")
            Case "VIPJFDH"
                RunKey("HY_DH")
            Case "KQ"
                Using f As New frmScanVip With {.Para = oTill.Para, .MMM = "KQ"}
                    f.ShowDialog(Me)
                    If f._Id <> "" Then oXsUse.DisplayText = "考勤打卡:" & f._Id
                End Using
        End Select
    End Sub
End Class
