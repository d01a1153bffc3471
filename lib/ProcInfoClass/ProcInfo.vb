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
        For i = 0 To Ini.NumKeys(sFile, "Proc") - 1
            Dim sId = Ini.GetKey(sFile, "Proc", i)
            Dim ss = (GetS.RIni(sFile, "Proc", sId, "") & "||").Split("|"c)
            Items.Add(New ProcItem With {.Id = sId, .Name = ss(0).Trim, .ParentId = ss(1).Trim, .Key = ParseKeys(ss(2))})
        Next
    End Sub

    ''' <summary>"Ctrl+Shift+D" to Keys; blank gives Keys.None.</summary>
    Private Shared Function ParseKeys(ByVal sKey As String) As Keys
        Dim k = Keys.None
        For Each s In sKey.Split({"+"c}, StringSplitOptions.RemoveEmptyEntries)
            k = k Or If(s.Trim.ToUpper = "CTRL", Keys.Control, CType([Enum].Parse(GetType(Keys), s.Trim, True), Keys))
        Next
        Return k
    End Function

    ''' <summary>The entry with this id (any case), or Nothing.</summary>
    Public Function GetItemById(ByVal sId As String) As ProcItem
        Return Items.Find(Function(o) String.Equals(o.Id, sId, StringComparison.OrdinalIgnoreCase))
    End Function

    ''' <summary>Group heads under sId: entries whose ParentId and Id are both sId.</summary>
    Public Function GetItemsByParentId(ByVal sId As String) As List(Of ProcItem)
        Return Items.FindAll(Function(o) SameId(o.ParentId, sId) AndAlso SameId(o.Id, sId))
    End Function

    ''' <summary>Functions of group sId: entries with ParentId sId other than the head.</summary>
    Public Function GetSonByParentId(ByVal sId As String) As List(Of ProcItem)
        Return Items.FindAll(Function(o) SameId(o.ParentId, sId) AndAlso Not SameId(o.Id, sId))
    End Function

    Private Shared Function SameId(ByVal a As String, ByVal b As String) As Boolean
        Return String.Equals(a, b, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>Hot key of function sId; Keys.None when it has none or is unknown.</summary>
    Public Function GetKeysById(ByVal sId As String) As Keys
        Dim o = GetItemById(sId)
        Return If(o Is Nothing, Keys.None, o.Key)
    End Function

    ''' <summary>SendKeys text for oKey: ^ Ctrl, + Shift, % Alt, then the key (a letter or digit as is, others in braces).</summary>
    Public Function GetKeySend(ByVal oKey As Keys) As String
        Dim s = If((oKey And Keys.Control) = Keys.Control, "^", "") & If((oKey And Keys.Shift) = Keys.Shift, "+", "") & If((oKey And Keys.Alt) = Keys.Alt, "%", "")
        Dim k = oKey And Keys.KeyCode
        If k >= Keys.A AndAlso k <= Keys.Z Then Return s & ChrW(k).ToString.ToLower
        If k >= Keys.D0 AndAlso k <= Keys.D9 Then Return s & ChrW(k)
        Dim sName = k.ToString.ToUpper
        Select Case k
            Case Keys.Delete : sName = "DEL"
            Case Keys.Escape : sName = "ESC"
            Case Keys.Back : sName = "BS"
            Case Keys.Return : sName = "ENTER"
            Case Keys.Insert : sName = "INS"
            Case Keys.PageUp : sName = "PGUP"
            Case Keys.PageDown : sName = "PGDN"
        End Select
        Return s & "{" & sName & "}"
    End Function
End Class

''' <summary>One function-key entry.</summary>
Public Class ProcItem
    Public Property Id As String = ""
    Public Property Name As String = ""
    Public Property ParentId As String = ""
    Public Property Key As Keys = Keys.None
End Class
