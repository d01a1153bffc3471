''' <summary>
''' One item promotion: header Cst0 (table cst0) whose spz lists the condition items, the rows Cst1 (table cst1,
''' cst1.id = cst0.id) with the reward side, and the units of its items in the current sale (counted by
''' Criticals.AddItem / MakeCxSl) and booked by applied promotion states (MakeCxOk). cxmode is "MODE" or "MODE:LX".
''' A set is sl units of every condition item; the rule of each mode, applied by XsSetInfo.StartCx:
'''   本身降价   condition items go at their price (entry price, else cst0.dj) in whole sets
'''   其他降价   each set lets sl units of each cst1 item go at its price (entry price, else cst1.je)
'''   整体优惠   each set takes cst0.je off, spread over the set's lines
'''   赠送       each set gives the cst1 items (cst1.je = money paid for them; SelectZs when there is a choice)
'''   第N个降价  cst1 tiers "N*spno": the N-th unit of each N costs je
'''   够数全降价 cst1 tiers: N units bought, each costs je (fewer units keep the item's price)
'''   够数变金额 cst1 tiers: N units cost je together (fewer units keep the item's price)
''' </summary>
Public Class Critical
    Public Property Cst0 As cst0Info
    Public Property Cst1 As New List(Of cst1Info)
    ''' <summary>Chosen for the current item (set by CxLShow).</summary>
    Public Property dSelect As Boolean
    Friend Parent As Criticals
    Private ReadOnly _Sp0 As List(Of CxSp), _Sp1 As New List(Of CxSp)
    Private ReadOnly _Sl As New Dictionary(Of String, Decimal)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly _Ok As New Dictionary(Of String, Decimal)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>For XmlSerializer (XsSetInfo.WriteCx/LoadCx).</summary>
    Public Sub New()
    End Sub

    Friend Sub New(oCst0 As cst0Info, oCst1 As IEnumerable(Of cst1Info), oParent As Criticals)
        Cst0 = oCst0 : Parent = oParent
        Cst1.AddRange(oCst1)
        _Sp0 = ParseSpz(Cst0.spz.value, Cst0.cxsl.value, Cst0.dj.value)
        For Each o In Cst1
            _Sp1.AddRange(ParseSpz(o.spz.value, o.cxsl.value, o.je.value))
        Next
    End Sub

    Public ReadOnly Property Id As String
        Get
            Return CStr(Cst0.id.value)
        End Get
    End Property

    ''' <summary>"MODE" = cxmode before ':', "LX" = the text after it.</summary>
    Public Function GetCxMode(sKey As String) As String
        Dim p = CStr(Cst0.cxmode.value).Split(New Char() {":"c}, 2)
        If UCase(sKey) = "LX" Then Return If(p.Length > 1, p(1).Trim, "")
        Return p(0).Trim
    End Function

    ''' <summary>Dates (yyyy-MM-dd), times (HH:mm:ss) and store list of the header allow sSc now.</summary>
    Friend Function IsValid(sSc As String, sNow As String, sTime As String) As Boolean
        With Cst0
            Return CStr(.ny1.value) <= sNow AndAlso CStr(.ny2.value) >= sNow AndAlso CStr(.time1.value) <= sTime AndAlso
                   CStr(.time2.value) >= sTime AndAlso InStoreList(CStr(.no1.value), sSc)
        End With
    End Function

#Region "Units"
    Private Shared Function Num(d As Dictionary(Of String, Decimal), sSpno As String) As Decimal
        Dim n As Decimal
        d.TryGetValue(sSpno, n)
        Return n
    End Function
    ''' <summary>Units of sSpno in the sale not yet booked by this promotion.</summary>
    Private Function Free(sSpno As String) As Decimal
        Return Num(_Sl, sSpno) - Num(_Ok, sSpno)
    End Function
    Friend Sub AddSl(sSpno As String, nSl As Decimal)
        _Sl(sSpno) = Num(_Sl, sSpno) + nSl
    End Sub
    Friend Function TotalSl() As Decimal
        Return _Sl.Values.Sum()
    End Function
    Friend Sub ClearSl()
        _Sl.Clear() : _Ok.Clear()
    End Sub
    ''' <summary>"id;spno,sl,ok;..." for the suspended-sale file.</summary>
    Friend Function SaveString() As String
        Return Id & String.Concat(_Sl.Keys.Union(_Ok.Keys).Select(Function(k) ";" & k & "," & Str(Num(_Sl, k)) & "," & Str(Num(_Ok, k))))
    End Function
    Friend Sub SetSl(sSpno As String, nSl As Decimal, nOk As Decimal)
        _Sl(sSpno) = nSl : _Ok(sSpno) = nOk
    End Sub

    ''' <summary>Books (negative: gives back) nSl units of sSpno as used by an applied state of this promotion.</summary>
    Public Sub MakeCxOk(sSpno As String, nSl As Decimal)
        _Ok(sSpno) = Num(_Ok, sSpno) + nSl
        Parent.Changed(Me)
    End Sub

    ''' <summary>Whole sets of the condition items not yet booked (at most 1 when isonce = "Y").</summary>
    Public Function GetBs() As Integer
        If _Sp0.Count = 0 Then Return 0
        Dim n As Integer = _Sp0.Min(Function(e) If(e.Sl > 0, Int(Free(e.Spno) / e.Sl), 0))
        If UCase(Cst0.isonce.value) = "Y" Then n = Math.Min(n, 1)
        Return Math.Max(n, 0)
    End Function

    ''' <summary>The promotion can be applied now.</summary>
    Public ReadOnly Property IsOk As Boolean
        Get
            Select Case GetCxMode("MODE")
                Case "本身降价" : Return _Sp0.Any(Function(e) e.Sl > 0 AndAlso Free(e.Spno) >= e.Sl)
                Case "其他降价" : Return GetBs() > 0 AndAlso _Sp1.Any(Function(e) Free(e.Spno) > 0)
                Case "整体优惠", "赠送" : Return GetBs() > 0
                Case "第N个降价", "够数全降价", "够数变金额" : Return _Sp1.Any(Function(e) e.Sl > 0 AndAlso Free(e.Spno) >= e.Sl)
            End Select
            Return False
        End Get
    End Property

    ''' <summary>The selected condition items may take part nUseBs sets.</summary>
    Public Sub MakeCanUseSl(nUseBs As Integer, oCx0SelectEd As List(Of Cx0Selected))
        For Each o In oCx0SelectEd
            o.nSl = nUseBs * o.nCxsl
        Next
    End Sub
#End Region

#Region "Items"
    Private Shared Function Find(oList As List(Of CxSp), sSpno As String) As CxSp
        Return oList.FirstOrDefault(Function(e) String.Equals(e.Spno, sSpno, StringComparison.OrdinalIgnoreCase))
    End Function
    Public Function SpInCst0(sSpno As String) As Boolean
        Return Find(_Sp0, sSpno) IsNot Nothing
    End Function
    Public Function SpInCst1(sSpno As String) As Boolean
        Return Find(_Sp1, sSpno) IsNot Nothing
    End Function
    Public Function SpInMe(sSpno As String) As Boolean
        Return SpInCst0(sSpno) OrElse SpInCst1(sSpno)
    End Function
    Public Function GetCst0SpnoCxsl(sSpno As String) As Decimal
        Dim e = Find(_Sp0, sSpno)
        Return If(e Is Nothing, 0, e.Sl)
    End Function
    Public Function GetCst1SpnoCxsl(sSpno As String) As Decimal
        Dim e = Find(_Sp1, sSpno)
        Return If(e Is Nothing, 0, e.Sl)
    End Function

    ''' <summary>Unit price of sSpno (整体优惠: the amount off, negative, for all sets); -9999 when it has none.</summary>
    Public Function GetSpnoCxJg(sSpno As String) As Decimal
        Dim e As CxSp
        Select Case GetCxMode("MODE")
            Case "整体优惠" : Return If(SpInCst0(sSpno), -CDec(Cst0.je.value) * GetBs(), -9999D)
            Case "本身降价" : e = Find(_Sp0, sSpno)
            Case Else : e = Find(_Sp1, sSpno)
        End Select
        Return If(e Is Nothing, -9999D, e.Jg)
    End Function

    ''' <summary>The condition items, GetBs sets of each.</summary>
    Public Function MakeCx0Selected() As List(Of Cx0Selected)
        Dim nBs = GetBs()
        Return _Sp0.Select(Function(e) New Cx0Selected With {.sSpno = e.Spno, .nCxsl = e.Sl, .nSl = e.Sl * nBs}).ToList()
    End Function

    ''' <summary>The cst1 side: gifts / discounted units for GetBs sets, or the price tiers (nXpoint = N).</summary>
    Public Function MakeCx1Selected() As List(Of Cx1Selected)
        Dim sMode = GetCxMode("MODE")
        Dim nBs = If(sMode = "赠送" OrElse sMode = "其他降价", GetBs(), 1)
        Dim oList = _Sp1.Select(Function(e) New Cx1Selected With {.sSpno = e.Spno, .nCxsl = e.Sl, .nSl = e.Sl * nBs, .nXpoint = e.Sl,
                                    .nMoney = If(sMode = "赠送", e.Jg * nBs, e.Jg), .nOtherJe = If(e.Sl <> 0, e.Jg / e.Sl, e.Jg)}).ToList()
        If sMode = "够数全降价" OrElse sMode = "够数变金额" Then
            ' XsSetInfo needs a tier for every count; a count short of a set keeps the item's own price
            ' (够数全降价: unit price lsj, 够数变金额: n units cost n * lsj).
            For Each g In oList.GroupBy(Function(o) UCase(o.sSpno)).ToList()
                Dim sSpno = g.First.sSpno, nLsj = Parent.GetLsj(sSpno)
                For n As Decimal = 1 To g.Max(Function(o) o.nXpoint) - 1
                    Dim k = n
                    If Not g.Any(Function(o) o.nXpoint = k) Then oList.Add(New Cx1Selected With {.sSpno = sSpno, .nCxsl = n, .nSl = n, .nXpoint = n,
                                                                    .nMoney = If(sMode = "够数变金额", n * nLsj, nLsj), .nOtherJe = nLsj})
                Next
            Next
        End If
        Return oList
    End Function

    ''' <summary>One choice of a cst1 group for SelectZs: sEntry is one entry of oCst1.spz; sName gets the row text.</summary>
    Public Function GetCs1SpSelect(ByRef sName As String, sEntry As String, oCst1 As cst1Info) As CanSelectInfo
        Dim e = ParseSpz(sEntry, oCst1.cxsl.value, oCst1.je.value).FirstOrDefault()
        If e Is Nothing Then e = New CxSp With {.Spno = ""}
        Dim r = Parent.GetSp(e.Spno)
        sName = If(e.Jg <> 0, " 加[" & Format(e.Jg, "0.00") & "]元", "") & " 赠送(" & Format(e.Sl, "0.##") & ")件 " &
                If(r Is Nothing, "", r("mc").ToString) & " " & e.Spno & " 原价:" & Format(If(r Is Nothing, 0, Val(r("lsj").ToString)), "0.00") &
                If(UCase(oCst1.isonce.value) = "Y", "(可重复选)", "")
        Return New CanSelectInfo With {.sSpno = e.Spno, .nCxsl = e.Sl, .nMoney = e.Jg, .GlobalId = Id, .GlobalType = GetCxMode("MODE")}
    End Function

    Public Function GetRowsCst1() As Integer
        Return Cst1.Count
    End Function
    Public Function GetIfHaveAddMoney() As Boolean
        Return Cst1.Any(Function(o) o.je.value > 0)
    End Function
    Public Function GetSumCst1SelectNum() As Decimal
        Return Cst1.Sum(Function(o) CDec(o.selectnum.value))
    End Function
    Public Function GetCountCst1Spno() As Integer
        Return _Sp1.Count
    End Function

    ''' <summary>Tile line 1: mode, subject and the condition items.</summary>
    Public Function Cst0TjShow() As String
        Return "【" & CStr(Cst0.cxmode.value) & "】" & CStr(Cst0.subject.value) & " " & String.Join(" ", _Sp0.Select(Function(e) e.Spno & "×" & Format(e.Sl, "0.##")))
    End Function
    ''' <summary>Tile line 2: the cst1 items with their money.</summary>
    Public Function AddSmCst1SpzV2() As String
        Return String.Join(" ", _Sp1.Select(Function(e) e.Spno & "×" & Format(e.Sl, "0.##") & If(e.Jg <> 0, " " & Format(e.Jg, "0.00"), "")))
    End Function
#End Region
End Class
