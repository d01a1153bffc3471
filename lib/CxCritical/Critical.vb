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
    Private ReadOnly _Sp0 As List(Of CxSp)
    Private ReadOnly _Sp1 As New List(Of CxSp)
    Private ReadOnly _Sl As New Dictionary(Of String, Decimal)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly _Ok As New Dictionary(Of String, Decimal)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>For XmlSerializer (XsSetInfo.WriteCx/LoadCx).</summary>
    Public Sub New()
    End Sub

    Friend Sub New(ByVal oCst0 As cst0Info, ByVal oCst1 As IEnumerable(Of cst1Info), ByVal oParent As Criticals)
        Cst0 = oCst0
        Parent = oParent
        Cst1.AddRange(oCst1)
        _Sp0 = ParseSpz(Cst0.spz.value, Cst0.cxsl.value, Cst0.dj.value)
        For Each oRow As cst1Info In Cst1
            _Sp1.AddRange(ParseSpz(oRow.spz.value, oRow.cxsl.value, oRow.je.value))
        Next
    End Sub

    Public ReadOnly Property Id As String
        Get
            Return CStr(Cst0.id.value)
        End Get
    End Property

    ''' <summary>"MODE" = cxmode before ':', "LX" = the text after it.</summary>
    Public Function GetCxMode(ByVal sKey As String) As String
        Dim sParts As String() = CStr(Cst0.cxmode.value).Split(New Char() {":"c}, 2)
        If UCase(sKey) = "LX" Then
            If sParts.Length > 1 Then Return sParts(1).Trim
            Return ""
        End If
        Return sParts(0).Trim
    End Function

    ''' <summary>Dates (yyyy-MM-dd), times (HH:mm:ss) and store list of the header allow sSc now.</summary>
    Friend Function IsValid(ByVal sSc As String, ByVal sNow As String, ByVal sTime As String) As Boolean
        With Cst0
            Return CStr(.ny1.value) <= sNow AndAlso CStr(.ny2.value) >= sNow AndAlso CStr(.time1.value) <= sTime AndAlso
                   CStr(.time2.value) >= sTime AndAlso InStoreList(CStr(.no1.value), sSc)
        End With
    End Function

