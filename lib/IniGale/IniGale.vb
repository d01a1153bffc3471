''' <summary>INI file object model: sections in file order, each with its keys in file order.</summary>
Public Class IniGale
    Private ReadOnly Sections As New List(Of IniSection)

    ''' <summary>Reads sFile ("[name]" sections, "key=value" lines, ";" comments). dAppend keeps what was loaded before.</summary>
    Public Sub Load(ByVal sFile As String, ByVal dAppend As Boolean)
        If Not dAppend Then Sections.Clear()
        Dim oSec As IniSection = Nothing
        Dim sTrim As String
        Dim sName As String
        Dim oKey As IniSection.IniKey
        For Each sLine As String In File.ReadAllLines(sFile, Text.Encoding.UTF8)
            sTrim = sLine.Trim
            If sTrim.StartsWith("[") AndAlso sTrim.IndexOf("]"c) > 0 Then
                sName = sTrim.Substring(1, sTrim.IndexOf("]"c) - 1).Trim
                oSec = GetSection(sName)
                If oSec Is Nothing Then
                    oSec = New IniSection
                    oSec.Name = sName
                    Sections.Add(oSec)
                End If
            ElseIf oSec IsNot Nothing AndAlso Not sTrim.StartsWith(";") AndAlso sTrim.IndexOf("="c) > 0 Then
                oKey = New IniSection.IniKey
                oKey.Name = sTrim.Substring(0, sTrim.IndexOf("="c)).Trim
                oKey.Value = sTrim.Substring(sTrim.IndexOf("="c) + 1).Trim
                oSec.Keys.Add(oKey)
            End If
        Next
    End Sub

    ''' <summary>The section named sName (any case), Nothing when absent.</summary>
    Public Function GetSection(ByVal sName As String) As IniSection
        For Each oSec As IniSection In Sections
            If String.Equals(oSec.Name, sName, StringComparison.OrdinalIgnoreCase) Then Return oSec
        Next
        Return Nothing
    End Function

    Public Class IniSection
        Public Property Name As String
        Public Property Keys As New List(Of IniKey)

        Public Class IniKey
            Public Property Name As String
            Public Property Value As String
        End Class
    End Class
End Class

''' <summary>Home of the INI helpers; the project's files only import this name.</summary>
Public Class GalIniClass
End Class
