''' <summary>
''' A two-level touch menu with a numeric keypad, built from the items of the `ProcInfo` object in
''' `Kpro`. `InitData` (run on `Load`) restores two close-on-key options from `TempSetup.Ini` and
''' builds the first-level table. `ItemShow` paints each table row onto one of the 16 `pOther` item
''' labels. Tapping a group row fills the second table and shows it. Tapping a function row raises
''' `TouchGn` with the row's id and key. The keypad edits `labText` and can push key strings through
''' `SendKeys`. `Kpro` must be assigned before the form loads, because building the tables reads it.
''' </summary>
Public Class frmQuickSl
    Public Kpro As ProcInfoClass.ProcInfo = Nothing
    Dim dXs As Boolean = False
    ''' <summary>
    ''' Current placement mode: "收" or any other value. `SetTop_Left` stores it and `labSetSf_Click`
    ''' flips it.
    ''' </summary>
    Dim lSf As String = "收"
    Public RightP As Panel = Nothing
#Region "表和控件"
    ''' <summary>
    ''' `dTab` holds the first-level buttons and `dTab2` the second level. `dTab2` is a schema clone
    ''' of `dTab`, so both have the same columns.
    ''' </summary>
    Dim dTab As DataTable = Nothing
    Dim dTab2 As DataTable = Nothing
    ''' <summary>
    ''' One pager per table. Both show 16 items per page and render through `ItemShow`.
    ''' </summary>
    Dim dTouch As New TouchPro.TouchProG
    Dim dTouch2 As New TouchPro.TouchProG
    ''' <summary>
    ''' 1 while `dTab` is shown, 2 while `dTab2` is shown. `buttQuit` and the item tap handler
    ''' branch on it.
    ''' </summary>
    Dim nLevel As Short = 1
#End Region
    Public Sub SetPSet(ByVal od As Boolean)
        Me.cheenter.Visible = od
        Me.chesl.Visible = od
    End Sub
#Region "私有方法"
    ''' <summary>
    ''' Level 0 rows are direct functions (dark red) and nonzero levels are groups that open a
    ''' second page (green). An id unknown to `Kpro` still adds a blank row, so the remaining
    ''' buttons keep their positions.
    ''' </summary>
    Private Sub CreateTable()
        If dTab Is Nothing = False Then
            dTab.Rows.Clear()
            dTab.Dispose()
        End If
        If dTab2 Is Nothing = False Then
            dTab2.Rows.Clear()
            dTab2.Dispose()
        End If
        dTab = New DataTable
        dTab.Columns.Add("ParentId", GetType(String))
        dTab.Columns.Add("id", GetType(String))
        dTab.Columns.Add("Mc", GetType(String))
        dTab.Columns.Add("Key", GetType(Integer))
        dTab.Columns.Add("level", GetType(Short))
        ' `Clone` copies the columns but no rows, which is why `InitData2` can refill `dTab2` with
        ' the same row code.
        dTab2 = dTab.Clone
        InsertGm(dTab, "XJJZ", 0)
        InsertGm(dTab, "XYKJZ", 0)

        ' `MOREJZ` is not read from `Kpro`. `InitData2` recognises this id and fills it with a
        ' fixed list.
        InsertOther(dTab, "MOREJZ", "更多结账方式", 1)
        ' `PARENT` mode adds the children of each id as level 1 rows, so each one becomes a
        ' drillable group.
        InsertData(dTab, "ZKDP", "PARENT")
        InsertData(dTab, "ZKXJ", "PARENT")
        InsertData(dTab, "QT", "PARENT")
        InsertData(dTab, "ZKQT", "PARENT")

        InsertGm(dTab, "XSTH", 0)

        InsertGm(dTab, "QT_Openbox", 0)

        InsertGm(dTab, "ZKXJ_XJ0", 0)

        InsertGm(dTab, "ZKDP_DJE", 0)
        InsertGm(dTab, "ZKXJ_CANCXj", 0)

        InsertGm(dTab, "QXXS", 0)

        End Sub
    ''' <summary>
    ''' Rebuilds `dTab2` from the first page: a fixed list for `MOREJZ`, otherwise the sons of `sId`
    ''' as level 0 function rows. The handler is removed before it is added so repeated calls do not
    ''' subscribe twice.
    ''' </summary>
    Private Sub InitData2(ByVal sId As String)
        Me.dTouch2.FirstItemNumOfPage = 0
        Me.dTouch2.ItemCountOfPage = 16
        RemoveHandler Me.dTouch2.ItemShow, AddressOf ItemShow
        AddHandler Me.dTouch2.ItemShow, AddressOf ItemShow
        Me.dTab2.Rows.Clear()
        ' `UCase` makes the `MOREJZ` match case-insensitive.
        If UCase(sId) = "MOREJZ" Then
            InsertGm(dTab2, "ZPJZ", 0)

            InsertGm(dTab2, "HYKJZ", 0)
            InsertGm(dTab2, "JZOwn1", 0)
            InsertGm(dTab2, "JZOwn2", 0)
            InsertGm(dTab2, "JZOwn3", 0)
        Else
            InsertData(Me.dTab2, sId, "SON")
        End If
        ShowData2()
        Me.buttQuit.Text = "返"
    End Sub
    Private Sub ShowData()
        Me.dTouch.ShowData(Me.dTab)
        Me.labQuick.Text = "选组"
        ' `Lp` reads current page/all pages, followed by the total row count in parentheses.
        Me.Lp.Text = Me.dTouch.NowPage.ToString + "/" + Me.dTouch.AllPage.ToString + "(" + Me.dTab.Rows.Count.ToString + ")"
        Me.nLevel = 1
    End Sub

    Private Sub ShowData2()
        Me.nLevel = 2
        dTouch2.ShowData(Me.dTab2)
        Me.labQuick.Text = "功能"
        Me.Lp.Text = Me.dTouch2.NowPage.ToString + "/" + Me.dTouch2.AllPage.ToString + "(" + Me.dTab2.Rows.Count.ToString + ")"
    End Sub
    ''' <summary>
    ''' The `RemoveHandler` calls keep the handlers detached while `Checked` is restored, so loading
    ''' the file does not immediately write the values back. The values are "True"/"False" strings
    ''' written by the `CheckedChanged` handlers, which `CBool` parses back.
    ''' </summary>
    Private Sub InitData()

        Dim sFile As String = System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase & "\TempSetup.Ini"
        Dim oTemp As String = "FALSE"
        RemoveHandler Me.chesl.CheckedChanged, AddressOf chesl_CheckedChanged
        RemoveHandler Me.cheenter.CheckedChanged, AddressOf cheenter_CheckedChanged
        oTemp = MicrocodeShared.MicrocodeStrIoClass.GetS.RIni(sFile, "键盘", "按数量关闭", "FALSE")
        Me.chesl.Checked = CBool(oTemp)
        oTemp = MicrocodeShared.MicrocodeStrIoClass.GetS.RIni(sFile, "键盘", "按回车关闭", "FALSE")
        Me.cheenter.Checked = CBool(oTemp)
        AddHandler Me.chesl.CheckedChanged, AddressOf chesl_CheckedChanged
        AddHandler Me.cheenter.CheckedChanged, AddressOf cheenter_CheckedChanged
        ' The height is adjusted only once `RightP` is assigned, since `SetB` measures from it.
        If Me.RightP Is Nothing = False Then
            Me.ReSetHeight()
        End If
        RemoveHandler Me.dTouch.ItemShow, AddressOf ItemShow
        AddHandler Me.dTouch.ItemShow, AddressOf ItemShow
        Me.dTouch.FirstItemNumOfPage = 0
        Me.dTouch.ItemCountOfPage = 16
        Me.CreateTable()
        ShowData()

    End Sub
    Public Sub SetGnVisible(ByVal sShow As Boolean)
        Me.pOther.Visible = sShow
    End Sub

    ''' <summary>
    ''' The item control is found by name. For example, `ItemIndex` 3 looks up "Item3", and the
    ''' string indexer of `ControlCollection` ignores case, so it also finds `item3`. `Tag` keeps
    ''' the row for the tap handler, and slots without data are hidden.
    ''' </summary>
    Private Sub ItemShow(ByVal oRow As DataRow, ByVal Showmode As TouchPro.TouchProG.ItemShowMode, ByVal DataIndex As Integer, ByVal ItemIndex As Integer)
        Dim oItem As Control
        oItem = pOther.Controls("Item" + ItemIndex.ToString)
        If Showmode = TouchPro.TouchProG.ItemShowMode.数据中 Then
            oItem.Visible = True
            oItem.Text = oRow.Item("mc")
            oItem.Tag = oRow
            If oRow.Item("Level") = 0 Then
                oItem.BackColor = Color.DarkRed
            Else
                oItem.BackColor = Color.Green
            End If
        Else
            oItem.Visible = False
        End If
    End Sub
#End Region
    ''' <summary>
    ''' Looks up one item by id. If there is none, it adds a placeholder with empty text and key 0
    ''' at the requested level. `AcceptChanges` marks each added row unchanged.
    ''' </summary>
    Private Sub InsertGm(ByRef dTab As DataTable, ByVal sId As String, ByVal nLevel As Short)
        Dim oRow As DataRow
        Dim oItem As ProcInfoClass.ProcItem = Me.Kpro.GetItemById(sId)
        oRow = Nothing
        If oItem Is Nothing = True Then
            oRow = dTab.NewRow
            oRow.Item("parentid") = ""
            oRow.Item("id") = ""
            oRow.Item("mc") = ""
            oRow.Item("key") = 0
            oRow.Item("level") = nLevel
            dTab.Rows.Add(oRow)
            dTab.AcceptChanges()

        Else
            oRow = dTab.NewRow
            oRow.Item("parentid") = oItem.ParentId
            oRow.Item("id") = oItem.Id
            oRow.Item("mc") = oItem.Name
            oRow.Item("key") = oItem.Key
            oRow.Item("level") = nLevel
            dTab.Rows.Add(oRow)
            dTab.AcceptChanges()
        End If

    End Sub
    ''' <summary>
    ''' Adds a row that does not come from `Kpro`. Its `parentid` equals its `id` and its key is 0.
    ''' </summary>
    Private Sub InsertOther(ByRef dTab As DataTable, ByVal sId As String, ByVal sMc As String, ByVal nLevel As Short)
        Dim oRow As DataRow = Nothing
        oRow = dTab.NewRow
        oRow.Item("parentid") = sId
        oRow.Item("id") = sId
        oRow.Item("mc") = sMc
        oRow.Item("key") = 0
        oRow.Item("level") = nLevel
        dTab.Rows.Add(oRow)
        dTab.AcceptChanges()
    End Sub
    ''' <summary>
    ''' `PARENT` mode uses `GetItemsByParentId` and marks the rows level 1 (groups). Any other mode
    ''' uses `GetSonByParentId` and marks them level 0 (functions). An empty list adds nothing.
    ''' </summary>
    Private Sub InsertData(ByRef dTab As DataTable, ByVal sId As String, ByVal sMode As String)
        Dim oTab As List(Of ProcInfoClass.ProcItem) = Nothing
        Dim oItem As ProcInfoClass.ProcItem
        Dim nRowLevel As Short = 0
        If sMode = "PARENT" Then
            oTab = Me.Kpro.GetItemsByParentId(sId)
            nRowLevel = 1
        Else
            oTab = Me.Kpro.GetSonByParentId(sId)
            nRowLevel = 0
        End If
        Dim oRow As DataRow = Nothing
        For Each oItem In oTab
            oRow = dTab.NewRow
            oRow.Item("parentid") = oItem.ParentId
            oRow.Item("id") = oItem.Id
            oRow.Item("mc") = oItem.Name
            oRow.Item("key") = oItem.Key
            oRow.Item("level") = nRowLevel
            dTab.Rows.Add(oRow)
        Next
        dTab.AcceptChanges()
    End Sub
    ''' <summary>
    ''' Returns "" when `Kpro` maps the id to `Keys.None`. Otherwise it returns the send string that
    ''' `Kpro` builds for that key.
    ''' </summary>
    Private Function GetKeys(ByVal sKeyName As String) As String
        Dim oKey As Keys = Me.Kpro.GetKeysById(sKeyName)
        If oKey = Keys.None Then Return ""
        Return Me.Kpro.GetKeySend(oKey)
    End Function

