Imports System.Text

''' <summary>
''' The maker's string, INI-file and DB-value helpers. INI files are plain text read as UTF-8
''' (a byte-order mark is honoured) and written as UTF-8; section and key names ignore case,
''' as the Windows profile functions do.
''' </summary>
Public Class MicrocodeStrIoClass

    Public Class GetS

        ''' <summary>Value of sKey in [sSection] of sFile, or sDefault when the file, section or key is missing.</summary>
        Public Shared Function RIni(ByVal sFile As String, ByVal sSection As String, ByVal sKey As String, ByVal sDefault As String) As String
            Dim lines = Ini.ReadLines(sFile)
            Dim i = Ini.FindKey(lines, sSection, sKey)
            If i < 0 Then Return sDefault
            Return lines(i).Substring(lines(i).IndexOf("="c) + 1).Trim
        End Function

        ''' <summary>Sets sKey=sValue in [sSection] of sFile; the key, section and file are made when missing.</summary>
        Public Shared Sub WIni(ByVal sFile As String, ByVal sSection As String, ByVal sKey As String, ByVal sValue As String)
            SyncLock Ini.FileLock
            Dim lines = Ini.ReadLines(sFile)
            Dim sLine As String = sKey & "=" & sValue
            Dim i = Ini.FindKey(lines, sSection, sKey)
            If i >= 0 Then
                lines(i) = sLine
            Else
                Dim s = Ini.FindSection(lines, sSection)
                If s < 0 Then
                    lines.Add("[" & sSection & "]")
                    lines.Add(sLine)
                Else
                    ' After the section's last non-blank line.
                    Dim e = Ini.SectionEnd(lines, s)
                    Do While e - 1 > s AndAlso lines(e - 1).Trim = ""
                        e -= 1
                    Loop
                    lines.Insert(e, sLine)
                End If
            End If
            File.WriteAllLines(sFile, lines.ToArray, New UTF8Encoding(False))
            End SyncLock
        End Sub

        ''' <summary>Left-pads sText with sChar to nLen characters; longer text is kept whole.</summary>
        Public Shared Function AutoBh(ByVal sText As String, ByVal sChar As String, ByVal nLen As Integer) As String
            Return BcString(sText, nLen, sChar, "Q")
        End Function

        ''' <summary>
        ''' Pads sText with sChar to nLen display columns (a Chinese character takes two): in front
        ''' when sSide is "Q" (前), behind otherwise. Longer text is kept whole.
        ''' </summary>
        Public Shared Function BcString(ByVal sText As String, ByVal nLen As Integer, ByVal sChar As String, ByVal sSide As String) As String
            If sText Is Nothing Then sText = ""
            Dim n = nLen - RegularExpressions.Regex.Replace(sText, "[\u4e00-\uf900]", "aa").Length
            If n <= 0 OrElse sChar = "" Then Return sText
            Dim sFill As New String(sChar(0), n)
            Return If(UCase(sSide) = "Q", sFill & sText, sText & sFill)
        End Function

        ''' <summary>Number of pieces of sText split by sSep; 0 for blank text.</summary>
        Public Shared Function GetAll(ByVal sText As String, ByVal sSep As String) As Integer
            If sText Is Nothing OrElse sText.Trim = "" Then Return 0
            Return Split(sText, sSep).Length
        End Function

        ''' <summary>The i-th (1-based) piece of sText split by sSep, trimmed; "" past the end. sMode "V" asks for the value.</summary>
        Public Shared Function Getstring(ByVal sText As String, ByVal i As Integer, ByVal sSep As String, ByVal sMode As String) As String
            If sText Is Nothing Then Return ""
            Dim ss = Split(sText, sSep)
            If i < 1 OrElse i > ss.Length Then Return ""
            Return ss(i - 1).Trim
        End Function

        ''' <summary>DB value as text; Nothing and DBNull give "".</summary>
        Public Shared Function CVT(ByVal oValue As Object) As String
            If oValue Is Nothing OrElse IsDBNull(oValue) Then Return ""
            Return oValue.ToString
        End Function

        ''' <summary>DB value as a number; Nothing, DBNull and non-numeric values give 0.</summary>
        Public Shared Function CNT(ByVal oValue As Object) As Decimal
            If oValue Is Nothing OrElse IsDBNull(oValue) OrElse Not IsNumeric(oValue) Then Return 0
            Return CDec(oValue)
        End Function

        ''' <summary>A new unique id for a row's onlyid column.</summary>
        Public Shared Function GetUniqueId() As String
            Return Guid.NewGuid.ToString("N").ToUpper
        End Function
    End Class

    Public Class GetMsg
        ''' <summary>Yes/No box; sDefault starting with "N" makes No the default button. Returns "Y" or "N".</summary>
        Public Shared Function YesNo(ByVal sText As String, ByVal sDefault As String, ByVal sTitle As String) As String
            Dim nStyle = MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or If(UCase(sDefault).StartsWith("N"), MsgBoxStyle.DefaultButton2, MsgBoxStyle.DefaultButton1)
            Return If(MsgBox(sText, nStyle, sTitle) = MsgBoxResult.Yes, "Y", "N")
        End Function
    End Class

    ''' <summary>Key enumeration of an INI section, and the line parsing GetS uses.</summary>
    Public Class Ini
        ''' <summary>Number of keys in [sSection].</summary>
        Public Shared Function NumKeys(ByVal sFile As String, ByVal sSection As String) As Integer
            Return Keys(sFile, sSection).Count
        End Function

        ''' <summary>Name of the i-th (0-based) key of [sSection], "" when there is none.</summary>
        Public Shared Function GetKey(ByVal sFile As String, ByVal sSection As String, ByVal i As Integer) As String
            Dim k = Keys(sFile, sSection)
            Return If(i >= 0 AndAlso i < k.Count, k(i), "")
        End Function

        Private Shared Function Keys(ByVal sFile As String, ByVal sSection As String) As List(Of String)
            Dim lines = ReadLines(sFile), r As New List(Of String)
            Dim s = FindSection(lines, sSection)
            If s < 0 Then Return r
            For i = s + 1 To SectionEnd(lines, s) - 1
                If KeyOf(lines(i)) <> "" Then r.Add(KeyOf(lines(i)))
            Next
            Return r
        End Function

        ''' <summary>One reader or writer at a time: the sale's INI files are shared by every sale object.</summary>
        Friend Shared ReadOnly FileLock As New Object
        Friend Shared Function ReadLines(ByVal sFile As String) As List(Of String)
            SyncLock FileLock
                If Not File.Exists(sFile) Then Return New List(Of String)
                Return New List(Of String)(File.ReadAllLines(sFile, Encoding.UTF8))
            End SyncLock
        End Function

        ''' <summary>Key name of a "key=value" line; "" for blank, comment (;) and section lines.</summary>
        Private Shared Function KeyOf(ByVal sLine As String) As String
            Dim t = sLine.Trim
            If t.StartsWith(";") OrElse t.StartsWith("[") OrElse t.IndexOf("="c) <= 0 Then Return ""
            Return t.Substring(0, t.IndexOf("="c)).Trim
        End Function

        Friend Shared Function FindSection(ByVal lines As List(Of String), ByVal sSection As String) As Integer
            For i = 0 To lines.Count - 1
                Dim t = lines(i).Trim
                If t.StartsWith("[") AndAlso t.IndexOf("]"c) > 0 AndAlso String.Equals(t.Substring(1, t.IndexOf("]"c) - 1).Trim, sSection.Trim, StringComparison.OrdinalIgnoreCase) Then Return i
            Next
            Return -1
        End Function

        ''' <summary>Index of the line after section s (the next section header, or the end).</summary>
        Friend Shared Function SectionEnd(ByVal lines As List(Of String), ByVal s As Integer) As Integer
            For i = s + 1 To lines.Count - 1
                If lines(i).Trim.StartsWith("[") Then Return i
            Next
            Return lines.Count
        End Function

        Friend Shared Function FindKey(ByVal lines As List(Of String), ByVal sSection As String, ByVal sKey As String) As Integer
            Dim s = FindSection(lines, sSection)
            If s < 0 Then Return -1
            For i = s + 1 To SectionEnd(lines, s) - 1
                If String.Equals(KeyOf(lines(i)), sKey.Trim, StringComparison.OrdinalIgnoreCase) Then Return i
            Next
            Return -1
        End Function
    End Class
End Class

''' <summary>Virtual-key helpers; the project's files only import this name.</summary>
Public Class SysVirtualKey
End Class
