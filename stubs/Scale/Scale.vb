''' <summary>
''' Stand-in for the platform scale (a device): the weight on the scale is the number in Scale.txt
''' in the program's folder. No file means no weight.
''' </summary>
Public Class Scale
    Public Shared Function GetPlatBySpxx(ByVal dSpDataRow As DataRow) As XsClass.DZCdata
        Dim sFile As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Scale.txt")
        If Not IO.File.Exists(sFile) Then Return Nothing
        Dim oData As New XsClass.DZCdata
        oData.nSl = Val(IO.File.ReadAllText(sFile))
        oData.nJe = Math.Round(oData.nSl * Val(dSpDataRow("lsj").ToString), 2, MidpointRounding.AwayFromZero)
        Return oData
    End Function
End Class
