''' <summary>
''' The function-key table: function id, caption, parent group, hot key. Loaded from the [Proc]
''' section of a settings file, one line per function: Id=Caption|ParentId|Key, where Key is a
''' Keys name with optional Ctrl+/Shift+/Alt+ in front (F5, Ctrl+D, Multiply). A group head is the
''' entry whose ParentId is its own Id; the other entries with that ParentId are its functions.
''' </summary>
Public Class ProcInfo
    Public ReadOnly Property Items As New List(Of ProcItem)

    Public Sub New()
    End Sub

    Public Sub New(ByVal sFile As String)
        Dim sId As String
        Dim sParts As String()
        Dim oItem As ProcItem
        For i As Integer = 0 To Ini.NumKeys(sFile, "Proc") - 1
            sId = Ini.GetKey(sFile, "Proc", i)
            sParts = (GetS.RIni(sFile, "Proc", sId, "") & "||").Split("|"c)
            oItem = New ProcItem
            oItem.Id = sId
            oItem.Name = sParts(0).Trim
            oItem.ParentId = sParts(1).Trim
            oItem.Key = ParseKeys(sParts(2))
            Items.Add(oItem)
        Next
    End Sub

    ''' <summary>"Ctrl+Shift+D" to Keys; blank gives Keys.None.</summary>
    Private Shared Function ParseKeys(ByVal sKey As String) As Keys
        Dim oKey As Keys = Keys.None
        For Each sPart As String In sKey.Split({"+"c}, StringSplitOptions.RemoveEmptyEntries)
            If sPart.Trim.ToUpper = "CTRL" Then
                oKey = oKey Or Keys.Control
            Else
                oKey = oKey Or CType([Enum].Parse(GetType(Keys), sPart.Trim, True), Keys)
            End If
        Next
        Return oKey
    End Function

    ''' <summary>The entry with this id (any case), or Nothing.</summary>
    Public Function GetItemById(ByVal sId As String) As ProcItem
        For Each oItem As ProcItem In Items
            If SameId(oItem.Id, sId) Then Return oItem
        Next
        Return Nothing
    End Function

    ''' <summary>Group heads under sId: entries whose ParentId and Id are both sId.</summary>
    Public Function GetItemsByParentId(ByVal sId As String) As List(Of ProcItem)
        Dim oList As New List(Of ProcItem)
        For Each oItem As ProcItem In Items
            If SameId(oItem.ParentId, sId) AndAlso SameId(oItem.Id, sId) Then oList.Add(oItem)
        Next
        Return oList
    End Function

    ''' <summary>Functions of group sId: entries with ParentId sId other than the head.</summary>
    Public Function GetSonByParentId(ByVal sId As String) As List(Of ProcItem)
        Dim oList As New List(Of ProcItem)
        For Each oItem As ProcItem In Items
            If SameId(oItem.ParentId, sId) AndAlso Not SameId(oItem.Id, sId) Then oList.Add(oItem)
        Next
        Return oList
    End Function

    Private Shared Function SameId(ByVal sA As String, ByVal sB As String) As Boolean
        Return String.Equals(sA, sB, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>Hot key of function sId; Keys.None when it has none or is unknown.</summary>
    Public Function GetKeysById(ByVal sId As String) As Keys
        Dim oItem As ProcItem = GetItemById(sId)
        If oItem Is Nothing Then Return Keys.None
        Return oItem.Key
    End Function

    ''' <summary>SendKeys text for oKey: ^ Ctrl, + Shift, % Alt, then the key (a letter or digit as is, others in braces).</summary>
    Public Function GetKeySend(ByVal oKey As Keys) As String
        Dim sSend As String = ""
        If (oKey And Keys.Control) = Keys.Control Then sSend &= "^"
        If (oKey And Keys.Shift) = Keys.Shift Then sSend &= "+"
        If (oKey And Keys.Alt) = Keys.Alt Then sSend &= "%"
        Dim oCode As Keys = oKey And Keys.KeyCode
        If oCode >= Keys.A AndAlso oCode <= Keys.Z Then Return sSend & ChrW(oCode).ToString.ToLower
        If oCode >= Keys.D0 AndAlso oCode <= Keys.D9 Then Return sSend & ChrW(oCode)
        Dim sName As String = oCode.ToString.ToUpper
        Select Case oCode
            Case Keys.Delete
                sName = "DEL"
            Case Keys.Escape
                sName = "ESC"
            Case Keys.Back
                sName = "BS"
            Case Keys.Return
                sName = "ENTER"
            Case Keys.Insert
                sName = "INS"
            Case Keys.PageUp
                sName = "PGUP"
            Case Keys.PageDown
                sName = "PGDN"
        End Select
        Return sSend & "{" & sName & "}"
    End Function
End Class

''' <summary>One function-key entry.</summary>
Public Class ProcItem
    Public Property Id As String = ""
    Public Property Name As String = ""
    Public Property ParentId As String = ""
    Public Property Key As Keys = Keys.None
End Class
