''' <summary>
''' The till's main window: it builds the sale and shows the sale screen.
''' </summary>
Public Class MainForm
    Inherits Form

    Public Sub New()
        Text = "Pos"
        Size = New Size(1024, 768)
        KeyPreview = True
    End Sub
End Class
