' Lists the Critical entries of oCxs that match the current sale item and starts the one the user
' picks. ReShow walks oCxs backwards and keeps entries whose RowIfAdd passes. Each kept entry
' becomes a CxItemV2 in Ig and is also added to Items. ShowNow then raises ShowCx with whether
' anything was added. MakeCxslAfter reads the same oXsNow and oCxs, so both must be set before it
' or ReShow runs; it may show the SelectCx and SelectZs dialogs before raising StartCx.
Imports ObjBitMapGroup
Imports XsClass
Imports CxCritical
Imports seaPosTableInfo
Imports ParaInfoClass
Public Class CxLShow
    Private oGroup As ObjGroup
    ''' <summary>
    ''' Items holds the Critical of every CxItemV2 added to Ig, in the same order, so DeleteItem and
    ''' Clear can keep the two in step.
    ''' </summary>
    Private Items As List(Of Critical)

    Private oPage As Page
    Private _oXsNow As XsItemInfo

    Public oParent As Panel = Nothing
    Public oCxs As Criticals

    Public Sub New()
        InitializeComponent()
        ' InitializeComponent runs first so the designer-made controls exist before InitData
        ' builds the group and page.
        InitData()
    End Sub

    ''' <summary>
    ''' Xs.spno.value of this item is the key that both RowIfAdd and MakeCxslAfter test each
    ''' Critical against.
    ''' </summary>
    Public Property oXsNow() As XsItemInfo
        Get
            Return _oXsNow
        End Get
        Set(ByVal value As XsItemInfo)
            _oXsNow = value
        End Set
    End Property
#Region "Variant"

#End Region

#Region "Funtion"
    ''' <summary>
    ''' AddItem gives every CxItem this height; its odd and even branches set the same value.
    ''' </summary>
    Dim ItemHeight As Integer = 80
    Dim ItemWidth As Integer = 100
    Private ItemBitmap As Bitmap
    Private ItemSelectBitMap As Bitmap
#End Region

#Region "Form Event"
    Private Sub CxLShow_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

#End Region

#Region "Init Data"
    Private Sub InitData()
        oGroup = New ObjGroup(Me)
        ' Each AddHandler is preceded by its RemoveHandler, so calling InitData again does not
        ' attach a handler twice.
        RemoveHandler oGroup.ERowDrawme, AddressOf Me.RowDraw
        AddHandler oGroup.ERowDrawme, AddressOf Me.RowDraw
        RemoveHandler oGroup.EPageDrawme, AddressOf Me.PageDraw
        AddHandler oGroup.EPageDrawme, AddressOf Me.PageDraw
        RemoveHandler oGroup.EDrawSelectRow, AddressOf Me.SelectDraw
        AddHandler oGroup.EDrawSelectRow, AddressOf Me.SelectDraw
        oPage = New Page
        oPage.x = 0
        oPage.y = 0
        oPage.Parent = oGroup
        oPage.RowColSpace = 0
        oPage.RowTopSpace = 0
        oGroup.ItemAutoWidth = True
        oGroup.OnePageShow = True
        oGroup.Page = oPage
        Items = New List(Of Critical)
    End Sub
#End Region

#Region "Refresh"
    ''' <summary>
    ''' The field is public, so writing it directly skips the ShowCx event that the dShow setter
    ''' raises.
    ''' </summary>
    Public _dShow As Boolean = False
    Public oPara As ParaInfo = Nothing
    Public Sub ShowNow()
        ' dShow is True exactly when Ig holds at least one item, and the setter raises ShowCx on
        ' every call, even when the value is unchanged.
        If Ig.Items.Count > 0 Then
            dShow = True
        Else
            dShow = False
        End If
    End Sub
    Public Event ShowCx(ByVal dShow As Boolean)
    Public Property dShow() As Boolean
        Get
            Return _dShow
        End Get
        Set(ByVal value As Boolean)
            _dShow = value
            RaiseEvent ShowCx(value)
        End Set
    End Property

    Public Sub ReShow()
        If oXsNow Is Nothing Then Return
        If Ig Is Nothing Then
            Return
        End If
        ' Items and Ig are both emptied before the rebuild, so a refresh never keeps rows from an
        ' earlier sale item.
        Items.Clear()
        Ig.Clear()
        Dim iIndex As Short = 0
        Dim i As Integer
        Dim oCritical As Critical = Nothing
        ' The loop runs from the last entry to the first, so rows appear in reverse order. iIndex
        ' counts every visited entry, matched or not. With 5 entries where only the 2nd and 4th
        ' match, the progress texts are "2/5" and then "4/5".
        For i = oCxs.Items.Count - 1 To 0 Step -1
            oCritical = oCxs.Items.Item(i)
            iIndex = iIndex + 1
            If Me.RowIfAdd(oCritical) Then
                RaiseEvent ShowAnything(iIndex.ToString & "/" & oCxs.Items.Count.ToString)
                AddItemV2(oCritical)
            End If
        Next
        ShowNow()
        RaiseEvent ShowAnythingEnd("")
    End Sub
    ''' <summary>
    ''' Returns False for a missing entry or no current item; otherwise it leaves the test to
    ''' sender.SpInMe with the current spno.
    ''' </summary>
    Public Function RowIfAdd(ByVal sender As Critical) As Boolean

        If sender Is Nothing Then
            Return False '参数错误
        End If

        If oXsNow Is Nothing Then
            Return False '参数错误
        End If
        Return sender.SpInMe(oXsNow.Xs.spno.value)
    End Function
    Public Sub ReloadCx()
        ReShow()
    End Sub
#End Region
#Region "Add Item V2"
    Public Sub AddItemV2(ByVal oCx As CxCritical.Critical)
        Dim c As New CxItemV2
        c.oCx = oCx
        ' oCx is set before the item goes into Ig, and SetValue runs only after it is added.
        Ig.Additem(c)
        c.SetValue()
        Items.Add(oCx)
    End Sub
#End Region
#Region "Add a Item"

    Dim _Ai As Single = 255
    Dim _LastA As Single = 60
    Dim _Dj As Boolean = True
    Public Sub AddItem(ByVal oCx As Critical)
        ' The page is resized to the control's size minus one pixel on every add. The item goes
        ' into oGroup, not into Ig or Items.
        oPage.Height = Me.Height - 1
        oPage.Width = Me.Width - 1
        Dim i As New CxItem
        i.oCx = oCx
        If oGroup.GetCount Mod 2 = 1 Then
            i.Height = ItemHeight

        Else
            i.Height = ItemHeight
        End If
        i.BackImage = ItemBitmap
        i.BackSelectImage = ItemSelectBitMap
        oGroup.AddItem(i)
    End Sub
#End Region
#Region "Delete a Item"
    Public Sub DeleteItem(ByVal oCx As Critical)
        ' Exit For follows each Remove because changing a collection inside its own For Each loop
        ' throws on the next step. Only the first matching Critical and its first row in Ig are
        ' removed.
        Timer1.Enabled = False
        For Each oC As Critical In Items
            If oC.Equals(oCx) Then
                For Each o As Object In Ig.Items
                    If o.ocx.Equals(oC) Then
                        Ig.Items.Remove(o)
                        Exit For
                    End If
                Next
                Items.Remove(oC)
                Exit For
            End If

        Next
    End Sub

    ''' <summary>
    ''' oCx is ignored; the call only re-evaluates ShowNow.
    ''' </summary>
    Public Sub HavedItem(ByVal oCx As Critical)
        ShowNow()
        Return

    End Sub
