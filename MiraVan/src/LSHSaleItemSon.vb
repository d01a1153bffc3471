''' <summary>
''' Child row under a sale line that shows one text. ShowText puts sShow into labMs and runs again
''' from mStateChanged. The index label shows the one-based position in parentheses.
''' </summary>
Public Class LSHSaleItemSon
    Inherits GroupTools.iGroupItem
    Public sShow As String
    Sub New()
        ' 此调用是设计器所必需的。
        InitializeComponent()
        ' 在 InitializeComponent() 调用之后添加任何初始化。
    End Sub
    Public Sub ShowText()
        labMs.Text = sShow
    End Sub
    Private Sub mStateChanging(ByVal OldMState As XsClass.M_SaleStateItem)

    End Sub
    Private Sub mStateChanged(ByVal NewMState As XsClass.M_SaleStateItem)
        ShowText()
    End Sub

    Private Sub SaleItemSon_IndexChanged(ByVal index As Integer) Handles Me.IndexChanged
        labIndex.Text = "(" & (index + 1).ToString & ")"
    End Sub
End Class
