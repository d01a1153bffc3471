''' <summary>INI file object model: sections in file order, each with its keys in file order.</summary>
Public Class IniGale
    Private ReadOnly Sections As New List(Of IniSection)

    ''' <summary>Reads sFile ("[name]" sections, "key=value" lines, ";" comments). dAppend keeps what was loaded before.</summary>
    Public Sub Load(ByVal sFile As String, ByVal dAppend As Boolean)
        If Not dAppend Then Sections.Clear()
        Dim oSec As IniSection = Nothing
        For Each sLine In File.ReadAllLines(sFile, Text.Encoding.UTF8)
            Dim t = sLine.Trim
            If t.StartsWith("[") AndAlso t.IndexOf("]"c) > 0 Then
                Dim sName = t.Substring(1, t.IndexOf("]"c) - 1).Trim
                oSec = GetSection(sName)
                If oSec Is Nothing Then
                    oSec = New IniSection With {.Name = sName}
                    Sections.Add(oSec)
                End If
            ElseIf oSec IsNot Nothing AndAlso Not t.StartsWith(";") AndAlso t.IndexOf("="c) > 0 Then
                oSec.Keys.Add(New IniSection.IniKey With {.Name = t.Substring(0, t.IndexOf("="c)).Trim, .Value = t.Substring(t.IndexOf("="c) + 1).Trim})
            End If
        Next
    End Sub

    ''' <summary>The section named sName (any case), Nothing when absent.</summary>
    Public Function GetSection(ByVal sName As String) As IniSection
        Return Sections.Find(Function(s) String.Equals(s.Name, sName, StringComparison.OrdinalIgnoreCase))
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
