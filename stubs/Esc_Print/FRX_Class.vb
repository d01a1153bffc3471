' Stand-in for the FastReport (.frx) printing wrapper: instead of rendering the report, InitPrint appends the
' tables of dPrintData as text to "<program folder>\<PrinterName>.txt".
Imports System.IO

Public Class FRX_Class
    Public Property FastPrintFile As String = ""
    Public Property dPrintData As DataSet
    Public Property PrinterName As String = ""

    Public Sub InitPrint()
        If dPrintData Is Nothing Then Return
        Dim sb As New System.Text.StringBuilder
        For Each dTab As DataTable In dPrintData.Tables
            If dTab.Rows.Count = 0 Then Continue For
            sb.AppendLine("[" & dTab.TableName & "]")
            sb.AppendLine(String.Join(vbTab, dTab.Columns.Cast(Of DataColumn).Select(Function(c) c.Caption)))
            For Each dRow As DataRow In dTab.Rows
                sb.AppendLine(String.Join(vbTab, dRow.ItemArray.Select(Function(o) o.ToString)))
            Next
        Next
        If sb.Length > 0 Then File.AppendAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, PrinterName & ".txt"), sb.ToString & vbCrLf)
    End Sub
End Class
