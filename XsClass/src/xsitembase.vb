' Holds one sold item line and its promotion bookkeeping, and persists it to an INI-style file or
' queues it as an SQL insert. XsItemInfo owns the sale record (Xs), the price record (Sc0), a
' snapshot of earlier values, the promotion states, and the promotions applied (CxList). XsCxState
' ties a promotion to its critical rule, the owning set and its partner lines. Saving writes the
' line under key "Xs"+Index, with promotions in "_CxList" and states in "_State". Loading reads
' CxList before the states so each state can find its promotion by index, and LoadParentFromFile
' runs last, once every line of the set exists, to rebuild partner links.
Imports seaPosTableInfo
Imports MicrocodeShared

<Serializable()> Partial Public Class XsItemInfo
    Inherits XsItemBase
    Private _Sc0 As New sc0Info             '价目标
    Private _Xs As New xsInfo               '小售
    Private _State As New SaleStateClass '促销状态
    Private _OldXsData As New OldXsData
    '临时部分
    Private _LyClass As New LyClass
    Private _CxList As New List(Of XsCxState)
    Private _IsCanGlobalSale As Boolean = False

    ''' <summary>
    ''' Flag that callers read and write; this class does not consult it itself.
    ''' </summary>
    Private _isCanCx As Boolean = False

    Public Property isCanCx() As Boolean
        Get
            Return _isCanCx
        End Get
        Set(ByVal value As Boolean)
            _isCanCx = value
        End Set
    End Property

    Property IsCanGlobalSale() As Boolean
        Get
            Return _IsCanGlobalSale
        End Get
        Set(ByVal value As Boolean)
            _IsCanGlobalSale = value
        End Set
    End Property
    Public Delegate Function DD_GetValues(ByVal sBz As String) As Object
    ''' <summary>
    ''' Excluded from XML serialization because a delegate cannot be written as XML data.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()>
    Public D_GetValues As DD_GetValues = Nothing
    Property NowLyclass() As LyClass
        Get
            Return _LyClass
        End Get
        Set(ByVal value As LyClass)
            _LyClass = value
        End Set
    End Property

    Public Function GetValues(ByVal sBz As String) As Object
        ' With no delegate attached, every lookup yields Nothing rather than failing.
        If D_GetValues Is Nothing Then
            Return Nothing
        Else
            Return D_GetValues(sBz)
        End If
    End Function
    Public _isZs As Boolean = False

    Public Event ChangeToOtherSp(ByVal oXsItem As XsItemInfo, ByVal changValueList As List(Of String))
    ''' <summary>
    ''' Passes Me as the item, so handlers know which line is changing.
    ''' </summary>
    Public Sub FireChangeSp(ByVal changeValueList As List(Of String))
        RaiseEvent ChangeToOtherSp(Me, changeValueList)
    End Sub

    '自带方法
    Public Function getPrintXsdj() As String
        ' A zero quantity returns the unit price as is, which avoids dividing by zero below.
        If Xs.xssl.value = 0 Then Return Xs.xsdj.value.ToString
        If (Xs.xsje.value > 0) Then
            ' Only when the line amount exceeds price times quantity is the unit price rederived.
            ' For example, price 10, quantity 3 and amount 31 give 30 < 31, so 31/3 rounds to
            ' 10.33.
            If Xs.xsdj.value * Xs.xssl.value < Xs.xsje.value Then
                Return CDec(Math.Round(Xs.xsje.value / Xs.xssl.value, 2)).ToString
            Else
                Return Xs.xsdj.value.ToString
            End If
        End If
        Return Xs.xsdj.value.ToString
    End Function

    '存盘/读盘方法
    Public Sub SaveToFile(ByVal sFile As String)
        ' The timestamp is refreshed first so the saved record carries the time of this save.
        _Xs.SetDateTime()
        Dim ss As String, s As String = ""
        ss = "Xs" + Me.Index.ToString
        Dim I As Integer = 0
        Dim nCxindex = -1

        ' The whole sale record goes into one "*"-separated value in section "Xsitems";
        ' LoadFromFile reads it back with SetValueFromString.
        s = XsClassTools.GetSaveString(Me.Xs, "*")
        MicrocodeStrIoClass.GetS.WIni(sFile, "Xsitems", ss, s)
        _OldXsData.SaveToFile(sFile, ss)
        ' A missing LyClass writes nothing, and loading then gets the "NOTHING" code checked in
        ' LoadFromFile.
        If _LyClass IsNot Nothing Then _LyClass.SaveToFile(sFile, ss)
        For Each oState As M_SaleStateItem In Me._State.M_State
            nCxindex = -1
            If oState.CxState IsNot Nothing Then '有的促销不是促销 所以带个条件
                ' The state stores its promotion as a position in CxList, or -1 if it has none, so
                ' CxList order must stay the same until the file is loaded again.
                nCxindex = CxList.IndexOf(oState.CxState)
            End If
            oState.SaveToFile(sFile, ss + "_State", "State" + I.ToString, I, nCxindex)
            I = I + 1
        Next
        '促销部分
        I = 0
        For Each oCx As XsCxState In Me._CxList
            oCx.SaveToFile(sFile, ss + "_CxList", "XsCxState" + I.ToString, I)
            I = I + 1
        Next
    End Sub
    Public Sub SaveToMdb(ByVal dRunTable As DataTable)
        _Xs.SetDateTime()
        Dim oDr As DataRow
        Dim sG As String

        If dRunTable IsNot Nothing Then
            ' The SQL is not run here; it is queued as a row whose runSql column holds the insert
            ' text.
            sG = _Xs.InsertString("onlyid", "", False, False)
            oDr = dRunTable.NewRow
            oDr("runSql") = sG
            dRunTable.Rows.Add(oDr)
            ' AcceptChanges marks the new row as unchanged, so the table's change tracking does
            ' not report it as added.
            dRunTable.AcceptChanges()
        End If
    End Sub
    Public Sub LoadFromFile(ByVal sFile As String, ByVal sSection As String, ByVal sKey As String, ByVal oXsset As XsSetInfo)
        Dim nsC As String, sC As String = ""
        Dim I As Integer, sn As Integer, snKey As String, sindex As Integer
        Dim oCxState As XsCxState = Nothing
        Dim oState As M_SaleStateItem = Nothing
        sC = MicrocodeStrIoClass.GetS.RIni(sFile, sSection, sKey, "")
        XsClassTools.SetValueFromString(sC, Me.Xs)
        ' Price data comes from a shared "Sc0Infos" section keyed by item code, not by line key.
        sC = MicrocodeStrIoClass.GetS.RIni(sFile, "Sc0Infos", Me.Xs.spno.value, " ")
        XsClassTools.SetValueFromString(sC, Me.Sc0)
        _OldXsData.LoadFromFile(sFile, sKey)
        _LyClass.LoadFromFile(sFile, sKey)
        ' "NOTHING" as the item code marks a line saved without LyClass, and the field is cleared
        ' to match.
        If _LyClass.spno = "NOTHING" Then
            _LyClass = Nothing
        End If

        I = 0
        snKey = 0
        sn = MicrocodeStrIoClass.Ini.NumKeys(sFile, sKey & "_CxList")
        nsC = ""
        ' CxList is cleared and refilled here before the states, because each state resolves its
        ' promotion by index into _CxList.
        Me.CxList.Clear()
        For I = 0 To sn - 1
            snKey = MicrocodeStrIoClass.Ini.GetKey(sFile, sKey & "_CxList", I)
            ' Each promotion wrote two keys, its data and "<key>_Critical", so the keys containing
            ' "Critical" are skipped and read only through their partner key.
            If Not XsClassTools.CheckStrIn(snKey, "Critical") Then
                nsC = MicrocodeStrIoClass.GetS.RIni(sFile, sKey & "_CxList", snKey + "_Critical", "-1")
                oCxState = New XsCxState
                oCxState.XsSet = oXsset
                ' An index of -1, which is also the default when the key is missing, leaves
                ' Critical as Nothing.
                If Val(nsC) >= 0 Then
                    oCxState.Critical = oXsset.Critical.Items(Val(nsC))
                End If
                oCxState.LoadFromFile(sFile, sKey + "_CxList", snKey)
                Me.CxList.Add(oCxState)
            End If
        Next

        '---------促销流程 读取
        sn = MicrocodeStrIoClass.Ini.NumKeys(sFile, sKey & "_State")
        sindex = 0
        For I = 0 To sn - 1
            snKey = MicrocodeStrIoClass.Ini.GetKey(sFile, sKey & "_State", I)
            oState = New M_SaleStateItem
            oState.Indexid = sindex
            oState.LoadFromFile(sFile, sKey & "_State", snKey, _CxList)
            ' Unlike CxList, M_State is not cleared first, so the loaded states are added after
            ' any already present.
            Me.State.M_State.Add(oState)
            sindex = sindex + 1
        Next
    End Sub

    Public Sub LoadParentFromFile(ByVal sFile As String)
        Dim i As Integer = 0
        Dim sKey As String = ""
        For Each Item As XsCxState In _CxList
            ' Builds the same section name that XsCxState.SaveToFile wrote, e.g.
            ' "Xs2_CxList_XsCxState0_partner", relying on CxList order matching save order.
            sKey = "Xs" + Me.Index.ToString + "_CxList_XsCxState" + i.ToString + "_partner"
            Item.LoadParentFromFile(sFile, sKey)
            i = i + 1
        Next
    End Sub

    '---------促销流程
    <System.Xml.Serialization.XmlElement("CxList", GetType(XsCxState))> Property CxList() As List(Of XsCxState)
        Set(ByVal Value As List(Of XsCxState))
            _CxList = Value
        End Set
        Get
            Return _CxList
        End Get

    End Property
    ReadOnly Property NowOldXsData() As Object
        Get
            Return Me._OldXsData
        End Get
    End Property
    Public Sub SetOldXsData()
        ' Snapshots only price, quantity, amount and discount; the other OldXsData fields are left
        ' untouched.
        Me._OldXsData.Xsdj = _Xs.xsdj.value
        Me._OldXsData.Xssl = _Xs.xssl.value
        Me._OldXsData.Xsje = _Xs.xsje.value
        Me._OldXsData.Zkje = _Xs.zkje.value
    End Sub
    Public Sub SetOldTowNow()
        ' Restores the four values captured by SetOldXsData, undoing later edits to the sale
        ' record.
        Me._Xs.xsdj.value = Me._OldXsData.Xsdj
        Me._Xs.xssl.value = Me._OldXsData.Xssl
        Me._Xs.xsje.value = Me._OldXsData.Xsje
        Me._Xs.zkje.value = Me._OldXsData.Zkje
    End Sub
    Property Sc0() As sc0Info
        Set(ByVal Value As sc0Info)
            Me._Sc0 = Value
        End Set
        Get
            Return Me._Sc0
        End Get

    End Property
    '方法 属性
    Property Xs() As xsInfo
        Set(ByVal Value As xsInfo)
            Me._Xs = Value
        End Set
        Get
            Return Me._Xs
        End Get
    End Property
    ReadOnly Property State() As SaleStateClass
        Get
            Return Me._State
        End Get
    End Property
    Public Function GetXpointIfExists(ByVal sId As String, ByVal nXpointSl As Decimal, ByVal nXpointIndex As Integer) As M_SaleStateItem
        For Each Item As M_SaleStateItem In Me._State.M_State
            ' Modes compare without regard to case, and the first state matching mode, quantity
            ' and index wins.
            If UCase(Item.CxMode) = UCase(sId) Then
                If (Item.XpointSl = nXpointSl) And Item.XpointIndex = nXpointIndex Then
                    Return Item
                End If
            End If
        Next
        Return Nothing
    End Function
    Public Function GetXpointotherIfExists(ByVal sId As String) As Boolean
        For Each Item As M_SaleStateItem In Me._State.M_State
            If UCase(Item.CxMode) = UCase(sId) Then
                Return True
            End If
        Next
        Return False
    End Function

    Public Function GetXpointAllIfExists(ByVal sId As String, ByVal nXpointSl As Decimal) As M_SaleStateItem
        For Each Item As M_SaleStateItem In Me._State.M_State
            If UCase(Item.CxMode) = UCase(sId) Then
                If (Item.XpointSl = nXpointSl) Then
                    Return Item
                End If
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Same match as GetXpointotherIfExists, but returns the first state with the mode instead of a
    ''' flag.
    ''' </summary>
    Public Function GetXpointDownJeIfExists(ByVal sId As String) As M_SaleStateItem
        For Each Item As M_SaleStateItem In Me._State.M_State
            If UCase(Item.CxMode) = UCase(sId) Then
                Return Item
            End If
        Next
        Return Nothing
    End Function
