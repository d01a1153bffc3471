' Shows the sale items and payment lines of one oLshSeek record, and oLshSeek must be set before
' LoadLsh is called. Up and Down keys or the pUp and pDown buttons move the selection and scroll
' to it. Escape or pEsc closes the form.
Imports XsClass

Public Class frmLshSeek
    Public oLshSeek As LshSeekClass

    ''' <summary>
    ''' All sale-item groups are added before any payment rows, so the first entry selected is a
    ''' sale item whenever one exists. With no items at all, nothing is selected.
    ''' </summary>
    Public Sub LoadLsh()
        labLsh.Text = "流水号查询:" & oLshSeek.Lsh
        labTime.Text = "销售时间:" & oLshSeek.ctime
        For Each it As XsShow In oLshSeek.XsItems
            Dim oxsGroup As New LSHSaleItemGroup
            oxsGroup.oiSale = IG
            oxsGroup.oXsitem = it
            oxsGroup.SetValue()
            IG.Additem(oxsGroup)
        Next
        For Each sit As String In oLshSeek.XsFkshow
            Dim oItem As New LSHXsFK
            oItem.labxsfk.Text = sit
            IG.Additem(oItem)
        Next
        If IG.Items.Count > 0 Then
            IG.SelectItem = IG.Items(0)
            IG.ScrollControlIntoView(IG.SelectItem)
        End If

    End Sub

    Private Sub pEsc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pEsc.Click
        Me.Close()
    End Sub

    Public Sub SelectUp()
        IG.SelectUp()
        IG.ScrollTo(IG.SelectItem)
    End Sub
    Public Sub SelectDown()
        IG.SelectDown()
        IG.ScrollTo(IG.SelectItem)
    End Sub


    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' The held modifier keys are ORed in, but only KeyCode is compared, so Up, Down and Escape
        ' act even with Shift or Ctrl held.
        Dim hk As New KeyEventArgs(keyData Or Control.ModifierKeys)
        If hk.KeyCode = Keys.Up Then
            SelectUp()
        End If
        If hk.KeyCode = Keys.Down Then
            SelectDown()
        End If
        If hk.KeyCode = Keys.Escape Then
            Me.Close()
        End If
        ' Returning False passes each key on to normal processing, even one already handled above.
        Return False
    End Function

    Private Sub pUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pUp.Click
        SelectUp()
    End Sub

    Private Sub pDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pDown.Click
        SelectDown()
    End Sub
End Class
