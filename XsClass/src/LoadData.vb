''' <summary>
''' Empty class with no members yet.
''' </summary>
Public Class LoadData

End Class
