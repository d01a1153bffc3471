Imports MicrocodeShared.MicrocodeStrIoClass

''' <summary>
''' The item promotions of the current sale. The rules (tables cst0, cst1 of the goods store) are read when the
''' first item of a sale comes. Each item added (AddItem) lights the promotions it takes part in (Items, in the
''' order they came; sale lines keep the index) and counts its units there; a deleted line gives its units back
''' (MakeCxSl) and a promotion left with none goes.
''' </summary>
Public Class Criticals
    Public Event _Cst0Added(oCx As Critical, iNow As Integer, iAll As Integer, dbIsOpened As Boolean)
    Public Event _Cst0ShowEnd()
    Public Event _Cst0Start()
    Public Event _Cst0Deleted(oCx As Critical)
    Public Event _Cst0Changed(oCx As Critical)
    Public Event _Cst0Clear()
    Public Event _Cst0HaveD(oCx As Critical)
    Public Event _MakeCxslAfter()

    Public Property Items As New List(Of Critical)
    Private _Acc As DbFactory.DbFactory
    Private _All As List(Of Critical)
    Private _Sp As DataTable
    Private _Sc As String = ""

    Public Sub SetDataTable(oAcc As DbFactory.DbFactory)
        _Acc = oAcc : _All = Nothing : _Sp = Nothing
    End Sub

    ''' <summary>New sale: no promotion is lit; the rules are read again with the next item.</summary>
    Public Sub Clear()
        Items.Clear() : _All = Nothing : _Sp = Nothing
        RaiseEvent _Cst0Clear()
    End Sub

    Private Sub LoadRules()
        _Acc.SetMode(IAccSqliteInterFace.E_SetMode.销售)
        Dim t1 = _Acc.GetDataTable("select * from cst1", "cst1")
        _All = New List(Of Critical)
        For Each r As DataRow In _Acc.GetDataTable("select * from cst0", "cst0").Rows
            Dim o As New cst0Info
            o.Convert(r)
            _All.Add(New Critical(o, (From r1 As DataRow In t1.Rows Where r1("id").ToString = CStr(o.id.value) Select Cst1Of(r1)), Me))
        Next
    End Sub
    Private Shared Function Cst1Of(r As DataRow) As cst1Info
        Dim o As New cst1Info
        o.Convert(r)
        Return o
    End Function

    ''' <summary>sSpno x nSl was added to the sale of store sSc (oUseTable: the sale's NOWUSE table, not needed here).</summary>
    Public Sub AddItem(sSc As String, sSpno As String, nSl As Decimal, oUseTable As DataTable)
        _Sc = sSc
        Dim bLoad = _All Is Nothing
        If bLoad Then LoadRules()
        RaiseEvent _Cst0Start()
        Dim sNow = Format(Now, "yyyy-MM-dd"), sTime = Format(Now, "HH:mm:ss")
        Dim oHit = _All.Where(Function(c) c.SpInMe(sSpno) AndAlso (Items.Contains(c) OrElse c.IsValid(sSc, sNow, sTime))).ToList()
        For i = 0 To oHit.Count - 1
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
    Public Sub MakeCxSl(sSpno As String, nSl As Decimal, oUseTable As DataTable, dFlag As Boolean)
        For i = Items.Count - 1 To 0 Step -1
            Dim c = Items(i)
            If Not c.SpInMe(sSpno) Then Continue For
            c.AddSl(sSpno, nSl)
            If c.TotalSl() <= 0 Then
                Items.RemoveAt(i)
                c.ClearSl()
                RaiseEvent _Cst0Deleted(c)
            Else
                RaiseEvent _Cst0Changed(c)
            End If
        Next
        If nSl > 0 Then RaiseEvent _MakeCxslAfter()
    End Sub

    Friend Sub Changed(oCx As Critical)
        RaiseEvent _Cst0Changed(oCx)
    End Sub

    ''' <summary>Row of item sSpno in sc0 (the sale's store first), Nothing when unknown.</summary>
    Friend Function GetSp(sSpno As String) As DataRow
        If _Sp Is Nothing Then
            _Acc.SetMode(IAccSqliteInterFace.E_SetMode.销售)
            _Sp = _Acc.GetDataTable("select spno,mc,lsj,no1 from sc0", "sc0")
        End If
        Dim r = _Sp.Select("spno='" & sSpno.Replace("'", "''") & "'")
        Return If(r.FirstOrDefault(Function(x) x("no1").ToString = _Sc), r.FirstOrDefault())
    End Function
    Friend Function GetLsj(sSpno As String) As Decimal
        Dim r = GetSp(sSpno)
        Return If(r Is Nothing, 0, Val(r("lsj").ToString))
    End Function

    ''' <summary>Section [Criticals] of the suspended-sale file: one key per lit promotion, in Items order.</summary>
    Public Sub SaveToFile(sFile As String)
        For i = 0 To Items.Count - 1
            GetS.WIni(sFile, "Criticals", "Critical" & i, Items(i).SaveString())
        Next
    End Sub

    ''' <summary>Lights again the promotion saved under sKey, with its counts, at the end of Items.</summary>
    Public Sub LoadFromFile(sFile As String, sSection As String, sKey As String)
        Dim s = GetS.RIni(sFile, sSection, sKey, "").Split(";"c)
        If _All Is Nothing Then LoadRules()
        Dim c = _All.FirstOrDefault(Function(x) x.Id = s(0))
        If c Is Nothing Then
            ' The rule is gone from the store: keep a bare promotion so the sale lines' indexes still hold.
            Dim o As New cst0Info
            o.id.value = s(0)
            c = New Critical(o, New cst1Info() {}, Me)
        End If
        For k = 1 To s.Length - 1
            Dim p = s(k).Split(","c)
            c.SetSl(p(0), Val(p(1)), Val(p(2)))
        Next
        Items.Add(c)
    End Sub
End Class
