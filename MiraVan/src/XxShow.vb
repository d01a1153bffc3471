''' <summary>
''' Declares a class with no members or behavior in this block.
''' </summary>
Public Class XxShow

End Class
