' Converts objects to and from flat "name=value,name=value" strings, and loads a print list from
' an XML file. On the save side GetSaveString, GetObjPropertyString and GetObjFiledsString walk
' properties or fields by reflection and pass each value through ReplacePara, so commas become "|"
' and cannot break the later split. On the load side each Set...FromString routine splits on
' commas, GetPv cuts each pair at its first "=", ReplaceParaFan turns "|" back into commas, and a
' reflection setter stores the value. A round trip drops apostrophes and turns any original "|"
' into a comma. DropForm_No_Title lets a window be dragged through Win32 calls.
Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports System.Xml
Imports System.Xml.Serialization
Imports seaPosTableInfo
Imports System.Reflection
Imports EnDe
Imports MicrocodeShared


Public Module XsClassTools
	''' <summary>
	''' SC_MOVE plus HTCAPTION gives &amp;HF012, the wParam sent by DropForm_No_Title.
	''' </summary>
	Public Const WM_SYSCOMMAND As Integer = &H112
	Public Const SC_MOVE As Integer = &HF010
	Public Const HTCAPTION As Integer = 2

	Public Declare Function SendMessage Lib "user32.dll" (ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Boolean
	Public Declare Function ReleaseCapture Lib "user32.dll" () As Boolean

	''' <summary>
	''' While the mouse button is down, releasing capture and then sending the system move command
	''' makes Windows move the window with the mouse, as if its title bar were dragged.
	''' </summary>
	Public Sub DropForm_No_Title(ByVal ptr_Handle As IntPtr)

		' user32 is Windows' own: elsewhere (Mono) the dialog is not dragged.
		If Environment.OSVersion.Platform <> PlatformID.Win32NT Then Exit Sub
		' Capture must be released first, or the window keeps the mouse and the move command has
		' no effect.
		ReleaseCapture()
		SendMessage(ptr_Handle, WM_SYSCOMMAND, SC_MOVE + HTCAPTION, 0)
	End Sub


	''' <summary>
	''' 从文件读取打印列表
	''' </summary>
	''' <param name="sFile">文件名</param>
	''' <returns></returns>
	Public Function LoadPrintListFromFile(ByVal sFile As String) As PrintList
		' A missing file returns Nothing, just as any failure caught below does, so callers cannot
		' tell the two cases apart.
		If Not My.Computer.FileSystem.FileExists(sFile) Then Return Nothing
		Dim sr2 As System.IO.FileStream = Nothing
		Dim reader As System.Xml.XmlTextReader = Nothing
		Dim myXml As System.Xml.Serialization.XmlSerializer = Nothing
		Try
			myXml = New System.Xml.Serialization.XmlSerializer(GetType(PrintList))
			sr2 = New System.IO.FileStream(sFile, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
			reader = New XmlTextReader(sr2)
			' With no resolver, external DTDs and entities named in the file are not fetched while
			' deserializing.
			reader.XmlResolver = Nothing
			Dim value As PrintList = CType(myXml.Deserialize(reader), PrintList)
			' Records which file the list came from on the loaded object.
			value.saveFile = sFile
			Return value
		Catch ex As Exception
			Return Nothing
		Finally
			' The stream is closed here whether deserializing succeeded or threw.
			If Not sr2 Is Nothing Then
				sr2.Close()
				sr2.Dispose()
			End If
			If Not myXml Is Nothing Then
				myXml = Nothing
			End If
			If Not reader Is Nothing Then
				reader.Close()
			End If
		End Try
	End Function
	''' <summary>
	''' 把一行连接文本放入Datatable中。
	''' </summary>
	''' <param name="sFile">ini文件</param>
	''' <param name="sSection">节</param>
	''' <param name="sKey">ikey</param>
	''' <param name="dTab">返回的table</param>

	Public Sub SetRowValueFromString(ByVal sFile As String, ByVal sSection As String, ByVal sKey As String, ByRef dTab As DataTable)
		Dim sItems As String = ""
		Dim aryValue() As String
		Dim sa As String
		Dim dRow As DataRow = Nothing
		Dim sp As String = ""
		Dim sValue As String = ""
		' Reads one ini key, with "" as the default when the key is absent; an empty or blank
		' value adds no row.
		sItems = MicrocodeStrIoClass.GetS.RIni(sFile, sSection, sKey, "")
		If sItems.Trim <> "" Then
			aryValue = sItems.Split(CType(",", Char))
			dRow = dTab.NewRow
			For Each sa In aryValue
				If sa.Trim <> "" Then
					' Each pair's name is used as a column name, so every name in the ini value
					' must be a column of dTab, or the indexer throws.
					GetPv(sa, sp, sValue)
					sValue = ReplaceParaFan(sValue)
					dRow(sp) = sValue
				End If
			Next
			' Each call adds exactly one row, and AcceptChanges leaves every row in the Unchanged
			' state.
			dTab.Rows.Add(dRow)
			dTab.AcceptChanges()
		End If
	End Sub
	'用正则表达式替换字符串
	Public Function ReplaceExp(ByVal srcstr, ByVal patrn, ByVal replStr) As String
		Dim sreturn
		Dim regEx As New Regex("", RegexOptions.IgnoreCase)
		' This resolves to the shared Regex.Replace overload, so patrn is the pattern used,
		' case-insensitive; the empty-pattern instance plays no part.
		sreturn = regEx.Replace(srcstr, patrn, replStr, RegexOptions.IgnoreCase)
		regEx = Nothing
		Return CStr(sreturn)
	End Function
	''' <summary>
	''' True when the pattern sChe matches anywhere in sStr, ignoring case; characters such as "."
	''' act as regex metacharacters.
	''' </summary>
	Public Function CheckStrIn(ByVal sStr As String, ByVal sChe As String) As Boolean
		Dim sreg As New Regex("", RegexOptions.IgnoreCase)
		Dim bResult As Boolean = False
		bResult = System.Text.RegularExpressions.Regex.IsMatch(sStr, sChe, RegexOptions.IgnoreCase)
		sreg = Nothing
		Return bResult
	End Function
	''' <summary>
	''' 把属性和值关系的字符串赋值到对象上
	''' </summary>
	''' <param name="sString">字符串，主意，分隔并不是判断，而是只是按顺序进行赋值，等号后面只是值。例如：a=5,b=6</param>
	''' <param name="obj">对象</param>

	Public Sub SetValueFromString(ByVal sString As String, ByVal obj As Object)
		' Each value goes into the InfoBase held by the same-named property, through SetItemValue;
		' names with no matching property are skipped.
		Dim aryValue() As String
		aryValue = sString.Split(CType(",", Char))
		Dim sa, sp, sv As String
		sp = ""
		sv = ""
		For Each sa In aryValue
			If sa.Trim <> "" Then
				GetPv(sa, sp, sv)
				sv = ReplaceParaFan(sv)
				SetItemValue(obj, sp, sv)
			End If
		Next
	End Sub
	''' <summary>
	''' 把属性和值关系的字符串赋值到对象的字段上
	''' </summary>
	''' <param name="sString">字符串，主意，分隔并不是判断，而是只是按顺序进行赋值，等号后面只是值。例如：a=5,b=6</param>
	''' <param name="obj">对象</param>
	Public Sub SetFieldValueFromString(ByVal sString As String, ByVal obj As Object)
		' Fills public fields; a text that cannot be converted to the field's type throws out of
		' this loop.
		Dim aryValue() As String
		aryValue = sString.Split(CType(",", Char))
		Dim sa, sp, sv As String
		sp = ""
		sv = ""
		For Each sa In aryValue
			If sa.Trim <> "" Then
				GetPv(sa, sp, sv)
				sv = ReplaceParaFan(sv)
				SetFItemValue(obj, sp, sv)
			End If
		Next
	End Sub
	''' <summary>
	''' Fills properties with typed conversion; SetPItemValue catches each failure, so later pairs
	''' are still applied.
	''' </summary>
	Public Sub SetPropertyValueFromString(ByVal sString As String, ByVal obj As Object)
		Dim aryValue() As String
		aryValue = sString.Split(CType(",", Char))
		Dim sa, sp, sv As String
		sp = ""
		sv = ""
		For Each sa In aryValue
			If sa.Trim <> "" Then
				GetPv(sa, sp, sv)
				sv = ReplaceParaFan(sv)
				SetPItemValue(obj, sp, sv)
			End If
		Next
	End Sub

	''' <summary>
	''' 取字符串中的一个赋值关系字符串，直接用等号调入获取二维值关系。
	''' </summary>
	''' <param name="sString">等号关系二维值</param>
	''' <param name="sP">属性名</param>
	''' <param name="sV">属性值</param>
	''' <param name="sSplit">切入符号</param>
	''' <remarks></remarks>
	Public Sub GetPv(ByVal sString As String, ByRef sP As String, ByRef sV As String, Optional ByVal sSplit As String = "=")
		' Only the first separator splits: "a = 5" gives i=2, sP "a" and sV from Mid(s,4,3)=" 5",
		' trimmed to "5"; "a=b=c" gives "a" and "b=c". With no "=" both outputs become "". On an
		' exception sP and sV keep the caller's previous values.
		Dim i As Short = 0
		Try
			i = CShort(sString.IndexOf(sSplit))
			If i <= -1 Then
				sV = ""
				sP = ""
				Return
			End If
			sP = Mid(sString, 1, i).Trim
			sV = Mid(sString, i + 2, sString.Length - i).Trim
			If sV Is Nothing Then sV = ""
		Catch ex As Exception
			XsSetInfo.WriteError(ex, "")
			XsSetInfo.WriteError(ex, "")
			MsgBox(ex.Message)
		End Try
	End Sub
	''' <summary>
	''' Looks up a public instance field, ignoring case; CDec, CDate and the other conversions
	''' follow the current culture. Any other field type is handed the string.
	''' </summary>
	Private Sub SetFItemValue(ByVal obj As Object, ByVal sName As String, ByVal sValue As Object)
		'Type类型可以获取所有字段和属性。
		Dim xFie As System.Reflection.FieldInfo = obj.GetType.GetField(sName, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.IgnoreCase)
		If xFie Is Nothing Then Exit Sub
		If xFie.FieldType Is GetType(Decimal) Then
			xFie.SetValue(obj, CDec(sValue))
		ElseIf xFie.FieldType Is GetType(String) Then
			xFie.SetValue(obj, sValue.ToString)
		ElseIf xFie.FieldType Is GetType(Date) Then
			xFie.SetValue(obj, CDate(sValue))
		ElseIf xFie.FieldType Is GetType(Boolean) Then
			xFie.SetValue(obj, CBool(sValue))
		ElseIf xFie.FieldType Is GetType(Integer) Then
			xFie.SetValue(obj, CInt(sValue))
		ElseIf xFie.FieldType Is GetType(Short) Then
			xFie.SetValue(obj, CShort(sValue))
		ElseIf xFie.FieldType Is GetType(Long) Then
			xFie.SetValue(obj, CLng(sValue))
		ElseIf xFie.FieldType Is GetType(Double) Then
			xFie.SetValue(obj, CDbl(sValue))
		Else
			xFie.SetValue(obj, sValue.ToString)
		End If
	End Sub
	''' <summary>
	''' Like SetFItemValue, but for properties, with enum support; a failed lookup or conversion is
	''' logged and shown instead of thrown.
	''' </summary>
	Private Sub SetPItemValue(ByVal obj As Object, ByVal sName As String, ByVal sValue As Object)
		'Type类型可以获取所有字段和属性。
		Try
			Dim xPro As System.Reflection.PropertyInfo = obj.GetType.GetProperty(sName, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.IgnoreCase)
			If xPro Is Nothing Then Exit Sub
			If xPro.PropertyType Is GetType(Decimal) Then
				xPro.SetValue(obj, CDec(sValue), Nothing)
			ElseIf xPro.PropertyType Is GetType(String) Then
				xPro.SetValue(obj, sValue.ToString, Nothing)
			ElseIf xPro.PropertyType Is GetType(Date) Then
				xPro.SetValue(obj, CDate(sValue), Nothing)
			ElseIf xPro.PropertyType Is GetType(Boolean) Then
				xPro.SetValue(obj, CBool(sValue), Nothing)
			ElseIf xPro.PropertyType Is GetType(Integer) Then
				xPro.SetValue(obj, CInt(sValue), Nothing)
			ElseIf xPro.PropertyType Is GetType(Short) Then
				xPro.SetValue(obj, CShort(sValue), Nothing)
			ElseIf xPro.PropertyType Is GetType(Long) Then
				xPro.SetValue(obj, CLng(sValue), Nothing)
			ElseIf xPro.PropertyType Is GetType(Double) Then
				xPro.SetValue(obj, CDbl(sValue), Nothing)
			ElseIf xPro.PropertyType.IsEnum Then
				' Parsing ignores case and accepts a member name or its number as text.
				xPro.SetValue(obj, System.Enum.Parse(xPro.PropertyType, sValue, True), Nothing)
			Else
				xPro.SetValue(obj, sValue.ToString, Nothing)
			End If

		Catch ex As Exception
			XsSetInfo.WriteError(ex, "")
			MsgBox(ex.Message)
		End Try



	End Sub
	''' <summary>
	''' The named property must hold a non-null InfoBase; its value is replaced, not the property
	''' itself.
	''' </summary>
	Public Sub SetItemValue(ByVal obj As Object, ByVal sName As String, ByVal sValue As Object)
		Dim oProperty As System.Reflection.PropertyInfo = obj.GetType.GetProperty(sName, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.IgnoreCase)
		If oProperty Is Nothing Then Exit Sub
		Dim oInfo As InfoBase = CType(oProperty.GetValue(obj, Nothing), InfoBase)
		oInfo.value = sValue
	End Sub
	Public Function GetSaveString(ByVal obj As Object, ByVal sList As String) As String
		Dim sReturn As String = ""
		' "*" or an empty list selects every InfoBase property; anything else is a comma list of
		' names.
		If sList = "*" Or sList = "" Then
			sReturn = GetSaveItemString(obj)
		Else
			sReturn = GetListSaveItemString(obj, sList)
		End If
		Return sReturn
	End Function
	''' <summary>
	''' Emits every public property except those whose type appears in oLw; passing
	''' GetType(Integer), for example, omits all Integer properties. The trailing comma is trimmed.
	''' </summary>
	Public Function GetObjPropertyString(ByVal obj As Object, ByVal ParamArray oLw() As Object) As String
		Dim oPros() As System.Reflection.PropertyInfo = obj.GetType.GetProperties
		Dim sFinal As String = ""
		Dim sTmp As String = ""
		For Each oPro In oPros
			If CheckObjectHave(oPro.PropertyType, oLw) = False Then
				sTmp = ReplacePara(Convert.ToString(oPro.GetValue(obj, Nothing)))
				sFinal = sFinal & oPro.Name & "=" & sTmp & ","
			End If
		Next
		If sFinal.Length > 0 Then sFinal = sFinal.Remove(sFinal.Length - 1, 1)
		Return sFinal
	End Function
	Public Function GetObjFiledsString(ByVal obj As Object, ByVal oLw() As Object) As String
		Dim oPros() As System.Reflection.FieldInfo = obj.GetType.GetFields
		Dim sFinal As String = ""
		Dim sTmp As String = ""
		For Each oPro In oPros
			' Equality with Public excludes fields carrying any other flag, such as Static or
			' InitOnly, so only plain public instance fields are written.
			If oPro.Attributes = FieldAttributes.Public And CheckObjectHave(oPro.FieldType, oLw) = False Then
				sTmp = ReplacePara(Convert.ToString(oPro.GetValue(obj)))
				sFinal = sFinal & oPro.Name & "=" & sTmp & ","
			End If
		Next
		If sFinal.Length > 0 Then sFinal = sFinal.Remove(sFinal.Length - 1, 1)
		Return sFinal
	End Function
	Private Function CheckObjectHave(ByVal oType As Type, ByVal oLw() As Object) As Boolean
		If oLw Is Nothing Then Return False
		Dim oItem As Object
		For Each oItem In oLw
			' Types are compared by reference; each Type object is unique per type.
			If oItem Is oType Then Return True
		Next
		Return False
	End Function
	Private Function GetSaveItemString(ByVal obj As Object) As String
		Dim sFinal As String = ""
		Dim sTmp As String = ""
		Dim oPros() As System.Reflection.PropertyInfo = obj.GetType.GetProperties
		Dim oItem As Object
		Dim oInfo As InfoBase
		For Each oPro In oPros
			oItem = CType(oPro.GetValue(obj, Nothing), Object)
			' Only values whose runtime type is exactly InfoBase count, and the pair uses the
			' InfoBase name, not the property name.
			If oItem IsNot Nothing AndAlso oItem.GetType Is GetType(InfoBase) Then
				oInfo = CType(oItem, InfoBase)
				sTmp = ReplacePara(oInfo.value.ToString)
				sFinal = sFinal & oInfo.name & "=" & sTmp & ","
			End If
		Next
		If sFinal.Length > 0 Then sFinal = sFinal.Remove(sFinal.Length - 1, 1)
		Return sFinal
	End Function
	Private Function GetListSaveItemString(ByVal obj As Object, ByVal sList As String) As String

		Dim aryKey() As String
		Dim key As String
		aryKey = sList.Split(CType(",", Char))
		Dim sFinal As String = ""
		Dim sTmp As String = ""
		For Each key In aryKey
			If key Is Nothing Then Continue For
			If key.Trim <> "" Then
				' Keys with no matching property yield Nothing and are left out; the key is
				' written trimmed.
				sTmp = CType(GetItemValue(obj, key), String)
				If Not sTmp Is Nothing Then
					sTmp = ReplacePara(sTmp)
					sFinal = sFinal & key.Trim & "=" & sTmp & ","
				End If
			End If
		Next
		If sFinal.Length > 0 Then sFinal = sFinal.Remove(sFinal.Length - 1, 1)
		Return sFinal
	End Function

	Private Function GetItemValue(ByVal obj As Object, ByVal sName As String) As Object
		Dim oProperty As System.Reflection.PropertyInfo = obj.GetType.GetProperty(sName, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.IgnoreCase)
		If oProperty Is Nothing Then Return Nothing
		Dim oInfo As InfoBase = CType(oProperty.GetValue(obj, Nothing), InfoBase)
		Return oInfo.value
	End Function

	''' <summary>
	''' Example: "a,b's" becomes "a|bs", so the value survives the comma split.
	''' </summary>
	Private Function ReplacePara(ByVal sString As String) As String
		If sString = "" Then Return ""
		Dim sTmp As String = sString
		sTmp = Replace(sTmp, ",", "|")
		sTmp = Replace(sTmp, "'", "")
		If sTmp Is Nothing Then sTmp = ""
		Return sTmp

	End Function
	''' <summary>
	''' Example: "a|b" becomes "a,b"; a "|" that was in the original value also becomes a comma.
	''' </summary>
	Private Function ReplaceParaFan(ByVal sString As String) As String
		If sString = "" Then Return ""
		Dim sTmp As String = sString
		sTmp = Replace(sTmp, "|", ",")
		If sTmp Is Nothing Then sTmp = ""
		Return sTmp

	End Function

End Module