#Region "事件"
    ''' <summary>
    ''' Raised for level 0 taps with the row id, the `SendKeys` string (possibly empty) and the
    ''' row's `Key` value.
    ''' </summary>
    Public Event TouchGn(ByVal sId As String, ByVal sKey As String, ByVal oKey As Keys)

    Public Sub New()
        ' 此调用是设计器所必需的。
        InitializeComponent()
        AddEvent()
        ' 在 InitializeComponent() 调用之后添加任何初始化。
    End Sub
    ''' <summary>
    ''' Routes keypad presses to `keyClick` and `afterKey`. `labText` is set as the keypad's target
    ''' object.
    ''' </summary>
    Private Sub AddEvent()
        RemoveHandler Me.s_Key.CrEnter, AddressOf keyClick
        AddHandler Me.s_Key.CrEnter, AddressOf keyClick
        RemoveHandler Me.s_Key.AfterPress, AddressOf afterKey
        AddHandler Me.s_Key.AfterPress, AddressOf afterKey
        Me.s_Key.ObjMe = Me.labText

    End Sub
    Private Sub afterKey(ByVal sKeyString As String)
        Me.s_Key.IsSendKey = True
    End Sub
    ''' <summary>
    ''' Non-numeric text in `labText` is cleared first, with a backspace sent, before the key is
    ''' applied. For example, with "销售" showing, pressing "5" clears it and leaves "5". "CR" and
    ''' "ENTER" exit before the colour update.
    ''' </summary>
    Private Sub keyClick(ByVal sKeyString As String)
        If Not IsNumeric(Me.labText.Text) Then
            If Me.labText.Visible = True Then
                Me.labText.Text = ""
                SendKeys.Send("{BS}")
            End If
        End If

        ' "清" and "ESC" fall through without appending text, and the checks after the `Select`
        ' handle them.
        Select Case UCase(sKeyString)
            Case "清"
            Case "CR"
                Me.s_Key.IsSendKey = False
                Me.Setsl()
                Exit Sub
            Case "ENTER"
                Me.SetXs()
                Exit Sub
            Case "ESC"
            Case Else
                Me.labText.Text += sKeyString
        End Select
        If sKeyString = "清" Then
            Me.labText.Text = ""
        End If
        If UCase(sKeyString) = "ESC" Then
            Me.s_Key.IsSendKey = False
            Me.MeClose()
        End If
        ' Non-numeric text turns red. For example, after "清" the text is empty, `IsNumeric("")` is
        ' False, and the label goes red.
        If Not IsNumeric(Me.labText.Text) Then
            Me.labText.ForeColor = Color.Red
        Else
            Me.labText.ForeColor = Color.White
        End If

    End Sub
    ''' <summary>
    ''' For example, 3 shows "3 X ". That text is non-numeric, so the next keypad press clears it.
    ''' </summary>
    Public Sub XsslChanged(ByVal nSl As Decimal)
        Me.labText.Text = nSl.ToString + " X "
    End Sub
    ''' <summary>
    ''' Sends the key string mapped to `XSBZ`, then hides the form if close-on-quantity is checked.
    ''' </summary>
    Private Sub Setsl()
        Dim sKeys As String = Me.GetKeys("XSBZ")
        SendKeys.Send(sKeys)
        Me.dXs = True
        If Me.chesl.Checked = True Then
            Me.MeClose()
        End If
    End Sub
    ''' <summary>
    ''' "销售" is non-numeric, so the next digit typed replaces it.
    ''' </summary>
    Private Sub SetXs()
        If Me.cheenter.Checked = True Then
            Me.MeClose()
        End If
        Me.labText.Text = "销售"
    End Sub
    ''' <summary>
    ''' The form is hidden, not closed, so its tables and state survive for the next show.
    ''' `DoEvents` lets the hide be processed before the caller continues.
    ''' </summary>
    Private Sub MeClose()
        Me.Hide()
        Application.DoEvents()
    End Sub


    Private Sub frmQuickSl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.InitData()
    End Sub

    ''' <summary>
    ''' Persists the option as "True"/"False", which `InitData` reads back with `CBool`.
    ''' </summary>
    Private Sub chesl_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chesl.CheckedChanged
        Dim sFile As String = System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase & "\TempSetup.Ini"
        MicrocodeShared.MicrocodeStrIoClass.GetS.WIni(sFile, "键盘", "按数量关闭", Me.chesl.Checked.ToString)
    End Sub

    Private Sub cheenter_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cheenter.CheckedChanged
        Dim sFile As String = System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase & "\TempSetup.Ini"
        MicrocodeShared.MicrocodeStrIoClass.GetS.WIni(sFile, "键盘", "按回车关闭", Me.cheenter.Checked.ToString)
    End Sub
    ''' <summary>
    ''' "收" places the form at the right edge of the parent, 2 pixels in. Any other value moves it a
    ''' further form width left and 3 pixels more. For example, with a parent width of 1024 and a
    ''' form width of 300, `Left` is 722 versus 419. The label always shows the opposite mode.
    ''' </summary>
    Public Sub SetTop_Left(ByVal sMode As String)
        If sMode = "收" Then
            Me.Top = 2
            Me.Left = Me.ParentForm.Width - Me.Width - 2
            Me.labSetSf.Text = "让"
        Else
            Me.Top = 2
            Me.Left = Me.ParentForm.Width - 2 * Me.Width - 5
            Me.labSetSf.Text = "收"
        End If
        lSf = sMode
    End Sub
    Public Sub SetText(ByVal sText As String)
        Me.labText.Text = sText
    End Sub
    Public Sub SetObject(ByVal oObj As Object)
        Me.s_Key.ObjMe = oObj
    End Sub
    ''' <summary>
    ''' Compact height: just the settings panel plus the keypad.
    ''' </summary>
    Public Sub SetS()
        Me.Height = Me.pSet.Height + Me.s_Key.Height
    End Sub
    ''' <summary>
    ''' Tall height, used when the item panel is visible: 70 less than `RightP`.
    ''' </summary>
    Public Sub SetB()
        Me.Height = Me.RightP.Height - 70
    End Sub
    Private Sub pOther_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pOther.VisibleChanged
        ReSetHeight()
    End Sub
    ''' <summary>
    ''' Chooses the tall or compact height by the visibility of `pOther`, and runs again whenever
    ''' that visibility changes.
    ''' </summary>
    Public Sub ReSetHeight()
        If Me.pOther.Visible = True Then
            Me.SetB()
        Else
            Me.SetS()
        End If
    End Sub
    Private Sub labSetSf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles labSetSf.Click
        If Me.lSf = "收" Then
            SetTop_Left("放")
        Else
            SetTop_Left("收")
        End If
    End Sub
    ''' <summary>
    ''' Sends whatever key string `Kpro` maps to `QXXS`.
    ''' </summary>
    Private Sub labQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles labQuit.Click
        Dim sKeys As String = Me.GetKeys("QXXS")
        SendKeys.Send(sKeys)
    End Sub
    ''' <summary>
    ''' At level 2 this acts as Back, showing `dTab` again and restoring the caption. At level 1 it
    ''' hides the form.
    ''' </summary>
    Private Sub buttQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttQuit.Click
        If nLevel = 2 Then
            Me.buttQuit.Text = "退出"
            ShowData()
            nLevel = 1
        Else
            MeClose()
        End If
    End Sub
    ''' <summary>
    ''' One handler serves all 16 item labels through the row in `Tag`. A nonzero level drills into
    ''' `InitData2` with the row id. Level 0, including blank placeholder rows, raises `TouchGn`.
    ''' </summary>
    Private Sub Item0_MouseUpOver(ByVal oItem As TouchPro.MicroLabel) Handles Item1.MouseUpOver, Item0.MouseUpOver, item2.MouseUpOver, item3.MouseUpOver, item4.MouseUpOver, item5.MouseUpOver, item6.MouseUpOver, item7.MouseUpOver, item8.MouseUpOver, item9.MouseUpOver, item15.MouseUpOver, item14.MouseUpOver, item13.MouseUpOver, item12.MouseUpOver, item11.MouseUpOver, item10.MouseUpOver
        Dim oRow As DataRow = oItem.Tag
        Application.DoEvents()
        If oRow("level") <> 0 Then
            nLevel = 2
            Me.InitData2(oRow("id"))
        Else
            Dim sKeys As String = Me.GetKeys(oRow("id"))
            RaiseEvent TouchGn(oRow("id"), sKeys, oRow("key"))
        End If
    End Sub
#End Region
End Class
