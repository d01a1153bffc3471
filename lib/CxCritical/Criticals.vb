Imports MicrocodeShared.MicrocodeStrIoClass

''' <summary>
''' The item promotions of the current sale. The rules (tables cst0, cst1 of the goods store) are read when the
''' first item of a sale comes. Each item added (AddItem) lights the promotions it takes part in (Items, in the
''' order they came; sale lines keep the index) and counts its units there; a deleted line gives its units back
''' (MakeCxSl) and a promotion left with none goes.
''' </summary>
Public Class Criticals
    Public Event _Cst0Added(ByVal oCx As Critical, ByVal iNow As Integer, ByVal iAll As Integer, ByVal dbIsOpened As Boolean)
    Public Event _Cst0ShowEnd()
    Public Event _Cst0Start()
    Public Event _Cst0Deleted(ByVal oCx As Critical)
    Public Event _Cst0Changed(ByVal oCx As Critical)
    Public Event _Cst0Clear()
    Public Event _Cst0HaveD(ByVal oCx As Critical)
    Public Event _MakeCxslAfter()

    Public Property Items As New List(Of Critical)
    Private _Acc As DbFactory.DbFactory
    Private _All As List(Of Critical)
    Private _Sp As DataTable
    Private _Sc As String = ""

    Public Sub SetDataTable(ByVal oAcc As DbFactory.DbFactory)
        _Acc = oAcc
        _All = Nothing
        _Sp = Nothing
    End Sub

    ''' <summary>New sale: no promotion is lit; the rules are read again with the next item.</summary>
    Public Sub Clear()
        Items.Clear()
        _All = Nothing
        _Sp = Nothing
        RaiseEvent _Cst0Clear()
    End Sub

    Private Sub LoadRules()
        _Acc.SetMode(IAccSqliteInterFace.E_SetMode.销售)
        Dim dCst1 As DataTable = _Acc.GetDataTable("select * from cst1", "cst1")
        Dim oCst0 As cst0Info
        Dim oCst1 As List(Of cst1Info)
        _All = New List(Of Critical)
        For Each dRow As DataRow In _Acc.GetDataTable("select * from cst0", "cst0").Rows
            oCst0 = New cst0Info
            oCst0.Convert(dRow)
            oCst1 = New List(Of cst1Info)
            For Each dRow1 As DataRow In dCst1.Rows
                If dRow1("id").ToString = CStr(oCst0.id.value) Then oCst1.Add(Cst1Of(dRow1))
            Next
            _All.Add(New Critical(oCst0, oCst1, Me))
        Next
    End Sub
    Private Shared Function Cst1Of(ByVal dRow As DataRow) As cst1Info
        Dim oCst1 As New cst1Info
        oCst1.Convert(dRow)
        Return oCst1
    End Function

    ''' <summary>sSpno x nSl was added to the sale of store sSc (oUseTable: the sale's NOWUSE table, not needed here).</summary>
    Public Sub AddItem(ByVal sSc As String, ByVal sSpno As String, ByVal nSl As Decimal, ByVal oUseTable As DataTable)
        _Sc = sSc
        Dim bLoad As Boolean = _All Is Nothing
        If bLoad Then LoadRules()
        RaiseEvent _Cst0Start()
        Dim sNow As String = Format(Now, "yyyy-MM-dd")
        Dim sTime As String = Format(Now, "HH:mm:ss")
        Dim oHit As New List(Of Critical)
        For Each oCx As Critical In _All
            If oCx.SpInMe(sSpno) AndAlso (Items.Contains(oCx) OrElse oCx.IsValid(sSc, sNow, sTime)) Then oHit.Add(oCx)
        Next
        For i As Integer = 0 To oHit.Count - 1
            oHit(i).AddSl(sSpno, nSl)
            If Items.Contains(oHit(i)) Then
                RaiseEvent _Cst0HaveD(oHit(i))
            Else
                Items.Add(oHit(i))
                RaiseEvent _Cst0Added(oHit(i), i + 1, oHit.Count, bLoad)
            End If
        Next
        RaiseEvent _Cst0ShowEnd()
        RaiseEvent _MakeCxslAfter()
    End Sub

    ''' <summary>nSl units of sSpno came or (negative) went; _MakeCxslAfter (apply promotions) follows only an addition.</summary>
    Public Sub MakeCxSl(ByVal sSpno As String, ByVal nSl As Decimal, ByVal oUseTable As DataTable, ByVal dFlag As Boolean)
        Dim oCx As Critical
        For i As Integer = Items.Count - 1 To 0 Step -1
            oCx = Items(i)
            If Not oCx.SpInMe(sSpno) Then Continue For
            oCx.AddSl(sSpno, nSl)
            If oCx.TotalSl() <= 0 Then
                Items.RemoveAt(i)
                oCx.ClearSl()
                RaiseEvent _Cst0Deleted(oCx)
            Else
                RaiseEvent _Cst0Changed(oCx)
            End If
        Next
        If nSl > 0 Then RaiseEvent _MakeCxslAfter()
    End Sub

    Friend Sub Changed(ByVal oCx As Critical)
        RaiseEvent _Cst0Changed(oCx)
    End Sub

    ''' <summary>Row of item sSpno in sc0 (the sale's store first), Nothing when unknown.</summary>
    Friend Function GetSp(ByVal sSpno As String) As DataRow
        If _Sp Is Nothing Then
            _Acc.SetMode(IAccSqliteInterFace.E_SetMode.销售)
            _Sp = _Acc.GetDataTable("select spno,mc,lsj,no1 from sc0", "sc0")
        End If
        Dim dRows As DataRow() = _Sp.Select("spno='" & sSpno.Replace("'", "''") & "'")
        For Each dRow As DataRow In dRows
            If dRow("no1").ToString = _Sc Then Return dRow
        Next
        If dRows.Length = 0 Then Return Nothing
        Return dRows(0)
    End Function
    Friend Function GetLsj(ByVal sSpno As String) As Decimal
        Dim dRow As DataRow = GetSp(sSpno)
        If dRow Is Nothing Then Return 0
        Return Val(dRow("lsj").ToString)
    End Function

    ''' <summary>Section [Criticals] of the suspended-sale file: one key per lit promotion, in Items order.</summary>
    Public Sub SaveToFile(ByVal sFile As String)
        For i As Integer = 0 To Items.Count - 1
            GetS.WIni(sFile, "Criticals", "Critical" & i, Items(i).SaveString())
        Next
    End Sub

    ''' <summary>Lights again the promotion saved under sKey, with its counts, at the end of Items.</summary>
    Public Sub LoadFromFile(ByVal sFile As String, ByVal sSection As String, ByVal sKey As String)
        Dim sParts As String() = GetS.RIni(sFile, sSection, sKey, "").Split(";"c)
        If _All Is Nothing Then LoadRules()
        Dim oCx As Critical = Nothing
        For Each oRule As Critical In _All
            If oRule.Id = sParts(0) Then
                oCx = oRule
                Exit For
            End If
        Next
        If oCx Is Nothing Then
            ' The rule is gone from the store: keep a bare promotion so the sale lines' indexes still hold.
            Dim oCst0 As New cst0Info
            oCst0.id.value = sParts(0)
            oCx = New Critical(oCst0, New cst1Info() {}, Me)
        End If
        Dim sValues As String()
        For k As Integer = 1 To sParts.Length - 1
            sValues = sParts(k).Split(","c)
            oCx.SetSl(sValues(0), Val(sValues(1)), Val(sValues(2)))
        Next
        Items.Add(oCx)
    End Sub
End Class
