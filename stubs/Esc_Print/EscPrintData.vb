' Stand-in for the ESC/POS print engine of PrintClass (receipt printer / customer display / cash drawer).
' Text goes to the owner's device file; templates are filled through the owner's callbacks.
Imports System.Text.RegularExpressions

Public Class EscPrintData
    Friend oOwner As PrintClass
    Public Property sSendBmMc As String = ""
    Public Property sSendBmId As String = ""

    ''' <summary>Shows/prints the template section of the event (display: ShowAllXs, Change, ReSet, Jz_Huaji; drawer: OpenBox).</summary>
    Public Sub PrintData(ByVal eAttach As _RowAttach)
        Dim sText As String = Render(eAttach, "ALL")
        If sText IsNot Nothing Then oOwner.Output(sText)
    End Sub

    Public Sub printString(ByVal sText As String)
        oOwner.Output(sText)
    End Sub

    ''' <summary>Prints the sale receipt from the [Print] section.</summary>
    Public Sub PrintDataV2()
        Dim sText As String = Render(_RowAttach.Print, "ALL")
        If sText IsNot Nothing Then oOwner.Output(sText)
    End Sub

    ''' <summary>Aid (kitchen) slip: only when the sale has lines for department sBmId, and only those lines.</summary>
    Public Sub PrintDataV2ImageAid_ESC(ByVal sBmId As String)
        If oOwner.CheckAidSendHave IsNot Nothing AndAlso Not oOwner.CheckAidSendHave(sBmId) Then Return
        If oOwner.oFRX IsNot Nothing Then
            If oOwner.MakeFRX_Data(oOwner.oFRX, sBmId) Then oOwner.oFRX.InitPrint()
            Return
        End If
        Dim sText As String = Render(_RowAttach.Print, sBmId)
        If sText IsNot Nothing Then oOwner.Output(sSendBmMc & "(" & sSendBmId & ")" & vbCrLf & sText)
    End Sub

    ''' <summary>The stand-in has no serial port for the drawer.</summary>
    Public Function getOpenBoxPort() As String
        Return ""
    End Function

    Public Function getPrintName() As String
        Return oOwner.sDevice
    End Function

    Public Sub OpenBoxByPrintName(ByVal sPrinterName As String)
        oOwner.Output("OPEN DRAWER (" & sPrinterName & ") " & Format(Now, "yyyy-MM-dd HH:mm:ss"))
    End Sub

    ' Template lines: "{field}", "{field|format}" or "{field|format|default}" are filled by ReplFieldValue;
    ' "#FOR tag" ... "#END" repeats its lines for 0..GetForNum(tag) (nested loops get the outer tag/index as parent).
    Private Function Render(ByVal eAttach As _RowAttach, ByVal sSend As String) As String
        Dim oLines As List(Of String) = Nothing
        If Not oOwner.oSections.TryGetValue(eAttach.ToString, oLines) Then Return Nothing
        Dim oSb As New System.Text.StringBuilder
        RenderBlock(oLines, 0, oLines.Count, eAttach, sSend, "", 0, "", 0, oSb)
        Return oSb.ToString
    End Function

    ' sLoop/nIndex: the loop these lines are in and its index; sParent/nParent: the loop around it.
    Private Sub RenderBlock(ByVal oLines As List(Of String), ByVal nFrom As Integer, ByVal nTo As Integer, ByVal eAttach As _RowAttach, ByVal sSend As String,
                            ByVal sLoop As String, ByVal nIndex As Integer, ByVal sParent As String, ByVal nParent As Integer, ByVal oSb As System.Text.StringBuilder)
        Dim i As Integer = nFrom
        Dim sLine As String
        Dim sTag As String
        Dim nEnd As Integer
        Dim nDepth As Integer
        Dim sTrim As String
        Do While i < nTo
            sLine = oLines(i)
            If sLine.Trim.StartsWith("#FOR ", StringComparison.OrdinalIgnoreCase) Then
                sTag = sLine.Trim.Substring(5).Trim
                nEnd = i + 1
                nDepth = 0
                Do While nEnd < nTo
                    sTrim = oLines(nEnd).Trim.ToUpper
                    If sTrim.StartsWith("#FOR ") Then nDepth += 1
                    If sTrim = "#END" Then
                        If nDepth = 0 Then Exit Do
                        nDepth -= 1
                    End If
                    nEnd += 1
                Loop
                For n As Integer = 0 To oOwner.GetForNum(eAttach, sTag, sLoop, nIndex)
                    If UCase(sTag) = "XS" AndAlso oOwner.checkAidSendHave_ForOne IsNot Nothing AndAlso Not oOwner.checkAidSendHave_ForOne(n, sSend) Then Continue For
                    RenderBlock(oLines, i + 1, nEnd, eAttach, sSend, sTag, n, sLoop, nIndex, oSb)
                Next
                i = nEnd + 1
            Else
                oSb.AppendLine(FillFields(sLine, eAttach, sSend, nIndex, sParent, nParent))
                i += 1
            End If
        Loop
    End Sub

    ' Each field of sLine is replaced by what ReplFieldValue gives for it (the default is the field name itself).
    Private Function FillFields(ByVal sLine As String, ByVal eAttach As _RowAttach, ByVal sSend As String,
                                ByVal nIndex As Integer, ByVal sParent As String, ByVal nParent As Integer) As String
        Dim sOut As String = ""
        Dim nAt As Integer = 0
        Dim sDefault As String
        For Each oMatch As Match In Regex.Matches(sLine, "\{([^{}|]+)(?:\|([^{}|]*))?(?:\|([^{}]*))?\}")
            sDefault = oMatch.Groups(1).Value
            If oMatch.Groups(3).Success Then sDefault = oMatch.Groups(3).Value
            sOut &= sLine.Substring(nAt, oMatch.Index - nAt)
            sOut &= oOwner.ReplFieldValue(nIndex, eAttach, oMatch.Groups(1).Value, oMatch.Groups(2).Success, oMatch.Groups(2).Value,
                                          sDefault, sParent, nParent, sSend)
            nAt = oMatch.Index + oMatch.Length
        Next
        Return sOut & sLine.Substring(nAt)
    End Function
End Class
