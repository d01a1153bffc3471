' Builds a keyboard- and touch-driven selection dialog on top of an ObjGroup that draws into the
' pShow panel. On load, InitData creates the group and page and wires its draw events, then
' MakeShow adds one root row for each entry in oCx.Cst1, each followed by one child row per
' comma-separated code in its spz value. Up/Down, the plus and minus keys and the label buttons
' move the selection and change the count on the selected row. After each change, MakeState
' compares the number of chosen root rows with Cst0.selectrow.value and disables or re-enables
' root rows. Enter or MicroLabel4 runs YesOk, which writes the chosen rows into oCx1SelectEd and
' sets isOk before the form closes. Callers must set oCx and oCx1SelectEd before showing the form,
' then read isOk and oCx1SelectEd afterwards.
Imports TouchPro
Imports ObjBitMapGroup
Imports seaPosTableInfo
Imports CxCritical
Public Class SelectZs
    Private oGroup As ObjBitMapGroup.ObjGroup
    Private oPage As ObjBitMapGroup.Page
    ''' <summary>
    ''' Result list filled by YesOk; it is cleared rather than created there, so the caller must
    ''' supply an instance.
    ''' </summary>
    Public oCx1SelectEd As List(Of seaPosTableInfo.Cx1Selected)
    ''' <summary>
    ''' When nonzero, ProcessCmdKey compares it against the key code and it replaces Escape and N as
    ''' the close key.
    ''' </summary>
    Public CancKey As Integer = 0
    Public oCx As Critical = Nothing
    Private _SelectZu As Short = 0
    Property SelectZu() As Short
        Get
            Return Me._SelectZu
        End Get
        Set(ByVal value As Short)
            Me._SelectZu = value
        End Set
    End Property

    ''' <summary>
    ''' Reset to False by InitData, so closing without YesOk leaves it False.
    ''' </summary>
    Public isOk As Boolean = False
    Private Sub InitData()
        isOk = False
        Me.oGroup = New ObjBitMapGroup.ObjGroup(pShow)
        Me.oPage = New ObjBitMapGroup.Page
        ' Removing each handler before adding it keeps it attached once if InitData runs again.
        RemoveHandler oGroup.ERowDrawme, AddressOf Me.RowDraw
        AddHandler oGroup.ERowDrawme, AddressOf Me.RowDraw
        RemoveHandler Me.oGroup.EPageDrawme, AddressOf Me.PageDraw
        AddHandler Me.oGroup.EPageDrawme, AddressOf Me.PageDraw
        RemoveHandler oGroup.EDrawSelectRow, AddressOf Me.SelectDraw
        AddHandler oGroup.EDrawSelectRow, AddressOf Me.SelectDraw
        RemoveHandler oGroup.ERowIfAdd, AddressOf Me.RowIfAdd
        AddHandler oGroup.ERowIfAdd, AddressOf Me.RowIfAdd
        RemoveHandler oGroup.ERowIfAdd, AddressOf Me.RowIfAdd
        AddHandler oGroup.ERowIfAdd, AddressOf Me.RowIfAdd
        RemoveHandler oGroup.ELastDrawMe, AddressOf Me.LastDraw
        AddHandler oGroup.ELastDrawMe, AddressOf Me.LastDraw
        Me.oPage.x = 0
        Me.oPage.y = 0
        Me.oPage.Parent = Me.oGroup
        Me.oPage.RowColSpace = 0
        Me.oPage.RowTopSpace = 0
        Me.oGroup.ItemAutoWidth = False
        Me.oGroup.OnePageShow = True
        Me.oGroup.Page = oPage
        ' Lets pending window messages be processed before the items are built.
        Application.DoEvents()

        Me.oGroup.Items.Clear()
        Me.MakeShow()
    End Sub
    Private Sub LastDraw(ByVal e As Graphics)

    End Sub

    Public Sub RowDraw(ByVal e As Graphics, ByRef dDrawme As Boolean)
        ' Always sets the ByRef flag to False; ObjGroup decides what that flag means.
        dDrawme = False
    End Sub
    Public Sub PageDraw(ByVal e As Graphics, ByRef dDrawme As Boolean)
        dDrawme = False
    End Sub
    Public Sub RowIfAdd(ByVal sender As Object, ByRef dAdd As Boolean)
    End Sub
    Public Sub SelectDraw(ByVal e As Graphics, ByRef dDrawme As Boolean, ByRef Bm As Bitmap, ByVal oSender As RowClass)

        ' The bitmap handed over by the group is disposed and the caller's reference cleared
        ' through ByRef, and the selected row is then drawn straight onto the group's graphics.
        Bm.Dispose()
        Bm = Nothing
        Me.ShowNow()
    End Sub

    Private Sub ShowNow()
        ' Assumes a row is selected; both callers reach this only when SelectRow exists.
        oGroup.Page.SelectRow.DrawMe(oGroup.GetGraphics, True)
    End Sub

    Private Sub MakeShow()
        Dim oCstInfo As seaPosTableInfo.cst1Info

        Dim oRow As ItemCanSelect = Nothing
        Dim oMysp As ItemCanSelect = Nothing
        Dim RectX As New Rectangle
        Dim i As Integer
        Dim ii As Integer
        Dim oSpnoZu() As String
        Dim oSpno As String
        i = 1
        ii = 1
        Dim SsTh As String = ""
        Dim se As String = Me.oCx.GetCxMode("MODE")
        ' The label shows the limit taken from Cst0.selectrow.value together with the mode text
        ' from GetCxMode.
        Me.labSM.Text = "即可享受以下【" & Me.oCx.Cst0.selectrow.value.ToString & "】项" & se
        RectX = New Rectangle
        ' The page is kept one pixel smaller than the panel, and pShow_Paint repeats this on every
        ' repaint.
        Me.oPage.Width = Me.pShow.Width - 1
        Me.oPage.Height = Me.pShow.Height - 1
        oGroup.ClearAll()
        For Each oCstInfo In Me.oCx.Cst1
            ' An empty spz still yields one empty code, so every root row gets at least one child.
            oSpnoZu = oCstInfo.spz.value.ToString.Split(",")
            oRow = New ItemCanSelect
            ' Root rows are numbered 1, 2, 3 across Cst1, while ii restarts at 1 for each root's
            ' children. For "A,B,C", the children get Xh 1 to 3 and C is marked isLast.
            oRow.Xh = i
            i += 1
            ii = 1
            oRow.isRoot = True
            oRow.x = 0
            oRow.Width = Me.oPage.Width
            oRow.Height = 34
            oRow.isLine = True
            oRow.AllowSelect = False
            Me.oGroup.AddItem(oRow)
            ' RectX is read after AddItem and then grows by 27 per child, so a root with three
            ' children gets a ZRect height of 34 + 81 = 115.
            RectX.X = oRow.x
            RectX.Y = oRow.y
            RectX.Width = oRow.Width
            RectX.Height = oRow.Height
            oRow.HaveSon = True
            oRow.oCx = oCstInfo
            For Each oSpno In oSpnoZu
                oMysp = New ItemCanSelect
                oMysp.Xh = ii
                If ii = oSpnoZu.Length Then
                    oMysp.isLast = True
                End If
                ii += 1
                oMysp.oSelectInfo = Me.oCx.GetCs1SpSelect(SsTh, oSpno, oCstInfo)
                oMysp.isRoot = False
                oMysp.MyFather = oRow
                ' The child's text is whatever SsTh holds after the GetCs1SpSelect call.
                oMysp.Text = SsTh
                oMysp.x = 0
                oMysp.Width = Me.oPage.Width
                oMysp.Height = 27
                oMysp.oCx = oCstInfo
                Me.oGroup.AddItem(oMysp)
                RectX.Height += oMysp.Height

            Next
            oRow.ZRect = RectX
        Next
        Me.oGroup.LoadData()
        Me.oGroup.SelectLastRow()
    End Sub

    Private Sub SelectZs_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.InitData()
    End Sub
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' KeyCode drops the modifier bits, so a combination such as Shift+N still counts as N.
        Dim ev As New KeyEventArgs(keyData Or Control.ModifierKeys)
        If ev.KeyCode = Keys.Up Then
            Me.oGroup.SelectUpRow()
        End If
        If ev.KeyCode = Keys.Down Then
            Me.oGroup.SelectDownRow()
        End If
        If Me.CancKey <> 0 Then
            If ev.KeyCode = Me.CancKey Then
                Me.Close()
                Return False
            End If
        Else
            If ev.KeyCode = Keys.Escape Or ev.KeyCode = Keys.N Then
                Me.Close()
                Return False
            End If
        End If
        If ev.KeyCode = Keys.Add Then
            Me.SelectAdd()
        End If
        If ev.KeyCode = Keys.Subtract Then
            Me.SelectSub()
        End If
        If ev.KeyCode = Keys.Enter Then
            Me.YesOk()
            Me.Close()
            Return False
        End If
        ' Every path returns False, so keys are also passed on to normal processing.
        Return False
    End Function
    Private Sub YesOk()
        Dim oRow As ItemCanSelect
        ' Rows without oSelectInfo are skipped, and MakeShow only sets oSelectInfo on child rows.
        Me.oCx1SelectEd.Clear()
        Dim oInfo As seaPosTableInfo.Cx1Selected
        For Each oRow In Me.oGroup.Items
            If oRow.oSelectInfo IsNot Nothing Then
                If oRow.SelectNum <> 0 Then
                    oInfo = New seaPosTableInfo.Cx1Selected
                    oInfo.nCanuseSl = oRow.SelectNum
                    oInfo.nCxsl = oRow.oSelectInfo.nCxsl
                    oInfo.nMoney = oRow.oSelectInfo.nMoney
                    oInfo.sSpno = oRow.oSelectInfo.sSpno
                    ' Quantity is the chosen count times the per-unit quantity, for example 2 × 3
                    ' = 6.
                    oInfo.nSl = oRow.SelectNum * oRow.oSelectInfo.nCxsl
                    Me.oCx1SelectEd.Add(oInfo)
                End If
            End If
        Next
        If Me.oCx1SelectEd.Count > 0 Then
            Me.isOk = True
        Else
            Me.isOk = False
        End If

    End Sub
    Private Sub ShowItem(ByVal oRow As ItemCanSelect)
        oRow.Parent.DrawMe(Me.oGroup.GetGraphics, True)
        Me.oGroup.DrawMe()
    End Sub
    Private Sub SelectAdd()
        If Me.oGroup.Page.SelectRow Is Nothing Then
            Return
        End If
        Dim Myrow As ItemCanSelect
        ' The selected row's first item is taken as the ItemCanSelect whose count changes.
        Myrow = CType(Me.oGroup.Page.SelectRow.Items(0), ItemCanSelect)
        Myrow.MakeAdd()
        Me.ShowNow()
        ' The parent of the selected item is redrawn so that any change on the root row becomes
        ' visible.
        Me.ShowItem(Myrow.MyFather)
        Me.MakeState()
        Me.oGroup.DrawSelectRow()
        Me.oGroup.DrawMe()

    End Sub
    Private Sub SelectSub()
        If Me.oGroup.Page.SelectRow Is Nothing Then
            Return
        End If
        Dim Myrow As ItemCanSelect
        Myrow = CType(Me.oGroup.Page.SelectRow.Items(0), ItemCanSelect)
        Myrow.MakeSub()
        Me.ShowNow()
        Me.ShowItem(Myrow.MyFather)
        Me.MakeState()
        Me.oGroup.DrawSelectRow()
        Me.oGroup.DrawMe()
    End Sub
    Private Sub MakeState()
        Dim i As Short = Me.GetIhave
        ' With a limit of 2, once two root rows have a count, every root still at zero is
        ' disabled. Chosen roots stay enabled, so their counts can still be lowered.
        If i >= Me.oCx.Cst0.selectrow.value Then
            Me.MakeDisable()
        Else
            Me.MakeEnabled()
        End If
    End Sub
    Private Function GetIhave() As Short
        Dim oRow As ItemCanSelect
        Dim Have As Short = 0
        For Each oRow In oGroup.Items
            If oRow.isRoot Then
                ' A root counts once, whatever its SelectNum is above zero.
                If oRow.SelectNum >= 1 Then
                    Have += 1
                End If
            End If
        Next
        Return Have
    End Function


    Private Sub MakeDisable()
        Dim oRow As ItemCanSelect
        For Each oRow In oGroup.Items
            If oRow.isRoot Then
                If oRow.SelectNum = 0 Then
                    oRow.isDisable = True
                    Me.ShowItem(oRow)
                End If
            End If
        Next
    End Sub

    Private Sub MakeEnabled()
        Dim oRow As ItemCanSelect
        For Each oRow In oGroup.Items
            If oRow.isRoot Then
                ' Every root row is re-enabled, including rows that were never disabled.
                oRow.isDisable = False
                Me.ShowItem(oRow)
            End If
        Next
    End Sub

    Private Sub pShow_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pShow.Paint
        ' Paint can arrive before InitData has created the group.
        If Me.oGroup Is Nothing Then
            Return
        End If
        ' Resizing the page on each paint keeps it matched to the panel after layout changes.
        Me.oGroup.Page.Height = Me.pShow.Height - 1
        Me.oGroup.Page.Width = Me.pShow.Width - 1
        Me.oGroup.DrawMe()
    End Sub

    Private Sub butt_Up_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butt_Up.Click
        Me.oGroup.SelectUpRow()
    End Sub

    Private Sub MicroLabel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MicroLabel1.Click
        Me.oGroup.SelectDownRow()

    End Sub

    Private Sub butt_Esc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butt_Esc.Click
        Me.Close()
    End Sub

    Private Sub MicroLabel2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MicroLabel2.Click
        ' Same path as the plus key in ProcessCmdKey.
        SelectAdd()
    End Sub

    Private Sub MicroLabel3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MicroLabel3.Click
        Me.SelectSub()
    End Sub


    Private Sub MicroLabel4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MicroLabel4.Click
        ' Same as Enter: results are collected, then the form closes.
        YesOk()
        Me.Close()
    End Sub
End Class
