''' <summary>Drawing area of an ObjGroup (origin, size, gaps between rows and items) and its selected row.</summary>
Public Class Page
    Public Property x As Integer
    Public Property y As Integer
    Public Property Width As Integer
    Public Property Height As Integer
    Public Property RowColSpace As Integer
    Public Property RowTopSpace As Integer
    Public Property Parent As ObjGroup
    Public Property SelectRow As RowClass
End Class
