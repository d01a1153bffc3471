''' <summary>
''' A sales form that displays a member identifier in a text box, raises PrintVipOnlyid with the
''' text box's current contents when Print is clicked, and closes on Quit. Setting VipOnlyid fills
''' the text box. The Print button takes focus on load.
''' </summary>
Public Class JzError
    Public Event PrintVipOnlyid(ByVal sVipOnlyid As String)

    Dim _VipOnlyid As String = ""
    Public Property VipOnlyid() As String
        Get
            Return _VipOnlyid
        End Get
        Set(ByVal value As String)
            _VipOnlyid = value
            textVipOnlyid.Text = value
        End Set
    End Property

    Private Sub buttQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttQuit.Click
        Me.Close()
    End Sub

    Private Sub buttPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttPrint.Click
        RaiseEvent PrintVipOnlyid(textVipOnlyid.Text)
    End Sub

    Private Sub JzError_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        buttPrint.Focus()
    End Sub
End Class
