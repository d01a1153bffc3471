' Tracks whole-sale promotions that apply to the current sale and works out which gifts or choices
' they offer. CheckShowGlobal matches a sold item against the header table T0 and the detail table
' T1. It creates one GlobalSaleItem per promotion id, or attaches the sold item to the one already
' tracked; DelGlobal detaches items and drops promotions left empty. GlobalJz refreshes each
' promotion with P_NowJzMode, groups the promotions and takes one winner per group. It then builds
' CanSelectInfo entries, either through the GetGlobalSelect delegate or directly, and raises
' StartCx. The tables must be supplied through SetDataTableV2 and SetCxSpGroupDataTableV2 before
' matching, and the tracked state can be written to and read back from INI files.
Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports System.Text
Imports seaPosTableInfo
Imports MicrocodeShared
Imports MicrocodeShared.MicrocodeStrIoClass
Imports DbFactory


Public Class GlobalSaleS
    ''' <summary>
    ''' Raised by GlobalJz with every selectable entry built for the group winners, and only when
    ''' that list is not empty.
    ''' </summary>
    Public Event StartCx(ByVal oCxList As List(Of seaPosTableInfo.CanSelectInfo))
    Public Delegate Function D_GetGlobalSelect(ByVal oCxs As GlobalSaleItem) As List(Of seaPosTableInfo.CanSelectInfo)
    <Xml.Serialization.XmlIgnore()>
    Public GetGlobalSelect As D_GetGlobalSelect = Nothing
    Public Delegate Function D_GetXsIndex(ByVal oXsItem As XsItemInfo) As Integer

    ''' <summary>
    ''' Passed to makeGlobalTj for every tracked promotion before grouping.
    ''' </summary>
    Public P_NowJzMode As String = "XJJZ"
    ''' <summary>
    ''' Rows with parentid and spno columns, queried by CheckInUserGroup for USER scopes; it must be
    ''' set before any such scope is checked.
    ''' </summary>
    Private dCxSpGroup As DataTable = Nothing
    '抽取出相关成员进行优惠计算
    Public Sub GlobalJz()
        Dim oG1 As New List(Of GlobalSaleItem)
        oG1.Clear()
        ' Every promotion is refreshed before grouping, so the winner chosen below reflects the
        ' current mode.
        Me.JsGlobalTj()
        Me.MakeGroup()
        For Each g As GlobalGroup In _JzGroup
            If g.Items.Count > 0 Then
                ' Only IsCx members compete, and the highest OldValue wins: members with 10 and 12
                ' give the 12 one. A group with no IsCx member contributes nothing.
                Dim oList1 = From aa In g.Items Where aa.IsCx Order By aa.OldValue Descending
                If oList1.Count > 0 Then
                    oG1.Add(oList1(0))
                End If
                '如果是选赠的则需要弹出一个窗口进行选择
            End If
        Next
        '选赠的要弹出选择界面
        Dim oCanSelect As New List(Of seaPosTableInfo.CanSelectInfo)
        Dim oCxList As List(Of seaPosTableInfo.CanSelectInfo) = Nothing
        oCanSelect.Clear()
        For Each o As GlobalSaleItem In oG1
            ' A True result sends the winner to the caller's delegate for a choice; otherwise its
            ' gift entries are built directly.
            If Me.CheckIfShowSelect(o) Then
                Me.GetMulti(oCanSelect, o)
            Else
                Me.GetSingle(oCanSelect, o)
            End If
        Next
        If oCanSelect.Count > 0 Then
            RaiseEvent StartCx(oCanSelect)
        End If
    End Sub
    '获得特价同品券
    Private Sub GetMulti(ByRef oCanSelect As List(Of seaPosTableInfo.CanSelectInfo), ByVal oG As GlobalSaleItem)
        Dim oCxList As List(Of seaPosTableInfo.CanSelectInfo) = Nothing
        If GetGlobalSelect IsNot Nothing Then
            oCxList = GetGlobalSelect(oG)
            If oCxList IsNot Nothing Then
                For Each sInfo As seaPosTableInfo.CanSelectInfo In oCxList
                    oCanSelect.Add(sInfo)
                Next
                oCxList.Clear()
            End If
        End If
    End Sub
    Private Sub GetSingle(ByRef oCanSelect As List(Of seaPosTableInfo.CanSelectInfo), ByVal oG As GlobalSaleItem)
        ' Exclusion and inclusion rows are scope conditions already used by CheckMxs, so they are
        ' not offered as entries.
        Dim o = From aa In oG.CstA1 Where UCase(aa.typename.value) <> "例外:LW" And UCase(aa.typename.value) <> "包含:BH"
        Dim d As Decimal = 0
        Dim sNo() As String
        Dim sSpz As String = ""
        Dim info1 As seaPosTableInfo.CanSelectInfo = Nothing
        For Each ai As seaPosTableInfo.csta1Info In o
            ' Each comma-separated entry becomes its own CanSelectInfo, so "A,B" gives two entries
            ' for one row.
            sNo = ai.spz.value.ToString.Split(",")
            For Each sSpzItem As String In sNo
                ' Reset for each entry, so types other than gifts carry quantity 0 and an empty
                ' item number.
                d = 0
                sSpz = ""
                Select Case UCase(ai.typename.value)
                    Case "赠送:赠送"
                        ' Only the gift type is parsed, splitting the entry on "*" into a quantity
                        ' and an item number.
                        Call GlobalTools.GetCxPv(sSpzItem, d, sSpz, "*")
                End Select
                info1 = New seaPosTableInfo.CanSelectInfo
                info1.GlobalType = ai.typename.value
                info1.GlobalId = oG.CstA0.id.value
                info1.nCxsl = d
                info1.nMoney = ai.je.value
                info1.sSpno = sSpz
                info1.useTjje = ai.other1.value
                ' Every entry carries the promotion's TjXsJe total alongside the row's own je and
                ' other1.
                info1.Tjje = oG.TjXsJe
                oCanSelect.Add(info1)
            Next
        Next
    End Sub
    ''' <summary>
    ''' Only the first row with je above zero decides the result: True unless its ifmustselect is
    ''' "N". Rows with je of zero or less are skipped, and when no row qualifies the result is
    ''' False.
    ''' </summary>
    Public Function GetIfHaveAddMoney(ByVal ocsta1 As List(Of seaPosTableInfo.csta1Info)) As Boolean
        '如果条件中有加钱现金,加钱储值等，返回true
        For Each o1 As seaPosTableInfo.csta1Info In ocsta1
            If o1.je.value > 0 Then
                If o1.ifmustselect.value = "N" Then
                    Return False
                End If
                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Checked in order. More detail rows than selectrow gives True, for example 3 rows against
    ''' selectrow 2. Add-money rows also give True. If the summed select numbers reach the count of
    ''' item numbers, everything can be granted without a choice, so the result is False; otherwise
    ''' it is True.
    ''' </summary>
    Private Function CheckIfShowSelect(ByVal oG As GlobalSaleItem) As Boolean
        '第一条是否需要显示是0，0表示查看规则中是否有加钱现金，加钱消费储值金额等 
        '如果有则不显示，如果没有则显示。1表示必须要显示
        If oG.GetRowsCsta1 > oG.CstA0.selectrow.value Then Return True
        If Me.GetIfHaveAddMoney(oG.CstA1) Then Return True
        If oG.GetSumCst1SelectNum >= oG.GetCountCst1Spno Then Return False
        Return True
    End Function
    ''' <summary>
    ''' Rebuilds the groups from scratch. Each promotion joins the first group holding a matching
    ''' member, or else starts a new group.
    ''' </summary>
    Public Sub MakeGroup()
        Dim oG1 As GlobalGroup = Nothing
        Dim bNew As Boolean = False
        _JzGroup.Clear()
        For Each g As GlobalSaleItem In _items
            bNew = False
            oG1 = CheckInGroup(g)
            If oG1 Is Nothing Then
                oG1 = New GlobalGroup
                bNew = True
            End If
            oG1.Items.Add(g)
            ' A new group is added to _JzGroup only once, after its first member is in it.
            If bNew Then
                _JzGroup.Add(oG1)
            End If
        Next
    End Sub
    Private Function CheckInGroup(ByVal oItem As GlobalSaleItem) As GlobalGroup
        ' Promotions of this type never share a group; each one ends up alone.
        If UCase(oItem.CstA0.tjtype.value) = "数量+单价" Then Return Nothing
        For Each g As GlobalGroup In _JzGroup
            ' Case-insensitive match on spz, cxmode and tjtype against any member already in the
            ' group.
            Dim ao = From aa In g.Items Where UCase(aa.CstA0.spz.value) = UCase(oItem.CstA0.spz.value) And UCase(aa.CstA0.cxmode.value) = UCase(oItem.CstA0.cxmode.value) And UCase(aa.CstA0.tjtype.value) = UCase(oItem.CstA0.tjtype.value)
            If ao.Count > 0 Then
                Return g
            End If
        Next
        Return Nothing
    End Function
    Private Sub JsGlobalTj()
        For Each o As GlobalSaleItem In _items
            o.makeGlobalTj(P_NowJzMode)
        Next
    End Sub
    ''' <summary>
    ''' Both arguments must be GlobalSaleItem, because DirectCast throws for any other type; equal
    ''' values return 0.
    ''' </summary>
    Public Function Compare(x As Object, y As Object) As Integer
        Dim oG0 As GlobalSaleItem
        Dim oG1 As GlobalSaleItem
        oG0 = DirectCast(x, GlobalSaleItem)
        oG1 = DirectCast(y, GlobalSaleItem)
        ' Descending by OldValue: x = 10 and y = 12 returns 1, so y sorts first.
        Return Math.Sign(Val(oG1.OldValue) - Val(oG0.OldValue))
    End Function
    Private T0 As DataTable = Nothing
    Private T1 As DataTable = Nothing
    Private Acc As DbFactory.DbFactory
    ''' <summary>
    ''' The accessor is handed to SetSpTab for promotions created afterwards by AddItem and
    ''' LoadFromFile.
    ''' </summary>
    Public Sub SetDataTable(ByVal oAcc As DbFactory.DbFactory)
        Acc = Nothing
        Acc = oAcc
    End Sub
    Public Event E_AddGlobalItem(ByVal oGlobalSaleItem As GlobalSaleItem)
    Public Event E_DelGlobalItem(ByVal oGlobalSaleItem As GlobalSaleItem)
    Public Event E_EndChange(ByVal sMode As String)
    Public Event E_BeginChange(ByVal sMode As String)
    ''' <summary>
    ''' T0 holds the promotion headers (id, ny1/ny2, time1/time2, no1, cxmode, spz) and T1 holds the
    ''' detail rows keyed by id. CheckShowGlobal does nothing until both are set.
    ''' </summary>
    Public Function SetDataTableV2(ByVal dTab1 As DataTable, ByVal dTab2 As DataTable) As Boolean
        Try
            T0 = Nothing
            T1 = Nothing
            T0 = dTab1
            T1 = dTab2
            Return True
        Catch ex As Exception
            XsSetInfo.WriteError(ex, "")
            Return False
        End Try
    End Function
    Public Function SetCxSpGroupDataTableV2(ByVal dCxSpTab1 As DataTable) As Boolean
        Try
            dCxSpGroup = Nothing
            dCxSpGroup = dCxSpTab1
            Return True
        Catch ex As Exception
            XsSetInfo.WriteError(ex, "")
            Return False
        End Try
    End Function
    Public Sub CheckShowGlobal(ByVal oXsItem As XsItemInfo)
        If T0 Is Nothing Then Exit Sub
        If T1 Is Nothing Then Exit Sub
        Dim oGlobalItem As GlobalSaleItem = Nothing
        Dim sId As String = ""
        Dim bChange As Boolean = False
        Dim sNow As String = Format(Now(), "yyyy-MM-dd")
        Dim rowOk() As DataRow = Nothing
        Dim rowH() As DataRow = Nothing
        ' The dates are compared as zero-padded yyyy-MM-dd strings, so text order matches date
        ' order. Check repeats the test and adds the time window.
        rowOk = T0.Select("ny1<='" + sNow + "' and ny2>='" + sNow + "'")
        Dim rows = From Orow As DataRow In rowOk
                   Where Check(Orow, oXsItem) Select Orow
        For Each r As DataRow In rows
            sId = r("id").ToString()
            oGlobalItem = CheckCstA0Have(r)
            ' Single quotes are doubled so the id stays inside the quoted filter literal.
            rowH = T1.Select("id='" & Replace(sId, "'", "''") & "'")
            Dim oH = From Horow In rowH
                     Where Horow("id") = sId
            If oH.Count > 0 Then
                ' When the promotion is already tracked, the sold item is only attached to it: no
                ' add event is raised and bChange stays False.
                If CheckMxs(oH, oXsItem) Then
                    If oGlobalItem Is Nothing Then
                        AddItem(r, oH, oXsItem)
                        bChange = True
                    Else
                        oGlobalItem.AddXs(oXsItem)
                    End If
                End If
            End If
        Next
        ' E_EndChange is raised only when at least one new promotion was added by this call.
        If bChange Then
            RaiseEvent E_EndChange("CHANGE")
        End If
    End Sub
    ''' <summary>
    ''' Empties each promotion's rows and sold items before dropping the lists themselves.
    ''' </summary>
    Public Sub Clear()
        For Each g As GlobalSaleItem In _items
            g.CstA1.Clear()
            g.oXsList.Clear()

        Next
        For Each g As GlobalGroup In _JzGroup
            g.Items.Clear()
        Next
        _JzGroup.Clear()
        _items.Clear()
        _ZsItem.Clear()
    End Sub
    Public Sub DelGlobal(ByVal oxsitem As XsItemInfo)
        Dim oG As GlobalSaleItem = Nothing
        Dim bChange As Boolean = False
        ' Walks the list backwards so that removing an entry does not skip the next one.
        For i = _items.Count - 1 To 0 Step -1
            oG = _items.Item(i)
            oG.RemoveXs(oxsitem)
            ' A promotion with no sold items left is announced through E_DelGlobalItem and then
            ' removed.
            If oG.oXsList.Count <= 0 Then
                bChange = True
                RaiseEvent E_DelGlobalItem(oG)
                _items.Remove(oG)
            End If
        Next
        If bChange Then
            RaiseEvent E_EndChange("CHANGE")
        End If
    End Sub
    ''' <summary>
    ''' Builds a promotion from one header row and all of its detail rows, attaches the sold item,
    ''' then announces it after it is in _items.
    ''' </summary>
    Private Sub AddItem(ByVal dRow As DataRow, ByVal dMxRow As Object, ByVal oXsItem As XsItemInfo)

        Dim oGlobalS As New GlobalSaleItem
        oGlobalS.Parent = Me
        '两个表
        oGlobalS.SetSpTab(Acc)
        oGlobalS.CstA0.Convert(dRow)
        For Each oSRow As DataRow In dMxRow
            Dim oCsta1 As New seaPosTableInfo.csta1Info
            oCsta1.Convert(oSRow)
            oGlobalS.CstA1.Add(oCsta1)
        Next
        oGlobalS.AddXs(oXsItem)
        _items.Add(oGlobalS)
        RaiseEvent E_AddGlobalItem(oGlobalS)
    End Sub
    ''' <summary>
    ''' Returns the first tracked promotion whose id equals the row's id, or Nothing.
    ''' </summary>
    Private Function CheckCstA0Have(ByVal dRow As DataRow) As GlobalSaleItem
        Dim oG = From oHave As GlobalSaleItem In _items
                 Where oHave.CstA0.id.value = dRow("id")
        If oG.Count <= 0 Then
            Return Nothing
        Else
            Return oG(0)
        End If
    End Function
    ''' <summary>
    ''' All four bounds are inclusive string comparisons, for example 09:00:00 &lt;= 12:30:00 &lt;=
    ''' 18:00:00 passes. The no1 list must then contain the item's sc value, and cxmode/spz must
    ''' cover the item.
    ''' </summary>
    Private Function Check(ByVal oRow As DataRow, ByVal oXsItem As XsItemInfo) As Boolean
        Dim sNow As String = Format(Now(), "yyyy-MM-dd")
        Dim sTimeNow As String = Format(TimeOfDay, "HH:mm:ss")
        If oRow("Ny1").ToString() <= sNow And oRow("Ny2").ToString() >= sNow And oRow("time1").ToString() <= sTimeNow And oRow("time2").ToString() >= sTimeNow Then
            If GlobalTools.CheckStrInList(oRow("no1").ToString(), oXsItem.Xs.sc.value, EvAll.ENUM_STRINLIST.SCLIST) Then
                Return IfInList(oRow("cxmode").ToString(), oRow("spz").ToString, oXsItem)
            End If
        End If

        Return False
    End Function
    ''' <summary>
    ''' Any matching exclusion rejects the item, and otherwise any matching inclusion accepts it.
    ''' With no match, the row types present decide: only inclusions rejects, only exclusions
    ''' accepts, both rejects, and neither accepts. Both kinds read their list from the lw column.
    ''' </summary>
    Private Function CheckMxs(ByVal oMxRow As Object, ByVal oXsItem As XsItemInfo) As Boolean
        '返回True表示满足
        Dim bFind As Boolean = False
        Dim baoh, lw As Boolean
        lw = False
        baoh = False
        For Each oRow As DataRow In oMxRow
            If UCase(oRow("typename").ToString()) = "例外:LW" Then
                lw = True
                bFind = IfInList(oRow("idsp").ToString(), GetS.CVT(oRow("lw").ToString()), oXsItem)
                If bFind Then
                    Return False
                End If
            End If
        Next
        For Each oRow As DataRow In oMxRow
            If UCase(oRow("typename").ToString()) = "包含:BH" Then
                baoh = True
                bFind = IfInList(oRow("idsp").ToString(), GetS.CVT(oRow("lw").ToString()), oXsItem)
                If bFind Then
                    Return True
                End If
            End If
        Next

        If lw = False And baoh = True Then
            Return False
        ElseIf lw = True And baoh = False Then
            Return True
        ElseIf lw = True And baoh = True Then
            Return False
        ElseIf lw = False And baoh = False Then
            Return True
        End If
        Return False

    End Function
    ''' <summary>
    ''' The scope name picks which field of the sold item is looked up in the comma-separated list.
    ''' USER passes the whole list string as a group id, payment-method and ALL scopes always match,
    ''' and unknown names never match.
    ''' </summary>
    Private Function IfInList(ByVal sId As String, ByVal sListString As String, ByVal oXsItem As XsItemInfo) As Boolean
        Dim oI As List(Of String) = GlobalTools.StringToList(sListString, ",")
        Dim s1 As String = UCase(sId)
        Select Case s1
            Case "SP", "商品"
                Return GlobalTools.CheckStrInList(oI, oXsItem.Xs.spno.value)
            Case "FL", "分类"
                Return GlobalTools.CheckStrInList(oI, oXsItem.Xs.flno.value)
            Case "GHS", "供货商"
                Return GlobalTools.CheckStrInList(oI, oXsItem.Xs.mrcs.value)
            Case "GZ", "柜组"
                Return GlobalTools.CheckStrInList(oI, oXsItem.Xs.gz.value)
            Case "USER", "自定义组"
                Return CheckInUserGroup(sListString, oXsItem.Xs.spno.value)
            Case "支付方式"
                Return True
            Case "ALL", "全场"
                Return True
        End Select
        Return False
    End Function
    ''' <summary>
    ''' True when some group row has this parentid and the item's spno.
    ''' </summary>
    Private Function CheckInUserGroup(ByVal sGroupId As String, ByVal sSpno As String)
        Dim oList() As DataRow = dCxSpGroup.Select("parentid='" & Replace(sGroupId, "'", "''") & "' and spno='" & Replace(sSpno, "'", "''") & "'")
        If oList.Length > 0 Then
            Return True
        End If
        Return False
    End Function
    Private Function CheckNO1InString(ByVal sStr As String, ByVal sNo1 As String) As Boolean
        Return GlobalTools.CheckStrInList(sStr, sNo1, EvAll.ENUM_STRINLIST.SCLIST)
    End Function
    Private _items As New List(Of GlobalSaleItem)
    ''' <summary>
    ''' Rebuilt by every MakeGroup call and emptied by Clear.
    ''' </summary>
    Private _JzGroup As New List(Of GlobalGroup)
    Private _ZsItem As New List(Of XsItemInfo)
    Public Property ZsItem() As List(Of XsItemInfo)
        Get
            Return _ZsItem
        End Get
        Set(ByVal value As List(Of XsItemInfo))
            _ZsItem = value
        End Set
    End Property
    Public Property Items() As List(Of GlobalSaleItem)
        Get
            Return _items
        End Get
        Set(ByVal value As List(Of GlobalSaleItem))
            _items = value
        End Set
    End Property
    Public Property JzGroup() As List(Of GlobalGroup)
        Get
            Return _JzGroup
        End Get
        Set(ByVal value As List(Of GlobalGroup))
            _JzGroup = value
        End Set
    End Property
    <Xml.Serialization.XmlIgnore()>
    Public GetXsIndex As D_GetXsIndex = Nothing

    ''' <summary>
    ''' Each promotion is saved with a running index 0, 1, 2 and so on in list order.
    ''' </summary>
    Public Sub SaveToFile(ByVal sFile As String, ByVal sMode As String)
        Dim nIndex As Integer = 0
        For Each oSave As GlobalSaleItem In _items
            oSave.SaveToFile(sFile, sMode, nIndex)
            nIndex = nIndex + 1
        Next


    End Sub
    ''' <summary>
    ''' Restores one promotion: the header comes from sSection/sKey and properties from
    ''' sSection_Property. Detail rows come from the sKey_CstA1 section, and the sold items from the
    ''' sKey_XsPoint section as indexes into oXsItems.
    ''' </summary>
    Public Sub LoadFromFile(ByVal sFile As String, ByVal sSection As String, ByVal sKey As String, ByVal oXsItems As List(Of XsItemInfo))
        Dim sValue As String = ""
        Dim oG As GlobalSaleItem = Nothing
        Dim info As seaPosTableInfo.csta0Info = Nothing
        Dim infoCsta1 As seaPosTableInfo.csta1Info = Nothing
        Dim num As Integer = 0
        Dim sSubKey As String = ""
        sValue = GetS.RIni(sFile, sSection, sKey, "")
        ' No saved header means nothing is added.
        If sValue = "" Then Exit Sub
        oG = New GlobalSaleItem
        info = New seaPosTableInfo.csta0Info
        '处理主表的内容
        XsClassTools.SetValueFromString(sValue, info)
        oG.CstA0 = info
        '处理属性
        oG.SetSpTab(Acc)
        oG.Parent = Me
        sValue = GetS.RIni(sFile, sSection & "_Property", sKey, "")
        XsClassTools.SetPropertyValueFromString(sValue, oG)
        '处理cstA1
        num = Ini.NumKeys(sFile, sKey & "_CstA1")
        For i = 0 To num - 1
            sSubKey = Ini.GetKey(sFile, sKey & "_CstA1", i)
            sValue = GetS.RIni(sFile, sKey & "_CstA1", sSubKey, "")
            ' Empty detail values are skipped rather than added as blank rows.
            If sValue = "" Then
                Continue For
            End If
            infoCsta1 = New seaPosTableInfo.csta1Info
            XsClassTools.SetValueFromString(sValue, infoCsta1)
            oG.CstA1.Add(infoCsta1)
        Next
        '处理item
        num = Ini.NumKeys(sFile, sKey & "_XsPoint")
        For i = 0 To num - 1
            sSubKey = Ini.GetKey(sFile, sKey & "_XsPoint", i)
            sValue = GetS.RIni(sFile, sKey & "_XsPoint", sSubKey, "-1")
            ' A missing value reads as -1 and is skipped; "2" attaches oXsItems(2).
            If Val(sValue) >= 0 Then
                If oXsItems.Count > 0 Then

                    ' An index past the end of oXsItems is reported and skipped, and the promotion
                    ' is still added.
                    Try
                        oG.oXsList.Add(oXsItems(Val(sValue)))
                    Catch ex As Exception
                        XsSetInfo.WriteError(ex, "")
                        MsgBox(ex.Message)
                    End Try
                End If
            End If
        Next
        ' Appended without raising E_AddGlobalItem, unlike AddItem.
        _items.Add(oG)

    End Sub
End Class