#Region "Units"
    Private Shared Function Num(ByVal oDict As Dictionary(Of String, Decimal), ByVal sSpno As String) As Decimal
        Dim nValue As Decimal
        oDict.TryGetValue(sSpno, nValue)
        Return nValue
    End Function
    ''' <summary>Units of sSpno in the sale not yet booked by this promotion.</summary>
    Private Function Free(ByVal sSpno As String) As Decimal
        Return Num(_Sl, sSpno) - Num(_Ok, sSpno)
    End Function
    Friend Sub AddSl(ByVal sSpno As String, ByVal nSl As Decimal)
        _Sl(sSpno) = Num(_Sl, sSpno) + nSl
    End Sub
    Friend Function TotalSl() As Decimal
        Dim nTotal As Decimal = 0
        For Each nSl As Decimal In _Sl.Values
            nTotal += nSl
        Next
        Return nTotal
    End Function
    Friend Sub ClearSl()
        _Sl.Clear()
        _Ok.Clear()
    End Sub
    ''' <summary>"id;spno,sl,ok;..." for the suspended-sale file.</summary>
    Friend Function SaveString() As String
        Dim sSave As String = Id
        Dim oDone As New List(Of String)
        For Each sSpno As String In _Sl.Keys
            oDone.Add(sSpno)
            sSave &= ";" & sSpno & "," & Str(Num(_Sl, sSpno)) & "," & Str(Num(_Ok, sSpno))
        Next
        For Each sSpno As String In _Ok.Keys
            If oDone.Contains(sSpno) Then Continue For
            sSave &= ";" & sSpno & "," & Str(Num(_Sl, sSpno)) & "," & Str(Num(_Ok, sSpno))
        Next
        Return sSave
    End Function
    Friend Sub SetSl(ByVal sSpno As String, ByVal nSl As Decimal, ByVal nOk As Decimal)
        _Sl(sSpno) = nSl
        _Ok(sSpno) = nOk
    End Sub

    ''' <summary>Books (negative: gives back) nSl units of sSpno as used by an applied state of this promotion.</summary>
    Public Sub MakeCxOk(ByVal sSpno As String, ByVal nSl As Decimal)
        _Ok(sSpno) = Num(_Ok, sSpno) + nSl
        Parent.Changed(Me)
    End Sub

    ''' <summary>Whole sets of the condition items not yet booked (at most 1 when isonce = "Y").</summary>
    Public Function GetBs() As Integer
        If _Sp0.Count = 0 Then Return 0
        Dim nMin As Decimal = 0
        Dim nSets As Decimal
        For i As Integer = 0 To _Sp0.Count - 1
            nSets = 0
            If _Sp0(i).Sl > 0 Then nSets = Int(Free(_Sp0(i).Spno) / _Sp0(i).Sl)
            If i = 0 OrElse nSets < nMin Then nMin = nSets
        Next
        Dim nBs As Integer = nMin
        If UCase(Cst0.isonce.value) = "Y" Then nBs = Math.Min(nBs, 1)
        Return Math.Max(nBs, 0)
    End Function

    ''' <summary>The promotion can be applied now.</summary>
    Public ReadOnly Property IsOk As Boolean
        Get
            Select Case GetCxMode("MODE")
                Case "本身降价"
                    Return HasFullSet(_Sp0)
                Case "其他降价"
                    Return GetBs() > 0 AndAlso HasFree(_Sp1)
                Case "整体优惠", "赠送"
                    Return GetBs() > 0
                Case "第N个降价", "够数全降价", "够数变金额"
                    Return HasFullSet(_Sp1)
            End Select
            Return False
        End Get
    End Property

    ''' <summary>Some entry of oList has a whole set (its sl) of units not yet booked.</summary>
    Private Function HasFullSet(ByVal oList As List(Of CxSp)) As Boolean
        For Each oSp As CxSp In oList
            If oSp.Sl > 0 AndAlso Free(oSp.Spno) >= oSp.Sl Then Return True
        Next
        Return False
    End Function

    ''' <summary>Some entry of oList has units not yet booked.</summary>
    Private Function HasFree(ByVal oList As List(Of CxSp)) As Boolean
        For Each oSp As CxSp In oList
            If Free(oSp.Spno) > 0 Then Return True
        Next
        Return False
    End Function

    ''' <summary>The selected condition items may take part nUseBs sets.</summary>
    Public Sub MakeCanUseSl(ByVal nUseBs As Integer, ByVal oCx0SelectEd As List(Of Cx0Selected))
        For Each oSelected As Cx0Selected In oCx0SelectEd
            oSelected.nSl = nUseBs * oSelected.nCxsl
        Next
    End Sub
#End Region

