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
            Dim oLines As List(Of String) = Ini.ReadLines(sFile)
            Dim nLine As Integer = Ini.FindKey(oLines, sSection, sKey)
            If nLine < 0 Then Return sDefault
            Return oLines(nLine).Substring(oLines(nLine).IndexOf("="c) + 1).Trim
        End Function

        ''' <summary>Sets sKey=sValue in [sSection] of sFile; the key, section and file are made when missing.</summary>
        Public Shared Sub WIni(ByVal sFile As String, ByVal sSection As String, ByVal sKey As String, ByVal sValue As String)
            SyncLock Ini.FileLock
            Dim oLines As List(Of String) = Ini.ReadLines(sFile)
            Dim sLine As String = sKey & "=" & sValue
            Dim nLine As Integer = Ini.FindKey(oLines, sSection, sKey)
            Dim nSection As Integer
            Dim nEnd As Integer
            If nLine >= 0 Then
                oLines(nLine) = sLine
            Else
                nSection = Ini.FindSection(oLines, sSection)
                If nSection < 0 Then
                    oLines.Add("[" & sSection & "]")
                    oLines.Add(sLine)
                Else
                    ' After the section's last non-blank line.
                    nEnd = Ini.SectionEnd(oLines, nSection)
                    Do While nEnd - 1 > nSection AndAlso oLines(nEnd - 1).Trim = ""
                        nEnd -= 1
                    Loop
                    oLines.Insert(nEnd, sLine)
                End If
            End If
            File.WriteAllLines(sFile, oLines.ToArray, New UTF8Encoding(False))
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
            Dim nFill As Integer = nLen - RegularExpressions.Regex.Replace(sText, "[\u4e00-\uf900]", "aa").Length
            If nFill <= 0 OrElse sChar = "" Then Return sText
            Dim sFill As New String(sChar(0), nFill)
            If UCase(sSide) = "Q" Then Return sFill & sText
            Return sText & sFill
        End Function

        ''' <summary>Number of pieces of sText split by sSep; 0 for blank text.</summary>
        Public Shared Function GetAll(ByVal sText As String, ByVal sSep As String) As Integer
            If sText Is Nothing OrElse sText.Trim = "" Then Return 0
            Return Split(sText, sSep).Length
        End Function

        ''' <summary>The i-th (1-based) piece of sText split by sSep, trimmed; "" past the end. sMode "V" asks for the value.</summary>
        Public Shared Function Getstring(ByVal sText As String, ByVal i As Integer, ByVal sSep As String, ByVal sMode As String) As String
            If sText Is Nothing Then Return ""
            Dim sParts As String() = Split(sText, sSep)
            If i < 1 OrElse i > sParts.Length Then Return ""
            Return sParts(i - 1).Trim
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
            Dim nStyle As MsgBoxStyle = MsgBoxStyle.YesNo Or MsgBoxStyle.Question
            If UCase(sDefault).StartsWith("N") Then
                nStyle = nStyle Or MsgBoxStyle.DefaultButton2
            Else
                nStyle = nStyle Or MsgBoxStyle.DefaultButton1
            End If
            If MsgBox(sText, nStyle, sTitle) = MsgBoxResult.Yes Then Return "Y"
            Return "N"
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
            Dim oKeys As List(Of String) = Keys(sFile, sSection)
            If i >= 0 AndAlso i < oKeys.Count Then Return oKeys(i)
            Return ""
        End Function

        Private Shared Function Keys(ByVal sFile As String, ByVal sSection As String) As List(Of String)
            Dim oLines As List(Of String) = ReadLines(sFile)
            Dim oKeys As New List(Of String)
            Dim nSection As Integer = FindSection(oLines, sSection)
            If nSection < 0 Then Return oKeys
            For i As Integer = nSection + 1 To SectionEnd(oLines, nSection) - 1
                If KeyOf(oLines(i)) <> "" Then oKeys.Add(KeyOf(oLines(i)))
            Next
            Return oKeys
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
            Dim sTrim As String = sLine.Trim
            If sTrim.StartsWith(";") OrElse sTrim.StartsWith("[") OrElse sTrim.IndexOf("="c) <= 0 Then Return ""
            Return sTrim.Substring(0, sTrim.IndexOf("="c)).Trim
        End Function

        Friend Shared Function FindSection(ByVal oLines As List(Of String), ByVal sSection As String) As Integer
            Dim sTrim As String
            For i As Integer = 0 To oLines.Count - 1
                sTrim = oLines(i).Trim
                If sTrim.StartsWith("[") AndAlso sTrim.IndexOf("]"c) > 0 AndAlso String.Equals(sTrim.Substring(1, sTrim.IndexOf("]"c) - 1).Trim, sSection.Trim, StringComparison.OrdinalIgnoreCase) Then Return i
            Next
            Return -1
        End Function

        ''' <summary>Index of the line after section nSection (the next section header, or the end).</summary>
        Friend Shared Function SectionEnd(ByVal oLines As List(Of String), ByVal nSection As Integer) As Integer
            For i As Integer = nSection + 1 To oLines.Count - 1
                If oLines(i).Trim.StartsWith("[") Then Return i
            Next
            Return oLines.Count
        End Function

        Friend Shared Function FindKey(ByVal oLines As List(Of String), ByVal sSection As String, ByVal sKey As String) As Integer
            Dim nSection As Integer = FindSection(oLines, sSection)
            If nSection < 0 Then Return -1
            For i As Integer = nSection + 1 To SectionEnd(oLines, nSection) - 1
                If String.Equals(KeyOf(oLines(i)), sKey.Trim, StringComparison.OrdinalIgnoreCase) Then Return i
            Next
            Return -1
        End Function
    End Class
End Class

''' <summary>Virtual-key helpers; the project's files only import this name.</summary>
Public Class SysVirtualKey
End Class
