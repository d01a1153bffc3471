' Shows a sale state's message in labMs and the item's one-based position in labIndex; SetHandler
' wires oMState's events so each state change refreshes the message.
Imports XsClass
Public Class SaleItemSon_Touch
    Inherits GroupTools.iGroupItem

    Public oMState As M_SaleStateItem = Nothing
    Public oAState As A_SaleStateItem = Nothing
    Public sMode As String = "SALE"

    ''' <summary>
    ''' 显示状态信息
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ShowText()
        If oMState IsNot Nothing Then
            labMs.Text = oMState.Ms
        End If
        ' When both states are set, oAState's message wins because it is written last.
        If oAState IsNot Nothing Then
            labMs.Text = oAState.Ms
        End If
    End Sub
    ''' <summary>
    ''' oMState must be set first; removing before adding keeps repeated calls from stacking
    ''' duplicate handlers.
    ''' </summary>
    Public Sub SetHandler()
        RemoveHandler oMState.StateChanging, AddressOf mStateChanging
        RemoveHandler oMState.StateChanged, AddressOf mStateChanged

        AddHandler oMState.StateChanging, AddressOf mStateChanging
        AddHandler oMState.StateChanged, AddressOf mStateChanged
    End Sub
    Private Sub mStateChanging(ByVal OldMState As M_SaleStateItem)
    End Sub
    Private Sub mStateChanged(ByVal NewMState As M_SaleStateItem)
        ShowText()
    End Sub

    Private Sub SaleItemSon_IndexChanged(ByVal index As Integer) Handles Me.IndexChanged
        ' Index 0 displays "(1)".
        labIndex.Text = "(" & (index + 1).ToString & ")"
    End Sub
End Class
