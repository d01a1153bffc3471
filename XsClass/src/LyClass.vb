''' <summary>
''' Holds one line's field values plus an attached list item. It can deep-copy itself, save its
''' public fields to and load them from a "LYClass" INI entry keyed by an id, and fetch related rows
''' and an amount through delegates that the caller assigns. clone round-trips the object through
''' binary serialization. Because the list item and both delegates are non-serialized, they come
''' back as Nothing in the copy. setVipItem and the delegate fields must be set again on a clone
''' before GetDefaultJe, setVipOther1, VipListItem or GetTcJe can use them.
''' </summary>
<Serializable()> Public Class LyClass

    Public CardId As String = ""
    Public YwListId As String = ""
    Public TcId As String = ""
    Public spno As String = ""
    Public mc As String = ""
    Public isHaveSon As String = ""
    Public jg As Decimal = 0D
    Public defaultjg As Decimal = 0D
    Public JgList As String = ""
    Public TcSpId As String = ""

    ''' <summary>
    ''' Kept out of serialization, so clone and any other binary copy lose this reference.
    ''' </summary>
    <NonSerialized()> Private _VipListItem As VipTableInfo.Yw_ListsInfo = Nothing
    <NonSerialized(), Xml.Serialization.XmlIgnore()> Public getChangeSPList As D_GetChangeSPList
    <NonSerialized(), Xml.Serialization.XmlIgnore()> Public DgetTcJe As DD_GetTcJe
    Public Function clone() As LyClass

        Dim oStream As New System.IO.MemoryStream
        Dim oFormatter As System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
        Dim oContext As New System.Runtime.Serialization.StreamingContext(Runtime.Serialization.StreamingContextStates.Clone)
        oFormatter = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter(Nothing, oContext)
        oFormatter.Serialize(oStream, Me)
        ' Rewinds the stream so Deserialize reads from the start of what Serialize just wrote, not
        ' from the end.
        oStream.Seek(0, System.IO.SeekOrigin.Begin)
        Dim DeserializeChickens As LyClass = CType(oFormatter.Deserialize(oStream), LyClass)
        oStream.Close()
        Return DeserializeChickens
    End Function
    Public Function GetDefaultJe() As Decimal
        Return CDec(_VipListItem.je1.value)
    End Function

    Public ReadOnly Property VipListItem() As VipTableInfo.Yw_ListsInfo
        Get
            Return _VipListItem
        End Get
    End Property
    Public Sub setVipOther1(ByVal sString As String)
        _VipListItem.other1.value = sString
    End Sub


    Public Sub setVipItem(ByVal oVipList As VipTableInfo.Yw_ListsInfo)
        _VipListItem = oVipList
    End Sub


    Public Sub SaveToFile(ByVal sFile As String, ByVal sIdkey As String)
        Dim sBuff As String = XsClassTools.GetObjFiledsString(Me, Nothing)

        MicrocodeShared.MicrocodeStrIoClass.GetS.WIni(sFile, "LYClass", sIdkey, sBuff)
    End Sub
    Public Sub LoadFromFile(ByVal sFile As String, ByVal sIdKey As String)
        Dim sBuff As String = MicrocodeShared.MicrocodeStrIoClass.GetS.RIni(sFile, "LYClass", sIdKey, "")
        ' A missing or blank entry leaves spno as "NOTHING" before the empty buffer is handed to
        ' the field setter.
        If sBuff.Trim = "" Then
            spno = "NOTHING"
        End If
        XsClassTools.SetFieldValueFromString(sBuff, Me)
    End Sub
    Public Delegate Function D_GetChangeSPList(ByVal sTcSpId As String) As DataRow()
    ''' <summary>
    ''' Returns Nothing when no lookup delegate has been assigned. Otherwise it returns whatever
    ''' rows the delegate gives for this object's TcSpId.
    ''' </summary>
    Public Function MakeChangedSp() As DataRow()
        If getChangeSPList Is Nothing Then
            Return Nothing
        End If
        Return getChangeSPList(TcSpId)
    End Function

    Public Delegate Function DD_GetTcJe(ByVal sYwListId As String, ByVal Tcid As String) As Decimal
    ''' <summary>
    ''' Empty or whitespace arguments fall back to this object's own YwListId and TcId. For example,
    ''' GetTcJe("", "T1") passes Me.YwListId together with "T1" to the assigned delegate.
    ''' </summary>
    Public Function GetTcJe(Optional ByVal mYwListId As String = "", Optional ByVal mTcId As String = "") As Decimal
        Dim sYwListId As String = mYwListId
        Dim tcid As String = mTcId
        If sYwListId.Trim = "" Then
            sYwListId = Me.YwListId
        End If
        If tcid.Trim = "" Then
            tcid = Me.TcId
        End If
        Return DgetTcJe(sYwListId, tcid)
    End Function



End Class

''' <summary>
''' Plain serializable field holder with no behaviour of its own.
''' </summary>
<Serializable()> Public Class TcChangedSp
    Public isHave As Boolean = False
    Public spno As String = ""
    Public mc As String = ""
    Public tm As String = ""
    Public lsj As Decimal = 0D
    Public Jg As Decimal = 0D

End Class
