' Shows a member's point-exchange offers on a fixed grid of twelve tiles named T0 to T11 inside
' p_Show, lets the user pick quantities per tile, and submits the chosen exchanges through a
' delegate supplied by the caller. The caller must set oIc, _DhTab, _VipTab, _SetName, D_subJfdh
' and optionally _DateTab before the form loads. Load starts Timer1, whose first tick runs
' ShowData once: it loads member info, wires tile events, fills page 0 and computes the last page.
' Tiles raise EE_AddDh after quantities change, and AddDh then recounts used points over every row
' of _DhTab. Keys and buttons page, move the single selection, change quantities or submit.
Imports MicrocodeShared.SysVirtualKey
Imports AccessShared

Public Class frmVipDh_IC
    Public oIc As ICCard_APP.ICProperty
    ''' <summary>
    ''' Row count of _DhTab shown in brackets on labPage; set in ShowData before any page is drawn.
    ''' </summary>
    Private MxCount As Integer = 0

    '积分转兑换委托
    Public Delegate Function DD_subJfDh(oIc As ICCard_APP.ICProperty, nVfq As Decimal, nUse As Decimal, nVfh As Decimal, dTab As DataTable) As String
    ''' <summary>
    ''' Tiles per page; every tile loop runs over T0 to T(_Max-1), and paging stops a page after
    ''' this many rows.
    ''' </summary>
    Private _Max As Short = 12
    ''' <summary>
    ''' One-based page state used only by SetPage, separate from the zero-based MxNowPage/MxMaxPage
    ''' that drive the tile grid.
    ''' </summary>
    Private _NowPage As Integer = 1
    Private _AllPage As Integer = 0
    Private _AllJf As Decimal = 0
    Private _UsedJf As Decimal = 0
    Public _VipTab As DataTable = Nothing
    Public _DhTab As DataTable = Nothing
    Public _DateTab As DataTable = Nothing
    Private _Parentid As String = ""
    Private _vipMid As String = ""
    Public _SetName As String = ""
    Private _MxNowPage As Integer = 0
    Private _MxMaxPage As Integer = 0
    Private _Vipid As String = ""

    Public Property MxNowPage As Integer
        Get
            Return _MxNowPage
        End Get
        Set(value As Integer)
            _MxNowPage = value
            ' Label shows one-based page numbers: MxNowPage 0, MxMaxPage 2, MxCount 30 gives
            ' "1/3(30)".
            labPage.Text = (MxNowPage + 1).ToString + "/" + (MxMaxPage + 1).ToString + "(" + MxCount.ToString + ")"
        End Set
    End Property

    Public Property MxMaxPage As Integer
        Get
            Return _MxMaxPage
        End Get
        Set(value As Integer)
            _MxMaxPage = value
            labPage.Text = (MxNowPage + 1).ToString + "/" + (MxMaxPage + 1).ToString + "(" + MxCount.ToString + ")"
        End Set
    End Property

    Public Property VipMid As String
        Get
            Return _vipMid
        End Get
        Set(value As String)
            _vipMid = value
            labMid.Text = "会员帐号:" + value
        End Set

    End Property

    Private _VipMc As String = ""
    Public Property VipMc As String
        Get
            Return _VipMc
        End Get

        Set(value As String)
            _VipMc = value
            labMc.Text = "会员名称:" + value
        End Set
    End Property

    Public Property AllJf As Decimal
        Get
            Return _AllJf
        End Get
        Set(value As Decimal)
            ' Assign AllJf before UsedJf, because the UsedJf setter computes the usable balance
            ' from _AllJf.
            _AllJf = value
            labJfAll.Text = value.ToString
        End Set
    End Property

    Public Property UsedJf As Decimal
        Get
            Return _UsedJf
        End Get
        Set(value As Decimal)
            _UsedJf = value
            labUsedJf.Text = value.ToString
            ' Can-use balance is total minus used: total 500, used 120 shows 380; the label text
            ' is also what SendInfo hands to tiles.
            labCanUse.Text = (_AllJf - _UsedJf).ToString
        End Set
    End Property

    '积分兑换使用外部程序传入的委托实现
    Public D_subJfdh As DD_subJfDh = Nothing

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        ' KeyCode strips modifiers, so N closes the form whether or not Ctrl, Shift or Alt is
        ' held.
        Dim be As New System.Windows.Forms.KeyEventArgs(keyData Or Control.ModifierKeys)
        If be.KeyCode = Keys.Escape Or be.KeyCode = Keys.N Then
            Me.Close()
        End If
        If be.KeyCode = Keys.Add Or be.KeyCode = Keys.Insert Then
            Dim ox As VipDhItemV2 = getSelectItem()
            ' With no selected tile, Exit Function returns the default False.
            If ox Is Nothing Then Exit Function
            ox.AddDh()
            ' Quantity and arrow keys return False after acting instead of passing the key to the
            ' base handler.
            Return False
        End If

        If be.KeyCode = Keys.Delete Or be.KeyCode = Keys.Subtract Then
            Dim ox As VipDhItemV2 = getSelectItem()
            If ox Is Nothing Then Exit Function
            ox.DelDh()
            Return False
        End If

        If be.KeyCode = Keys.Up Then
            SelectItem_Up()
            Return False
        End If
        If be.KeyCode = Keys.Down Then
            SelectItem_Down()
            Return False
        End If
        If be.KeyCode = Keys.Left Then
            SelectItem_Left()
            Return False
        End If
        If be.KeyCode = Keys.Right Then
            SelectItem_Right()
            Return False
        End If

        ' PageUp, PageDown and Y reuse the button handlers and still fall through to the base
        ' processing below.
        If be.KeyCode = Keys.PageUp Then
            pUp_Click(Nothing, Nothing)
        End If
        If be.KeyCode = Keys.PageDown Then
            pDown_Click(Nothing, Nothing)
        End If
        If be.KeyCode = Keys.Y Then
            labYes_Click(Nothing, Nothing)
        End If

        be.Handled = True
        Return MyBase.ProcessCmdKey(msg, keyData)

    End Function

    ''' <summary>
    ''' Gives tiles a three-element snapshot through D_getInfo: total points, the can-use label
    ''' text, and used points.
    ''' </summary>
    Private Function SendInfo() As String()
        Dim Re(2) As String
        Re(0) = AllJf.ToString
        Re(1) = labCanUse.Text
        Re(2) = UsedJf.ToString
        Return Re
    End Function


    Private Sub InitData()
        iG.Focus()
        ' Timer1 defers ShowData until after Load has returned; Timer1_Tick stops the timer first,
        ' so the data loads once.
        Timer1.Start()

    End Sub

    Private Sub frmVipDh_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        InitData()
    End Sub

    Private Sub labQuit_Click(sender As Object, e As EventArgs) Handles labQuit.Click
        Me.Close()
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Timer1.Stop()
        ShowData()
    End Sub

    Private Sub ShowInitVipXx()
        ' Re-reads the total from the card object and zeroes UsedJf; AddDh relies on this reset
        ' before it sums usejf again.
        AllJf = oIc.VipHy.Hy_data_TotalJf
        UsedJf = 0
        _Vipid = oIc.vipInfo.vipId
        VipMid = oIc.vipInfo.vipMid
        VipMc = oIc.vipInfo.vipMc
    End Sub

    Private Sub ShowData()
        ShowInitVipXx()
        ' MxCount must be set before PageFz, because the MxMaxPage setter writes it into labPage.
        MxCount = _DhTab.Rows.Count
        InitEvent()
        ShowItems(_DhTab, 0)
        PageFz(_DhTab)
        setAllItemColor()
    End Sub

    ''' <summary>
    ''' Date and time passed to tiles; ShowItems replaces them from _DateTab's name or the local
    ''' clock on each page draw.
    ''' </summary>
    Private sServerNy As String = Format(Date.Now, "yyyy-MM-dd")
    Private sServerTime As String = Format(Date.Now, "HH:mm:ss")

    ''' <summary>
    ''' Resets every tile to an empty, disabled "--" state with a Nothing Tag. setAllItemColor later
    ''' hides any tile whose Tag is still Nothing, so Tag marks whether a tile holds a row.
    ''' </summary>
    Private Sub HideAllItem()
        Dim oControls() As Control
        Dim ox As VipDhItemV2
        For i As Integer = 0 To _Max - 1
            oControls = p_Show.Controls.Find("T" + i.ToString, False)
            If oControls.Length > 0 Then
                ox = oControls(0)
                ox.dRow = Nothing
                oControls(0).Tag = Nothing
                oControls(0).Visible = True
                oControls(0).Enabled = False
                ox.Text = "--"
                oControls(0).BackColor = Color.FromArgb(60, 60, 60)
                ox.clearValue()
            End If
        Next
    End Sub

    Private Sub ClearIsSelected()
        Dim oControls() As Control
        Dim ox As VipDhItemV2
        For i As Integer = 0 To _Max - 1
            oControls = p_Show.Controls.Find("T" + i.ToString, False)
            If oControls.Length > 0 Then
                ox = oControls(0)
                ox.isSelected = False
            End If
        Next
    End Sub

    Private Sub setAllItemColor()
        Dim oControls() As Control
        Dim ox As VipDhItemV2
        For i As Integer = 0 To _Max - 1
            oControls = p_Show.Controls.Find("T" + i.ToString, False)
            If oControls.Length > 0 Then
                ' Tiles without a row are hidden and blacked out; tiles with a row stay visible
                ' and are enabled only when the tile reports isOk.
                If oControls(0).Tag Is Nothing Then
                    ox = oControls(0)
                    ox.clearValue()
                    oControls(0).Visible = False
                    oControls(0).Enabled = False
                    oControls(0).BackColor = Color.FromArgb(60, 60, 60)
                    ox.Pp.BackColor = Color.FromArgb(0, 0, 0)
                Else
                    oControls(0).Visible = True
                    If CType(oControls(0), VipDhItemV2).isOk Then
                        oControls(0).Enabled = True
                        oControls(0).BackColor = Color.FromArgb(160, 160, 160)
                    Else
                        oControls(0).Enabled = False
                        oControls(0).BackColor = Color.FromArgb(0, 0, 0)
                        CType(oControls(0), VipDhItemV2).Pp.BackColor = Color.FromArgb(0, 0, 0)
                    End If
                End If
            End If
        Next
    End Sub


    ''' <summary>
    ''' Fills the grid for one zero-based page. RowIndex packs the page in characters 1-2 and the
    ''' tile number in characters 5-6, so a RowIndex such as 01--05 appears on page 1 in tile T5.
    ''' </summary>
    Private Sub ShowItems(dTab As DataTable, nPageIndex As Integer)
        ' Page number formatted to the two characters compared against the first two characters of
        ' RowIndex.
        Dim MyBH As String = MicrocodeShared.MicrocodeStrIoClass.GetS.AutoBh(nPageIndex.ToString, "0", 2)
        Dim myCount As Integer = 0
        Dim nIndex As Integer = 0
        Dim oControls() As Control
        Dim myFi As String = ""
        Dim myRow() As DataRow
        Dim drx As DataRow
        Dim Ox As VipDhItemV2
        Try
            myFi = "substring(RowIndex, 1, 2)='" + MyBH + "'"
            ' Clear every tile first so tiles left over from the previous page don't keep their
            ' rows.
            HideAllItem()
            myRow = dTab.Select(myFi)

            If Not _DateTab Is Nothing Then
                ' _DateTab's TableName must split on underscores into at least three parts; parts
                ' 1 and 2 become the date and time given to each tile.
                sServerNy = _DateTab.TableName.Split("_"c)(1)
                sServerTime = _DateTab.TableName.Split("_"c)(2)
            Else
                sServerNy = Format(Date.Now, "yyyy-MM-dd")
                sServerTime = Format(Date.Now, "HH:mm:ss")
            End If

            For Each drx In myRow
                ' Val of characters 5-6 picks the tile; a tile number with no matching control is
                ' skipped.
                nIndex = Val(Mid(drx("RowIndex").ToString, 5, 2))

                oControls = p_Show.Controls.Find("T" + nIndex.ToString, False)
                If oControls.Length > 0 Then
                    Ox = oControls(0)
                    Ox.ServerNy = sServerNy
                    Ox.ServerTime = sServerTime
                    ' Tag and dRow both hold the row; Tag is what setAllItemColor tests to decide
                    ' visibility.
                    oControls(0).Tag = drx
                    Ox.dRow = drx
                    Ox.SetValue()
                    oControls(0).Enabled = True
                    Ox.dSetName = _SetName
                    Ox.SetRefresh()
                End If

                ' Stops after _Max rows, so extra rows with the same page prefix are not drawn.
                If myCount = _Max - 1 Then Exit Sub
                myCount += 1
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Takes the largest RowIndex as a string and uses its first two characters as the last
    ''' zero-based page. With no "--" in it, or an empty table, the last page is 0.
    ''' </summary>
    Private Sub PageFz(dTab As DataTable)
        Dim iPage As String = ""
        iPage = dTab.Compute("max(rowindex)", "").ToString
        If iPage.Contains("--") = False Then
            iPage = "00"
        Else
            iPage = Mid(iPage, 1, 2)
        End If
        If iPage.Trim = "" Then iPage = "00"
        MxMaxPage = Val(iPage)
    End Sub

    ''' <summary>
    ''' Builds a one-based page of new tiles in iG straight from row positions, e.g. page 2 with
    ''' _Max 12 starts at row 12, then updates the page label and selects the first enabled tile.
    ''' </summary>
    Private Sub ShowItems(iPage As Short)
        Dim nxID As Integer = (iPage - 1) * _Max
        Dim myCount As Integer = 0
        iG.Clear()
        For i As Integer = nxID To _DhTab.Rows.Count - 1
            Dim Ox As New VipDhItemV2
            Ox.dSetName = _SetName
            Ox.D_getInfo = AddressOf SendInfo
            ' Removing before adding keeps the handler from being attached twice to the same tile.
            RemoveHandler Ox.EE_AddDh, AddressOf AddDh
            AddHandler Ox.EE_AddDh, AddressOf AddDh
            Ox.dRow = _DhTab.Rows(i)
            Try
                Ox.SetValue()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            Try
                Ox.SetRefresh()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            iG.Additem(Ox)
            myCount += 1
            If myCount >= _Max Then Exit For
        Next
        SetPage()
        SelectAItem()
    End Sub


    ''' <summary>
    ''' Returns True and reselects the first enabled item when no enabled item follows the current
    ''' one in iG; otherwise returns False and leaves the selection as it is.
    ''' </summary>
    Private Function checkH() As Boolean
        If Not iG.SelectItem Is Nothing Then
            Dim myB As Boolean = False
            For i As Integer = iG.Items.IndexOf(iG.SelectItem) + 1 To iG.Items.Count - 1
                If iG.Items(i).enabled = True Then
                    myB = True
                End If
            Next
            If myB = False Then
                SelectAItem()
                Application.DoEvents()
                Return True
            End If
        End If
        Return False

    End Function

    ''' <summary>
    ''' Mirror of checkH: with no enabled item before the current one, it selects the last enabled
    ''' item and returns True.
    ''' </summary>
    Private Function checkQ() As Boolean
        If Not iG.SelectItem Is Nothing Then
            Dim myB As Boolean = False
            For i As Integer = iG.Items.IndexOf(iG.SelectItem) - 1 To 0 Step -1
                If iG.Items(i).enabled = True Then
                    myB = True
                End If
            Next
            If myB = False Then
                SelectAItemH()
                Application.DoEvents()
                Return True
            End If
        End If
        Return False
    End Function

    Private Sub SelectAItem()
        For Each obj As VipDhItemV2 In iG.Items
            If obj.Enabled Then
                iG.SelectItem = obj
                Exit For
            End If
        Next
    End Sub

    Private Sub SelectAItemH()
        For i As Integer = iG.Items.Count - 1 To 0 Step -1
            If iG.Items(i).Enabled Then
                iG.SelectItem = iG.Items(i)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Event handler for EE_AddDh; its arguments are not read. Used points are recomputed as the
    ''' sum of usejf over all rows of _DhTab, not just the visible page, then every tile refreshes
    ''' so it picks up the new balance through SendInfo.
    ''' </summary>
    Private Sub AddDh(nSl As Decimal, nUseJf As Decimal)
        Dim ox As Decimal = 0
        Dim oy As Decimal = 0
        ShowInitVipXx()
        For Each drx As DataRow In _DhTab.Rows
            ox += drx("usesl")
            oy += drx("usejf")
        Next
        UsedJf = oy
        refreshAllItem()
        Application.DoEvents()
    End Sub

    Private Sub SetPage(Optional sMode As String = "+")
        ' Rows divided by _Max is rounded into a Short and the remainder adds a page: 13 rows
        ' gives 1 plus a partial page, so 2 pages; 0 rows still counts as 1 page.
        Dim ionx As Short = _DhTab.Rows.Count / _Max
        Dim iMody As Integer = _DhTab.Rows.Count Mod _Max
        Dim iaddNumber As Integer = 1
        If sMode = "-" Then iaddNumber = 0
        ' Mode "-" ignores the remainder and counts only whole pages.
        If sMode = "-" Then _AllPage = IIf(ionx = 0, 1, ionx) Else If iMody <> 0 Then _AllPage = IIf(ionx = 0, 1, ionx + 1) Else _AllPage = IIf(ionx = 0, 1, ionx)
        labPage.Text = String.Format("页:({0}/{1})", _NowPage.ToString, _AllPage.ToString)
        If _AllPage <= 1 Then
            pUp.Enabled = False
            pDown.Enabled = False
        Else
            pUp.Enabled = True
            pDown.Enabled = True
        End If
        ' Paging buttons follow the position: first of many disables Up, last of many disables
        ' Down, middle enables both.
        If _NowPage = 1 And _AllPage > 1 Then
            pUp.Enabled = False
            pDown.Enabled = True
        End If
        If _NowPage > 1 And _NowPage < _AllPage Then
            pUp.Enabled = True
            pDown.Enabled = True
        End If
        If _NowPage = _AllPage And _AllPage > 1 Then
            pUp.Enabled = True
            pDown.Enabled = False
        End If
    End Sub

    Private Sub pDown_Click(sender As Object, e As EventArgs) Handles pDown.Click
        ' Stops at the last page computed by PageFz, so Down on the last page does nothing.
        If MxNowPage >= MxMaxPage Then Exit Sub
        MxNowPage += 1
        ' Clears the selection so no tile keeps isSelected after its row is replaced.
        ClearIsSelected()
        ShowItems(_DhTab, MxNowPage)
        setAllItemColor()
    End Sub

    Private Sub pUp_Click(sender As Object, e As EventArgs) Handles pUp.Click
        ' Page index never goes below 0.
        If MxNowPage <= 0 Then Exit Sub
        MxNowPage -= 1
        ClearIsSelected()
        ShowItems(_DhTab, MxNowPage)
        setAllItemColor()
    End Sub

    Private Sub refreshAllItem()
        Dim oControls() As Control
        Dim ox As VipDhItemV2
        For i As Integer = 0 To _Max - 1
            oControls = p_Show.Controls.Find("T" + i.ToString, False)
            If oControls.Length > 0 Then
                ox = oControls(0)
                ox.SetRefresh()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the first selected tile in T0 to T11 order; ItemClick keeps at most one selected.
    ''' </summary>
    Private Function getSelectItem() As VipDhItemV2
        Dim oControls() As Control
        For i As Integer = 0 To _Max - 1
            oControls = p_Show.Controls.Find("T" + i.ToString, False)
            If oControls.Length > 0 Then
                If CType(oControls(0), VipDhItemV2).isSelected Then
                    Return oControls(0)
                End If
            End If
        Next
        Return Nothing
    End Function

    Private Sub labAdd_Click(sender As Object, e As EventArgs) Handles labAdd.Click
        Dim ox As VipDhItemV2 = getSelectItem()
        If ox Is Nothing Then Exit Sub
        ox.AddDh()
    End Sub

    Private Sub labDel_Click(sender As Object, e As EventArgs) Handles labDel.Click
        Dim ox As VipDhItemV2 = getSelectItem()
        If ox Is Nothing Then Exit Sub
        ox.DelDh()
    End Sub

    Private Sub SubJfdh()
        ' checkCanSub shows its own message when the delegate is missing, so this message can
        ' follow it.
        If checkCanSub() = False Then
            MsgBox("没有兑换任何项目,不能提交!", MsgBoxStyle.OkOnly, "积分兑换")
            Exit Sub
        End If
        ' Confirmation defaults to No; answering N abandons submission with nothing changed.
        If MicrocodeShared.MicrocodeStrIoClass.GetMsg.YesNo("是否确认提交本次兑换!" + Chr(13) + Chr(10) + "提交之后将无法改变!!", "NO", "系统提示") = "N" Then
            Exit Sub
        End If
        Application.DoEvents()

        Dim dTab As DataTable = CreateSubDataTable()
        Dim sLx As String = "JF"
        Dim sBH As String = ""
        Dim sMc As String = ""
        Dim sLsj As String = "0"
        Dim sDss As String = "0"
        Dim sNeedJf As String = "0"
        Dim sUseSl As String = "0"
        Dim sUseJf As String = "0"
        Dim sAllUse As String = "0"
        Dim sParentid As String = ""
        ' Only rows with usesl above zero become submission rows; each is copied into the string
        ' columns of CreateSubDataTable.
        For Each drx As DataRow In _DhTab.Rows
            sUseSl = drx("usesl")
            If Val(sUseSl) > 0 Then
                sLx = "JF"
                sBH = MicrocodeShared.MicrocodeStrIoClass.GetS.CVT(drx("spno"))
                sUseJf = MicrocodeShared.MicrocodeStrIoClass.GetS.CVT(drx("usejf"))
                sMc = MicrocodeShared.MicrocodeStrIoClass.GetS.CVT(drx("longmc"))
                sLsj = MicrocodeShared.MicrocodeStrIoClass.GetS.CNT(drx("lsj"))
                sDss = MicrocodeShared.MicrocodeStrIoClass.GetS.CNT(drx("dssl"))
                sNeedJf = MicrocodeShared.MicrocodeStrIoClass.GetS.CNT(drx("jg"))
                sAllUse = MicrocodeShared.MicrocodeStrIoClass.GetS.CNT(drx("otherje2"))

                sParentid = drx("parentid")
                ' A product number of all underscores is sent as type JE (points to cash) and one
                ' of all equals signs as CS; any other row stays type JF.
                If UCase(sBH) = "________" Then
                    sLx = "JE"
                    sMc = "积分转现金"
                End If
                If UCase(sBH) = "========" Then
                    sLx = "CS"
                    sMc = "积分转领用"
                End If
                Dim ox As DataRow = dTab.NewRow
                ox.Item("parentid") = sParentid
                ox.Item("spno") = sBH
                ox.Item("longmc") = sMc
                ox.Item("lsj") = sLsj
                ox.Item("dssl") = sDss
                ox.Item("needjf") = sNeedJf
                ox.Item("alluse") = sAllUse

                ox.Item("usesl") = sUseSl
                ox.Item("usejf") = sUseJf
                ox.Item("ctype") = sLx

                dTab.Rows.Add(ox)
                dTab.AcceptChanges()
            End If
        Next

        If dTab.Rows.Count <= 0 Then
            dTab.Dispose()
            MsgBox("没有需要提交的兑换!!")
            Exit Sub
        Else
            Dim sRe As String = "ERR"
            ' Passes the card, total points, used points and remaining points (total minus used)
            ' with the table; only the exact result "OK" counts as success.
            If D_subJfdh Is Nothing = False Then sRe = D_subJfdh.Invoke(oIc, _AllJf, _UsedJf, _AllJf - _UsedJf, dTab)

            If sRe = "OK" Then
                MsgBox("★兑换成功★")
            Else
                MsgBox("×兑换失败×" + Chr(13) + Chr(10) + sRe, MsgBoxStyle.Question, "兑换错误")
            End If
            ' The form closes after any result once the delegate has run, so a failed submission
            ' must be started again.
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Fails when no delegate is set or when usesl sums to zero over all rows; an empty _DhTab also
    ''' returns False.
    ''' </summary>
    Private Function checkCanSub() As Boolean
        '积分转兑换必须使用外部赋值的委托函数
        If D_subJfdh Is Nothing Then
            MsgBox("没有发现各供使用的服务器委托！")
            Return False
        End If

        '判断是否有兑换,没有兑换不能提交
        Dim nsls As Integer = 0
        For Each drx As DataRow In _DhTab.Rows
            nsls += drx("usesl")
        Next
        Return Not nsls = 0
    End Function

    Private Sub labYes_Click(sender As Object, e As EventArgs) Handles labYes.Click
        SubJfdh()
    End Sub

    Private Function CreateSubDataTable() As DataTable
        Dim Re As New DataTable
        ' Table name comes from the id of the first row of _VipTab, so _VipTab needs at least one
        ' row before submission.
        Re.TableName = _VipTab.Rows(0)("id")
        Re.Columns.Add("parentid", GetType(String))
        Re.Columns.Add("ctype", GetType(String))
        Re.Columns.Add("spno", GetType(String))
        Re.Columns.Add("longmc", GetType(String))
        Re.Columns.Add("lsj", GetType(String))
        Re.Columns.Add("dssl", GetType(String))
        Re.Columns.Add("needjf", GetType(String))
        Re.Columns.Add("alluse", GetType(String))
        Re.Columns.Add("usesl", GetType(String))
        Re.Columns.Add("usejf", GetType(String))
        Return Re
    End Function
    '=====================================================================
    Private Sub InitEvent()
        Dim oControls() As Control
        Dim ox As VipDhItemV2
        For i As Integer = 0 To _Max - 1
            oControls = p_Show.Controls.Find("T" + i.ToString, False)
            If oControls.Length > 0 Then
                ox = oControls(0)
                ox.D_getInfo = AddressOf SendInfo
                ox.oIc = oIc
                RemoveHandler ox.EE_AddDh, AddressOf AddDh
                AddHandler ox.EE_AddDh, AddressOf AddDh
                RemoveHandler ox.MeItemClick, AddressOf ItemClick
                AddHandler ox.MeItemClick, AddressOf ItemClick
                ' Starts every tile unselected.
                CType(oControls(0), VipDhItemV2).isSelected = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Keeps a single selection: all tiles are cleared before the clicked one is marked. A Nothing
    ''' item, such as when no tile is enabled, changes nothing.
    ''' </summary>
    Private Sub ItemClick(oItem As VipDhItemV2)
        If oItem Is Nothing Then Exit Sub
        ClearIsSelected()
        oItem.isSelected = True
    End Sub

    ''' <summary>
    ''' With nothing selected, selects the first enabled tile. Otherwise it walks toward T0 and
    ''' picks the nearest enabled tile; from T0 nothing moves.
    ''' </summary>
    Private Sub SelectItem_Left()
        Dim oItem As VipDhItemV2 = getSelectItem()
        Dim nIndex As Integer = 0
        Dim oItem1 As VipDhItemV2 = getFirstCanUseItem()
        If oItem Is Nothing Then
            ItemClick(oItem1)
            Exit Sub
        End If
        ' Tile number is read from the control name: "T7" becomes 7.
        nIndex = Val(Replace(UCase(CType(oItem, Control).Name), "T", ""))

        For i As Integer = (nIndex - 1) To 0 Step -1
            oItem1 = getSelectItemByIndex(i)
            If oItem1 Is Nothing = False Then
                ItemClick(oItem1)
                Exit Sub
            End If
        Next
    End Sub


    Private Sub SelectItem_Right()
        Dim oItem As VipDhItemV2 = getSelectItem()
        Dim nIndex As Integer = 0
        Dim oItem1 As VipDhItemV2 = getFirstCanUseItem()
        If oItem Is Nothing Then
            ItemClick(oItem1)
            Exit Sub
        End If
        nIndex = Val(Replace(UCase(CType(oItem, Control).Name), "T", ""))

        ' Right walks toward T11 to the nearest enabled tile; disabled or empty tiles are skipped.
        For i As Integer = (nIndex + 1) To _Max - 1
            oItem1 = getSelectItemByIndex(i)
            If oItem1 Is Nothing = False Then
                ItemClick(oItem1)
                Exit Sub
            End If
        Next
    End Sub

    Private Sub SelectItem_Down()
        Dim oItem As VipDhItemV2 = getSelectItem()
        Dim nIndex As Integer = 0
        Dim oItem1 As VipDhItemV2 = getFirstCanUseItem()
        If oItem Is Nothing Then
            ItemClick(oItem1)
            Exit Sub
        End If
        nIndex = Val(Replace(UCase(CType(oItem, Control).Name), "T", ""))

        ' Up and Down step by 4 tile numbers, so the tiles are treated as rows of four: from T2,
        ' Down tries T6 then T10.
        For i As Integer = (nIndex + 4) To _Max - 1 Step 4
            oItem1 = getSelectItemByIndex(i)
            If oItem1 Is Nothing = False Then
                ItemClick(oItem1)
                Exit Sub
            End If
        Next
    End Sub

    Private Sub SelectItem_Up()
        Dim oItem As VipDhItemV2 = getSelectItem()
        Dim nIndex As Integer = 0
        Dim oItem1 As VipDhItemV2 = getFirstCanUseItem()
        If oItem Is Nothing Then
            ItemClick(oItem1)
            Exit Sub
        End If
        nIndex = Val(Replace(UCase(CType(oItem, Control).Name), "T", ""))

        ' From T9, Up tries T5 then T1; a negative start such as from T2 runs no steps and keeps
        ' the selection.
        For i As Integer = (nIndex - 4) To 0 Step -4
            oItem1 = getSelectItemByIndex(i)
            If oItem1 Is Nothing = False Then
                ItemClick(oItem1)
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns a tile only if it exists and is enabled; disabled or missing tiles give Nothing so
    ''' navigation skips them.
    ''' </summary>
    Private Function getSelectItemByIndex(nIndex As Integer) As VipDhItemV2
        Dim oControls() As Control = p_Show.Controls.Find("T" + nIndex.ToString, False)
        If oControls.Length > 0 Then
            If oControls(0).Enabled Then Return oControls(0)
            Exit Function
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' First enabled tile in T0 to T11 order, or Nothing when the page has none.
    ''' </summary>
    Private Function getFirstCanUseItem() As VipDhItemV2
        Dim oControls() As Control
        For i As Integer = 0 To _Max - 1
            oControls = p_Show.Controls.Find("T" + i.ToString, False)
            If oControls.Length > 0 Then
                If oControls(0).Enabled Then
                    Return oControls(0)
                End If
            End If
        Next
        Return Nothing
    End Function

End Class
