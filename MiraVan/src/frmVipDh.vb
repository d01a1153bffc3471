' Shows a member's points balance and up to twelve redeemable items per page in fixed slots T0 to
' T11 of panel p_Show, lets the user set quantities, and submits the redemption through a
' caller-supplied delegate. _VipTab and _DhTab must be filled before the form loads. Load only
' starts Timer1, and its first tick runs ShowData, which reads the balance, wires each slot's
' events, fills page 0 and works out the last page. Whenever a slot raises EE_AddDh, AddDh re-sums
' usejf over every row of _DhTab, so the used total covers all pages. Keys, arrows and paging
' buttons all act on one shared slot selection, and SubJfdh turns rows with a positive usesl into
' a string table for D_subJfdh.
#Region "Option"
Option Explicit On
#End Region
#Region "Imports"
Imports ProcInfoClass
Imports ParaInfoClass
Imports AccessShared
Imports EnDe
Imports DbFactory
Imports System.Data.SqlClient
Imports ICCard_APP
Imports seaPosTableInfo
Imports VipTableInfo
Imports GroupTools
Imports Microsoft.VisualBasic
Imports System.Drawing
Imports System.Windows.Forms
Imports MicrocodeShared
#End Region


Public Class frmVipDh
#Region "Dim"
    ''' <summary>
    ''' Row count of _DhTab, set by ShowData and shown in brackets in the page label.
    ''' </summary>
    Dim MxCount As Integer = 0
    ''' <summary>
    ''' Slots per page; loops look up controls T0 to T(_Max-1), and the arrow keys treat them as
    ''' rows of four.
    ''' </summary>
    Dim _Max As Short = 12
    Dim _NowPage As Integer = 1
    Dim _AllPage As Integer = 0
    Dim _AllJf As Decimal = 0
    Dim _UsedJf As Decimal = 0
    ''' <summary>
    ''' Only row 0 is read, and it must have the columns jfds, id, mid and mc.
    ''' </summary>
    Public _VipTab As DataTable = Nothing
    ''' <summary>
    ''' One row per redeemable item across all pages; RowIndex carries the page in characters 1-2
    ''' and the slot in characters 5-6, and usesl and usejf are summed for totals and submission.
    ''' </summary>
    Public _DhTab As DataTable = Nothing
    ''' <summary>
    ''' When set, its TableName split on "_" supplies the date as part 1 and the time as part 2 for
    ''' every slot; otherwise the local clock is used.
    ''' </summary>
    Public _DateTab As DataTable = Nothing
    Dim _Parentid As String = ""
    Dim _vipMid As String = ""
    Public _SetName As String = ""
    '-----------------------------
    Public D_getVipJfdh As DD_VipJfdh
    ''' <summary>
    ''' While Nothing, checkCanSub refuses to submit.
    ''' </summary>
    Public D_subJfdh As DD_subJfDh = Nothing
    '----------------------------
    Dim sServerNy As String = Format(Date.Now, "yyyy-MM-dd")
    Dim sServerTime As String = Format(Date.Now, "HH:mm:ss")

#End Region
#Region "pro"
    Dim _MxNowPage As Integer = 0
    ''' <summary>
    ''' Zero-based page number, displayed one-based: with MxNowPage 0, MxMaxPage 2 and 30 rows the
    ''' label reads 1/3(30).
    ''' </summary>
    Public Property MxNowPage() As Integer
        Get
            Return _MxNowPage
        End Get
        Set(ByVal value As Integer)
            _MxNowPage = value
            labPage.Text = (MxNowPage + 1).ToString & "/" & (MxMaxPage + 1).ToString & "(" & MxCount.ToString & ")"
        End Set
    End Property

    Dim _MxMaxPage As Integer = 0
    ''' <summary>
    ''' Last zero-based page, set by PageFz from the highest RowIndex.
    ''' </summary>
    Public Property MxMaxPage() As Integer
        Get
            Return _MxMaxPage
        End Get
        Set(ByVal value As Integer)
            _MxMaxPage = value
            labPage.Text = (MxNowPage + 1).ToString & "/" & (MxMaxPage + 1).ToString & "(" & MxCount.ToString & ")"
        End Set
    End Property

    Dim _Vipid As String = ""

    Public Property VipMid() As String
        Get
            Return _vipMid
        End Get
        Set(ByVal value As String)
            _vipMid = value
            labMid.Text = "会员帐号:" & value
        End Set
    End Property
    Dim _VipMc As String = ""
    Public Property VipMc() As String
        Get
            Return _VipMc
        End Get
        Set(ByVal value As String)
            _VipMc = value
            labMc.Text = "会员名称:" & value
        End Set
    End Property
    ''' <summary>
    ''' Only the total label is updated here; the can-use label changes only through UsedJf, so
    ''' AllJf must be set first, as ShowInitVipXx does.
    ''' </summary>
    Public Property AllJf() As Decimal
        Get
            Return _AllJf
        End Get
        Set(ByVal value As Decimal)
            _AllJf = value
            labJfAll.Text = value.ToString
        End Set
    End Property
    Public Property UsedJf() As Decimal
        Get
            Return _UsedJf
        End Get
        Set(ByVal value As Decimal)
            _UsedJf = value
            labUsedJf.Text = value.ToString
            ' Remaining points come from the two totals: 500 total and 120 used shows 380.
            labCanUse.Text = (_AllJf - _UsedJf).ToString
        End Set
    End Property