#End Region

    Public Sub ClearoGroup()
        ' Only oGroup is emptied; Items and Ig keep their contents.
        oGroup.Items.Clear()
    End Sub

#Region "MakeCxsl"
    Public Event StartCx(ByVal oCx As Critical, ByVal oCx0SelectEd As List(Of Cx0Selected), ByVal oCx1SelectEd As List(Of Cx1Selected))
    Public Event CxFinish()
    Public Event ShowAnything(ByVal sString As String)
    Public Event ShowAnythingEnd(ByVal sString As String)
    '促销有可能会有很长  所以
    Public Sub MakeCxslAfter()

        ' i counts entries that are both IsOk and dSelect, and oCxT ends as the last such entry.
        Dim i As Integer = 0
        Dim oCxT As Critical = Nothing
        Dim oCx0Selected As List(Of Cx0Selected) = Nothing
        Dim oCx1Selected As List(Of Cx1Selected) = Nothing
        For Each oCritical As Critical In oCxs.Items
            ' dSelect is rewritten for every entry. It is True when the spno is in Cst0. Otherwise
            ' it is True only when the mode is "其他降价" and the spno is in Cst1.
            If oCritical.SpInCst0(oXsNow.Xs.spno.value) Then
                oCritical.dSelect = True
            Else
                oCritical.dSelect = False
                If oCritical.GetCxMode("MODE") = "其他降价" Then
                    If oCritical.SpInCst1(oXsNow.Xs.spno.value) Then
                        oCritical.dSelect = True
                    End If

                End If
            End If
            If oCritical.IsOk And oCritical.dSelect Then
                i = i + 1

                oCxT = oCritical
            End If
        Next
        ' With more than one candidate the user chooses in SelectCx. Cancelling, which leaves
        ' oSelectCx Nothing, returns without starting. A choice sets i to 1. If the dialog throws,
        ' i stays above 1 and the empty branch below starts nothing.
        If i > 1 Then
            Dim oSelectCx As New SelectCx
            Try
                oSelectCx.CancKey = Canckey
                oSelectCx.oCxs = oCxs
                ' The dialog is centred on the parent form: a 600-high form and a 200-high dialog
                ' give Top = 200.
                oSelectCx.Top = (Me.ParentForm.Height - oSelectCx.Height) / 2
                oSelectCx.Left = (Me.ParentForm.Width - oSelectCx.Width) / 2
                oSelectCx.ShowDialog()
                If oSelectCx.oSelectCx Is Nothing Then
                    Return
                Else
                    oCxT = oSelectCx.oSelectCx
                    i = 1
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
            Finally
                If oSelectCx IsNot Nothing Then
                    oSelectCx.Dispose()
                End If
            End Try
        End If
        If oCxT Is Nothing Then
            Return
        End If
        If i > 1 Then

        Else
            ' The lists are built before SelectZs opens, and the dialog gets the same oCx1Selected
            ' object that StartCx later passes on.
            oCx0Selected = oCxT.MakeCx0Selected()
            oCx1Selected = oCxT.MakeCx1Selected()
            ' Only mode "赠送" can open SelectZs, and only when ZsIfShowSelect allows it.
            If oCxT.GetCxMode("MODE") = "赠送" Then

                If ZsIfShowSelect(oCxT) Then
                    Dim oFm As New SelectZs
                    Try
                        oFm.oCx = oCxT
                        oFm.oCx1SelectEd = oCx1Selected
                        oFm.Top = (Me.ParentForm.Height - oFm.Height) / 2
                        oFm.Left = (Me.ParentForm.Width - oFm.Width) / 2
                        oFm.ShowDialog()
                        ' A dialog closed with isOK False stops the start. If the dialog
                        ' throws, the message is shown and nothing starts.
                        If oFm.isOK = False Then
                            Return
                        End If
                    Catch ex As Exception
                        MsgBox(ex.Message)
                        Return
                    Finally
                        If Not oFm Is Nothing Then
                            oFm.Dispose()
                        End If
                    End Try
                End If
            End If

            If Not oCxT Is Nothing Then
                RaiseEvent StartCx(oCxT, oCx0Selected, oCx1Selected)
            End If
            Return
        End If
    End Sub

    Private Function ZsIfShowSelect(ByVal oCx As Critical) As Boolean
        ' Returns True when Cst1 has more rows than selectrow, or when GetIfHaveAddMoney is True.
        ' Otherwise it returns False only when the summed select number has reached the spno
        ' count. For example, with rows 2, selectrow 2, sum 3 and count 3 it returns False; with
        ' sum 1 it returns True.
        If oCx.GetRowsCst1 > oCx.Cst0.selectrow.value Then

            Return True

        ElseIf oCx.GetIfHaveAddMoney() Then

            Return True
        ElseIf (oCx.GetRowsCst1 <= oCx.Cst0.selectrow.value) Then
            If Not (oCx.GetSumCst1SelectNum < oCx.GetCountCst1Spno) Then

                Return False

            End If

        End If
        Return True
    End Function
