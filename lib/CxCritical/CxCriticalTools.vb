''' <summary>
''' Reading of the promotion rows. An item list (cst0.spz, cst1.spz) is a comma list of entries "spno",
''' "sl*spno" or "sl*spno*jg": sl = units per set (for the tier modes: the position N), by default the
''' row's cxsl (1 when 0); jg = the entry's own price or amount, by default the row's.
''' </summary>
Public Module CxCriticalTools
    Friend Class CxSp
        Public Spno As String, Sl As Decimal, Jg As Decimal
    End Class

    Friend Function ParseSpz(sSpz As Object, nSl As Decimal, nJg As Decimal) As List(Of CxSp)
        Dim oList As New List(Of CxSp)
        For Each s As String In CStr(sSpz).Split(","c)
            If s.Trim = "" Then Continue For
            Dim p = s.Split("*"c)
            Dim o As New CxSp With {.Spno = p(Math.Min(1, p.Length - 1)).Trim, .Sl = If(nSl > 0, nSl, 1), .Jg = nJg}
            If p.Length > 1 Then o.Sl = Val(p(0))
            If p.Length > 2 Then o.Jg = Val(p(2))
            oList.Add(o)
        Next
        Return oList
    End Function

    ''' <summary>Store list of a promotion: ALL / ALL_, or comma list of store codes and ranges "0001-0005".</summary>
    Friend Function InStoreList(sList As String, sSc As String) As Boolean
        If UCase(sList) = "ALL" OrElse UCase(sList) = "ALL_" Then Return True
        For Each s In sList.Split(","c)
            Dim p = s.Split("-"c)
            If p.Length = 2 AndAlso Val(p(0)) <= Val(sSc) AndAlso Val(sSc) <= Val(p(1)) Then Return True
            If UCase(s.Trim) = UCase(sSc) Then Return True
        Next
        Return False
    End Function
End Module
