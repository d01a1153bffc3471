' Shows one sale line as a group header with a list of SaleItemSon rows beneath it, one row per
' sale state, and keeps both in step with events raised by oXsItem. After oXsItem is assigned,
' SetHandler must be called so that field changes redraw the header through SetValue and state
' events add, refresh or remove rows. When rows are added, removed or resized, the group's height
' changes and the owning oiSale is told to scroll, rebuild heights or repaginate. Clicking the
' index label opens a SelectTC dialog that can switch the line's sub-product through FireChangeSp.
Imports XsClass

Public Class SaleItemGroup
    Inherits GroupTools.iGroupItem
    ''' <summary>
    ''' The owning container, used for scrolling, paging, height rebuilding and reselection; state
    ''' and height events dereference it, so it must be set before they fire.
    ''' </summary>
    Public oiSale As GroupTools.IGroupI
    ''' <summary>
    ''' The sale line behind this control; SetHandler, SetValue and the index handler use it without
    ''' checking for Nothing.
    ''' </summary>
    Public oXsItem As XsItemInfo
    Public sMode As String = "SALE"
    Public Event ClickItem(Sender As Object, e As System.Windows.Forms.MouseEventArgs)
    Public Event DbClickItem(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    ''' <summary>
    ''' Designer height captured after InitializeComponent, used as the fixed base when AutoReHeight
    ''' recomputes Height.
    ''' </summary>
    Private _OldHeight As Integer = 0
    Public Sub New()
        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        _OldHeight = Me.Height
    End Sub
    ''' <summary>
    ''' Each handler is removed before it is added, so calling this again for the same item leaves
    ''' one subscription per event instead of duplicates. The row list stops scrolling on its own;
    ''' the group's Height grows instead through AutoReHeight.
    ''' </summary>
    Public Sub SetHandler()
        Me.SaleItemSon.AutoScroll = False
        RemoveHandler oXsItem.State.MStateDeleted, AddressOf mStateDelete
        RemoveHandler oXsItem.State.MStateDeletedALL, AddressOf mStateDeleteAll
        RemoveHandler oXsItem.State.MStateAdded, AddressOf mStateAdd
        RemoveHandler oXsItem.State.MStateChanged, AddressOf mStateChanged
        RemoveHandler oXsItem.State.MStateChangedAll, AddressOf mStateChangedAll
        RemoveHandler oXsItem.Xs.ValueChanged, AddressOf ValueChanged
        RemoveHandler oXsItem.StateEndAdded, AddressOf StateEndAdd
        RemoveHandler oXsItem.EStateReShow, AddressOf ZtReShow
        '添加事件开始
        AddHandler oXsItem.State.MStateDeleted, AddressOf mStateDelete
        AddHandler oXsItem.State.MStateDeletedALL, AddressOf mStateDeleteAll
        AddHandler oXsItem.State.MStateAdded, AddressOf mStateAdd
        AddHandler oXsItem.State.MStateChanged, AddressOf mStateChanged
        AddHandler oXsItem.State.MStateChangedAll, AddressOf mStateChangedAll
        AddHandler oXsItem.Xs.ValueChanged, AddressOf ValueChanged
        AddHandler oXsItem.StateEndAdded, AddressOf StateEndAdd
        AddHandler oXsItem.EStateReShow, AddressOf ZtReShow
    End Sub
    ''' <summary>
    ''' Unlike mStateChanged, this keeps looping after a match, so every row holding the given state
    ''' is redrawn.
    ''' </summary>
    Private Sub ZtReShow(ByVal oState As XsClass.M_SaleStateItem, ByVal sMode As String)
        For Each oItem As SaleItemSon In Me.SaleItemSon.Items
            If oItem.oMState.Equals(oState) Then
                oItem.ShowText()
            End If
        Next
    End Sub
    ''' <summary>
    ''' Subtracts the row height plus the same 2-pixel margin that AutoReHeight adds, e.g. a
    ''' 30-pixel row shrinks the group by 32.
    ''' </summary>
    Private Sub SaleItemSon_AutoHeightRemove(ByVal iHeight As Integer) Handles SaleItemSon.AutoHeightRemove
        Height -= (iHeight + 2)
    End Sub
    ''' <summary>
    ''' Height is recomputed from _OldHeight rather than accumulated: with _OldHeight 60 and iHeight
    ''' 90 it becomes 152, and the container then scrolls so this group is visible.
    ''' </summary>
    Private Sub SaleItemSon_AutoReHeight(ByVal iHeight As Integer, ByVal iAddHeight As Integer) Handles SaleItemSon.AutoReHeight
        Height = _OldHeight + iHeight + 2
        oiSale.ScrollTo(Me)
    End Sub

    ''' <summary>
    ''' Shows a 1-based number, with a suffix when NowLyclass is set, and stores the zero-based
    ''' index back into oXsItem.Index.
    ''' </summary>
    Private Sub SaleItemGroup_IndexChanged(index As Integer) Handles Me.IndexChanged
        If oXsItem.NowLyclass IsNot Nothing Then
            Me.labIndex.Text = (index + 1).ToString + "套"
        Else
            Me.labIndex.Text = (index + 1).ToString
        End If

        Me.oXsItem.Index = index
    End Sub
    ''' <summary>
    ''' Quantity keeps three decimals and price and amount two, e.g. xssl 2 shows "2.000" and lsj
    ''' 12.5 shows "12.50"; a negative discount is drawn in orange-red.
    ''' </summary>
    Public Sub SetValue()
        Dim spno As String = ""
        Me.labSpno.Text = "(" + GetNoZeroSpno(CStr(oXsItem.Xs.spno.value)) + ")"
        Me.textMc.Text = CStr(oXsItem.Xs.longmc.value)
        If Not oXsItem.Xs.other1.value.ToString = "" Then
            Me.textMc.Text = oXsItem.Xs.longmc.value + "(" + oXsItem.Xs.other1.value.ToString + ")"
        End If

        Me.textXssl.Text = Format(oXsItem.Xs.xssl.value, "####0.000")
        Me.textXsdj.Text = Format(oXsItem.Xs.lsj.value, "#######0.00")
        Me.textXsje.Text = Format(oXsItem.Xs.xsje.value, "#######0.00")
        Me.labSpnoTm.Text = GetTmShow(CStr(oXsItem.Xs.tm.value))
        Me.TEXTZKJE.Text = "(" + oXsItem.Xs.zkje.value.ToString + ")"
        If oXsItem.Xs.zkje.value < 0 Then
            Me.TEXTZKJE.ForeColor = Color.OrangeRed
        Else
            Me.TEXTZKJE.ForeColor = Color.White
        End If
        If oXsItem.Xs.bz.value = "退货" Then Me.BackColor = Color.DarkRed
        ' Index label colour: orange when the line has sons and NowLyclass.spno equals Sc0's spno,
        ' sky blue when it has sons but they differ, dark grey when it has none, unchanged when
        ' NowLyclass is Nothing.
        If oXsItem.NowLyclass IsNot Nothing Then
            If oXsItem.NowLyclass.isHaveSon = "Y" Then
                If oXsItem.NowLyclass.spno = oXsItem.Sc0.spno.value Then
                    '子商品显示
                    Me.labIndex.BackColor = Color.Orange
                Else
                    Me.labIndex.BackColor = Color.SkyBlue
                End If
            Else
                Me.labIndex.BackColor = Color.FromArgb(64, 64, 64)
            End If

        End If
    End Sub
    ''' <summary>
    ''' Returns empty for Nothing, blank or the compared placeholder literal; any other value is
    ''' wrapped in parentheses untrimmed, so " 12" becomes "( 12)".
    ''' </summary>
    Private Function GetTmShow(ByVal sTm As String) As String
        If sTm Is Nothing Then Return ""
        If sTm.Trim = "" Then Return ""
        If sTm.Trim = "无" Then Return ""
        Return "(" + sTm + ")"
    End Function

    ''' <summary>
    ''' Drops only leading zeros: "000120" gives "120" with its inner zero kept, while "0000" or an
    ''' empty string gives "0".
    ''' </summary>
    Private Function GetNoZeroSpno(stext As String) As String
        Dim spno As String = ""
        Dim isBegin As Boolean = False
        For Each spnoI As Char In stext.ToCharArray
            If CStr(spnoI) <> "0" Then isBegin = True
            If isBegin = True Then spno += spnoI
        Next
        If spno = "" Then spno = "0"
        Return spno
    End Function
    Private Sub mStateChangedAll(ByVal sMode As String)
        For Each oItem As SaleItemSon In Me.SaleItemSon.Items
            oItem.ShowText()
        Next
    End Sub
    Private Sub mStateChanged(ByVal oMState As XsClass.M_SaleStateItem, ByVal sMode As String)
        Dim bIsok As Boolean = False
        For Each SaleItem As SaleItemSon In Me.SaleItemSon.Items
            If SaleItem.oMState.Equals(oMState) Then
                SaleItem.ShowText()
                bIsok = True
                Exit For
            Else
            End If
        Next
    End Sub
    ''' <summary>
    ''' Leaves the loop right after removing and disposing the first matching row, so enumeration
    ''' does not continue over the changed list. Only after a removal does a paged container recount
    ''' pages and reshow its current page; otherwise this group's height is rebuilt.
    ''' </summary>
    Private Sub mStateDelete(ByVal oMState As XsClass.M_SaleStateItem, ByVal sMode As String)
        Dim bIsok As Boolean = False
        For Each SaleItem As SaleItemSon In Me.SaleItemSon.Items
            If SaleItem.oMState.Equals(oMState) Then
                Me.SaleItemSon.RemoveItem(SaleItem)
                SaleItem.Dispose()
                bIsok = True
                Exit For
            Else
            End If
        Next
        If bIsok = True Then
            If Me.oiSale.AllowPaging = True Then
                oiSale.AccountPages()
                oiSale.AccountShowPage(oiSale.Page)
            Else
                oiSale.ReBuildHeight(Me)
            End If
        End If

    End Sub
    ''' <summary>
    ''' With no list, every row is removed: the items are copied first so they are disposed after
    ''' Items and Controls are cleared. With a list, isNotlist True removes rows whose state Id is
    ''' listed, and False keeps only those rows. After each removal the scan restarts at 0 and ends
    ''' after a pass that removes nothing; e.g. rows A, B, C with list [B] and isNotlist False
    ''' remove A, then C, keeping B.
    ''' </summary>
    Private Sub mStateDeleteAll(oSaveState As XsClass.XsItemState(), ByVal isNotlist As Boolean)
        If Me.SaleItemSon.Items.Count <= 0 Then Exit Sub
        If oSaveState Is Nothing Then
            Dim oOldItems = Me.SaleItemSon.Items.ToList
            Me.SaleItemSon.Items.Clear()
            Me.SaleItemSon.Controls.Clear()
            For Each oOldItem As SaleItemSon In oOldItems
                oOldItem.Dispose()
            Next
        Else
            Dim iI = 0
            Dim bIsExceptState As Boolean = True
            While iI <= Me.SaleItemSon.Items.Count - 1
                bIsExceptState = Not isNotlist
                For Each oDj As XsItemState In oSaveState
                    If oDj = DirectCast(Me.SaleItemSon.Items(iI), SaleItemSon).oMState.Id Then
                        '找到商品 开始判断是否是不删除的
                        bIsExceptState = isNotlist
                        Exit For
                    End If
                Next
                If bIsExceptState = True Then
                    Dim oItem As SaleItemSon = DirectCast(Me.SaleItemSon.Items(iI), SaleItemSon)
                    Me.SaleItemSon.RemoveItem(oItem)
                    oItem.Dispose()
                    iI = 0
                Else
                    iI = iI + 1
                End If
            End While

        End If
        ' Only a paged container is refreshed here; this path does not call ReBuildHeight.
        If Me.oiSale.AllowPaging = True Then
            oiSale.AccountPages()
            oiSale.AccountShowPage(oiSale.Page)
        End If
    End Sub
    Private Sub StateBeginAdd()

    End Sub
    ''' <summary>
    ''' The case-insensitive CHANGE check reassigns SelectItem its own value, so the container's
    ''' property setter runs again once additions end.
    ''' </summary>
    Private Sub StateEndAdd(ByVal sMode As String)
        If UCase(sMode) = "CHANGE" Then
            oiSale.SelectItem = oiSale.SelectItem
        End If
    End Sub
    ''' <summary>
    ''' "N" in sShowYhInfo suppresses the row. The new row receives its state, mode and handlers
    ''' before being added, and the height is rebuilt only when the group has a parent and sMode is
    ''' exactly "CHANGE", compared case-sensitively.
    ''' </summary>
    Public Sub mStateAdd(ByVal oMState As XsClass.M_SaleStateItem, ByVal sMode As String, ByVal sHfMode As String, ByVal sShowYhInfo As String)
        If sShowYhInfo = "N" Then Exit Sub
        Dim oItem As New SaleItemSon
        oItem.sMode = sHfMode
        oItem.oMState = oMState
        oItem.SetHandler()
        oItem.ShowText()
        Me.SaleItemSon.Additem(oItem)
        If Me.Parent Is Nothing Then Exit Sub
        If sMode = "CHANGE" Then
            oiSale.ReBuildHeight(Me)
        End If

    End Sub
    Private Sub ValueChanging(ByVal sFieldName As String, ByVal value As Object)

    End Sub

    ''' <summary>
    ''' Any field change redraws the whole header, whatever the field name.
    ''' </summary>
    Private Sub ValueChanged(ByVal sFieldName As String, ByVal value As Object)
        SetValue()
    End Sub
    ''' <summary>
    ''' The click is forwarded first; a click on the index label also opens the sub-product switch.
    ''' </summary>
    Private Sub SaleItemGroup_ItemClick(ByVal sender As Object, ByVal index As Integer, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.ItemClick
        RaiseEvent ClickItem(sender, e)
        If sender Is labIndex Then ShowChangsp()
    End Sub
    Private Sub SaleItemGroup_ItemDoubleClick(ByVal sender As Object, ByVal index As Integer, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.ItemDoubleClick
        RaiseEvent DbClickItem(sender, e)
    End Sub
    ''' <summary>
    ''' Proceeds only in the MIRAVAN sale mode for a line whose NowLyclass has sons.
    ''' </summary>
    Private Sub ShowChangsp()
        If oXsItem.GetValues("XSMODE") <> XsSetInfo.UiMode.MIRAVAN Then '只有当前销售才能切换
            Exit Sub
        End If
        If oXsItem.NowLyclass Is Nothing Then Exit Sub
        If oXsItem.NowLyclass.isHaveSon <> "Y" Then Exit Sub
        Dim oSelectTC As SelectTC = New SelectTC
        Try
            oSelectTC.setOldSp(oXsItem.NowLyclass.spno, oXsItem.NowLyclass.mc)
            oSelectTC.setNowSp(CStr(oXsItem.Sc0.spno.value), CStr(oXsItem.Sc0.longmc.value))
            oSelectTC._OldJg = oXsItem.NowLyclass.defaultjg
            oSelectTC._Spgroupmx2 = oXsItem.NowLyclass.MakeChangedSp
            oSelectTC._DefaultJe = oXsItem.NowLyclass.GetDefaultJe
            oSelectTC._Noje = CDec(oXsItem.Xs.xsje.value)
            oSelectTC._Tcje = oXsItem.NowLyclass.GetTcJe("", "")
            ' Centres the dialog by halving the size differences, e.g. an 800-wide form and a
            ' 400-wide dialog give Left 200.
            oSelectTC.Top = CInt((Me.ParentForm.Height - oSelectTC.Height) / 2)
            oSelectTC.Left = CInt((Me.ParentForm.Width - oSelectTC.Width) / 2)
            oSelectTC.ShowDialog()
            ' A Nothing result means the dialog was cancelled; the Finally block still disposes
            ' the dialog on this early exit and after an error shown by MsgBox.
            If oSelectTC._changeValue Is Nothing Then '用户选择了取消
                Exit Sub
            End If
            oXsItem.FireChangeSp(oSelectTC._changeValue)

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            If oSelectTC IsNot Nothing Then
                oSelectTC.Dispose()
            End If
        End Try
    End Sub
End Class
