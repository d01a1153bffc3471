' String helpers for item codes: splitting "p*v" pairs, expanding comma lists with ranges into
' fixed-width codes, matching a code against such lists, padding, and quoting values. GetCxPv and
' CoverStringToLong pad their results through BcString, which measures width with hzlen.
' CheckStrInList(String) expands its list with CoverStringToLong and hands it to the List
' overload, so a code only matches if it is padded to the same width.
Imports System.Text.RegularExpressions
Module GlobalTools
    ''' <summary>
    ''' Splits sString at the first sSplit into sP and sV and zero-pads sV to 8; with no separator,
    ''' sP is "1". Errors only raise a message box, and the ByRef outputs keep whatever was set
    ''' before the failure.
    ''' </summary>
    Public Sub GetCxPv(ByVal sString As String, ByRef sP As String, ByRef sV As String, Optional ByVal sSplit As String = "*")
        Dim iPos As Short = 0

        Try
            iPos = sString.IndexOf(sSplit)
            If iPos <= -1 Then
                ' 没有p*v格式
                sV = BcString(sString, 8, "0", "Q")
                sP = "1"
                Exit Sub
            End If
            sP = Mid(sString, 1, iPos).Trim
            ' Mid is 1-based, so iPos + 2 starts just past a one-character separator: "3*12" gives
            ' iPos 1, sP "3", sV "12", then "00000012".
            sV = Mid(sString, iPos + 2, sString.Length - iPos).Trim
            sV = BcString(sV, 8, "0", "Q")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' 将格式 *,*拆分为list
    ''' </summary>
    ''' <param name="sString"></param>
    ''' <param name="sSplit"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function StringToList(ByVal sString As String, Optional ByVal sSplit As String = ",") As List(Of String)
        Return sString.Split(sSplit).ToList
    End Function


    ''' <summary>
    ''' Item "a-b" yields every number from a to b, "ALL_" in any case is kept, and other items pass
    ''' through Val; each is padded to iBc, so "1-3,7" gives 0001, 0002, 0003, 0007.
    ''' </summary>
    Public Function CoverStringToLong(ByVal sString As String, Optional ByVal iBc As Short = 4) As List(Of String)
        Dim i As Short, j As Short, iFrom As Short, iTo As Short
        Dim sTmp As String = "", s As String = "", e As String = ""

        iFrom = 0
        Dim lReturn As New List(Of String)
        j = MicrocodeShared.MicrocodeStrIoClass.GetS.GetAll(sString, ",")

        For i = 1 To j
            sTmp = MicrocodeShared.MicrocodeStrIoClass.GetS.Getstring(sString, i, ",", "V")
            If MicrocodeShared.MicrocodeStrIoClass.GetS.GetAll(sTmp, "-") > 1 Then
                s = MicrocodeShared.MicrocodeStrIoClass.GetS.Getstring(sTmp, 1, "-", "V") : e = MicrocodeShared.MicrocodeStrIoClass.GetS.Getstring(sTmp, 2, "-", "V")
                iFrom = Val(s) : iTo = Val(e)
                ' A reversed range such as "5-2" adds nothing.
                For iFrom = iFrom To iTo
                    lReturn.Add(MicrocodeShared.MicrocodeStrIoClass.GetS.BcString(iFrom.ToString, iBc, "0", "Q"))
                Next
            Else
                If UCase(sTmp) = "ALL_" Then
                    lReturn.Add(MicrocodeShared.MicrocodeStrIoClass.GetS.BcString(sTmp.ToString, iBc, "0", "Q"))
                Else
                    lReturn.Add(MicrocodeShared.MicrocodeStrIoClass.GetS.BcString(Val(sTmp).ToString, iBc, "0", "Q"))
                End If
            End If
        Next
        Return lReturn
    End Function

    ''' <summary>
    ''' The match is exact and case-sensitive; Nothing or no match yields False.
    ''' </summary>
    Public Function CheckStrInList(ByVal oList As List(Of String), ByVal sCheck As String) As Boolean
        Dim listQuery As IEnumerable(Of String)

        If oList Is Nothing Then Return False
        listQuery = From r As String In oList Where r = sCheck
        If listQuery.Count <= 0 Then Return False

        Return True
    End Function

    Public Function CheckStrInList(ByVal sShortString As String, ByVal sCheck As String, Optional ByVal iBc As Short = 4) As Boolean
        Dim lString As List(Of String)
        ' Exact "ALL" or "ALL_" accepts any code without expanding the list.
        If sShortString = "ALL" Then Return True
        If sShortString = "ALL_" Then Return True

        lString = CoverStringToLong(sShortString, iBc)
        Return CheckStrInList(lString, sCheck)

    End Function

    Public Function BcString(ByVal sString As String, _
           ByVal iCd As Short, _
           ByVal sChar As String, _
           Optional ByVal sQh As String = "Q") As String
        Dim i As Short

        ' One sChar is added per missing width unit, on the left when sQh is "Q": "12" padded to 8
        ' gives "00000012". A longer string is never cut.
        For i = hzlen(sString) To iCd - 1
            If sQh = "Q" Then
                sString = sChar & sString
            Else
                sString = sString & sChar
            End If
        Next
        Return sString

    End Function
    Public Function hzlen(ByVal cname As String) As Integer
        ' Each character from U+4E00 to U+F900 counts as two, so "ab中" measures 4.
        Dim bb As String = System.Text.RegularExpressions.Regex.Replace(cname, "[\u4e00-\uf900]", "aa")
        Return bb.Length
    End Function
    ''' <summary>
    ''' 格式化字符串,数值类型内容
    ''' </summary>
    ''' <param name="o"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CsV(ByVal o As Object) As String
        Dim s As String
        If o Is Nothing Then
            s = ""
        Else
            s = o
        End If

        ' Removes all single quotes and then wraps the value in quotes: O'Brien gives 'OBrien' and
        ' Nothing gives ''.
        s = "'" + Replace(s, "'", "") + "'"
        Return s
    End Function

End Module
