' A group item that shows the description of a sale state and its one-based position in the group,
' refreshing the description whenever the bound M state reports that its state changed.
Imports System.Windows.Forms

Public Class SaleItemSon
    Inherits GroupTools.iGroupItem

    Public oMState As XsClass.M_SaleStateItem = Nothing
    Public oAState As XsClass.A_SaleStateItem = Nothing
    Public sMode As String = "SALE"
    Public Sub New()

        ' 此调用是设计器所必需的。
        InitializeComponent()
    End Sub

    Public Sub ShowText()
        ' When both states are set the A state's text wins, since it is assigned last.
        If Not oMState Is Nothing Then labMs.Text = oMState.Ms
        If Not oAState Is Nothing Then labMs.Text = oAState.Ms
    End Sub
    Public Sub SetHandler()
        ' Removing before adding keeps repeated calls from subscribing twice; oMState must be set
        ' before this is called.
        RemoveHandler oMState.StateChanging, AddressOf mStateChanging
        RemoveHandler oMState.StateChanged, AddressOf mStateChanged
        AddHandler oMState.StateChanging, AddressOf mStateChanging
        AddHandler oMState.StateChanged, AddressOf mStateChanged
    End Sub
    Private Sub mStateChanging(ByVal OldMState As XsClass.M_SaleStateItem)

    End Sub
    Private Sub mStateChanged(ByVal NewMState As XsClass.M_SaleStateItem)
        ShowText()
    End Sub

    Private Sub SaleItemSon_IndexChanged(ByVal index As Integer) Handles Me.IndexChanged
        ' The index is zero-based, so index 0 displays "(1)".
        labIndex.Text = "(" + (index + 1).ToString + ")"
    End Sub
End Class
