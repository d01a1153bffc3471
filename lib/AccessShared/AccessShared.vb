''' <summary>Access database wrapper; the program only declares fields of this type.</summary>
Public Class AccessShared
End Class