#Region "与中间商品关联的促销事件"
    Public Event StateEndAdded(ByVal sMode As String)
    ''' <summary>
    ''' VB allows RaiseEvent only inside the declaring class, so these public subs let outside code
    ''' fire the events.
    ''' </summary>
    Public Sub StateEndeddEvent(ByVal sMode As String)
        RaiseEvent StateEndAdded(sMode)
    End Sub
    Public Event StateBeginAdded(ByVal sMode As String)
    Public Sub StateBeginAddEvent(ByVal sMode As String)
        RaiseEvent StateBeginAdded(sMode)
    End Sub
    Public Event EStateReShow(ByVal oState As M_SaleStateItem, ByVal sMode As String)
#End Region

    Public Sub StateReShowEvent(ByVal oState As M_SaleStateItem, ByVal sMode As String)
        RaiseEvent EStateReShow(oState, sMode)
    End Sub
    ''' <summary>
    ''' Adds UseSl to the set's count for this item code. MakeCxOk is skipped when dJumpCx is
    ''' passed, and the parameter is copied to the state's dJumpCx property.
    ''' </summary>
    Public Sub AddCxState(ByVal oCxState As XsCxState, Optional ByVal dJumpCx As Boolean = False)
        oCxState.dJumpCx = dJumpCx
        oCxState.XsSet.SetCxUseSl(Me.Xs.spno.value, oCxState.UseSl)
        If Not dJumpCx Then
            oCxState.Critical.MakeCxOk(Me.Xs.spno.value, oCxState.UseSl)
        End If
        CxList.Add(oCxState)
    End Sub
    Public Sub RemoveCxState(ByVal oCxState As XsCxState)
        ' Mirrors AddCxState with negated UseSl, and uses the stored dJumpCx so MakeCxOk is undone
        ' only if it was applied.
        oCxState.XsSet.SetCxUseSl(Me.Xs.spno.value, -oCxState.UseSl)
        If Not oCxState.dJumpCx Then
            oCxState.Critical.MakeCxOk(Me.Xs.spno.value, -oCxState.UseSl)
        End If
        CxList.Remove(oCxState)
    End Sub
    Public Function XpointCanDel(ByVal nCanUseSl As Decimal, ByVal nBsUse As Decimal) As Boolean
        Dim cState As M_SaleStateItem = Nothing
        ' Convert.ToInt16 rounds nCanUseSl to a whole count; zero or less runs no pass and returns
        ' False.
        For I As Short = 1 To Convert.ToInt16(nCanUseSl)
            cState = Me.GetXpointIfExists("第N个降价", I, I)
            If cState Is Nothing Then
                ' True when some position 1..n has no state of the literal mode with matching
                ' quantity and index while another state of that mode exists. For example, with n
                ' = 3 and states only at 1 and 2, I = 3 returns True.
                If Me.GetXpointotherIfExists("第N个降价") Then
                    Return True
                End If
            End If
        Next
        Return False
    End Function
