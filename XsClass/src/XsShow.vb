''' <summary>
''' Fills display fields from a DataRow. Covert copies the named columns with CStr and CDec, so
''' DBNull values throw, then adds the ms text of each matching XsState row to CxShow.
''' </summary>
Public Class XsShow
	Public bz As String = ""
	Public spno As String = ""
	Public longmc As String = ""
	Public tm As String = ""
	Public xssl As Decimal = 0
	Public xsdj As Decimal = 0
	Public zkje As Decimal = 0
	Public xsje As Decimal = 0
	Public onlyid As String = ""
	Public CxShow As New List(Of String)

	Public Sub Covert(ByVal sNy As String, ByVal dRow As DataRow, ByVal AccD As DbFactory.DbFactory)
		spno = CStr(dRow("spno"))
		longmc = CStr(dRow("longmc"))
		tm = CStr(dRow("tm"))
		xssl = CDec(dRow("xssl"))
		xsdj = CDec(dRow("xsdj"))
		zkje = CDec(dRow("zkje"))
		xsje = CDec(dRow("xsje"))
		onlyid = CStr(dRow("onlyid"))
		bz = CStr(dRow("bz"))
		Dim dTable As DataTable = Nothing
		Dim sSql As String = "select ms from XsState where ny='{0}' and parentonlyid='{1}'"
		' Single quotes are doubled so that the values stay inside the SQL string literals.
		sSql = String.Format(sSql, Replace(sNy, "'", "''"), Replace(onlyid, "'", "''"))
		dTable = AccD.GetDataTable(sSql, "Table")
		' CxShow is appended to and never cleared, so calling Covert twice repeats its entries.
		For Each oRow As DataRow In dTable.Rows
			CxShow.Add(CStr(oRow("ms")))
		Next
	End Sub
End Class
