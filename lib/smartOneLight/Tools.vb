''' <summary>The maker's general tools: error log and display, INI reading, "name=value" text.</summary>
Public Module Tools

    ''' <summary>Logs ex (with sMsg) and shows it to the cashier.</summary>
    Public Sub ShowErr(ByVal ex As Exception, ByVal sMsg As String)
        WriteError(sMsg & vbCrLf & ex.ToString, "Err")
        MsgBox(If(sMsg = "", "", sMsg & vbCrLf) & ex.Message, MsgBoxStyle.Critical, "错误")
    End Sub

    ''' <summary>Appends sText to Log\yyyyMMdd\yyyyMMdd_[sKind].Log under the program folder.</summary>
    Public Sub WriteError(ByVal sText As String, ByVal sKind As String)
        Dim sDay = Format(Date.Now, "yyyyMMdd")
        Dim sDir = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Log", sDay)
        Directory.CreateDirectory(sDir)
        File.AppendAllText(Path.Combine(sDir, sDay & "_" & sKind & ".Log"), Format(Date.Now, "HH:mm:ss") & " " & sText & vbCrLf)
    End Sub

    Public Function RIni(ByVal sFile As String, ByVal sSection As String, ByVal sKey As String, ByVal sDefault As String) As String
        Return MicrocodeShared.MicrocodeStrIoClass.GetS.RIni(sFile, sSection, sKey, sDefault)
    End Function

    ''' <summary>Splits "name=value" at the first sSplit into trimmed sP and sV; both "" without sSplit.</summary>
    Public Sub GetPv(ByVal sString As String, ByRef sP As String, ByRef sV As String, ByVal sSplit As String)
        Dim i = If(sString, "").IndexOf(sSplit)
        If i < 0 Then
            sP = "" : sV = ""
            Return
        End If
        sP = sString.Substring(0, i).Trim
        sV = sString.Substring(i + sSplit.Length).Trim
    End Sub

    ''' <summary>Value of sKey (any case) in "k=v,k=v" text split by sItemSep and sKvSep; sDefault when absent.</summary>
    Public Function getPropertyValue_User(ByVal sText As String, ByVal sKey As String, ByVal sItemSep As String, ByVal sKvSep As String, ByVal sDefault As String) As String
        Dim sP As String = "", sV As String = ""
        For Each sItem In Split(If(sText, ""), sItemSep)
            GetPv(sItem, sP, sV, sKvSep)
            If String.Equals(sP, sKey, StringComparison.OrdinalIgnoreCase) Then Return sV
        Next
        Return sDefault
    End Function
End Module

Public Class StringHelper
    ''' <summary>True if sValue (trimmed, any case) is one of the sSep-separated items of sList.</summary>
    Public Shared Function InList(ByVal sList As String, ByVal sValue As String, ByVal sSep As String) As Boolean
        For Each s In Split(If(sList, ""), sSep)
            If String.Equals(s.Trim, If(sValue, "").Trim, StringComparison.OrdinalIgnoreCase) Then Return True
        Next
        Return False
    End Function
End Class

Public Class NetTools
    ''' <summary>This machine's first IPv4 address that is not loopback; 127.0.0.1 when there is none.</summary>
    Public Shared Function getLocalIp() As String
        Try
            For Each a In Net.Dns.GetHostAddresses(Net.Dns.GetHostName)
                If a.AddressFamily = Net.Sockets.AddressFamily.InterNetwork AndAlso Not Net.IPAddress.IsLoopback(a) Then Return a.ToString
            Next
        Catch ex As Net.Sockets.SocketException
        End Try
        Return "127.0.0.1"
    End Function

    ''' <summary>s1, s2 (when given), machine name, user and IP joined by sSep.</summary>
    Public Shared Function getClientInfo(ByVal s1 As String, ByVal s2 As String, ByVal sSep As String) As String
        Dim l As New List(Of String)
        For Each s In {s1, s2}
            If s <> "" Then l.Add(s)
        Next
        l.AddRange({Environment.MachineName, Environment.UserName, getLocalIp()})
        Return String.Join(sSep, l)
    End Function
End Class
