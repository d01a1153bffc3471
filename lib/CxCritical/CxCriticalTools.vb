''' <summary>
''' Reading of the promotion rows. An item list (cst0.spz, cst1.spz) is a comma list of entries "spno",
''' "sl*spno" or "sl*spno*jg": sl = units per set (for the tier modes: the position N), by default the
''' row's cxsl (1 when 0); jg = the entry's own price or amount, by default the row's.
''' </summary>
Public Module CxCriticalTools
    Friend Class CxSp
        Public Spno As String
        Public Sl As Decimal
        Public Jg As Decimal
    End Class

    Friend Function ParseSpz(ByVal sSpz As Object, ByVal nSl As Decimal, ByVal nJg As Decimal) As List(Of CxSp)
        Dim oList As New List(Of CxSp)
        Dim sParts As String()
        Dim oSp As CxSp
        For Each sEntry As String In CStr(sSpz).Split(","c)
            If sEntry.Trim = "" Then Continue For
            sParts = sEntry.Split("*"c)
            oSp = New CxSp
            oSp.Spno = sParts(Math.Min(1, sParts.Length - 1)).Trim
            oSp.Sl = If(nSl > 0, nSl, 1)
            oSp.Jg = nJg
            If sParts.Length > 1 Then oSp.Sl = Val(sParts(0))
            If sParts.Length > 2 Then oSp.Jg = Val(sParts(2))
            oList.Add(oSp)
        Next
        Return oList
    End Function

    ''' <summary>Store list of a promotion: ALL / ALL_, or comma list of store codes and ranges "0001-0005".</summary>
    Friend Function InStoreList(ByVal sList As String, ByVal sSc As String) As Boolean
        If UCase(sList) = "ALL" OrElse UCase(sList) = "ALL_" Then Return True
        Dim sRange As String()
        For Each sItem As String In sList.Split(","c)
            sRange = sItem.Split("-"c)
            If sRange.Length = 2 AndAlso Val(sRange(0)) <= Val(sSc) AndAlso Val(sSc) <= Val(sRange(1)) Then Return True
            If UCase(sItem.Trim) = UCase(sSc) Then Return True
        Next
        Return False
    End Function
End Module
