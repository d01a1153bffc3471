' Stand-in for the ESC/POS print engine of PrintClass (receipt printer / customer display / cash drawer).
' Text goes to the owner's device file; templates are filled through the owner's callbacks.
Imports System.Text.RegularExpressions

Public Class EscPrintData
    Friend oOwner As PrintClass
    Public Property sSendBmMc As String = ""
    Public Property sSendBmId As String = ""

    ''' <summary>Shows/prints the template section of the event (display: ShowAllXs, Change, ReSet, Jz_Huaji; drawer: OpenBox).</summary>
    Public Sub PrintData(eAttach As _RowAttach)
        Dim s As String = Render(eAttach, "ALL")
        If s IsNot Nothing Then oOwner.Output(s)
    End Sub

    Public Sub printString(sText As String)
        oOwner.Output(sText)
    End Sub

    ''' <summary>Prints the sale receipt from the [Print] section.</summary>
    Public Sub PrintDataV2()
        Dim s As String = Render(_RowAttach.Print, "ALL")
        If s IsNot Nothing Then oOwner.Output(s)
    End Sub

    ''' <summary>Aid (kitchen) slip: only when the sale has lines for department sBmId, and only those lines.</summary>
    Public Sub PrintDataV2ImageAid_ESC(sBmId As String)
        If oOwner.CheckAidSendHave IsNot Nothing AndAlso Not oOwner.CheckAidSendHave(sBmId) Then Return
        If oOwner.oFRX IsNot Nothing Then
            If oOwner.MakeFRX_Data(oOwner.oFRX, sBmId) Then oOwner.oFRX.InitPrint()
            Return
        End If
        Dim s As String = Render(_RowAttach.Print, sBmId)
        If s IsNot Nothing Then oOwner.Output(sSendBmMc & "(" & sSendBmId & ")" & vbCrLf & s)
    End Sub

    ''' <summary>The stand-in has no serial port for the drawer.</summary>
    Public Function getOpenBoxPort() As String
        Return ""
    End Function

    Public Function getPrintName() As String
        Return oOwner.sDevice
    End Function

    Public Sub OpenBoxByPrintName(sPrinterName As String)
        oOwner.Output("OPEN DRAWER (" & sPrinterName & ") " & Format(Now, "yyyy-MM-dd HH:mm:ss"))
    End Sub

    ' Template lines: "{field}", "{field|format}" or "{field|format|default}" are filled by ReplFieldValue;
    ' "#FOR tag" ... "#END" repeats its lines for 0..GetForNum(tag) (nested loops get the outer tag/index as parent).
    Private Function Render(eAttach As _RowAttach, sSend As String) As String
        Dim oLines As List(Of String) = Nothing
        If Not oOwner.oSections.TryGetValue(eAttach.ToString, oLines) Then Return Nothing
        Dim sb As New System.Text.StringBuilder
        RenderBlock(oLines, 0, oLines.Count, eAttach, sSend, "", 0, "", 0, sb)
        Return sb.ToString
    End Function

    ' sLoop/nIndex: the loop these lines are in and its index; sParent/nParent: the loop around it.
    Private Sub RenderBlock(oLines As List(Of String), nFrom As Integer, nTo As Integer, eAttach As _RowAttach, sSend As String,
                            sLoop As String, nIndex As Integer, sParent As String, nParent As Integer, sb As System.Text.StringBuilder)
        Dim i As Integer = nFrom
        Do While i < nTo
            Dim sLine As String = oLines(i)
            If sLine.Trim.StartsWith("#FOR ", StringComparison.OrdinalIgnoreCase) Then
                Dim sTag As String = sLine.Trim.Substring(5).Trim
                Dim nEnd As Integer = i + 1, nDepth As Integer = 0
                Do While nEnd < nTo
                    Dim t As String = oLines(nEnd).Trim.ToUpper
                    If t.StartsWith("#FOR ") Then nDepth += 1
                    If t = "#END" Then
                        If nDepth = 0 Then Exit Do
                        nDepth -= 1
                    End If
                    nEnd += 1
                Loop
                For n As Integer = 0 To oOwner.GetForNum(eAttach, sTag, sLoop, nIndex)
                    If UCase(sTag) = "XS" AndAlso oOwner.checkAidSendHave_ForOne IsNot Nothing AndAlso Not oOwner.checkAidSendHave_ForOne(n, sSend) Then Continue For
                    RenderBlock(oLines, i + 1, nEnd, eAttach, sSend, sTag, n, sLoop, nIndex, sb)
                Next
                i = nEnd + 1
            Else
                sb.AppendLine(Regex.Replace(sLine, "\{([^{}|]+)(?:\|([^{}|]*))?(?:\|([^{}]*))?\}",
                    Function(m) oOwner.ReplFieldValue(nIndex, eAttach, m.Groups(1).Value, m.Groups(2).Success, m.Groups(2).Value,
                        If(m.Groups(3).Success, m.Groups(3).Value, m.Groups(1).Value), sParent, nParent, sSend)))
                i += 1
            End If
        Loop
    End Sub
End Class
