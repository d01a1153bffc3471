' Shows the oScList items in the grid dg, binding them once when the form loads; pressing Escape
' closes the form.
Partial Public Class frmSpxxGrid
    ''' <summary>
    ''' Set this before the form loads, because the grid is bound only then and a later reassignment
    ''' is not picked up.
    ''' </summary>
    Public oScList As List(Of seaPosTableInfo.SpxxShow)


    Private Sub InitData()
        dg.DataSource = oScList
    End Sub
    Private Sub frmSpxxGrid_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

    Private Sub frmSpxxGrid_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        InitData()
    End Sub
End Class