#Region "Items"
    Private Shared Function Find(ByVal oList As List(Of CxSp), ByVal sSpno As String) As CxSp
        For Each oSp As CxSp In oList
            If String.Equals(oSp.Spno, sSpno, StringComparison.OrdinalIgnoreCase) Then Return oSp
        Next
        Return Nothing
    End Function
    Public Function SpInCst0(ByVal sSpno As String) As Boolean
        Return Find(_Sp0, sSpno) IsNot Nothing
    End Function
    Public Function SpInCst1(ByVal sSpno As String) As Boolean
        Return Find(_Sp1, sSpno) IsNot Nothing
    End Function
    Public Function SpInMe(ByVal sSpno As String) As Boolean
        Return SpInCst0(sSpno) OrElse SpInCst1(sSpno)
    End Function
    Public Function GetCst0SpnoCxsl(ByVal sSpno As String) As Decimal
        Dim oSp As CxSp = Find(_Sp0, sSpno)
        If oSp Is Nothing Then Return 0
        Return oSp.Sl
    End Function
    Public Function GetCst1SpnoCxsl(ByVal sSpno As String) As Decimal
        Dim oSp As CxSp = Find(_Sp1, sSpno)
        If oSp Is Nothing Then Return 0
        Return oSp.Sl
    End Function

    ''' <summary>Unit price of sSpno (整体优惠: the amount off, negative, for all sets); -9999 when it has none.</summary>
    Public Function GetSpnoCxJg(ByVal sSpno As String) As Decimal
        Dim oSp As CxSp
        Select Case GetCxMode("MODE")
            Case "整体优惠"
                If SpInCst0(sSpno) Then Return -CDec(Cst0.je.value) * GetBs()
                Return -9999D
            Case "本身降价"
                oSp = Find(_Sp0, sSpno)
            Case Else
                oSp = Find(_Sp1, sSpno)
        End Select
        If oSp Is Nothing Then Return -9999D
        Return oSp.Jg
    End Function

    ''' <summary>The condition items, GetBs sets of each.</summary>
    Public Function MakeCx0Selected() As List(Of Cx0Selected)
        Dim nBs As Integer = GetBs()
        Dim oList As New List(Of Cx0Selected)
        Dim oSelected As Cx0Selected
        For Each oSp As CxSp In _Sp0
            oSelected = New Cx0Selected
            oSelected.sSpno = oSp.Spno
            oSelected.nCxsl = oSp.Sl
            oSelected.nSl = oSp.Sl * nBs
            oList.Add(oSelected)
        Next
        Return oList
    End Function

    ''' <summary>The cst1 side: gifts / discounted units for GetBs sets, or the price tiers (nXpoint = N).</summary>
    Public Function MakeCx1Selected() As List(Of Cx1Selected)
        Dim sMode As String = GetCxMode("MODE")
        Dim nBs As Integer = 1
        If sMode = "赠送" OrElse sMode = "其他降价" Then nBs = GetBs()
        Dim oList As New List(Of Cx1Selected)
        Dim oSelected As Cx1Selected
        For Each oSp As CxSp In _Sp1
            oSelected = New Cx1Selected
            oSelected.sSpno = oSp.Spno
            oSelected.nCxsl = oSp.Sl
            oSelected.nSl = oSp.Sl * nBs
            oSelected.nXpoint = oSp.Sl
            oSelected.nMoney = oSp.Jg
            If sMode = "赠送" Then oSelected.nMoney = oSp.Jg * nBs
            oSelected.nOtherJe = oSp.Jg
            If oSp.Sl <> 0 Then oSelected.nOtherJe = oSp.Jg / oSp.Sl
            oList.Add(oSelected)
        Next
        If sMode = "够数全降价" OrElse sMode = "够数变金额" Then
            ' XsSetInfo needs a tier for every count; a count short of a set keeps the item's own price
            ' (够数全降价: unit price lsj, 够数变金额: n units cost n * lsj).
            Dim nCount As Integer = oList.Count
            Dim oKeys As New List(Of String)
            Dim sSpno As String
            Dim nMax As Decimal
            Dim nLsj As Decimal
            For i As Integer = 0 To nCount - 1
                If oKeys.Contains(UCase(oList(i).sSpno)) = False Then oKeys.Add(UCase(oList(i).sSpno))
            Next
            For Each sKey As String In oKeys
                sSpno = Nothing
                nMax = 0
                For i As Integer = 0 To nCount - 1
                    If UCase(oList(i).sSpno) <> sKey Then Continue For
                    If sSpno Is Nothing Then
                        sSpno = oList(i).sSpno
                        nMax = oList(i).nXpoint
                    ElseIf oList(i).nXpoint > nMax Then
                        nMax = oList(i).nXpoint
                    End If
                Next
                nLsj = Parent.GetLsj(sSpno)
                For n As Decimal = 1 To nMax - 1
                    If HasTier(oList, nCount, sKey, n) Then Continue For
                    oSelected = New Cx1Selected
                    oSelected.sSpno = sSpno
                    oSelected.nCxsl = n
                    oSelected.nSl = n
                    oSelected.nXpoint = n
                    oSelected.nMoney = nLsj
                    If sMode = "够数变金额" Then oSelected.nMoney = n * nLsj
                    oSelected.nOtherJe = nLsj
                    oList.Add(oSelected)
                Next
            Next
        End If
        Return oList
    End Function

    ''' <summary>One of the first nCount entries of oList is item sKey (upper case) at tier nXpoint.</summary>
    Private Shared Function HasTier(ByVal oList As List(Of Cx1Selected), ByVal nCount As Integer, ByVal sKey As String, ByVal nXpoint As Decimal) As Boolean
        For i As Integer = 0 To nCount - 1
            If UCase(oList(i).sSpno) = sKey AndAlso oList(i).nXpoint = nXpoint Then Return True
        Next
        Return False
    End Function

    ''' <summary>One choice of a cst1 group for SelectZs: sEntry is one entry of oCst1.spz; sName gets the row text.</summary>
    Public Function GetCs1SpSelect(ByRef sName As String, ByVal sEntry As String, ByVal oCst1 As cst1Info) As CanSelectInfo
        Dim oList As List(Of CxSp) = ParseSpz(sEntry, oCst1.cxsl.value, oCst1.je.value)
        Dim oSp As CxSp
        If oList.Count > 0 Then
            oSp = oList(0)
        Else
            oSp = New CxSp
            oSp.Spno = ""
        End If
        Dim dRow As DataRow = Parent.GetSp(oSp.Spno)
        sName = If(oSp.Jg <> 0, " 加[" & Format(oSp.Jg, "0.00") & "]元", "") & " 赠送(" & Format(oSp.Sl, "0.##") & ")件 " &
                If(dRow Is Nothing, "", dRow("mc").ToString) & " " & oSp.Spno & " 原价:" & Format(If(dRow Is Nothing, 0, Val(dRow("lsj").ToString)), "0.00") &
                If(UCase(oCst1.isonce.value) = "Y", "(可重复选)", "")
        Dim oSelect As New CanSelectInfo
        oSelect.sSpno = oSp.Spno
        oSelect.nCxsl = oSp.Sl
        oSelect.nMoney = oSp.Jg
        oSelect.GlobalId = Id
        oSelect.GlobalType = GetCxMode("MODE")
        Return oSelect
    End Function

    Public Function GetRowsCst1() As Integer
        Return Cst1.Count
    End Function
    Public Function GetIfHaveAddMoney() As Boolean
        For Each oRow As cst1Info In Cst1
            If oRow.je.value > 0 Then Return True
        Next
        Return False
    End Function
    Public Function GetSumCst1SelectNum() As Decimal
        Dim nSum As Decimal = 0
        For Each oRow As cst1Info In Cst1
            nSum += CDec(oRow.selectnum.value)
        Next
        Return nSum
    End Function
    Public Function GetCountCst1Spno() As Integer
        Return _Sp1.Count
    End Function

    ''' <summary>Tile line 1: mode, subject and the condition items.</summary>
    Public Function Cst0TjShow() As String
        Dim sItems As String = ""
        For i As Integer = 0 To _Sp0.Count - 1
            If i > 0 Then sItems &= " "
            sItems &= _Sp0(i).Spno & "×" & Format(_Sp0(i).Sl, "0.##")
        Next
        Return "【" & CStr(Cst0.cxmode.value) & "】" & CStr(Cst0.subject.value) & " " & sItems
    End Function
    ''' <summary>Tile line 2: the cst1 items with their money.</summary>
    Public Function AddSmCst1SpzV2() As String
        Dim sItems As String = ""
        For i As Integer = 0 To _Sp1.Count - 1
            If i > 0 Then sItems &= " "
            sItems &= _Sp1(i).Spno & "×" & Format(_Sp1(i).Sl, "0.##")
            If _Sp1(i).Jg <> 0 Then sItems &= " " & Format(_Sp1(i).Jg, "0.00")
        Next
        Return sItems
    End Function
#End Region
End Class
