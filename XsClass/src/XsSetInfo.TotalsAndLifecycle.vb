' Keeps the running totals of a sale (goods, discounts, payments, cash discounts) and a per-item
' quantity table, and forwards change notifications from the promotion and global-sale objects to
' this object's own events. Callers wrap edits in the Begin/End method pairs, and EndChange
' recomputes every total through JsXsHj before raising its event, so handlers read fresh figures.
' The constructor builds the lists, the usage table, the display timer and the event wiring.
' Promotion code then adds and consumes quantities by item code through the AddUseSl and
' SetCxUseSl family. Save, Load and SaveXML write or read this object's state as XML in a fixed
' file.
Imports CxCritical
Imports DbFactory
Imports MicrocodeShared.MicrocodeStrIoClass.GetS

Partial Public Class XsSetInfo
    Implements IDisposable

    ''' <summary>
    ''' Reads the total cached by the last JsXsHj run for the chosen mode, so results go stale until
    ''' that runs again. ZQ is change due, for example SkJe 100 minus (XsHj 88.50 + Xjzk 0) gives
    ''' 11.50. A mode that matches no branch returns the Decimal default of 0.
    ''' </summary>
    Public Function Hjje(ByVal oMode As HjMode) As Decimal
        If oMode = XsSetInfo.HjMode.XS Then Return _XsHj + _Xjzk
        If oMode = XsSetInfo.HjMode.ZK Then Return _XsZkHj
        If oMode = XsSetInfo.HjMode.SK Then Return _SkJe
        If oMode = XsSetInfo.HjMode.ZQ Then Return _SkJe - (_XsHj + _Xjzk)
        If oMode = XsSetInfo.HjMode.OLDXSHJ Then Return _OldXsHj
        If oMode = XsSetInfo.HjMode.XJZK Then Return _Xjzk
        If oMode = XsSetInfo.HjMode.NoZkXs Then Return _NoZkXs
    End Function
    ''' <summary>
    ''' Holds one row per item code in the columns spno, oldsl, canusesl, usesl and repeatsl, and is
    ''' kept out of XmlSerializer output.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()> _
    Public Property UseTable() As DataTable
        Get
            Return _UseTable
        End Get
        Set(ByVal Value As DataTable)
            _UseTable = Value
        End Set
    End Property
    ''' <summary>
    ''' Each assignment raises XsModeChanged along with the current JzMode parameter value, even
    ''' when the mode is unchanged.
    ''' </summary>
    Public Property XsMode() As UiMode
        Get
            Return _XsMode
        End Get
        Set(ByVal Value As UiMode)
            _XsMode = Value
            RaiseEvent XsModeChanged(Value, XsUse.Para.JzMode.Value)
        End Set
    End Property

    Public Property RightMode() As _RightMode
        Get
            Return _mRightMode
        End Get
        Set(ByVal Value As _RightMode)
            _mRightMode = Value
            RaiseEvent RightModeChanged(Value)
        End Set
    End Property
    ''' <summary>
    ''' 当前子单据
    ''' </summary>
    ''' <remarks></remarks>
    <Xml.Serialization.XmlIgnore()> _
    Public Property SonProcItem() As ProcInfoClass.ProcItem
        Get
            Return _SonKey
        End Get
        Set(ByVal Value As ProcInfoClass.ProcItem)
            _SonKey = Value
        End Set
    End Property

    ''' <summary>
    ''' Starts a timing span that DebugEnd closes, and Reset clears any time left from an earlier
    ''' span.
    ''' </summary>
    Public Sub Debugstart()
        DebugTTT.Reset()
        DebugTTT.Start()
    End Sub

    ''' <summary>
    ''' Stores the elapsed milliseconds followed by sShow in XsUse.DebugText. A message box appears
    ''' only when nShow is given and is reached, for example nShow 200 and an elapsed time of 250
    ''' shows it, while an elapsed time of 150 does not.
    ''' </summary>
    Public Sub DebugEnd(Optional ByVal sShow As String = "", Optional ByVal nShow As Integer = -1)
        Dim tttt As Long = DebugTTT.ElapsedMilliseconds
        XsUse.DebugText = tttt.ToString & sShow
        DebugTTT.Stop()
        If nShow = -1 Then Exit Sub
        If tttt >= nShow Then MsgBox(XsUse.DebugText)
    End Sub

    Public Function GetFkCount() As Integer
        Return _XsFkItems.Count
    End Function

    ''' <summary>
    ''' Counts position by Equals while walking _XsFkItems. A Nothing argument returns 0, the same
    ''' value as the first payment's index.
    ''' </summary>
    Public Function GetFkindex(ByVal oInfo As XsfkItemInfo) As Integer
        If oInfo Is Nothing Then Return 0
        Dim mFkindex As Integer = 0
        For Each XsfkInfo As XsfkItemInfo In _XsFkItems
            If XsfkInfo.Equals(oInfo) Then
                Return mFkindex
            End If
            mFkindex += 1
        Next
    End Function

    Public Sub XjZkBeginDeleteed(ByVal oDeleteXj As XjZkItemInfo, ByVal sMode As String)
        RaiseEvent EXjZkBeginDeleteed(oDeleteXj, sMode)
    End Sub

    Public Sub XjZkEndDeleteed(ByVal oDeleteXj As XjZkItemInfo, ByVal sMode As String)
        RaiseEvent EXjZkEndDeleteed(oDeleteXj, sMode)
    End Sub

    Public Sub AllStateBeginDelete(ByVal sMode As String)
        RaiseEvent EAllStateBeginDelete(sMode)
    End Sub
    Public Sub AllStateEndDelete(ByVal sMode As String)
        RaiseEvent EAllStateEndDelete(sMode)

    End Sub
    Public Sub AllStateBeginChange(ByVal sMode As String)
        RaiseEvent EAllStateBeginChange(sMode)
    End Sub
    Public Sub AllStateEndChange(ByVal sMode As String)
        RaiseEvent EAllStateEndChange(sMode)
    End Sub
    Public Sub BeginChange(ByVal sMode As String)
        RaiseEvent EBeginChange(sMode)

    End Sub

    ''' <summary>
    ''' Totals are recomputed before SetXjzkValue and before EEndChange is raised, so the cash
    ''' discount value and the event handlers both work from current sums. When display is enabled,
    ''' the timer defers the customer display refresh.
    ''' </summary>
    Public Sub EndChange(ByVal sMode As String)
        JsXsHj()
        SetXjzkValue()
        If XsUse.isTrue(XsUse.Para.Ifshow.Value) Then Dtimer.Start()
        RaiseEvent EEndChange(sMode)
    End Sub

    ''' <summary>
    ''' Stopping first makes each EndChange produce one display refresh. The setting is checked
    ''' again because it may have changed since the timer started.
    ''' </summary>
    Protected Sub Dtimer_Elapsed(ByVal sender As Object, ByVal e As System.EventArgs)
        Dtimer.Stop()
        If XsUse.isTrue(XsUse.Para.Ifshow.Value) = True Then
            EscDisPlay.PrintData.PrintData(Esc_Print._RowAttach.ShowAllXs)
        End If
    End Sub
    Public Sub XsFkBeginChange(ByVal sMode As String)
        RaiseEvent FBeginChange(sMode)
    End Sub
    Public Sub XsFkEndChange(ByVal sMode As String)

        RaiseEvent FEndChange(sMode)
    End Sub
    Public Sub XjZkBeginChange()
        RaiseEvent EXjZkBeginChange()

    End Sub
    Public Sub XjZkEndChange(ByVal oMode As String, ByVal oChangeXj As XjZkItemInfo)
        RaiseEvent EXjZkEndChange(oMode, oChangeXj)
    End Sub

    Public Sub CxAdd(ByVal oCx As CxCritical.Critical, ByVal iNow As Integer, ByVal iAll As Integer, ByVal dbIsOpened As Boolean)
        RaiseEvent ECxAdded(oCx, iNow, iAll, dbIsOpened)
    End Sub
    Public Sub CxShowEnd()
        RaiseEvent ECxShowEnd()
    End Sub
    Public Sub CxDeleted(ByVal oCx As CxCritical.Critical)
        RaiseEvent ECxDeleted(oCx)
    End Sub
    Public Sub CxChanged(ByVal oCx As CxCritical.Critical)
        RaiseEvent ECxChanged(oCx)
    End Sub
    Public Sub CxHaved(ByVal oCx As CxCritical.Critical)
        RaiseEvent ECxHaved(oCx)
    End Sub
    Public Sub CxClear()

    End Sub
    Public Sub CxMakeCxslAfter()
        RaiseEvent ECxMakeCxslAfter()

    End Sub
    Public Sub CxStart()
        RaiseEvent ECxStart()
    End Sub

    ''' <summary>
    ''' Rebuilds every total from zero by summing the item, payment and cash-discount lists, so
    ''' repeated calls never accumulate. _OldXsHj copies the goods total before rounding, and then
    ''' both are rounded to two places, away from zero. For example, xsje values of 5.004 and 5.001
    ''' sum to 10.005, which becomes 10.01. _XsZkHj is left unrounded.
    ''' </summary>
    Public Sub JsXsHj()
        _XsHj = 0
        _XsZkHj = 0
        _SkJe = 0
        _Xjzk = 0
        _NoZkXs = 0
        Dim XsItem As XsItemInfo
        For Each XsItem In _XsItems
            _XsHj += XsItem.Xs.xsje.value
            _XsZkHj += XsItem.Xs.zkje.value
            ' The total without discount is the sum of (xsje minus zkje) for each line, for
            ' example 10 minus 1.5 plus 20 minus 0 gives 28.5.
            _NoZkXs = _NoZkXs + (XsItem.Xs.xsje.value - XsItem.Xs.zkje.value)
        Next
        _OldXsHj = _XsHj
        Dim XsfkInfo As XsfkItemInfo
        For Each XsfkInfo In _XsFkItems
            _SkJe += XsfkInfo.Xsfk.fkje.value
        Next
        Dim XjZkInfo As XjZkItemInfo
        For Each XjZkInfo In _XjZkItems
            _Xjzk += XjZkInfo.XjZk.zkje.value
        Next
        _XsHj = Math.Round(_XsHj, 2, MidpointRounding.AwayFromZero)
        _OldXsHj = Math.Round(_OldXsHj, 2, MidpointRounding.AwayFromZero)
        _SkJe = Math.Round(_SkJe, 2, MidpointRounding.AwayFromZero)
        _Xjzk = Math.Round(_Xjzk, 2, MidpointRounding.AwayFromZero)
        _NoZkXs = Math.Round(_NoZkXs, 2, MidpointRounding.AwayFromZero)

    End Sub


    ''' <summary>
    ''' Recomputes only the payment total, for when payments change without any goods changing.
    ''' </summary>
    Public Sub JsSkje()
        _SkJe = 0
        Dim XsfkInfo As XsfkItemInfo
        For Each XsfkInfo In _XsFkItems
            _SkJe += XsfkInfo.Xsfk.fkje.value
        Next
        _SkJe = Math.Round(_SkJe, 2, MidpointRounding.AwayFromZero)

    End Sub

    ''' <summary>
    ''' Recomputes only the cash-discount total, leaving the other totals as they are.
    ''' </summary>
    Public Sub ReJsXjzk()
        _Xjzk = 0
        Dim XjZkInfo As XjZkItemInfo
        For Each XjZkInfo In _XjZkItems
            _Xjzk += XjZkInfo.XjZk.zkje.value
        Next
        _Xjzk = Math.Round(_Xjzk, 2, MidpointRounding.AwayFromZero)

    End Sub

    ''' <summary>
    ''' Each handler is removed before it is added, so a second call does not subscribe twice and
    ''' raise every forwarded event twice.
    ''' </summary>
    Private Sub NewAddCxEvents()
        RemoveHandler _Critical._Cst0Added, AddressOf CxAdd
        AddHandler _Critical._Cst0Added, AddressOf CxAdd
        RemoveHandler _Critical._Cst0ShowEnd, AddressOf CxShowEnd
        AddHandler _Critical._Cst0ShowEnd, AddressOf CxShowEnd
        RemoveHandler _Critical._Cst0Start, AddressOf CxStart
        AddHandler _Critical._Cst0Start, AddressOf CxStart

        RemoveHandler _Critical._Cst0Deleted, AddressOf CxDeleted
        AddHandler _Critical._Cst0Deleted, AddressOf CxDeleted

        RemoveHandler _Critical._Cst0Changed, AddressOf CxChanged
        AddHandler _Critical._Cst0Changed, AddressOf CxChanged

        RemoveHandler _Critical._Cst0Clear, AddressOf CxClear
        AddHandler _Critical._Cst0Clear, AddressOf CxClear

        RemoveHandler _Critical._Cst0HaveD, AddressOf CxHaved
        AddHandler _Critical._Cst0HaveD, AddressOf CxHaved

        RemoveHandler _Critical._MakeCxslAfter, AddressOf CxMakeCxslAfter
        AddHandler _Critical._MakeCxslAfter, AddressOf CxMakeCxslAfter

        RemoveHandler _GlobalSale.E_AddGlobalItem, AddressOf AddGlobalItem
        AddHandler _GlobalSale.E_AddGlobalItem, AddressOf AddGlobalItem
        RemoveHandler _GlobalSale.E_DelGlobalItem, AddressOf DelGlobalItem
        AddHandler _GlobalSale.E_DelGlobalItem, AddressOf DelGlobalItem
        RemoveHandler _GlobalSale.StartCx, AddressOf StartCx
        AddHandler _GlobalSale.StartCx, AddressOf StartCx
        RemoveHandler _GlobalSale.E_BeginChange, AddressOf BeginGlobalChange
        AddHandler _GlobalSale.E_BeginChange, AddressOf BeginGlobalChange
        RemoveHandler _GlobalSale.E_EndChange, AddressOf EndGlobalChange
        AddHandler _GlobalSale.E_EndChange, AddressOf EndGlobalChange
        ' Lets the global-sale object ask for the position of a line in this object's item list.
        _GlobalSale.GetXsIndex = AddressOf GetXsIndex
    End Sub

    ''' <summary>
    ''' Returns -1 both for an empty list and, through IndexOf, for an item that is not in the list.
    ''' </summary>
    Private Function GetXsIndex(ByVal oXsItem As XsItemInfo) As Integer
        If XsItems.Count > 0 = False Then Return -1
        Return XsItems.IndexOf(oXsItem)
    End Function

    ''' <summary>
    ''' Each instance gets a new GUID string as oId, so two sale objects can be told apart.
    ''' </summary>
    Public Sub New()
        oId = Guid.NewGuid.ToString()
        _SaleCardItems = New List(Of XsCardItemInfo)
        _JzCardItems = New List(Of XsCardItemInfo)
        _XsItems = New List(Of XsItemInfo)
        _XsFkItems = New List(Of XsfkItemInfo)
        _XjZkItems = New List(Of XjZkItemInfo)
        _XsCardItems = New List(Of XsCardItemInfo)
        _Critical = New CxCritical.Criticals
        _GlobalSale = New GlobalSaleS
        Dtimer = New Timers.Timer
        ' The interval is half a millisecond, so the refresh runs almost at once but off the
        ' thread that called EndChange.
        Dtimer.Interval = 0.5
        ' Removing the handler before adding it follows the same subscribe-once rule used in
        ' NewAddCxEvents.
        RemoveHandler Dtimer.Elapsed, AddressOf Dtimer_Elapsed
        AddHandler Dtimer.Elapsed, AddressOf Dtimer_Elapsed
        NewAddCxEvents()
        _UseTable = New DataTable
        _UseTable.TableName = "NOWUSE"
        Dim tmpC As DataColumn
        Dim pkColumns(1) As DataColumn
        tmpC = New DataColumn("spno", GetType(System.String))
        ' New rows default to an empty code and zero quantities, so AddUseSl only has to set the
        ' fields it changes.
        tmpC.DefaultValue = ""
        pkColumns(0) = tmpC
        _UseTable.Columns.Add(tmpC)
        tmpC = New DataColumn("oldsl", GetType(System.Decimal))
        tmpC.DefaultValue = 0.0R
        _UseTable.Columns.Add(tmpC)
        tmpC = New DataColumn("canusesl", GetType(System.Decimal))
        tmpC.DefaultValue = 0.0R
        _UseTable.Columns.Add(tmpC)
        tmpC = New DataColumn("usesl", GetType(System.Decimal))
        tmpC.DefaultValue = 0.0R
        _UseTable.Columns.Add(tmpC)

        tmpC = New DataColumn("repeatsl", GetType(System.Decimal))
        tmpC.DefaultValue = 0.0R
        _UseTable.Columns.Add(tmpC)

        _UseTable.PrimaryKey = pkColumns

    End Sub

    ''' <summary>
    ''' Both the promotion object and the global-sale object receive the first factory, while the
    ''' second factory is only stored in AccXs.
    ''' </summary>
    Public Sub SetAcc(ByVal oAcc As DbFactory.DbFactory, ByVal oAccXs As DbFactory.DbFactory)
        Acc = Nothing
        Acc = oAcc
        AccXs = Nothing
        AccXs = oAccXs
        _Critical.SetDataTable(oAcc)
        _GlobalSale.SetDataTable(oAcc)
    End Sub
    ''' <summary>
    ''' Matches table names without regard to case, for example "Sale" matches "SALE".
    ''' </summary>
    Private Function CheckTableHave(ByVal sTableName As String) As Boolean
        For Each oTable As DataTable In OffSet.Tables
            If UCase(oTable.TableName) = UCase(sTableName) Then Return True
        Next
        Return False
    End Function


    ''' <summary>
    ''' Clears the item lists and the usage rows. The cached totals keep their old values until
    ''' JsXsHj runs again.
    ''' </summary>
    Public Sub ReSet()
        SaleCardItems.Clear()
        JzCardItems.Clear()
        XsItems.Clear()
        XsFkItems.Clear()
        XjZkItems.Clear()
        Critical.Clear()
        _UseTable.Rows.Clear()
    End Sub

    ''' <summary>
    ''' Only the key "XSMODE" is recognised, and any other key returns Nothing.
    ''' </summary>
    Public Function GetValues(ByVal sBz As String) As Object
        Select Case sBz
            Case "XSMODE" : Return XsMode
            Case Else : Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Returns 0 when the code has no row, the same result as a row whose usable quantity has been
    ''' used up.
    ''' </summary>
    Public Function GetAllCanuseSl(ByVal sSpno As String) As Decimal
        Dim mRows() As DataRow = Nothing
        mRows = _UseTable.Select("spno=" & CsV(sSpno))
        If mRows.Length <= 0 Then Return 0
        Return mRows(0).Item("canusesl")
    End Function

    ''' <summary>
    ''' A code with no row is ignored, so a repeat quantity is only recorded after AddUseSl has
    ''' created the row.
    ''' </summary>
    Public Sub AddRepeatsl(ByVal sSpno As String, ByVal nSl As Decimal)
        Dim mRows() As DataRow = Nothing
        mRows = _UseTable.Select("spno=" & CsV(sSpno))
        If mRows.Length > 0 Then
            mRows(0).Item("repeatsl") += nSl
        End If
        ' AcceptChanges after each edit keeps every row in the Unchanged state, so the table never
        ' holds pending changes.
        _UseTable.AcceptChanges()
    End Sub
    Public Sub DelRepeatSl(ByVal sSpno As String, ByVal nSl As Decimal)
        Dim mRows() As DataRow = Nothing
        mRows = _UseTable.Select("spno=" & CsV(sSpno))
        If mRows.Length > 0 Then
            mRows(0).Item("repeatsl") -= nSl
        End If
        _UseTable.AcceptChanges()

    End Sub

    ''' <summary>
    ''' Adds to both the original and the usable quantity. For example, AddUseSl("A", 5) followed by
    ''' AddUseSl("A", 3) leaves oldsl at 8 and canusesl at 8.
    ''' </summary>
    Public Sub AddUseSl(ByVal sSpno As String, ByVal nsl As Decimal)
        Dim mRows() As DataRow = Nothing
        mRows = _UseTable.Select("spno=" & CsV(sSpno))
        If mRows.Length <= 0 Then
            Dim mRow As DataRow = _UseTable.NewRow
            mRow.Item("spno") = sSpno
            mRow.Item("oldsl") = nsl
            mRow.Item("canusesl") = nsl
            _UseTable.Rows.Add(mRow)
        Else
            mRows(0).Item("oldsl") += nsl
            mRows(0).Item("canusesl") += nsl
        End If
        _UseTable.AcceptChanges()
    End Sub

    ''' <summary>
    ''' When the code has no row, a row is created with negative quantities. Otherwise both
    ''' quantities drop, and the row is removed once oldsl reaches exactly 0. For example, oldsl 5
    ''' with a deletion of 5 removes the row.
    ''' </summary>
    Public Sub DelUseSl(ByVal sSpno As String, ByVal nDeleteSl As Decimal)
        Dim mRows() As DataRow = Nothing
        mRows = _UseTable.Select("spno=" & CsV(sSpno))
        If mRows.Length <= 0 Then
            AddUseSl(sSpno, 0 - nDeleteSl)
        Else
            mRows(0).Item("oldsl") -= nDeleteSl
            mRows(0).Item("canusesl") -= nDeleteSl
        End If
        ' mRows was taken before AddUseSl ran, so a row created just above is never removed here.
        If mRows.Length > 0 AndAlso mRows(0).Item("oldsl") = 0 Then
            _UseTable.Rows.Remove(mRows(0))
        End If
        _UseTable.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Moves quantity from usable to used while oldsl stays the same. For example, oldsl 5 and
    ''' canusesl 5 with SetCxUseSl 2 leave canusesl at 3 and usesl at 2. A missing code gets a new
    ''' row whose oldsl and canusesl are both -nUseSl.
    ''' </summary>
    Public Sub SetCxUseSl(ByVal sSpno As String, ByVal nUseSl As Decimal)
        Dim mRows() As DataRow = Nothing
        mRows = _UseTable.Select("spno=" & CsV(sSpno))
        If mRows.Length <= 0 Then
            AddUseSl(sSpno, 0 - nUseSl)
        Else
            mRows(0).Item("canusesl") -= nUseSl
            mRows(0).Item("usesl") += nUseSl
        End If
        _UseTable.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Serializes this whole object with XmlSerializer under the namespace MyObj, so members marked
    ''' XmlIgnore are left out. Errors are logged and shown to the user instead of being raised.
    ''' </summary>
    Public Sub SaveXML()
        Dim sw As IO.StreamWriter
        Dim namespaces As New System.Xml.Serialization.XmlSerializerNamespaces
        Dim xmlWriterSettings As New System.Xml.XmlWriterSettings()
        sw = New IO.StreamWriter("c:\teste.xml")
        Try
            Dim xs As New System.Xml.Serialization.XmlSerializer(GetType(XsClass.XsSetInfo), "MyObj")
            namespaces.Add("", "MyObj")
            xs.Serialize(sw, Me, namespaces)
            sw.Close()
            sw.Dispose()
        Catch ex As Exception
            WriteError(ex, "")
            MsgBox(ex.Message)
        Finally
            If Not sw Is Nothing Then
                sw.Close()
                sw.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Every public property found by reflection, including ones marked XmlIgnore, is turned into a
    ''' string by SerializeFontObject and stored as a name and value pair in a SaveTop. The SaveTop
    ''' is then written as XML under MyObj1.
    ''' </summary>
    Public Sub Save()

        Dim st As New SaveTop
        Dim sfxml As SerializeAnyFreakingObject(Of Object)
        sfxml = New SerializeAnyFreakingObject(Of Object)
        Dim count As Short = 0
        Dim sw As IO.StreamWriter
        Dim namespaces As New System.Xml.Serialization.XmlSerializerNamespaces
        Dim xmlWriterSettings As New System.Xml.XmlWriterSettings()
        Dim s_item As SaveP
        For Each mypropertyinfo As System.Reflection.PropertyInfo In Me.[GetType]().GetProperties
            s_item = New SaveP
            s_item.value = sfxml.SerializeFontObject(mypropertyinfo.GetValue(Me, Nothing))

            s_item.name = mypropertyinfo.Name
            st.add(s_item)
        Next

        namespaces.Add("", "MyObj1")

        Dim xs As New System.Xml.Serialization.XmlSerializer(st.GetType(), "MyObj1")


        sw = New IO.StreamWriter("c:\teste.xml")

        xs.Serialize(sw, st, namespaces)
        sw.Close()

    End Sub
    ''' <summary>
    ''' Reads back the pairs written by Save. Each non-empty value is deserialized and assigned to
    ''' the property with the same name if that property is writable, and any error is logged and
    ''' shown.
    ''' </summary>
    Public Sub Load()
        Dim st As New SaveTop
        Dim fs As New System.IO.FileStream("c:\teste.xml", System.IO.FileMode.Open)

        Dim xs As New System.Xml.Serialization.XmlSerializer(st.GetType(), "MyObj1")
        Dim sfxml As SerializeAnyFreakingObject(Of Object)
        sfxml = New SerializeAnyFreakingObject(Of Object)

        Dim pi As System.Reflection.PropertyInfo

        Try
            st = xs.Deserialize(fs)
            fs.Close()
            fs.Dispose()

            Dim item As Object
            Dim x As SaveP
            For Each item In st.oItems
                x = item

                If x.value <> "" And Not x.value Is Nothing Then
                    item = sfxml.DeserializeFontObject(x.value)
                    Dim value As Object = item
                    pi = Me.GetType.GetProperty(x.name)
                    If pi.CanWrite Then
                        pi.SetValue(Me, value, Nothing)
                    End If
                End If

            Next
        Catch ex As Exception
            WriteError(ex, "")
            MsgBox(ex.Message)
        Finally
            sfxml = Nothing
            If Not fs Is Nothing Then fs.Dispose()
        End Try
    End Sub
#Region "  IDisposable Support "
    ''' <summary>
    ''' Set to True by the first Dispose call. The disposing branch holds no cleanup, so disposing
    ''' only changes this flag.
    ''' </summary>
    Private disposedValue As Boolean = False        ' To detect redundant calls
    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        Me.disposedValue = True
    End Sub
    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

    ''' <summary>
    ''' With no payment lines, only checkout mode reacts, by calling JZMore(False). Otherwise the
    ''' current payment NowXsfk is removed between FBeginChange and FEndChange, and XsFkItemDeleted
    ''' is raised after the removal.
    ''' </summary>
    Public Sub DeleteXsfk(ByVal sMode As String)
        If NoXsFk() Then
            If XsMode = UiMode.JzMode Then JZMore(False)
        Else
            XsFkBeginChange(sMode)
            XsFkItems.Remove(NowXsfk)
            RaiseEvent XsFkItemDeleted(sMode)
            XsFkEndChange(sMode)
        End If
    End Sub
End Class
