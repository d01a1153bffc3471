''' <summary>
''' A clickable tile with a picture and a text label. Clicks on the label, the picture or the tile
''' itself all raise one MeClick event. Each property stores its value and copies it into the
''' matching child control.
''' </summary>
Public Class QuickItem
    Inherits GroupTools.iGroupItem
    Private _Image As Image
    Private _Text As String
    Public Event MeClick()
    ''' <summary>
    ''' One handler covers all three click sources, so the host subscribes only once.
    ''' </summary>
    Private Sub lText_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lText.Click, pImage.Click, Me.Click
        RaiseEvent MeClick()
    End Sub
 
    Public Property Image() As Image
        Get
            Return _Image
        End Get
        Set(ByVal value As Image)
            ' A Nothing value skips the helper call but still clears both the stored image and the
            ' picture.
            If value IsNot Nothing Then
                UiTools.fan_fastV2(value)
            End If
            _Image = value
            Me.pImage.Image = value
        End Set
    End Property
    Public Overrides Property Font() As System.Drawing.Font
        Get
            Return MyBase.Font
        End Get
        Set(ByVal value As System.Drawing.Font)
            ' Sets the label's font as well, so the text follows the tile's font.
            Me.lText.Font = value
            MyBase.Font = value
        End Set
    End Property
    Public Property ShowText() As String
        Get
            Return _Text
        End Get
        Set(ByVal value As String)
            _Text = value
            Me.lText.Text = value
        End Set
    End Property

End Class
