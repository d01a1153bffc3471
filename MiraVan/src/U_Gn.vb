''' <summary>
''' Declares class U_Gn, which has no members or behaviour of its own.
''' </summary>
Public Class U_Gn

End Class
