' Stand-in for the FastReport (.frx) printing wrapper: instead of rendering the report, InitPrint appends the
' tables of dPrintData as text to "<program folder>\<PrinterName>.txt". A template only loaded (before any sale)
' has rows in its fixed-parameter tables (FixPara_) alone: then nothing is printed.
Imports System.IO

Public Class FRX_Class
    Public Property FastPrintFile As String = ""
    Public Property dPrintData As DataSet
    Public Property PrinterName As String = ""

    Public Sub InitPrint()
        If dPrintData Is Nothing Then Return
        Dim dHasSale As Boolean = False
        For Each dTab As DataTable In dPrintData.Tables
            If dTab.Rows.Count > 0 AndAlso UCase(dTab.TableName).StartsWith("FIXPARA_") = False Then dHasSale = True
        Next
        If dHasSale = False Then Return
        Dim oSb As New System.Text.StringBuilder
        For Each dTab As DataTable In dPrintData.Tables
            If dTab.Rows.Count = 0 Then Continue For
            oSb.AppendLine("[" & dTab.TableName & "]")
            oSb.AppendLine(String.Join(vbTab, dTab.Columns.Cast(Of DataColumn).Select(Function(c) c.Caption)))
            For Each dRow As DataRow In dTab.Rows
                oSb.AppendLine(String.Join(vbTab, dRow.ItemArray))
            Next
        Next
        File.AppendAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, PrinterName & ".txt"), oSb.ToString & vbCrLf)
    End Sub
End Class