#End Region
#Region "ChangedItem"
    Public Sub ChangedItem(ByVal oCx As Critical)

        ' Nothing is redrawn while the page has no selected row.
        If oGroup.Page.SelectRow Is Nothing Then
            Return
        End If
        For Each o As CxItem In oGroup.Items
            If o.oCx.Equals(oCx) Then
                '不等才抢刷新
                If Not o.Parent.Equals(oGroup.Page.SelectRow) Then
                    o.Parent.DrawMe(oGroup.GetGraphics, True)
                    Return
                End If

            End If
        Next
    End Sub
#End Region
    Public Sub Clear()
        ' Both lists are emptied together, but no ShowCx event is raised.
        Items.Clear()
        Ig.Clear()
    End Sub

    ''' <summary>
    ''' Passed to SelectCx as CancKey, with -1 as the default.
    ''' </summary>
    Public Property Canckey() As Integer = -1
#Region "Oncx"
    Private Sub CxLShow_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
    End Sub
#End Region
#Region "绘制图片事件"
    Public Sub RowDraw(ByVal e As Graphics, ByRef dDrawme As Boolean)
        ' These handlers hand False back to ObjGroup through the ByRef flag.
        dDrawme = False
    End Sub
    Public Sub PageDraw(ByVal e As Graphics, ByRef dDrawme As Boolean)
        dDrawme = False
    End Sub
    Public Sub SelectDraw(ByVal e As Graphics, ByRef dDrawme As Boolean, ByRef Bm As Drawing.Bitmap, ByVal oSender As ObjBitMapGroup.RowClass)
        ' The bitmap is disposed, and the caller's reference is cleared through ByRef.
        Bm.Dispose()
        Bm = Nothing
    End Sub
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
    End Sub
#End Region
    ''' <summary>
    ''' Item向上滚动
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub MoveUp()
        ' Both scroll methods act on oGroup, the group filled by AddItem, not on Ig, which ReShow
        ' fills.
        oGroup.SelectUpRow()
    End Sub
    ''' <summary>
    ''' Item向下滚动
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub MoveNext()
        oGroup.SelectDownRow()
    End Sub

End Class
