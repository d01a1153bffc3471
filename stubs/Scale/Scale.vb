''' <summary>
''' Stand-in for the platform scale (a device): the weight on the scale is the number in Scale.txt
''' in the program's folder. No file means no weight.
''' </summary>
Public Class Scale
    Public Shared Function GetPlatBySpxx(ByVal dSpDataRow As DataRow) As XsClass.DZCdata
        Dim sFile = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Scale.txt")
        If Not IO.File.Exists(sFile) Then Return Nothing
        Dim o As New XsClass.DZCdata
        o.nSl = Val(IO.File.ReadAllText(sFile))
        o.nJe = Math.Round(o.nSl * Val(dSpDataRow("lsj").ToString), 2, MidpointRounding.AwayFromZero)
        Return o
    End Function
End Class