#End Region
#Region "Fun"
    ''' <summary>
    ''' Escape or N closes but still falls through to the base handler. Add/Insert and
    ''' Delete/Subtract act on the selected slot, and arrows move the selection; these return False.
    ''' PageUp, PageDown and Y call the button handlers and then also reach the base handler.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        Dim myKeyEvent As New KeyEventArgs(keyData Or Control.ModifierKeys)
        If myKeyEvent.KeyCode = Keys.Escape Or myKeyEvent.KeyCode = Keys.N Then
            Me.Close()
        End If

        If myKeyEvent.KeyCode = Keys.Add Or myKeyEvent.KeyCode = Keys.Insert Then
            Dim dv As VipDhItemV2 = getSelectItem()
            If dv Is Nothing Then
            Else
                dv.AddDh()
            End If
            Return False
        End If
        If myKeyEvent.KeyCode = Keys.Delete Or myKeyEvent.KeyCode = Keys.Subtract Then
            Dim dv As VipDhItemV2 = getSelectItem()
            If dv Is Nothing Then
            Else
                dv.DelDh()
            End If
            Return False
        End If

        If myKeyEvent.KeyCode = Keys.Up Then
            SelectItem_Up()
            Return False
        End If

        If myKeyEvent.KeyCode = Keys.Down Then
            SelectItem_Down()
            Return False
        End If
        If myKeyEvent.KeyCode = Keys.Left Then
            SelectItem_Left()
            Return False
        End If
        If myKeyEvent.KeyCode = Keys.Right Then
            SelectItem_Right()
            Return False
        End If

        If myKeyEvent.KeyCode = Keys.Prior Then
            pUp_Click(Nothing, Nothing)
        End If

        If myKeyEvent.KeyCode = Keys.Next Then
            pDown_Click(Nothing, Nothing)
        End If

        If myKeyEvent.KeyCode = Keys.Y Then
            labYes_Click(Nothing, Nothing)
        End If

        myKeyEvent.Handled = True ' 禁止向当前控件及父级传递该键消息，使第一位的控件在第一级就被捕获。否则，内容控件会先接收到该消息
        Return MyBase.ProcessCmdKey(msg, keyData) ' 返回父级处理，保留父级传递。 
    End Function
    ''' <summary>
    ''' Handed to every slot as D_getInfo; the element order is total, can-use label text, used.
    ''' </summary>
    Private Function SendInfo() As String()
        Return New String() {AllJf.ToString, labCanUse.Text, UsedJf.ToString}
    End Function
    ''' <summary>
    ''' Loading is deferred to the first Timer1 tick, so it runs after Load has returned.
    ''' </summary>
    Private Sub InitData()
        Me.iG.Focus()
        Timer1.Start()
    End Sub
    Private Sub frmVipDh_Load(ByVal sender As System.Object, _
             ByVal e As System.EventArgs) Handles MyBase.Load
        Me.InitData()
    End Sub
    Private Sub labQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles labQuit.Click
        Me.Close()
    End Sub
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Stopping first makes ShowData run only once.
        Timer1.Stop()
        Me.ShowData()
    End Sub
    Private Sub ShowInitVipXx()
        ' Requires at least one row in _VipTab. UsedJf is reset to 0, so a caller that keeps a
        ' used total must recompute it afterwards, as AddDh does.
        AllJf = MicrocodeStrIoClass.GetS.CNT(_VipTab.Rows(0)("jfds"))
        UsedJf = 0
        _Vipid = MicrocodeStrIoClass.GetS.CVT(_VipTab.Rows(0)("id"))
        VipMid = MicrocodeStrIoClass.GetS.CVT(_VipTab.Rows(0)("mid"))
        VipMc = MicrocodeStrIoClass.GetS.CVT(_VipTab.Rows(0)("mc"))
    End Sub
    ''' <summary>
    ''' The tables are copied so they outlive the disposed DataSet; tables named VIP and DH are
    ''' expected, and the first two are disposed by position.
    ''' </summary>
    Private Sub getVipJfdh()
        Dim ds As DataSet = D_getVipJfdh.Invoke(_Vipid)
        _VipTab = ds.Tables("VIP").Copy
        _DhTab = ds.Tables("DH").Copy
        _SetName = ds.DataSetName
        ds.Tables(0).Dispose()
        ds.Tables(1).Dispose()
        ds.Dispose()
    End Sub
    ''' <summary>
    ''' Order matters: MxCount is set before PageFz writes the label, and events are wired before
    ''' slots are filled. setAllItemColor follows ShowItems because it reads the Tag that ShowItems
    ''' sets. Selection comes last because getFirstCanUseItem depends on the final Enabled state.
    ''' </summary>
    Private Sub ShowData()
        ShowInitVipXx()
        MxCount = _DhTab.Rows.Count
        InitEvent()
        ShowItems(_DhTab, 0)
        PageFz(_DhTab)
        Me.setAllItemColor()
        ItemClick(getFirstCanUseItem)
    End Sub
    ''' <summary>
    ''' Blanks every slot and clears its Tag, so slots with no row on the new page keep Tag Nothing,
    ''' which setAllItemColor treats as empty.
    ''' </summary>
    Private Sub HideAllItem()
        For I As Integer = 0 To _Max - 1
            Dim DV() As Control = p_Show.Controls.Find("T" & I.ToString, False)
            If DV.Length > 0 Then
                Dim Dv2 As VipDhItemV2 = CType(DV(0), VipDhItemV2)
                Dv2.dRow = Nothing
                Dv2.Tag = Nothing
                Dv2.Visible = True
                Dv2.Enabled = False
                Dv2.Text = "--"
                Dv2.BackColor = Color.FromArgb(10, 40, 10)
                Dv2.clearValue()
            End If
        Next
    End Sub
    ''' <summary>
    ''' Keeps at most one slot selected, since getSelectItem returns the first selected slot it
    ''' finds.
    ''' </summary>
    Private Sub ClearIsSelected()
        For I As Integer = 0 To _Max - 1
            Dim DV() As Control = p_Show.Controls.Find("T" & I.ToString, False)
            If DV.Length > 0 Then
                Dim Dv2 As VipDhItemV2 = CType(DV(0), VipDhItemV2)
                Dv2.isSelected = False
            End If
        Next
    End Sub
    ''' <summary>
    ''' Three states: no row gives a cleared, disabled, near-black slot; a row with isOk gives an
    ''' enabled gray slot; a row without isOk gives a disabled black one. Disabled slots are skipped
    ''' by arrows and getFirstCanUseItem.
    ''' </summary>
    Private Sub setAllItemColor()
        For I As Integer = 0 To _Max - 1
            Dim DV() As Control = p_Show.Controls.Find("T" & I.ToString, False)
            If DV.Length > 0 Then
                If DV(0).Tag Is Nothing Then
                    CType(DV(0), VipDhItemV2).clearValue()
                    DV(0).Enabled = False
                    DV(0).BackColor = Color.FromArgb(10, 10, 10)
                    CType(DV(0), VipDhItemV2).Pp.BackColor = Color.FromArgb(0, 0, 0)
                Else
                    If (CType(DV(0), VipDhItemV2).isOk) Then
                        DV(0).Enabled = True
                        DV(0).BackColor = Color.Gray
                    Else
                        DV(0).Enabled = False
                        DV(0).BackColor = Color.FromArgb(0, 0, 0)
                        CType(DV(0), VipDhItemV2).Pp.BackColor = Color.FromArgb(0, 0, 0)
                    End If
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' The page number is turned into text by AutoBh and compared with the first two characters of
    ''' RowIndex. If that text is 01, a row with RowIndex 01--07 is shown in slot T7.
    ''' </summary>
    Private Sub ShowItems(ByVal dTab As DataTable, ByVal nPageIndex As Integer)
        Dim sFindPage As String = MicrocodeStrIoClass.GetS.AutoBh(nPageIndex.ToString, "0", CShort(2))
        Dim nCount As Integer = 0
        Dim sIndex As Integer = 0
        Dim sFindTxt As String = ""
        Try
            sFindTxt = "substring(RowIndex, 1, 2)='" & sFindPage & "'"
            Me.HideAllItem()
            Dim DayRows() As DataRow = dTab.Select(sFindTxt)
            If Not _DateTab Is Nothing Then
                sServerNy = _DateTab.TableName.Split("_"c)(1)
                sServerTime = _DateTab.TableName.Split("_"c)(2)
            Else
                sServerNy = Format(Date.Now, "yyyy-MM-dd")
                sServerTime = Format(Date.Now, "HH:mm:ss")
            End If
            For Each oRow As DataRow In DayRows
                ' Val of characters 5-6 turns 07 into 7; non-numeric text gives 0 and lands in T0.
                sIndex = CInt(Val(Mid(oRow("RowIndex").ToString, 5, 2)))
                Dim DV() As Control = p_Show.Controls.Find("T" & sIndex.ToString, False)
                If DV.Length > 0 Then
                    Dim Dv2 As VipDhItemV2 = CType(DV(0), VipDhItemV2)
                    Dv2.dSetName = _SetName
                    Dv2.ServerNy = sServerNy
                    Dv2.ServerTime = sServerTime
                    Dv2.Tag = oRow
                    Dv2.dRow = oRow
                    Dv2.SetValue()
                    DV(0).Enabled = True
                    Dv2.SetRefresh()
                End If
                ' At most _Max rows are placed, even if the filter returns more.
                If nCount = _Max - 1 Then
                    Exit For
                End If
                nCount += 1
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' max(rowindex) compares text, so the highest page prefix wins: 02--05 gives MxMaxPage 2,
    ''' meaning three pages. Without "--", including an empty table, the result is page 0.
    ''' </summary>
    Private Sub PageFz(ByVal dTab As DataTable)
        Dim sMax As String = ""
        sMax = dTab.Compute("max(rowindex)", "").ToString
        If sMax.Contains("--") = False Then
            sMax = "00"
        Else
            sMax = Mid(sMax, 1, 2)
        End If
        If sMax.Trim = "" Then sMax = "00"
        MxMaxPage = CInt(Val(sMax))
    End Sub
    ''' <summary>
    ''' Builds fresh items in iG, starting at row (iPage-1)*_Max and adding at most _Max; iPage 2
    ''' gives rows 12 to 23. It then sets the paging buttons and selects the first enabled item.
    ''' </summary>
    Private Sub ShowItems(ByVal iPage As Short)
        Dim TopRow As Integer = CInt((iPage - 1) * _Max)
        Dim Count As Integer = 0
        iG.Clear()
        For I As Integer = TopRow To _DhTab.Rows.Count - 1
            Dim dbi As VipDhItemV2 = New VipDhItemV2
            dbi.dSetName = _SetName
            dbi.D_getInfo = New VipDhItemV2.dd_GetInfo(AddressOf SendInfo)
            ' Removing before adding keeps AddDh from being attached twice to one item.
            RemoveHandler dbi.EE_AddDh, New VipDhItemV2.EE_AddDhEventHandler(AddressOf AddDh)
            AddHandler dbi.EE_AddDh, New VipDhItemV2.EE_AddDhEventHandler(AddressOf AddDh)
            dbi.dRow = _DhTab.Rows(I)
            Try
                dbi.SetValue()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            Try
                dbi.SetRefresh()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            iG.Additem(dbi)
            Count += 1
            If Count >= _Max Then Exit For
        Next
        SetPage("+")
        Me.SelectAItem()
    End Sub

    ''' <summary>
    ''' Returns True when no enabled item follows the selected one in iG, and in that case moves the
    ''' selection to the first enabled item.
    ''' </summary>
    Private Function checkH() As Boolean
        If Not iG.SelectItem Is Nothing Then
            Dim bCheck As Boolean = False
            For I As Integer = iG.Items.IndexOf(iG.SelectItem) + 1 To iG.Items.Count - 1
                If iG.Items(I).enabled Then
                    bCheck = True
                End If
            Next
            If bCheck = False Then
                Me.SelectAItem()
                Application.DoEvents()
                Return True
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Mirror of checkH: when no enabled item precedes the selection, it moves to the last enabled
    ''' item and returns True.
    ''' </summary>
    Private Function checkQ() As Boolean
        If Not iG.SelectItem Is Nothing Then
            Dim bCheck As Boolean = False
            For I As Integer = iG.Items.IndexOf(iG.SelectItem) - 1 To 0 Step -1
                If iG.Items(I).enabled Then
                    bCheck = True
                End If
            Next
            If bCheck = False Then
                Me.SelectAItemH()
                Application.DoEvents()
                Return True
            End If
        End If
        Return False
    End Function
    Private Sub SelectAItem()
        For Each dv As VipDhItemV2 In iG.Items
            If dv.Enabled Then
                iG.SelectItem = dv
                Exit For
            End If
        Next
    End Sub
    Private Sub SelectAItemH()
        For I As Integer = iG.Items.Count - 1 To 0 Step -1
            If iG.Items(I).Enabled Then
                iG.SelectItem = iG.Items(I)
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' The event arguments are not used for the total. All rows are re-summed, so amounts chosen on
    ''' other pages stay counted: usejf values of 100 and 40 give UsedJf 140. ShowInitVipXx runs
    ''' first and zeroes UsedJf before the new sum is assigned.
    ''' </summary>
    Private Sub AddDh(ByVal nSl As Decimal, ByVal nUseJf As Decimal)
        Dim nSubSl As Decimal = 0
        Dim nSubJf As Decimal = 0
        ShowInitVipXx()

        For Each vRow As DataRow In _DhTab.Rows
            nSubSl += vRow("usesl")
            nSubJf += vRow("usejf")
        Next
        UsedJf = nSubJf
        Me.refreshAllItem()
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' 25 rows give 25\12 = 2 and 25 Mod 12 = 1, so "+" yields 3 pages and "-" yields 2; zero rows
    ''' give 1. Both buttons are disabled for one page, only Down on the first page, and only Up on
    ''' the last.
    ''' </summary>
    Private Sub SetPage(Optional ByVal sMode As String = "+")
        Dim numDm As Integer
        Dim nPageCount As Short = CShort(_DhTab.Rows.Count \ _Max)
        Dim nLastPageCount As Integer = _DhTab.Rows.Count Mod _Max
        numDm = 1
        If sMode = "-" Then numDm = 0
        If sMode = "-" Then
            _AllPage = CInt(IIf(nPageCount = 0, 1, nPageCount))
        Else
            If nLastPageCount <> 0 Then
                _AllPage = CInt(IIf(nPageCount = 0, 1, nPageCount + 1))
            Else
                _AllPage = CInt(IIf(nPageCount = 0, 1, nPageCount))
            End If
        End If
        ' This overwrites the page text written by the MxNowPage and MxMaxPage setters, in a
        ' different format.
        labPage.Text = String.Format("页:({0}/{1})", _NowPage.ToString, _AllPage.ToString)
        If _AllPage <= 1 Then
            pUp.Enabled = False
            pDown.Enabled = False
        Else
            pUp.Enabled = True
            pDown.Enabled = True
        End If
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
    ''' <summary>
    ''' Ignored on the last page. Otherwise the selection is cleared before refilling, and slots are
    ''' recoloured before choosing the first usable one, because recolouring disables slots that are
    ''' not isOk.
    ''' </summary>
    Private Sub pDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pDown.Click
        If MxNowPage >= MxMaxPage Then
        Else
            MxNowPage += 1
            ClearIsSelected()
            ShowItems(_DhTab, MxNowPage)
            setAllItemColor()
            ItemClick(getFirstCanUseItem)
        End If

    End Sub
    ''' <summary>
    ''' Mirror of pDown_Click; ignored on page 0.
    ''' </summary>
    Private Sub pUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pUp.Click
        If MxNowPage <= 0 Then
        Else
            MxNowPage -= 1
            ClearIsSelected()
            ShowItems(_DhTab, MxNowPage)
            setAllItemColor()
            ItemClick(getFirstCanUseItem)
        End If

    End Sub
    ''' <summary>
    ''' Lets every slot redraw after the used total changes.
    ''' </summary>
    Private Sub refreshAllItem()
        For I As Integer = 0 To _Max - 1
            Dim DV() As Control = p_Show.Controls.Find("T" & I.ToString, False)
            If DV.Length > 0 Then
                CType(DV(0), VipDhItemV2).SetRefresh()
            End If
        Next
    End Sub
    ''' <summary>
    ''' Returns the first selected slot, or Nothing; with no selection the add and delete actions do
    ''' nothing.
    ''' </summary>
    Private Function getSelectItem() As VipDhItemV2
        For I As Integer = 0 To _Max - 1
            Dim DV() As Control = p_Show.Controls.Find("T" & I.ToString, False)
            If DV.Length > 0 Then
                If CType(DV(0), VipDhItemV2).isSelected Then
                    Return CType(DV(0), VipDhItemV2)
                End If
            End If
        Next
        Return Nothing
    End Function
    Private Sub labAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles labAdd.Click
        Dim dv As VipDhItemV2 = getSelectItem()
        If dv Is Nothing Then
        Else
            dv.AddDh()
        End If
    End Sub

    Private Sub labDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles labDel.Click
        Dim dv As VipDhItemV2 = getSelectItem()
        If dv Is Nothing Then
        Else
            dv.DelDh()
        End If
    End Sub
    ''' <summary>
    ''' Builds one submission row per item with a positive quantity and sends the whole table in one
    ''' delegate call.
    ''' </summary>
    Private Sub SubJfdh()
        If checkCanSub() = False Then
            MsgBox("没有兑换任何项目,不能提交!", , "积分兑换")
            Exit Sub
        End If
        ' The prompt defaults to NO, and an N answer aborts before anything is built.
        If MicrocodeStrIoClass.GetMsg.YesNo("是否确认提交本次兑换!" & vbCrLf & "提交之后将无法改变!!", "NO", "系统提示") = "N" Then Exit Sub
        Application.DoEvents()
        Dim sTab As DataTable = CreateSubDataTable()
        Dim [CType] As String = "JF"
        Dim sParentid As String = ""
        Dim sParentmc As String = ""
        Dim nLsj As String = "0"
        Dim nDssl As String = "0"
        Dim nJf As String = "0"
        Dim nAllUseSl As String = "0"
        Dim nThisUseSl As String = "0"
        Dim nThisUseJf As String = "0"
        Dim sSpno As String = ""
        For Each dRow As DataRow In _DhTab.Rows
            nThisUseSl = CStr(dRow("usesl"))
            ' Rows with a zero or negative usesl are skipped, so only chosen items are sent.
            If Val(nThisUseSl) <= 0 Then Continue For
            [CType] = "JF"
            ' The variable names are crossed: sParentid holds spno and sSpno holds parentid, but
            ' each output column still receives the input column of the same name.
            sParentid = CStr(MicrocodeStrIoClass.GetS.CVT(dRow("spno")))
            nThisUseJf = CStr(MicrocodeStrIoClass.GetS.CVT(dRow("usejf")))
            sParentmc = CStr(MicrocodeStrIoClass.GetS.CVT(dRow("longmc")))
            nLsj = CStr(MicrocodeStrIoClass.GetS.CNT(dRow("lsj")))
            nDssl = CStr(MicrocodeStrIoClass.GetS.CNT(dRow("dssl")))
            nJf = CStr(MicrocodeStrIoClass.GetS.CNT(dRow("jg")))
            nAllUseSl = CStr(MicrocodeStrIoClass.GetS.CNT(dRow("otherje2")))
            sSpno = CStr(dRow("parentid"))
            ' Special spno values set the row type: all underscores gives JE, all equals signs
            ' gives CS, and anything else stays JF.
            If UCase(sParentid) = "________" Then
                [CType] = "JE"
                sParentmc = "积分转现金"
            End If
            If UCase(sParentid) = "========" Then
                [CType] = "CS"
                sParentmc = "积分转领用"
            End If
            Dim oNewRow As DataRow = sTab.NewRow
            oNewRow("parentid") = sSpno
            oNewRow("spno") = sParentid
            oNewRow("longmc") = sParentmc
            oNewRow("lsj") = nLsj
            oNewRow("dssl") = nDssl
            oNewRow("needjf") = nJf
            oNewRow("alluse") = nAllUseSl
            oNewRow("usesl") = nThisUseSl
            oNewRow("usejf") = nThisUseJf
            oNewRow("ctype") = [CType]
            sTab.Rows.Add(oNewRow)
            sTab.AcceptChanges()
        Next
        ' This can still happen after checkCanSub passes, when the usesl sum is non-zero only
        ' because of negative values.
        If sTab.Rows.Count <= 0 Then
            sTab.Dispose()
            MsgBox("没有需要提交的兑换!!")
            Exit Sub
        End If
        Dim msg As String = "ERR"
        ' Without the delegate, msg stays ERR and is reported as a failure.
        If Not D_subJfdh Is Nothing Then
            msg = D_subJfdh.Invoke(VipMid, _AllJf, _UsedJf, _AllJf - _UsedJf, sTab)
        End If
        If msg = "OK" Then
            MsgBox("★兑换成功★")
        Else
            MsgBox("×兑换失败×" & vbCrLf & msg, MsgBoxStyle.Question, "兑换错误")
        End If
        ' The form closes after both success and failure.
        Me.Close()
    End Sub
    ''' <summary>
    ''' Rows with usesl 2 and 0 sum to 2, so submission is allowed; an all-zero sum is refused.
    ''' </summary>
    Private Function checkCanSub() As Boolean
        If D_subJfdh Is Nothing Then
            MsgBox("没有发现各供使用的服务器委托！")
            Return False
        End If
        Dim nCount As Integer = 0
        For Each dRow As DataRow In _DhTab.Rows
            nCount += dRow("usesl")
        Next
        Return nCount <> 0
    End Function
    Private Sub labYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles labYes.Click
        SubJfdh()
    End Sub
    ''' <summary>
    ''' The table is named after the member id, and every column is a string, so numbers travel as
    ''' text.
    ''' </summary>
    Private Function CreateSubDataTable() As DataTable
        Dim TbX As New DataTable
        TbX.TableName = CType(_VipTab.Rows(0)("id"), String)
        TbX.Columns.Add("parentid", GetType(String))
        TbX.Columns.Add("ctype", GetType(String))
        TbX.Columns.Add("spno", GetType(String))
        TbX.Columns.Add("longmc", GetType(String))
        TbX.Columns.Add("lsj", GetType(String))
        TbX.Columns.Add("dssl", GetType(String))
        TbX.Columns.Add("needjf", GetType(String))
        TbX.Columns.Add("alluse", GetType(String))
        TbX.Columns.Add("usesl", GetType(String))
        TbX.Columns.Add("usejf", GetType(String))

        Return TbX
    End Function
    ''' <summary>
    ''' Wires each slot to SendInfo, AddDh and ItemClick and clears its selection; removing before
    ''' adding prevents duplicate handlers.
    ''' </summary>
    Private Sub InitEvent()
        For I As Integer = 0 To _Max - 1
            Dim DV() As Control = p_Show.Controls.Find("T" & I.ToString, False)
            If DV.Length > 0 Then
                Dim Dv2 As VipDhItemV2 = CType(DV(0), VipDhItemV2)
                Dv2.D_getInfo = New VipDhItemV2.dd_GetInfo(AddressOf SendInfo)
                RemoveHandler Dv2.EE_AddDh, New VipDhItemV2.EE_AddDhEventHandler(AddressOf AddDh)
                AddHandler Dv2.EE_AddDh, New VipDhItemV2.EE_AddDhEventHandler(AddressOf AddDh)
                RemoveHandler Dv2.MeItemClick, New VipDhItemV2.MeItemClickEventHandler(AddressOf ItemClick)
                AddHandler Dv2.MeItemClick, New VipDhItemV2.MeItemClickEventHandler(AddressOf ItemClick)
                CType(DV(0), VipDhItemV2).isSelected = False
            End If
        Next
    End Sub
    ''' <summary>
    ''' Nothing is ignored, so callers can pass getFirstCanUseItem on a page with no usable slot.
    ''' </summary>
    Private Sub ItemClick(ByVal oItem As VipDhItemV2)
        If oItem Is Nothing Then
            Exit Sub
        End If
        ClearIsSelected()
        oItem.isSelected = True
    End Sub
    ''' <summary>
    ''' The slot index comes from the control name (T7 gives 7), and the scan runs backwards to the
    ''' nearest enabled slot. If none is found the selection stays put; with no selection, the first
    ''' usable slot is chosen.
    ''' </summary>
    Private Sub SelectItem_Left()
        Dim nIndex As Integer = 0
        Dim oItem As VipDhItemV2 = Me.getSelectItem()
        Dim oItemFirst As VipDhItemV2 = Me.getFirstCanUseItem
        If oItem Is Nothing Then
            ItemClick(oItemFirst)
        Else
            nIndex = CInt(Val(Replace(UCase((CType(oItem, Control).Name)), "T", "")))
            For I As Integer = nIndex - 1 To 0 Step -1
                Dim oV As VipDhItemV2 = getSelectItemByIndex(I)
                If oV IsNot Nothing Then
                    ItemClick(oV)
                    Exit Sub
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Mirror of SelectItem_Left, scanning forward up to T(_Max-1) without wrapping.
    ''' </summary>
    Private Sub SelectItem_Right()
        Dim nIndex As Integer = 0
        Dim oItem As VipDhItemV2 = Me.getSelectItem()
        Dim oItemFirst As VipDhItemV2 = Me.getFirstCanUseItem
        If oItem Is Nothing Then
            ItemClick(oItemFirst)
        Else
            nIndex = CInt(Val(Replace(UCase((CType(oItem, Control).Name)), "T", "")))
            For I As Integer = nIndex + 1 To _Max - 1
                Dim oV As VipDhItemV2 = getSelectItemByIndex(I)
                If oV IsNot Nothing Then
                    ItemClick(oV)
                    Exit Sub
                End If
            Next
        End If
    End Sub
    Private Sub SelectItem_Down()
        Dim nIndex As Integer = 0
        Dim oItem As VipDhItemV2 = Me.getSelectItem()
        Dim oItemFirst As VipDhItemV2 = Me.getFirstCanUseItem
        If oItem Is Nothing Then
            ItemClick(oItemFirst)
        Else
            nIndex = CInt(Val(Replace(UCase((CType(oItem, Control).Name)), "T", "")))
            ' Moves one row of four down, skipping disabled slots: from T1 it tries T5, then T9.
            For I As Integer = nIndex + 4 To _Max - 1 Step 4
                Dim oV As VipDhItemV2 = getSelectItemByIndex(I)
                If oV IsNot Nothing Then
                    ItemClick(oV)
                    Exit Sub
                End If
            Next
        End If
    End Sub
    Private Sub SelectItem_Up()
        Dim nIndex As Integer = 0
        Dim oItem As VipDhItemV2 = Me.getSelectItem()
        Dim oItemFirst As VipDhItemV2 = Me.getFirstCanUseItem
        If oItem Is Nothing Then
            ItemClick(oItemFirst)
        Else
            nIndex = CInt(Val(Replace(UCase((CType(oItem, Control).Name)), "T", "")))
            ' Moves one row up: from T10 it tries T6, then T2.
            For I As Integer = nIndex - 4 To 0 Step -4
                Dim oV As VipDhItemV2 = getSelectItemByIndex(I)
                If oV IsNot Nothing Then
                    ItemClick(oV)
                    Exit Sub
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Returns the slot only when it exists and is enabled; otherwise Nothing.
    ''' </summary>
    Private Function getSelectItemByIndex(ByVal nIndex As Integer) As VipDhItemV2
        Dim DV() As Control = p_Show.Controls.Find("T" & nIndex.ToString, False)
        If DV.Length > 0 Then
            If DV(0).Enabled Then
                Return CType(DV(0), VipDhItemV2)
            End If
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' Returns the lowest-numbered enabled slot, or Nothing when the page has none.
    ''' </summary>
    Private Function getFirstCanUseItem() As VipDhItemV2
        For I As Integer = 0 To _Max - 1
            Dim DV() As Control = p_Show.Controls.Find("T" & I.ToString, False)
            If DV.Length > 0 Then
                If DV(0).Enabled Then
                    Return CType(DV(0), VipDhItemV2)
                End If
            End If
        Next
        Return Nothing
    End Function
#End Region
#Region "明细翻页"

#End Region

    ''' <summary>
    ''' getVipJfdh expects the result to hold tables named VIP and DH, and uses its DataSetName as
    ''' _SetName.
    ''' </summary>
    Public Delegate Function DD_VipJfdh(ByVal sVipIdShow As String) As DataSet
    ''' <summary>
    ''' Receives the member mid, total, used and remaining points plus the item table; "OK" means
    ''' success, and any other text is shown as the error.
    ''' </summary>
    Public Delegate Function DD_subJfDh(ByVal mid As String, ByVal nVfq As Decimal, ByVal nUse As Decimal, ByVal nVfh As Decimal, ByVal dTab As DataTable) As String
End Class
