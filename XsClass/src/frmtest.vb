''' <summary>
''' Shows a DataTable in grid dg, clearing the old binding before rebinding, and closes itself when
''' Button1 is clicked.
''' </summary>
Public Class frmtest

    Private Sub Button1_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) _
                                  Handles Button1.Click
        Me.Close()
    End Sub
    Public Sub ShowDatatable(ByVal dTab As DataTable)
        Me.dg.DataSource = Nothing
        Me.dg.DataSource = dTab
    End Sub
End Class
