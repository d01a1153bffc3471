Imports TouchPro
Public Class frmQuickSale
    Public Event ClickSale(ByVal nSl As Decimal, ByVal sSpno As String)
    Public Event SetXssl(ByVal nSl As Decimal)
    Public Event E_XsslChanged(ByVal nSl As Decimal)   '用于商品数量录入后，可直接由此处向录入处传递，结果。
    Public Acc As AccessShared.AccessShared = Nothing
    Private dTouch As New TouchPro.TouchProG
    '第一张表
    Private dTab As DataTable   '第一组快速 Datatable 数据
    Private dTab2 As DataTable  '第二组商品 Datatable
    Private dTab3 As DataTable  '商品的子商品
    Private dTab2Rows() As DataRow = Nothing
    Private dTouch2 As New TouchPro.TouchProG
    Public Sc As String = ""
    Dim nLevel As Int16 = 1
    Public Kpro As ProcInfoClass.ProcInfo = Nothing
    Public oTextBox As TextBox = Nothing

    ''' <summary>
    ''' Drops any tables already held by clearing and disposing them, then keeps the three passed
    ''' in. Nothing is redrawn here, so InitData or ShowData must run to display the new dTab.
    ''' Returns False only after an exception has been logged.
    ''' </summary>
    Public Function setDatatableV2(ByVal dQTab As DataTable, ByVal dQTab2 As DataTable, ByVal dQTab3 As DataTable) As Boolean
        Try
            If dTab Is Nothing = False Then
                dTab.Clear()
                dTab.Dispose()
                dTab = Nothing
            End If
            If dTab2 Is Nothing = False Then
                dTab2.Clear()
                dTab2.Dispose()
                dTab2 = Nothing
            End If
            If dTab3 Is Nothing = False Then
                dTab3.Clear()
                dTab3.Dispose()
                dTab3 = Nothing
            End If
            dTab = dQTab
            dTab2 = dQTab2
            dTab3 = dQTab3

            Return True
        Catch ex As Exception
            XsClass.XsSetInfo.WriteError(ex, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The handler is removed before it is added so that ItemShow stays attached once, however
    ''' often this runs. Paging starts at item 0 with 18 slots per page, one for each of the
    ''' controls Item0 to item17.
    ''' </summary>
    Public Sub InitData()
        Try
            SetKeyTopLeft("开")
            RemoveHandler dTouch.ItemShow, AddressOf ItemShow
            AddHandler dTouch.ItemShow, AddressOf ItemShow
            dTouch.FirstItemNumOfPage = 0
            dTouch.ItemCountOfPage = 18
            ShowData()
        Catch ex As Exception
            XsClass.XsSetInfo.WriteError(ex, "")
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub ShowData()
        If dTab Is Nothing Then Exit Sub
        dTouch.ShowData(dTab)
        labQuick.Text = "选组"
        ' The label reads page/pages(rows). For example, page 1 of 3 over 40 group rows shows
        ' "1/3(40)".
        Lp.Text = "" + dTouch.NowPage.ToString + "/" + dTouch.AllPage.ToString + "(" + dTab.Rows.Count.ToString + ")"
    End Sub
    ''' <summary>
    ''' Both pagers share this. It fills slot control ItemN from the row, or hides the slot when
    ''' there is no row. The Tag is set to "ID,meid" for the click handler to split.
    ''' </summary>
    Private Sub ItemShow(ByVal oRow As DataRow, ByVal Showmode As TouchProG.ItemShowMode, ByVal DataIndex As Integer, ByVal ItemIndex As Integer)
        Dim oControl As Control = PItem.Controls("Item" + ItemIndex.ToString)
        If Showmode = TouchProG.ItemShowMode.SHOW Then
            oControl.Visible = True
            oControl.Text = "[" + oRow("id") + "]" + vbNewLine + oRow("mc")
            oControl.Tag = oRow("ID") + "," + oRow("meid")
        Else
            oControl.Visible = False
        End If
    End Sub
    '初始化数据二
    Private Sub InitData2(ByVal sId As String)
        ' Level-2 paging runs over dTab2Rows rather than dTab2 itself. That array holds only the
        ' rows whose Parentid equals the clicked group's ID.
        If dTab2 Is Nothing Then Exit Sub
        dTouch2.FirstItemNumOfPage = 0
        dTouch2.ItemCountOfPage = 18
        RemoveHandler dTouch2.ItemShow, AddressOf ItemShow
        AddHandler dTouch2.ItemShow, AddressOf ItemShow

        If Not dTab2 Is Nothing Then dTab2.Dispose()
        ' sId is placed inside quotes in the filter expression, so the match compares Parentid
        ' against it as a string.
        dTab2Rows = dTab2.Select("Parentid='" + sId + "'")
        ShowData2()
        buttQuit.Text = "返回"
    End Sub

    Private Sub ShowData2()
        dTouch2.ShowData(dTab2Rows)
        labQuick.Text = "选商品"
        Lp.Text = "" + dTouch2.NowPage.ToString + "/" + dTouch2.AllPage.ToString + "(" + dTab2Rows.Length.ToString + ")"
    End Sub
    ''' <summary>
    ''' The tapped slot flashes red while the work runs. DoEvents lets that colour paint before the
    ''' work and lets the restored colour paint after it.
    ''' </summary>
    Private Sub Item0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles item9.Click, Item8.Click, Item7.Click, Item6.Click, Item5.Click, Item4.Click, Item3.Click, Item2.Click, Item1.Click, Item0.Click, item17.Click, item16.Click, item15.Click, item14.Click, item13.Click, item12.Click, item11.Click, item10.Click
        ' The first Tag field is the row's ID and the second is its meid. A Tag with no comma
        ' makes index 1 throw.
        Dim sPId As String = (sender.Tag.ToString).Split(",")(0)
        Dim sId As String = (sender.Tag.ToString).Split(",")(1)
        Dim bCoColoro As Color = sender.backcolor
        sender.backcolor = Color.Red
        Application.DoEvents()
        ' At level 1 a tap drills into that group's items. At level 2 a tap sells the item.
        If nLevel = 1 Then
            '如果为第一层
            nLevel = 2
            InitData2(sPId)
        Else
            SendSale(1, sPId, sId)
        End If
        sender.backcolor = bCoColoro
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Here sText receives the tapped row's ID and sPid its meid. With no target text box,
    ''' ClickSale is raised with quantity 1 and the ID. Otherwise the box gets focus and keystrokes
    ''' are typed into it, then focus returns to this form.
    ''' </summary>
    Private Sub SendSale(ByVal nSl As Decimal, ByVal sText As String, ByVal sPid As String)
        If oTextBox Is Nothing = True Then
            RaiseEvent ClickSale(1, sText)
        Else
            oTextBox.Focus()
            Dim sPz As String = ""
            sPz = getSonSp(sPid)
            ' When dTab3 lists child items for the meid, each child spno is typed followed by
            ' Enter instead of the item's own ID.
            If sPz = "" Then
                SendKeys.Send(sText & "{enter}")
            Else
                Dim sSonSp() As String = sPz.Split(",")
                For Each sText2 As String In sSonSp
                    If sText2.Trim <> "" Then
                        SendKeys.Send(sText2 & "{enter}")
                        ' DoEvents between sends lets each code and its Enter be processed before
                        ' the next one is queued.
                        Application.DoEvents()
                    End If
                Next
            End If
            Me.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Builds a comma-terminated list of child codes. For example, rows with spno A1 and B2 give
    ''' "A1,B2,". The empty piece after the last comma is skipped by the Trim check in SendSale.
    ''' </summary>
    Private Function getSonSp(ByVal sPid As String) As String
        If dTab3 Is Nothing Then Return ""
        If dTab3.Rows.Count <= 0 Then Return ""
        Dim ResultRows() As DataRow = dTab3.Select(" pid='" + sPid + "'")
        If ResultRows.Length <= 0 Then Return ""
        Dim sText As String = ""
        For Each oRow As DataRow In ResultRows
            sText += oRow("spno") + ","
        Next
        Return sText
    End Function

    Private Sub buttQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttQuit.Click
        ' At level 2, Quit returns to the group page that dTouch was last on and restores the
        ' caption. At level 1 it hides this form.
        If nLevel = 2 Then
            buttQuit.Text = "退出"
            ShowData()
            nLevel = 1
        Else
            SetKeyTopLeft("关")
            Me.Visible = False
        End If
    End Sub

    Private Sub SetKeyTopLeft(ByVal sMode As String)
        ' Only direct children of the parent form are searched. When no FrmQuickSl is found,
        ' nothing happens.
        Dim oXa() As Control = Me.ParentForm.Controls.Find("FrmQuickSl", False)
        '多了一个隐藏确定收让的窗口。
        If oXa.Length <= 0 Then Exit Sub
        ' Mode "关" passes "收" to SetTop_Left, and every other mode passes "让".
        If sMode = "关" Then
            CType(oXa(0), frmQuickSl).SetTop_Left("收")
        Else
            CType(oXa(0), frmQuickSl).SetTop_Left("让")
        End If
    End Sub

    Private Sub labPervPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles labPervPage.Click
        Dim bCoColoro As Color = sender.backcolor
        sender.backcolor = Color.Red
        Application.DoEvents()
        ' SetNowPage receives the row count of the current level's source along with the target
        ' page.
        If nLevel = 1 Then
            dTouch.SetNowPage(dTouch.NowPage - 1, dTab.Rows.Count)
            ShowData()
        Else
            dTouch2.SetNowPage(dTouch2.NowPage - 1, dTab2.Rows.Count)
            ShowData2()
        End If
        sender.backcolor = bCoColoro
        Application.DoEvents()
    End Sub

    Private Sub labNextPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles labNextPage.Click
        Dim bCoColoro As Color = sender.backcolor
        sender.backcolor = Color.Red
        Application.DoEvents()
        If nLevel = 1 Then
            dTouch.SetNowPage(dTouch.NowPage + 1, dTab.Rows.Count)
            ShowData()
        Else
            ' At level 2 the count passed is the filtered rows of the open group.
            dTouch2.SetNowPage(dTouch2.NowPage + 1, dTab2Rows.Length)
            ShowData2()
        End If
        sender.backcolor = bCoColoro
        Application.DoEvents()
    End Sub

End Class
