''' <summary>The maker's general tools: error log and display, INI reading, "name=value" text.</summary>
Public Module Tools

    ''' <summary>Logs ex (with sMsg) and shows it to the cashier.</summary>
    Public Sub ShowErr(ByVal ex As Exception, ByVal sMsg As String)
        WriteError(sMsg & vbCrLf & ex.ToString, "Err")
        MsgBox(If(sMsg = "", "", sMsg & vbCrLf) & ex.Message, MsgBoxStyle.Critical, "错误")
    End Sub

    ''' <summary>Appends sText to Log\yyyyMMdd\yyyyMMdd_[sKind].Log under the program folder.</summary>
    Public Sub WriteError(ByVal sText As String, ByVal sKind As String)
        Dim sDay As String = Format(Date.Now, "yyyyMMdd")
        Dim sDir As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Log", sDay)
        Directory.CreateDirectory(sDir)
        File.AppendAllText(Path.Combine(sDir, sDay & "_" & sKind & ".Log"), Format(Date.Now, "HH:mm:ss") & " " & sText & vbCrLf)
    End Sub

    Public Function RIni(ByVal sFile As String, ByVal sSection As String, ByVal sKey As String, ByVal sDefault As String) As String
        Return MicrocodeShared.MicrocodeStrIoClass.GetS.RIni(sFile, sSection, sKey, sDefault)
    End Function

    ''' <summary>Splits "name=value" at the first sSplit into trimmed sP and sV; both "" without sSplit.</summary>
    Public Sub GetPv(ByVal sString As String, ByRef sP As String, ByRef sV As String, ByVal sSplit As String)
        Dim nAt As Integer = If(sString, "").IndexOf(sSplit)
        If nAt < 0 Then
            sP = ""
            sV = ""
            Return
        End If
        sP = sString.Substring(0, nAt).Trim
        sV = sString.Substring(nAt + sSplit.Length).Trim
    End Sub

    ''' <summary>Value of sKey (any case) in "k=v,k=v" text split by sItemSep and sKvSep; sDefault when absent.</summary>
    Public Function getPropertyValue_User(ByVal sText As String, ByVal sKey As String, ByVal sItemSep As String, ByVal sKvSep As String, ByVal sDefault As String) As String
        Dim sP As String = ""
        Dim sV As String = ""
        For Each sItem As String In Split(If(sText, ""), sItemSep)
            GetPv(sItem, sP, sV, sKvSep)
            If String.Equals(sP, sKey, StringComparison.OrdinalIgnoreCase) Then Return sV
        Next
        Return sDefault
    End Function
End Module

Public Class StringHelper
    ''' <summary>True if sValue (trimmed, any case) is one of the sSep-separated items of sList.</summary>
    Public Shared Function InList(ByVal sList As String, ByVal sValue As String, ByVal sSep As String) As Boolean
        For Each sItem As String In Split(If(sList, ""), sSep)
            If String.Equals(sItem.Trim, If(sValue, "").Trim, StringComparison.OrdinalIgnoreCase) Then Return True
        Next
        Return False
    End Function
End Class

Public Class NetTools
    ''' <summary>This machine's first IPv4 address that is not loopback; 127.0.0.1 when there is none.</summary>
    Public Shared Function getLocalIp() As String
        Try
            For Each oAddress As Net.IPAddress In Net.Dns.GetHostAddresses(Net.Dns.GetHostName)
                If oAddress.AddressFamily = Net.Sockets.AddressFamily.InterNetwork AndAlso Not Net.IPAddress.IsLoopback(oAddress) Then Return oAddress.ToString
            Next
        Catch ex As Net.Sockets.SocketException
        End Try
        Return "127.0.0.1"
    End Function

    ''' <summary>s1, s2 (when given), machine name, user and IP joined by sSep.</summary>
    Public Shared Function getClientInfo(ByVal s1 As String, ByVal s2 As String, ByVal sSep As String) As String
        Dim oParts As New List(Of String)
        For Each sPart As String In {s1, s2}
            If sPart <> "" Then oParts.Add(sPart)
        Next
        oParts.AddRange({Environment.MachineName, Environment.UserName, getLocalIp()})
        Return String.Join(sSep, oParts)
    End Function
End Class