End Class

<Serializable()> Public Class OldXsData
    Public Xssl As Decimal = 0
    Public Xsdj As Decimal = 0
    Public Xsje As Decimal = 0
    Public Zkje As Decimal = 0
    Public VipId As String = ""
    Public ywItemId As String = ""
    Public Tcid As String = ""
    Public Sub SaveToFile(ByVal sFile As String, ByVal sIdkey As String)
        ' All public fields are written as one value in section "oldXsData", keyed by the owning
        ' line's key.
        Dim s As String = XsClassTools.GetObjFiledsString(Me, Nothing)
        MicrocodeStrIoClass.GetS.WIni(sFile, "oldXsData", sIdkey, s)
    End Sub
    Public Sub LoadFromFile(ByVal sFile As String, ByVal sIdKey As String)
        Dim s As String = MicrocodeStrIoClass.GetS.RIni(sFile, "oldXsData", sIdKey, "")
        XsClassTools.SetFieldValueFromString(s, Me)
    End Sub
End Class

<Serializable()> Public Class XsCxState
    Private _Critical As CxCritical.Critical = Nothing
    Private _XsSet As XsSetInfo = Nothing
    Private _sGuid As String = ""
    Private _m_State As M_SaleStateItem
    Private _UseSl As Decimal = 0
    Private _RepeatSl As Decimal = 0
    Private _Partner As List(Of XsItemInfo) = Nothing
    Private _XpointSl As Decimal = 0
    Private _dJumpCx As Boolean = False

    Public Sub SaveToFile(ByVal sFile As String, ByVal sSection As String, ByVal sIdKey As String, ByVal nMeIndex As Integer)

        ' Critical and partner, whose types are listed here, are written below as indexes instead
        ' of as property values.
        Dim aryType() As Type = {GetType(M_SaleStateItem), GetType(CxCritical.Critical), GetType(XsSetInfo), GetType(List(Of XsItemInfo))}
        Dim s As String = XsClassTools.GetObjPropertyString(Me, aryType)
        Dim nCriticalindex As Integer = -1
        MicrocodeStrIoClass.GetS.WIni(sFile, sSection, sIdKey, s)
        If Me.Critical IsNot Nothing Then
            ' The rule is saved as its position in the set's Critical.Items, or -1 when there is
            ' none, and loaded back the same way.
            nCriticalindex = XsSet.Critical.Items.IndexOf(Me.Critical)
        End If
        MicrocodeStrIoClass.GetS.WIni(sFile, sSection, sIdKey + "_Critical", nCriticalindex.ToString)
        Dim I As Integer = 0
        For Each Item As XsItemInfo In Me.partner
            ' Partners are saved by their line Index, so a reload can resolve them only after
            ' every line of the set has been loaded.
            MicrocodeStrIoClass.GetS.WIni(sFile, sSection + "_" + sIdKey + "_partner", "parent_" + I.ToString, Item.Index.ToString)
            I = I + 1
        Next
        aryType = Nothing
    End Sub
    Public Sub LoadFromFile(ByVal sFile As String, ByVal sSection As String, ByVal sIdKey As String)
        Dim s As String = ""
        s = MicrocodeStrIoClass.GetS.RIni(sFile, sSection, sIdKey, "")
        XsClassTools.SetPropertyValueFromString(s, Me)
    End Sub
    Public Sub LoadParentFromFile(ByVal sFile As String, ByVal sSection As String)
        Dim nValue As String = ""
        Dim nCount As Integer = 0
        Dim nKey As String = ""
        Dim oParent As XsItemInfo = Nothing
        ' XsSet must already be set, as XsItemInfo.LoadFromFile does, because indexes are resolved
        ' against XsSet.XsItems.
        Me.partner.Clear()
        nCount = MicrocodeStrIoClass.Ini.NumKeys(sFile, sSection)
        For I = 0 To nCount - 1
            nKey = MicrocodeStrIoClass.Ini.GetKey(sFile, sSection, I)
            nValue = MicrocodeStrIoClass.GetS.RIni(sFile, sSection, nKey, "")
            If Val(nValue) >= 0 Then
                ' Indexes outside the current item list are skipped without error.
                If Val(nValue) < Me.XsSet.XsItems.Count Then
                    oParent = Me.XsSet.XsItems(Val(nValue))
                    Me.partner.Add(oParent)
                End If
            End If
        Next

    End Sub
    Property Guid() As String
        Get
            Return _sGuid
        End Get
        Set(ByVal Value As String)
            _sGuid = Value
        End Set
    End Property
    Public Property M_State() As M_SaleStateItem
        Get
            Return _m_State
        End Get
        Set(ByVal value As M_SaleStateItem)
            _m_State = value
        End Set
    End Property

    Public Property XsSet() As XsSetInfo
        Get
            Return _XsSet
        End Get
        Set(ByVal value As XsSetInfo)
            _XsSet = value
        End Set
    End Property

    Property Critical() As CxCritical.Critical
        Get
            Return _Critical
        End Get
        Set(ByVal Value As CxCritical.Critical)
            _Critical = Value
        End Set
    End Property
    Property UseSl() As Decimal
        Get
            Return _UseSl
        End Get
        Set(ByVal Value As Decimal)
            _UseSl = Value
        End Set
    End Property

    Property RepeatSl() As Decimal
        Get
            Return _RepeatSl
        End Get
        Set(ByVal Value As Decimal)
            _RepeatSl = Value
        End Set
    End Property
    <System.Xml.Serialization.XmlElement("partner", GetType(XsItemInfo))> Property partner() As List(Of XsItemInfo)
        Get
            Return _Partner
        End Get
        Set(ByVal Value As List(Of XsItemInfo))
            _Partner = Value
        End Set
    End Property
    Public Property XpointSl() As Decimal
        Get
            Return _XpointSl
        End Get
        Set(ByVal Value As Decimal)
            _XpointSl = Value
        End Set
    End Property
    Public Sub New()
        ' The partner list is created here, so a new instance never has a Nothing list unless the
        ' setter assigns one.
        _Partner = New List(Of XsItemInfo)
    End Sub
    Public Property dJumpCx() As Boolean
        Get
            Return _dJumpCx
        End Get
        Set(ByVal Value As Boolean)
            _dJumpCx = Value
        End Set
    End Property
