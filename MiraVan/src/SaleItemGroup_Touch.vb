' A touch-screen sale line that shows one sale item's header (name, quantity, unit price, amount,
' discount) above a nested list of SaleItemSon child rows. After oXsItem is assigned, SetHandler
' subscribes to the item's state events: those events add, refresh or remove child rows, and field
' changes redraw the header through SetValue. Whenever child rows change, the control resizes
' itself and asks oiSale, the owning group, to recount pages or rebuild heights. Clicks from the
' base group are raised again as ClickItem and DbClickItem.
Imports XsClass
Imports seaPosTableInfo
Imports VipTableInfo
Imports ParaInfoClass
Imports xsTableInfo
Imports ProcInfoClass
Imports DbFactory
Public Class SaleItemGroup_Touch
    Inherits GroupTools.iGroupItem
    ''' <summary>
    ''' Owning group container, used for scrolling, paging, height rebuilds and selection, so it
    ''' must be set before any child-row event arrives.
    ''' </summary>
    Public oiSale As GroupTools.IGroupI
    Public oXsItem As XsItemInfo
    Public sMode As String = "SALE"
    ''' <summary>
    ''' Height captured right after InitializeComponent; AutoReHeight adds to this base instead of
    ''' adding to the current height.
    ''' </summary>
    Dim _OldHeight As Integer = 0
    Public Event ClickItem(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Event DbClickItem(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        _OldHeight = Me.Height
    End Sub


    ''' <summary>
    ''' Requires oXsItem to be set. Each handler is removed before it is added, so calling this
    ''' again does not deliver each event twice. AutoScroll is turned off so the child list grows
    ''' the control instead of scrolling inside it.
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
    ''' Redraws only the child rows whose state equals oState; the sMode argument is not read.
    ''' </summary>
    Private Sub ZtReShow(ByVal oState As M_SaleStateItem, ByVal sMode As String)
        Dim oSon As SaleItemSon
        For Each oSon In Me.SaleItemSon.Items
            If oSon.oMState.Equals(oState) = True Then
                oSon.ShowText()
            End If
        Next
    End Sub

    Private Sub SaleItemSon_AutoHeightRemove(ByVal iHeight As Integer) Handles SaleItemSon.AutoHeightRemove
        ' Shrinks by the removed row's height plus a 2-pixel gap, e.g. 120 - 30 - 2 = 88.
        Me.Height = Me.Height - iHeight - 2
    End Sub

    Private Sub SaleItemSon_AutoReHeight(ByVal iHeight As Integer, ByVal iAddHeight As Integer) Handles SaleItemSon.AutoReHeight
        ' Recomputed from the base height, so repeated calls do not add up: base 60 with child
        ' height 90 gives 152. iAddHeight is not used. The group then scrolls so this line stays
        ' visible.
        Me.Height = _OldHeight + iHeight + 2
        Me.oiSale.ScrollTo(Me)
    End Sub



    Private Sub SaleItemGroup_IndexChanged(ByVal index As Integer) Handles Me.IndexChanged
        ' Keeps the item's Index in step with this control's position in the group.
        Me.oXsItem.Index = index
    End Sub
    ''' <summary>
    ''' Fills the header from oXsItem.Xs, with quantity to three decimals and price and amount to
    ''' two. A negative discount is shown in orange-red. A return item gets a dark red background,
    ''' which is not reset here for other items.
    ''' </summary>
    Public Sub SetValue()
        Dim sShow As String = ""
        Me.textMc.Text = Me.oXsItem.Xs.longmc.value
        If Not Me.oXsItem.Xs.other1.value.ToString = "" Then
            Me.textMc.Text = Me.oXsItem.Xs.longmc.value + "(" + Me.oXsItem.Xs.other1.value.ToString + ")"
        End If
        Me.textXssl.Text = Format(Me.oXsItem.Xs.xssl.value, "####0.000")
        Me.textXsdj.Text = Format(Me.oXsItem.Xs.lsj.value, "#######0.00")
        Me.textXsje.Text = Format(Me.oXsItem.Xs.xsje.value, "#######0.00")
        ' Example: spno "000123" and tm "A1" show as "(123)(A1)".
        Me.labSpnoTm.Text = "(" + Me.GetNoZeroSpno(Me.oXsItem.Xs.spno.value) + ")" + Me.GetTmShow(Me.oXsItem.Xs.tm.value)

        Me.TEXTZKJE.Text = "(" + Me.oXsItem.Xs.zkje.value.ToString + ")"
        If Me.oXsItem.Xs.zkje.value < 0 Then
            Me.TEXTZKJE.ForeColor = Color.OrangeRed
        Else
            Me.TEXTZKJE.ForeColor = Color.White

        End If

        If Me.oXsItem.Xs.bz.value = "退货" Then
            Me.BackColor = Color.DarkRed
        End If

        If Not Me.oXsItem.NowLyclass Is Nothing Then
            If Me.oXsItem.NowLyclass.isHaveSon = "Y" Then
                If Me.oXsItem.NowLyclass.spno = Me.oXsItem.Sc0.spno.value Then
                Else
                End If
            Else
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns an empty string for Nothing, blank or "无". Any other value is wrapped in parentheses
    ''' without trimming.
    ''' </summary>
    Private Function GetTmShow(ByVal sTm As String) As String
        If sTm Is Nothing = True Then
            Return ""
        ElseIf sTm.Trim = "" Then
            Return ""
        ElseIf sTm.Trim = "无" Then
            Return ""
        Else
            Return "(" + sTm + ")"
        End If
    End Function

    ''' <summary>
    ''' Drops only leading '0' characters, because once a non-zero character is seen every later
    ''' character is kept: "00105" gives "105". An empty or all-zero input gives "0".
    ''' </summary>
    Private Function GetNoZeroSpno(ByVal stext As String) As String
        Dim sback As String = ""
        Dim bBegin As Boolean = False
        Dim tch As Char
        For Each tch In stext.ToCharArray
            If Not tch = "0" Then
                bBegin = True
            End If
            If bBegin = True Then
                sback += tch
            End If
        Next

        If sback = "" Then
            sback = "0"
        End If

        Return sback
    End Function

    ''' <summary>
    ''' Redraws every child row, whatever the mode.
    ''' </summary>
    Private Sub mStateChangedAll(ByVal sMode As String)
        Dim oSon As SaleItemSon
        For Each oSon In Me.SaleItemSon.Items
            oSon.ShowText()
        Next
    End Sub
    ''' <summary>
    ''' Redraws only the first child row whose state matches.
    ''' </summary>
    Private Sub mStateChanged(ByVal oMState As M_SaleStateItem, ByVal sMode As String)
        Dim bDeled As Boolean = False
        Dim oSon As SaleItemSon
        For Each oSon In Me.SaleItemSon.Items
            If oSon.oMState.Equals(oMState) Then
                oSon.ShowText()
                bDeled = True
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Removes and disposes the first matching child row. Only when a row was removed does it
    ''' either recount pages and redisplay the current page, or rebuild this group's height when
    ''' paging is off.
    ''' </summary>
    Private Sub mStateDelete(ByVal oMState As M_SaleStateItem, ByVal sMode As String)
        Dim bDeled As Boolean = False
        Dim oSon As SaleItemSon
        For Each oSon In Me.SaleItemSon.Items
            If oSon.oMState.Equals(oMState) Then
                Me.SaleItemSon.RemoveItem(oSon)
                oSon.Dispose()
                bDeled = True
                Exit For
            End If
        Next
        If bDeled = True Then
            If Me.oiSale.AllowPaging Then
                Me.oiSale.AccountPages()
                Me.oiSale.AccountShowPage(Me.oiSale.Page)
            Else
                Me.oiSale.ReBuildHeight(Me)
            End If

        End If
    End Sub

    ''' <summary>
    ''' With oSaveState Nothing, every row is removed. Otherwise oSaveState is a list of ids: when
    ''' isNotlist is False, rows whose id is in the list are kept and the rest are deleted; when it
    ''' is True, only listed rows are deleted. Example: ids {A}, rows A and B; False deletes B, True
    ''' deletes A. Nothing happens on an empty list, and pages are recounted only when paging is
    ''' allowed.
    ''' </summary>
    Private Sub mStateDeleteAll(ByVal oSaveState() As XsClass.XsItemState, ByVal isNotlist As Boolean)

        If Me.SaleItemSon.Items.Count <= 0 Then

        Else
            If oSaveState Is Nothing Then
                Do While Me.SaleItemSon.Items.Count > 0
                    Dim oSon As SaleItemSon = CType(Me.SaleItemSon.Items.Item(0), SaleItemSon)
                    Me.SaleItemSon.RemoveItem(oSon)
                    oSon.Dispose()
                Loop
            Else
                Dim iRmsave As Integer = 0
                Dim bCanDel As Boolean = True
                Dim id As XsClass.XsItemState
                Do While iRmsave <= Me.SaleItemSon.Items.Count - 1
                    ' Default for a row not in the list; a match at the next check flips it.
                    bCanDel = Not isNotlist
                    For Each id In oSaveState
                        If id = CType(Me.SaleItemSon.Items.Item(iRmsave), MiraVan.SaleItemSon).oMState.Id Then
                            bCanDel = isNotlist
                            Exit For
                        End If
                    Next
                    If bCanDel = True Then
                        Dim oSon As SaleItemSon = CType(Me.SaleItemSon.Items.Item(iRmsave), SaleItemSon)
                        Me.SaleItemSon.RemoveItem(oSon)
                        oSon.Dispose()
                        ' Removal shifts later rows down, so the scan restarts from the first row
                        ' instead of skipping one.
                        iRmsave = 0
                    Else
                        iRmsave += 1
                    End If
                Loop

            End If

            If Me.oiSale.AllowPaging Then
                Me.oiSale.AccountPages()
                Me.oiSale.AccountShowPage(Me.oiSale.Page)
            End If
        End If
    End Sub

    Private Sub StateBeginAdd()
    End Sub

    ''' <summary>
    ''' For mode CHANGE, matched without regard to case, assigning SelectItem its current value runs
    ''' its setter again for the same selection.
    ''' </summary>
    Private Sub StateEndAdd(ByVal sMode As String)
        If UCase(sMode) = "CHANGE" Then
            Me.oiSale.SelectItem = Me.oiSale.SelectItem
        End If

    End Sub

    ''' <summary>
    ''' A row is only made when sShowYhInfo is not "N". The new row takes sHfMode as its own mode
    ''' and wires its own handlers before drawing. The height is rebuilt only when the control has a
    ''' parent and sMode is exactly "CHANGE", so case matters here, unlike in StateEndAdd.
    ''' </summary>
    Public Sub mStateAdd(ByVal oMState As M_SaleStateItem, ByVal sMode As String, ByVal sHfMode As String, ByVal sShowYhInfo As String)
        If sShowYhInfo = "N" Then
            Return
        End If

        Dim OnewSon As New SaleItemSon
        OnewSon.sMode = sHfMode
        OnewSon.oMState = oMState
        OnewSon.SetHandler()
        OnewSon.ShowText()
        Me.SaleItemSon.Additem(OnewSon)
        If Not Me.Parent Is Nothing Then
            If sMode = "CHANGE" Then
                Me.oiSale.ReBuildHeight(Me)
            End If

        End If

    End Sub

    Private Sub ValueChanging(ByVal sFieldName As String, ByVal value As Object)
    End Sub

    ''' <summary>
    ''' Any field change redraws the whole header, whichever field changed.
    ''' </summary>
    Private Sub ValueChanged(ByVal sFieldName As String, ByVal value As Object)
        SetValue()
    End Sub

    Private Sub SaleItemGroup_ItemClick(ByVal sender As Object, ByVal index As Integer, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.ItemClick
        RaiseEvent ClickItem(sender, e)
    End Sub
    Private Sub SaleItemGroup_ItemDoubleClick(ByVal sender As Object, ByVal index As Integer, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.ItemDoubleClick
        RaiseEvent DbClickItem(sender, e)
    End Sub

    ''' <summary>
    ''' Runs only in PEIJIAN mode when the current set class has sons. DoEvents lets pending
    ''' painting finish before the modal dialog opens. The dialog gets the old and new product, the
    ''' default price and amounts. A chosen change is passed back through FireChangeSp. Errors go to
    ''' a message box, and the dialog is disposed in every case.
    ''' </summary>
    Private Sub ShowChangsp()
        If Me.oXsItem.GetValues("XSMODE") <> XsSetInfo.UiMode.PEIJIAN Then Return
        If Me.oXsItem.NowLyclass.isHaveSon <> "Y" Then Return
        System.Windows.Forms.Application.DoEvents()



        Dim osp As New SelectTC

        Try
            osp.setOldSp(Me.oXsItem.NowLyclass.spno, Me.oXsItem.NowLyclass.mc)
            osp.setNowSp(Me.oXsItem.Sc0.spno.value, Me.oXsItem.Sc0.longmc.value)
            osp._OldJg = Me.oXsItem.NowLyclass.defaultjg

            osp._Spgroupmx2 = Me.oXsItem.NowLyclass.MakeChangedSp()
            osp._DefaultJe = Me.oXsItem.NowLyclass.GetDefaultJe()
            osp._Noje = Me.oXsItem.Xs.xsje.value
            osp._Tcje = Me.oXsItem.NowLyclass.GetTcJe("", "")

            ' Centres the dialog on the parent form: a form 800 high and a dialog 400 high give
            ' Top 200.
            osp.Top = (Me.ParentForm.Height - osp.Height) / 2
            osp.Left = (Me.ParentForm.Width - osp.Width) / 2
            osp.ShowDialog()


            If osp._changeValue Is Nothing = True Then Return
            Me.oXsItem.FireChangeSp(osp._changeValue)
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            If Not osp Is Nothing Then
                osp.Dispose()
            End If
        End Try


    End Sub

End Class
