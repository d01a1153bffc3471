''' <summary>
''' Shows one data row's code, name and price, plus that price's difference from oldCe. Callers set
''' oChgRow and oldCe before calling SetValue, which also fills newJg and Tcjg.
''' </summary>
Public Class changeSPItem
    Public oChgRow As DataRow
    Public Sub New()
        InitializeComponent()
    End Sub
    Public oldJg As Decimal = 0
    Public oldCe As Decimal = 0
    Public newJg As Decimal = 0

    Public Tcjg As Decimal = 0

    Private Sub changeSPItem_IndexChanged(index As Integer) Handles Me.IndexChanged
        Me.labIndex.Text = (index + 1).ToString
    End Sub
    Public Sub SetValue()
        Me.labSpno.Text = "(" + oChgRow("spno") + " " + oChgRow("bz") + ")"
        Me.labMc.Text = CStr(oChgRow("longmc"))
        Me.labJg.Text = Format(oChgRow("jg"), "######0.##")
        ' The rounded text converts back to Decimal. For example, jg 12.5 and oldCe 10 give 2.5.
        Dim jgc As Decimal = Format((oChgRow.Item("jg") - oldCe), "######0.##")
        If jgc > 0 Then
            Me.labJgc.Text = "(+" + jgc.ToString + ")"
            newJg = oChgRow.Item("jg")
            Tcjg = oChgRow.Item("lsj")
        Else
            Me.labJgc.Text = "(" + jgc.ToString + ")"
            ' This overwrites the line above, so a zero or negative difference always shows this
            ' fixed label.
            Me.labJgc.Text = "(不加钱)"
            newJg = oChgRow.Item("jg")
            Tcjg = oChgRow.Item("jg")
        End If
    End Sub
End Class
