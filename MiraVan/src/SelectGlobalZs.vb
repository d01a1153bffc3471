' Shows a selection dialog for the promotion in oCx. It builds one header row for each CstA1 entry
' whose type name is not LW or BH, with one child row under it for each comma-separated code in
' that entry's spz. Keys and buttons move the selected row and raise or lower its count, and
' MakeState then locks the unused headers once the number of used groups reaches CstA0.selectrow.
' Confirming fills oCx1SelectEd and sets isOk, while cancelling leaves the list empty. oCx must be
' set before the form loads, because Load runs InitData, which builds the rows from it.
Imports ObjBitMapGroup
Imports System.Drawing
Imports XsClass
Imports seaPosTableInfo
Public Class SelectGlobalZs
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Both are created in InitData on Load, so pShow_Paint checks oGroup for Nothing in case a
    ''' paint arrives first.
    ''' </summary>
    Dim oGroup As ObjGroup
    Dim oPage As Page
    ''' <summary>
    ''' Holds the result the caller reads after the form closes; every cancel path clears it.
    ''' </summary>
    Public oCx1SelectEd As New List(Of CanSelectInfo)
    ''' <summary>
    ''' When nonzero, this key code cancels the dialog in place of N; Escape cancels in every case.
    ''' </summary>
    Public CancKey As Int32 = 0
    Public oCx As GlobalSaleItem = Nothing

    Property SelectZu As Int16 = 0
    Public isOk As Boolean = False
    ''' <summary>
    ''' Each handler is removed before it is added, so running InitData again does not attach it
    ''' twice. The page is set up and given to the group before MakeShow fills in the rows.
    ''' </summary>
    Private Sub InitData()
        isOk = False
        oGroup = New ObjGroup(Me.pShow)
        oPage = New Page
        RemoveHandler oGroup.ERowDrawme, AddressOf RowDraw
        AddHandler oGroup.ERowDrawme, AddressOf RowDraw
        RemoveHandler oGroup.EPageDrawme, AddressOf PageDraw
        AddHandler oGroup.EPageDrawme, AddressOf PageDraw
        RemoveHandler oGroup.EDrawSelectRow, AddressOf SelectDraw
        AddHandler oGroup.EDrawSelectRow, AddressOf SelectDraw
        RemoveHandler oGroup.ERowIfAdd, AddressOf RowIfAdd
        AddHandler oGroup.ERowIfAdd, AddressOf RowIfAdd
        RemoveHandler oGroup.ERowIfAdd, AddressOf RowIfAdd
        AddHandler oGroup.ERowIfAdd, AddressOf RowIfAdd
        RemoveHandler oGroup.ELastDrawMe, AddressOf LastDraw
        AddHandler oGroup.ELastDrawMe, AddressOf LastDraw
        oPage.x = 0
        oPage.y = 0
        oPage.Parent = oGroup
        oPage.RowColSpace = 0
        oPage.RowTopSpace = 0
        oGroup.ItemAutoWidth = False
        oGroup.OnePageShow = True
        oGroup.Page = oPage
        Application.DoEvents()
        oGroup.Items.Clear()
        MakeShow()
    End Sub
    Private Sub LastDraw(ByVal e As Graphics)
        Exit Sub
    End Sub
    ''' <summary>
    ''' Returns False through the ByRef flag on every call, and the group reads that flag back.
    ''' </summary>
    Public Sub RowDraw(ByVal e As Graphics, ByRef dDrawme As Boolean)
        dDrawme = False
    End Sub
    Public Sub PageDraw(ByVal e As Graphics, ByRef dDrawme As Boolean)
        dDrawme = False
    End Sub
    Public Sub RowIfAdd(ByVal sender As Object, ByRef dAdd As Boolean)
    End Sub
    ''' <summary>
    ''' Disposes the bitmap the group passed in and hands back Nothing, then draws the selected row
    ''' directly through ShowNow.
    ''' </summary>
    Public Sub SelectDraw(ByVal e As Graphics, ByRef dDrawme As Boolean, ByRef Bm As Bitmap, ByVal oSender As ObjBitMapGroup.RowClass)
        Bm.Dispose()
        Bm = Nothing
        ShowNow()
    End Sub
    '显示当前
    Private Sub ShowNow()
        oGroup.Page.SelectRow.DrawMe(oGroup.GetGraphics, True)
    End Sub
    ' 制作显示项
    Private Sub MakeShow()
        Dim oRootItem As ItemGCanSelect = Nothing
        Dim oItem As ItemGCanSelect = Nothing
        Dim sName As String = oCx.CstA0.cxmode.value
        ' The label shows how many groups may be chosen (selectrow), followed by the subject, spz
        ' and mode values.
        labSM.Text = "即可享受以下【" + oCx.CstA0.selectrow.value.ToString + "】项" + oCx.CstA0.subject.value + " " + oCx.CstA0.spz.value + " " + sName
        oPage.Width = Me.pShow.Width - 1
        oPage.Height = Me.pShow.Height - 1
        oGroup.ClearAll()
        Dim nInxRoot As Int32 = 1 '父项
        Dim nIntLength As Int32 = 1  '子项
        Dim nRootRect As Rectangle = Nothing
        Dim sCode As String = ""

        ' UCase makes the filter ignore case, so an entry typed "lw" is skipped as well.
        For Each oCsta1 As csta1Info In (From nItem As csta1Info In oCx.CstA1 Where (UCase(nItem.typename.value) <> "LW") And (UCase(nItem.typename.value) <> "BH"))
            ' An empty spz still splits into one empty string, which gives one child row.
            Dim sSpzList() As String = oCsta1.spz.value.ToString.Split(CChar(","))
            oRootItem = New ItemGCanSelect
            oRootItem.Xh = nInxRoot : nInxRoot += 1
            nIntLength = 1
            oRootItem.isRoot = True
            oRootItem.x = 0 : oRootItem.Width = oPage.Width : oRootItem.Height = 34 : oRootItem.isLine = True
            oRootItem.AllowSelect = False
            oGroup.AddItem(oRootItem)
            ' A Rectangle declared as Nothing starts at zero. It takes the header's geometry here
            ' and then grows by each child's height, so three codes give a height of 34 + 3*27 =
            ' 115.
            nRootRect.X = oRootItem.x : nRootRect.Y = oRootItem.y : nRootRect.Width = oRootItem.Width : nRootRect.Height = oRootItem.Height
            oRootItem.HaveSon = True
            oRootItem.oCx = oCsta1

            For Each sSpCode As String In sSpzList

                oItem = New ItemGCanSelect
                oItem.Xh = nIntLength
                ' With three codes the children are numbered 1, 2 and 3, and only the third is
                ' flagged as last.
                If nIntLength = sSpzList.Length Then
                    oItem.isLast = True
                End If
                nIntLength += 1
                ' sCode is passed to GetCstA1SpSelect and then used as the row text; the code
                ' shown here assigns it nowhere else.
                oItem.oSelectInfo = oCx.GetCstA1SpSelect(sCode, sSpCode, oCsta1)
                oItem.isRoot = False
                oItem.MyFather = oRootItem
                oItem.Text = sCode
                oItem.x = 0 : oItem.Width = oPage.Width : oItem.Height = 27
                oItem.oCx = oCsta1
                oGroup.AddItem(oItem)
                nRootRect.Height += oItem.Height
            Next
            oRootItem.ZRect = nRootRect
        Next
        ' Rows are loaded first so that SelectLastRow has something to select.
        oGroup.LoadData()
        oGroup.SelectLastRow()
    End Sub

    Private Sub SelectZs_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        InitData()
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        ' Modifier keys are merged in, but KeyCode removes them, so Shift+Up still counts as Up.
        Dim e As New KeyEventArgs(keyData Or ModifierKeys)
        If e.KeyCode = Keys.Up Then
            oGroup.SelectUpRow()
        End If
        If e.KeyCode = Keys.Down Then
            oGroup.SelectDownRow()
        End If
        If e.KeyCode = Keys.Escape Then
            oCx1SelectEd.Clear()
            Me.Close()
            Return False
        End If
        If CancKey <> 0 Then
            If e.KeyCode = CancKey Then
                oCx1SelectEd.Clear()
                Me.Close()
                Return False
            End If
        Else
            If e.KeyCode = Keys.Escape Or e.KeyCode = Keys.N Then
                oCx1SelectEd.Clear()
                Me.Close()
                Return False
            End If
        End If
        ' These are the numeric keypad plus and minus keys.
        If e.KeyCode = Keys.Add Then
            SelectAdd()
        End If
        If e.KeyCode = Keys.Subtract Then
            SelectSub()
        End If
        If e.KeyCode = Keys.Enter Then
            YesOk() : Me.Close()
            Return False
        End If
    End Function

    ''' <summary>
    ''' Each row's nCxsl is multiplied by its count on the object held in oSelectInfo. For example,
    ''' nCxsl 2 with SelectNum 3 adds an entry whose nCxsl is 6. Header rows have no oSelectInfo and
    ''' are skipped.
    ''' </summary>
    Private Sub YesOk()
        oCx1SelectEd.Clear()
        For Each oItem As ItemGCanSelect In oGroup.Items
            If oItem.oSelectInfo Is Nothing Then Continue For
            If oItem.SelectNum = 0 Then Continue For
            Dim oZ As CanSelectInfo
            oZ = oItem.oSelectInfo
            oZ.nCxsl = oZ.nCxsl * oItem.SelectNum
            oCx1SelectEd.Add(oZ)
        Next
        ' isOk is True only when at least one child row has a nonzero count.
        If oCx1SelectEd.Count > 0 Then
            isOk = True
        Else
            isOk = False
        End If
    End Sub

    Private Sub ShowItem(ByVal oRow As ItemGCanSelect)
        oRow.Parent.DrawMe(Me.oGroup.GetGraphics, True)
        Me.oGroup.DrawMe()
    End Sub
    Private Sub SelectAdd()
        If oGroup.Page.SelectRow Is Nothing Then Exit Sub
        ' The selected row's first item is the ItemGCanSelect that receives the change.
        Dim oItem As ItemGCanSelect = CType(oGroup.Page.SelectRow.Items(0), ItemGCanSelect)
        oItem.MakeAdd()
        ShowNow()
        ' The parent header is redrawn after the child so that the group's display follows the new
        ' count.
        ShowItem(oItem.MyFather)
        MakeState()
    End Sub
    Private Sub SelectSub()
        If oGroup.Page.SelectRow Is Nothing Then Exit Sub
        Dim oItem As ItemGCanSelect = CType(oGroup.Page.SelectRow.Items(0), ItemGCanSelect)
        oItem.MakeSub()
        ShowNow()
        ShowItem(oItem.MyFather)
        MakeState()
    End Sub
    '计算如果超数则不显示
    Private Sub MakeState()
        Dim nNum As Int16 = GetIhave()
        If nNum >= oCx.CstA0.selectrow.value Then
            MakeDisable()
        Else
            MakeEnabled()
        End If
    End Sub
    ''' <summary>
    ''' This counts used groups, not total quantity: a header with SelectNum 5 still adds only 1.
    ''' </summary>
    Private Function GetIhave() As Int16
        Dim nNum As Int16 = 0
        For Each oItem As ItemGCanSelect In oGroup.Items
            If oItem.isRoot Then
                If oItem.SelectNum >= 1 Then
                    nNum += 1
                End If
            End If
        Next
        Return nNum
    End Function
    '使不可选状态
    Private Sub MakeDisable()
        ' Headers that already have a count stay enabled, so the user can still lower them.
        For Each oItem As ItemGCanSelect In oGroup.Items
            If oItem.isRoot Then
                If oItem.SelectNum = 0 Then
                    oItem.isDisable = True
                    ShowItem(oItem)
                End If
            End If
        Next
    End Sub
    '使可选状态
    Private Sub MakeEnabled()
        For Each oItem As ItemGCanSelect In oGroup.Items
            If oItem.isRoot Then
                oItem.isDisable = False
                ShowItem(oItem)
            End If
        Next
    End Sub


    Private Sub pShow_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pShow.Paint
        If oGroup Is Nothing Then
            Exit Sub
        End If
        ' The page is sized from pShow, the area it draws in.
        oGroup.Page.Height = Me.pShow.Height - 1
        oGroup.Page.Width = Me.pShow.Width - 1
        oGroup.DrawMe()
    End Sub

    ''' <summary>
    ''' Closing through this button has the same effect as Escape: the list is empty and isOk stays
    ''' as it was.
    ''' </summary>
    Private Sub butt_Esc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butt_Esc.Click
        oCx1SelectEd.Clear()
        Me.Close()
    End Sub

    Private Sub butt_Up_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butt_Up.Click
        oGroup.SelectUpRow()
    End Sub

    ''' <summary>
    ''' MicroLabel1 through MicroLabel4 do the same as Down, +, - and Enter.
    ''' </summary>
    Private Sub MicroLabel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MicroLabel1.Click
        oGroup.SelectDownRow()
    End Sub

    Private Sub MicroLabel2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MicroLabel2.Click
        SelectAdd()
    End Sub

    Private Sub MicroLabel3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MicroLabel3.Click
        SelectSub()
    End Sub

    Private Sub MicroLabel4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MicroLabel4.Click
        ' The list is built before the form closes so the caller finds it filled.
        YesOk()
        Me.Close()
    End Sub
End Class
