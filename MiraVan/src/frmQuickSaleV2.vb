' Drives a two-level touch panel of 18 buttons (item0 to item17) for quick sales: level 1 shows
' groups from the first table, a tap switches to level 2 showing that group's products from the
' second table, and a tap there sells the product. Each row's RowIndex text 'PP--SS' places it on
' page PP at button slot SS, and rows lacking '--' get the first free slot before paging is
' computed. A sale either raises ClickSale or types the code into the attached TextBox and sends
' Enter, expanding it into child product codes from the third table when any exist. setDatatableV2
' must run before InitData, and nLevel, MxId and the page properties carry the navigation state
' between clicks.
Imports TouchPro
Imports XsClass
Imports MicrocodeShared
Imports XsClass.SearchData

Public Class frmQuickSaleV2
    ''' <summary>
    ''' ClickSale is raised only when no oTextBox is attached, and always with a quantity of 1.
    ''' </summary>
    Public Event ClickSale(ByVal nSl As Decimal, ByVal sSpno As String)
    Public Event SetXssl(ByVal nSl As Decimal)
    Public Event E_XsslChanged(ByVal nSl As Decimal)
    Public Shadows GroupBz As String = "@SALEGROUP"
    ''' <summary>
    ''' Id of the group opened at level 2; the paging clicks reuse it to filter products by
    ''' parentid.
    ''' </summary>
    Dim MxId As String = ""
    ''' <summary>
    ''' Button slots per page; it bounds the free-slot search and how many rows one page fills, for
    ''' groups and for products alike.
    ''' </summary>
    Dim GroupmaxCount As Integer = 18
    Dim MxMaxCount As Integer = 18
    ''' <summary>
    ''' Product count of the open group, set by showPageOne2 and shown in brackets in the page
    ''' label.
    ''' </summary>
    Dim MxCount As Integer = 0
    ''' <summary>
    ''' ACCESS数据操作类
    ''' </summary>
    ''' <remarks></remarks>
    Public Acc As AccessShared.AccessShared = Nothing
    ''' <summary>
    ''' 组表 分页用
    ''' </summary>
    ''' <remarks></remarks>
    Dim dTouch As New TouchProG()
    ''' <summary>
    ''' 组表
    ''' </summary>
    ''' <remarks></remarks>
    Dim dTab As DataTable
    ''' <summary>
    ''' 明细表
    ''' </summary>
    ''' <remarks></remarks>
    Dim dTab2 As DataTable
    ''' <summary>
    ''' Child-product table read by getSonSp, matched on its pid column and yielding spno codes.
    ''' </summary>
    Dim dTab3 As DataTable
    ''' <summary>
    ''' 一组
    ''' </summary>
    ''' <remarks></remarks>
    Dim dTab2Rows() As DataRow
    ''' <summary>
    ''' 明细分页用
    ''' </summary>
    ''' <remarks></remarks>
    Dim dTouch2 As New TouchProG()

    ''' <summary>
    ''' 商超标志
    ''' </summary>
    ''' <remarks></remarks>
    Public Sc As String = ""

    ''' <summary>
    ''' 组表 组级别
    ''' </summary>
    ''' <remarks>1 存放组表  2 存放产品 </remarks>
    Dim nLevel As Int16 = 1


    ''' <summary>
    ''' 价格查询的时候以后需要
    ''' </summary>
    ''' <remarks></remarks>
    Public Kpro As ProcInfoClass.ProcInfo = Nothing
    ''' <summary>
    ''' 来自于把哪个框中放入数据
    ''' </summary>
    ''' <remarks></remarks>
    Public oTextBox As TextBox = Nothing

    ''' <summary>
    ''' 设置数据
    ''' </summary>
    ''' <param name="dQTab"></param>
    ''' <param name="dQTab2"></param>
    ''' <param name="dQTab3"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function setDatatableV2(ByVal dQTab As DataTable, ByVal dQTab2 As DataTable, ByVal dQTab3 As DataTable) As Boolean
        Try
            ' Previous tables are cleared and disposed before the new ones are taken, so the
            ' caller hands the passed tables over to this form.
            If dTab IsNot Nothing Then
                dTab.Clear()
                dTab.Dispose()
                dTab = Nothing
            End If
            If dTab2 IsNot Nothing Then
                dTab2.Clear()
                dTab2.Dispose()
                dTab2 = Nothing
            End If
            If dTab3 IsNot Nothing Then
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
    ''' 把数据初始化
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub InitData()
        Try
            ' Passes '让' to the sibling FrmQuickSl while this panel is open.
            SetKeyTopLeft("开")
            nLevel = 1
            ' Each of these page setters rewrites the label from dTab.Rows.Count, so dTab must
            ' already be set.
            GroupMaxPage = 0
            GroupNowPage = 0

            MxMaxPage = 0
            MxNowPage = 0

            ' Order matters: slots must be assigned before PageFz reads the highest RowIndex, and
            ' ShowItems needs those slots to place the buttons.
            showPageOne(dTab)
            PageFz(dTab)
            ShowItems(dTab, 0)
        Catch ex As Exception
            XsClass.XsSetInfo.WriteError(ex, "")
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' 试图找到一个空白的行索引
    ''' </summary>
    ''' <param name="dTab"></param>
    ''' <param name="sId">母代码</param>
    ''' <remarks></remarks>
    Private Shadows Function checkRowIndexInTable2(ByVal dTab As DataTable, ByVal sId As String) As String
        Dim oRows() As DataRow
        Dim nI, nJ As Integer
        Dim sBh1 As String = "00"
        Dim sBh2 As String = "00"
        ' Scans pages 00 to 99 and slots 00 up to GroupmaxCount-1 and returns the first 'PP--SS'
        ' not used by a product of this parent. For example, with '00--00' and '00--01' taken it
        ' returns '00--02', so a page is filled before the next one is used.
        For nI = 0 To 99
            sBh1 = MicrocodeStrIoClass.GetS.AutoBh(nI.ToString, "0", 2)
            For nJ = 0 To Me.GroupmaxCount - 1
                sBh2 = MicrocodeStrIoClass.GetS.AutoBh(nJ.ToString, "0", 2)
                oRows = dTab.Select("parentid='" & sId & "' and RowIndex='" & sBh1 & "--" & sBh2 & "'")
                If oRows.Length <= 0 Then
                    Return sBh1 & "--" & sBh2
                End If
            Next
        Next


        ' An empty result means every page is full; the caller then leaves the row without an
        ' index.
        Return ""
    End Function
    ''' <summary>
    ''' 试图找到一个空白的行索引
    ''' </summary>
    ''' <param name="dTab"></param>
    ''' <remarks></remarks>
    Private Shadows Function checkRowIndexInTable(ByVal dTab As DataTable) As String
        Dim oRows() As DataRow
        Dim nI, nJ As Integer
        Dim sBh1 As String = "00"
        Dim sBh2 As String = "00"
        ' Same search as checkRowIndexInTable2, but over every row of the table instead of one
        ' parent's rows.
        For nI = 0 To 99
            sBh1 = MicrocodeStrIoClass.GetS.AutoBh(nI.ToString, "0", 2)
            For nJ = 0 To Me.GroupmaxCount - 1
                sBh2 = MicrocodeStrIoClass.GetS.AutoBh(nJ.ToString, "0", 2)
                oRows = dTab.Select("RowIndex='" & sBh1 & "--" & sBh2 & "'")
                If oRows.Length <= 0 Then
                    Return sBh1 & "--" & sBh2
                End If
            Next
        Next


        Return ""
    End Function
    ''' <summary>
    ''' 获取分页数据
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub PageFz(ByVal dTab As DataTable)
        Dim sRowIndex As String = ""

        ' Takes the max over the RowIndex text; the fixed-width 'PP--SS' form makes text order
        ' match page order. For example, a max of '02--05' gives page 2, which means three pages
        ' counted from 0.
        sRowIndex = dTab.Compute("max(rowindex)", "").ToString()
        ' An empty table yields DBNull, whose text has no '--', so paging falls back to the single
        ' page 00.
        If sRowIndex.Contains("--") = False Then
            sRowIndex = "00"
        Else
            sRowIndex = Mid(sRowIndex, 1, 2)
        End If
        If sRowIndex.Trim = "" Then sRowIndex = "00"
        GroupMaxPage = Val(sRowIndex)
    End Sub
    ''' <summary>
    ''' 隐藏全部
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub HideAllItem()
        Dim oItem() As Control
        Dim nI As Integer

        ' Resets every slot so that buttons not filled by the new page stay hidden and carry no
        ' Tag.
        For nI = 0 To Me.GroupmaxCount - 1
            oItem = PItem.Controls.Find("item" & nI.ToString, False)
            If oItem.Length > 0 Then
                oItem(0).Tag = Nothing
                oItem(0).Visible = False
                oItem(0).Enabled = False
                oItem(0).Text = "--"
                oItem(0).BackColor = Color.FromArgb(0, 40, 0)
            End If
        Next
    End Sub
    ''' <summary>
    ''' 设置所有的按钮颜色可见性
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub setAllItemColor()
        Dim oItem() As Control
        Dim nI As Integer

        ' The enabled state follows the Tag: slots without data are disabled and dark, and filled
        ' ones are green.
        For nI = 0 To Me.GroupmaxCount - 1
            oItem = PItem.Controls.Find("item" & nI.ToString, False)
            If oItem.Length > 0 Then
                If oItem(0).Tag Is Nothing Then
                    oItem(0).Enabled = False
                    oItem(0).BackColor = Color.FromArgb(0, 40, 0)
                Else
                    oItem(0).Enabled = True
                    oItem(0).BackColor = Color.Green
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' 获取数据
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ShowItems(ByVal dTab As DataTable, ByVal nPageIndex As Integer)
        Dim nI, nJ As Integer
        Dim oItem() As Control

        Dim sPage As String = MicrocodeStrIoClass.GetS.AutoBh(nPageIndex.ToString, "0", 2)
        nI = 0
        nJ = 0
        Dim sinclude As String = ""
        Try
            ' Matches rows whose first two RowIndex characters equal the page; for example, page 1
            ' selects '01--00' to '01--17'.
            sinclude = "substring(RowIndex, 1, 2)='" & sPage & "'"


            HideAllItem()
            Dim oRows() As DataRow = dTab.Select(sinclude)
            For Each oRow As DataRow In oRows
                ' Characters 5 and 6 of 'PP--SS' give the slot, so a row '01--07' lands on item7
                ' whatever the row order.
                nJ = Val(Mid(oRow("RowIndex").ToString, 5, 2))
                oItem = Me.PItem.Controls.Find("item" & nJ.ToString, False)
                If oItem.Length > 0 Then
                    oItem(0).Text = "[" + oRow("id") + "]" + vbNewLine + oRow("mc")
                    ' Tag holds 'ID,meid'; the tap handler splits it back into the id and the key
                    ' used to look up child products.
                    oItem(0).Tag = oRow("ID") + "," + oRow("meid")
                    oItem(0).Enabled = True
                    oItem(0).Visible = True
                    oItem(0).BackColor = getBackColor(oRow("other1").ToString)
                    oItem(0).ForeColor = getForeColor(oRow("other1").ToString)
                    ' The cast requires each item to be a MicroLabel; oldColor records the row's
                    ' background color.
                    CType(oItem(0), TouchPro.MicroLabel).oldColor = oItem(0).BackColor
                End If
                ' At most GroupmaxCount rows are placed per page.
                If nI = Me.GroupmaxCount - 1 Then Exit For
                nI += 1
            Next
        Catch ex As Exception
            ' Errors are shown to the user but not logged, and buttons already filled stay
            ' visible.
            MsgBox(ex.Message)
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' 特殊获取背景颜色
    ''' </summary>
    ''' <param name="colorstring"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function getBackColor(ByVal colorstring As String) As Color
        ' other1 holds 'r,g,b;r,g,b', where the part before ';' is the background and the part
        ' after it is the text color. For example, '255,0,0;255,255,255' gives red on white;
        ' without a ';' the default applies.
        If colorstring.Trim = "" Then Return Color.Green
        If colorstring.Split(";").Length <= 1 Then Return Color.Green
        Dim ssl() As String
        Try
            ' Missing components or values outside 0 to 255 make the indexing or FromArgb throw,
            ' and the default green is returned.
            ssl = colorstring.Split(";")(0).Split(",")
            Return Color.FromArgb(Val(ssl(0)), Val(ssl(1)), Val(ssl(2)))
        Catch ex As Exception
            Return Color.Green
        End Try
    End Function
    ''' <summary>
    ''' 前景颜色设置
    ''' </summary>
    ''' <param name="colorstring"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function getForeColor(ByVal colorstring As String) As Color
        If colorstring.Trim = "" Then Return Color.White
        If colorstring.Split(";").Length <= 1 Then Return Color.White
        Dim ssl() As String

        Try
            ' Uses the part after the first ';'; any failure returns white.
            ssl = colorstring.Split(";")(1).Split(",")
            Return Color.FromArgb(Val(ssl(0)), Val(ssl(1)), Val(ssl(2)))
        Catch ex As Exception
            Return Color.White
        End Try
    End Function
    ''' <summary>
    ''' 为没有行索引的组分配行索引
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub showPageOne(ByVal dTab As DataTable)
        Dim sRowIndex As String = ""
        ' Each row without '--' takes the first free slot, and the row is written before the next
        ' search. So three unplaced rows in an otherwise empty table get 00--00, 00--01 and
        ' 00--02.
        For Each oRow As DataRow In dTab.Rows
            sRowIndex = oRow("RowIndex").ToString()
            If sRowIndex.Contains("--") = False Then
                sRowIndex = checkRowIndexInTable(dTab)
                If sRowIndex <> "" Then
                    oRow("rowIndex") = sRowIndex
                End If
            End If
        Next
        ' Commits the assigned indices so the table keeps no pending edits.
        dTab.AcceptChanges()
    End Sub
    ''' <summary>
    ''' 展示数据
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ShowData()
        If dTab Is Nothing Then Exit Sub

        ' Paging here comes from the TouchProG helper rather than the RowIndex scheme; the label
        ' shows its current page, page count and row count.
        dTouch.ShowData(dTab)

        labQuick.Text = "选组"
        Lp.Text = dTouch.NowPage.ToString & "/" & dTouch.AllPage.ToString & "(" & dTab.Rows.Count.ToString & ")"
    End Sub
    ''' <summary>
    ''' 页面数据绑定
    ''' </summary>
    ''' <param name="oRow"></param>
    ''' <param name="Showmode"></param>
    ''' <param name="DataIndex"></param>
    ''' <param name="ItemIndex"></param>
    ''' <remarks></remarks>
    Private Sub ItemShow(ByVal oRow As System.Data.DataRow, ByVal Showmode As TouchPro.TouchProG.ItemShowMode, ByVal DataIndex As Integer, ByVal ItemIndex As Integer)
        Dim oItem As Control
        ' Finds the button by its name through the Controls key; dataBind fills it the way
        ' ShowItems does, and any other mode hides it.
        oItem = PItem.Controls("Item" & ItemIndex.ToString)
        If Showmode = TouchPro.TouchProG.ItemShowMode.dataBind Then
            oItem.Visible = True
            oItem.Text = "[" + oRow("id") + "]" + vbNewLine + oRow("mc")
            oItem.Tag = oRow("ID") + "," + oRow("meid")
        Else
            oItem.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' 二级页面数据加载
    ''' </summary>
    ''' <param name="sId"></param>
    ''' <remarks></remarks>
    Private Sub InitData2(ByVal sId As String)
        If dTab2 Is Nothing Then Exit Sub
        ' Same sequence as InitData, limited to products whose parentid is sId.
        MxMaxPage = 0
        MxNowPage = 0

        showPageOne2(sId)
        PageFz2(sId)
        ShowItems2(dTab2, sId, 0)
        ' From now on the quit button goes back to the group level instead of closing.
        buttQuit.Text = "返回"
    End Sub
    ''' <summary>
    ''' 得到数据行数
    ''' </summary>
    ''' <param name="sId"></param>
    ''' <remarks></remarks>
    Private Function showPageOne2(ByVal sId As String) As DataRow()
        Dim oRows() As DataRow
        oRows = dTab2.Select("Parentid='" & sId & "'")
        ' PageFz2 runs after this, so its MxMaxPage assignment refreshes the label with this
        ' count.
        MxCount = oRows.Length
        Dim oRow As DataRow
        Dim sRowIndex As String = ""
        For Each oRow In oRows
            sRowIndex = oRow("RowIndex").ToString()
            If sRowIndex.Contains("--") = False Then
                sRowIndex = checkRowIndexInTable2(dTab2, sId)
                If sRowIndex <> "" Then
                    oRow("rowIndex") = sRowIndex
                End If
            End If
        Next
        dTab2.AcceptChanges()
        Return oRows
    End Function

    ''' <summary>
    ''' 计算分页数据
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub PageFz2(ByVal sId As String)
        Dim sRowIndex As String = ""

        ' Highest RowIndex among this group's products only; for example, '01--03' gives MxMaxPage
        ' 1, which means two product pages.
        sRowIndex = dTab2.Compute("max(rowindex)", "Parentid='" & sId & "'").ToString()
        If sRowIndex.Contains("--") = False Then
            sRowIndex = "00"
        Else
            sRowIndex = Mid(sRowIndex, 1, 2)
        End If
        If sRowIndex.Trim = "" Then sRowIndex = "00"
        MxMaxPage = Val(sRowIndex)
    End Sub
    ''' <summary>
    ''' 绑定数据控件
    ''' </summary>
    ''' <param name="dTab"></param>
    ''' <remarks></remarks>
    Private Sub ShowItems2(ByVal dTab As DataTable, ByVal sId As String, ByVal nPageIndex As Integer)
        Dim nI, nJ As Integer
        Dim oItem() As Control


        Dim sPage As String = MicrocodeStrIoClass.GetS.AutoBh(nPageIndex.ToString, "0", 2)
        nI = 0
        nJ = 0
        Dim sinclude As String = ""
        Try
            ' Filters by parent group and by page prefix, then places each row by slot as
            ' ShowItems does.
            sinclude = "parentid='" & sId & "' and substring(RowIndex, 1, 2)='" & sPage & "'"

            HideAllItem()
            Dim oRows() As DataRow = dTab.Select(sinclude)
            For Each oRow As DataRow In oRows
                nJ = Val(Mid(oRow("RowIndex").ToString, 5, 2))
                oItem = Me.PItem.Controls.Find("item" & nJ.ToString, False)
                If oItem.Length > 0 Then
                    oItem(0).Text = "[" + oRow("id") + "]" + vbNewLine + oRow("mc")
                    oItem(0).Tag = oRow("ID") + "," + oRow("meid")
                    oItem(0).Enabled = True
                    oItem(0).Visible = True
                    oItem(0).BackColor = getBackColor(oRow("other1").ToString)
                    oItem(0).ForeColor = getForeColor(oRow("other1").ToString)
                    CType(oItem(0), TouchPro.MicroLabel).oldColor = oItem(0).BackColor
                End If
                If nI = Me.GroupmaxCount - 1 Then Exit For
                nI += 1
            Next

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Shared tap handler for all 18 buttons.
    ''' </summary>
    Private Sub Item0_MouseUpOver(ByVal oItem As TouchPro.MicroLabel) Handles item10.MouseUpOver, item11.MouseUpOver, item12.MouseUpOver, item13.MouseUpOver, item14.MouseUpOver, item15.MouseUpOver, item16.MouseUpOver, item17.MouseUpOver, item9.MouseUpOver, Item8.MouseUpOver, Item7.MouseUpOver, Item6.MouseUpOver, Item5.MouseUpOver, Item4.MouseUpOver, Item3.MouseUpOver, Item2.MouseUpOver, Item1.MouseUpOver, Item0.MouseUpOver
        Dim sId As String
        Dim sParentId As String
        Dim sIds() As String
        ' The first Tag field is the group or product id, and the second is passed on as the
        ' parent key for the child-product lookup.
        sIds = oItem.Tag.ToString.Split(",")
        sId = sIds(0)
        sIds = oItem.Tag.ToString.Split(",")
        sParentId = sIds(1)

        ' DoEvents lets pending painting and input run around the level switch or the sale.
        System.Windows.Forms.Application.DoEvents()
        ' A tap at level 1 opens the group; a tap at level 2 sells the product.
        If nLevel = 1 Then
            nLevel = 2
            MxId = sId
            InitData2(sId)
        Else
            If UCase(Me.GroupBz) = UCase("@Platform") Then
                SendSale(1, sId, sParentId, "P")
            Else
                SendSale(1, sId, sParentId, "")
            End If
        End If
        System.Windows.Forms.Application.DoEvents()
    End Sub
    ''' <summary>
    ''' 卖出...
    ''' </summary>
    ''' <param name="nSl"></param>
    ''' <param name="sText"></param>
    ''' <remarks></remarks>
    Private Sub SendSale(ByVal nSl As Decimal, ByVal sText As String, ByVal sPid As String, ByVal sScanBz As String)
        ' Without a target TextBox the id goes out through ClickSale with quantity 1, and nSl is
        ' not passed on.
        If Me.oTextBox Is Nothing Then
            RaiseEvent ClickSale(1, sText)
        Else
            ' SendKeys types into whichever control has focus, so the TextBox is focused before
            ' any keys are sent.
            Me.oTextBox.Focus()
            Dim sSpSons As String = ""
            sSpSons = getSonSp(sPid)
            If sSpSons = "" Then
                ' For platform groups the id gets a prefix, so id 1001 becomes 'P:1001'.
                If sScanBz.Trim <> "" Then
                    oTextBox.Text = sScanBz + ":" + sText
                Else
                    oTextBox.Text = sText
                End If
                oTextBox.Focus()
                ' Queues an Enter keystroke to the focused TextBox after the code has been written
                ' into it.
                SendKeys.Send("{enter}")
            Else
                ' When child products exist, each child code is typed followed by Enter instead of
                ' the tapped id. DoEvents between them lets each code be handled before the next
                ' arrives, and the empty entry after the trailing comma is skipped.
                For Each sSpno As String In sSpSons.Split(",")
                    If sSpno.Trim <> "" Then
                        SendKeys.Send(sSpno + "{enter}")
                        System.Windows.Forms.Application.DoEvents()
                    End If
                Next
            End If
            ' Focus returns to this panel after the keys are queued.
            Me.Focus()
        End If
    End Sub
    Private Function getSonSp(ByVal sPid As String) As String
        ''判断父级下是否有子商品
        Dim ofRows() As DataRow
        If Me.dTab3 Is Nothing Then Return ""
        If Me.dTab3.Rows.Count <= 0 Then Return ""

        ' Returns each matching spno followed by a comma, for example 'A1,A2,'. The result is
        ' empty when there is no table, no rows or no match.
        ofRows = dTab3.Select(" pid='" & sPid & "'")
        If ofRows.Length <= 0 Then Return ""
        Dim sReturnStr As String = ""
        For Each oRow3 As DataRow In ofRows
            sReturnStr += oRow3("spno") + ","
        Next
        Return sReturnStr
    End Function
    ''' <summary>
    ''' 关闭
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub buttQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttQuit.Click
        If nLevel = 2 Then
            buttQuit.Text = "退出"
            ' Assigning GroupNowPage to itself runs its setter, which switches the label back to
            ' the group text and counts.
            GroupNowPage = GroupNowPage
            ShowItems(dTab, GroupNowPage)
            nLevel = 1
        Else
            ' At level 1 the button hides the panel and passes '收' to the sibling form.
            SetKeyTopLeft("关")
            Me.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' 设置顶级快速选组
    ''' </summary>
    ''' <param name="sMode"></param>
    ''' <remarks></remarks>
    Private Sub SetKeyTopLeft(ByVal sMode As String)
        ' Searches only the parent form's direct controls for one named FrmQuickSl, so ParentForm
        ' must be set; if none is found nothing happens.
        Dim ofRows() As Control = Me.ParentForm.Controls.Find("FrmQuickSl", False)
        If ofRows.Length <= 0 Then Exit Sub
        ' '关' maps to '收', and any other mode maps to '让'.
        If sMode = "关" Then
            CType(ofRows(0), frmQuickSl).SetTop_Left("收")
        Else
            CType(ofRows(0), frmQuickSl).SetTop_Left("让")
        End If
    End Sub
    ''' <summary>
    ''' 上页
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub labPervPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles labPervPage.Click
        Dim oldColor As Color = sender.backcolor
        sender.backcolor = Color.Red
        System.Windows.Forms.Application.DoEvents()
        ' The level decides whether group pages or product pages move; page 0 is the lower bound.
        If nLevel = 1 Then
            If GroupNowPage <= 0 Then Exit Sub
            GroupNowPage -= 1
            ShowItems(dTab, GroupNowPage)
        Else
            If MxNowPage <= 0 Then
                Exit Sub
            End If
            MxNowPage -= 1
            ShowItems2(dTab2, MxId, MxNowPage)
        End If
        System.Windows.Forms.Application.DoEvents()
    End Sub
    ''' <summary>
    ''' 下页按钮
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub labNextPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles labNextPage.Click
        Dim oldColor As Color = sender.backcolor
        sender.backcolor = Color.Red
        System.Windows.Forms.Application.DoEvents()

        If nLevel = 1 Then
            ' The upper bound is the max page from PageFz or PageFz2; for example, with a max of 2
            ' the third page is the last.
            If GroupNowPage >= GroupMaxPage Then Exit Sub
            GroupNowPage += 1
            ShowItems(dTab, GroupNowPage)
        Else
            If MxNowPage >= MxMaxPage Then
                Exit Sub
            End If
            MxNowPage += 1
            ShowItems2(dTab2, MxId, MxNowPage)
        End If

        System.Windows.Forms.Application.DoEvents()

    End Sub

    Private Sub Item0_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Item0.MouseUp


    End Sub
    ''' <summary>
    ''' 分页的页数
    ''' </summary>
    ''' <remarks></remarks>
    Dim _MxNowPage As Integer = 0
    ''' <summary>
    ''' 从0开多的,当前页码
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property MxNowPage() As Integer
        Get
            Return _MxNowPage
        End Get
        Set(ByVal value As Integer)
            ' Every set rewrites the label with 1-based numbers; for example, page 0 of max 2 with
            ' 40 products shows '1/3(40)'.
            _MxNowPage = value
            labQuick.Text = "选产品"
            Lp.Text = (MxNowPage + 1).ToString & "/" & (MxMaxPage + 1).ToString & "(" & MxCount.ToString & ")"
        End Set
    End Property
    ''' <summary>
    ''' 从0开多的,最大页数
    ''' </summary>
    ''' <remarks></remarks>
    Dim _MxMaxPage As Integer = 0
    Public Property MxMaxPage() As Integer
        Get
            Return _MxMaxPage
        End Get
        Set(ByVal value As Integer)
            ' Same label refresh as MxNowPage; it uses MxCount as it stands at the time of the
            ' set.
            _MxMaxPage = value
            labQuick.Text = "选产品"
            Lp.Text = (MxNowPage + 1).ToString & "/" & (MxMaxPage + 1).ToString & "(" & MxCount.ToString & ")"
        End Set
    End Property
    Dim _GroupMaxPage As Integer = 0
    Public Property GroupMaxPage() As Integer
        Get
            Return _GroupMaxPage
        End Get
        Set(ByVal value As Integer)
            _GroupMaxPage = value
            labQuick.Text = "选组"
            ' Reads dTab.Rows.Count, so setting either group page property before dTab is assigned
            ' throws.
            Lp.Text = (GroupNowPage + 1).ToString & "/" & (GroupMaxPage + 1).ToString & "(" & dTab.Rows.Count.ToString & ")"
        End Set
    End Property
    ''' <summary>
    ''' 当前页码
    ''' </summary>
    ''' <remarks></remarks>
    Dim _GroupNowPage As Integer = 0
    Public Property GroupNowPage() As Integer
        Get
            Return _GroupNowPage
        End Get
        Set(ByVal value As Integer)
            ' Same label refresh as GroupMaxPage, showing this page 1-based against the group page
            ' count.
            _GroupNowPage = value
            labQuick.Text = "选组"
            Lp.Text = (GroupNowPage + 1).ToString & "/" & (GroupMaxPage + 1).ToString & "(" & dTab.Rows.Count.ToString & ")"
        End Set
    End Property

End Class