End Class
<System.Xml.Serialization.XmlRoot("SaveTop")> Public Class SaveTop
    ''' <summary>
    ''' With XmlSerializer this gives a SaveTop root, an Items element and one SaveP element per
    ''' entry.
    ''' </summary>
    <System.Xml.Serialization.XmlArray("Items"), System.Xml.Serialization.XmlArrayItem("SaveP", GetType(SaveP))> Public oItems As ArrayList = New ArrayList
    Sub [add](ByVal value As Object)
        oItems.Add(value)
    End Sub
End Class
<Serializable()> Public Class SaveP
    ''' <summary>
    ''' Both fields are written as XML attributes, not as child elements.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute("value")> Public value As String
    <System.Xml.Serialization.XmlAttribute("name")> Public [name] As String
End Class

Public Class SerializeAnyFreakingObject(Of T)
    Public Function SerializeFontObject(ByVal oObject As T) As String
        ' BinaryFormatter writes the object graph, and the bytes are returned as Base64 text.
        Dim oBinaryFormatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
        Dim oMemoryStream As New System.IO.MemoryStream()
        Try
            oBinaryFormatter.Serialize(oMemoryStream, oObject)
            Return System.Convert.ToBase64String(oMemoryStream.ToArray())
        Catch
            ' Any serialization failure, such as a type not marked Serializable, returns an empty
            ' string instead of raising.
            Return String.Empty
        Finally
            oMemoryStream.Close()
        End Try
    End Function

    Public Function DeserializeFontObject(ByVal sString As String) As T
        Dim oBinaryFormatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
        ' Invalid Base64 throws here, outside the Try; an empty string gives an empty stream, and
        ' Deserialize then throws.
        Dim oMemoryStream As New System.IO.MemoryStream(System.Convert.FromBase64String(sString))
        Try
            Return DirectCast(oBinaryFormatter.Deserialize(oMemoryStream), T)
        Finally
            ' The stream is closed whether the cast succeeds or throws.
            If oMemoryStream IsNot Nothing Then oMemoryStream.Close()
        End Try
    End Function
End Class

Public Class DZCdata
    Public nSl As Decimal = 0, nJe As Decimal = 0
End Class
