''' <summary>
''' One payment line of a looked-up sale (a LshSeekClass.XsFkshow string) in frmLshSeek; the
''' caller writes the text into labxsfk.
''' </summary>
Public Class LSHXsFK
    Inherits GroupTools.iGroupItem
    Sub New()
        ' 此调用是设计器所必需的。
        InitializeComponent()
    End Sub
End Class
