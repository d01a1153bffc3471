''' <summary>
''' 促销赠品头部控件元素
''' </summary>
Public Class CxSelectItem
    Inherits GroupTools.iGroupItem
    ''' <summary>
    ''' Assign before calling SetValue, which reads it without checking for Nothing.
    ''' </summary>
    Public oCx As CxCritical.Critical
    Public Sub SetValue()

        Me.labMs.Text = oCx.Cst0.cxmode.value
        ' An Id of 12 displays as 促销号【12】.
        Me.labId.Text = "促销号【" & oCx.Id & "】"
    End Sub
End Class
