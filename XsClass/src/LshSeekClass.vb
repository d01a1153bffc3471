''' <summary>
''' Plain data holder with two strings plus lists of XsShow items and XsFkshow strings, all empty at
''' first.
''' </summary>
Public Class LshSeekClass
	Public ctime As String = ""
	Public Lsh As String = ""
	Public XsItems As New List(Of XsShow)
	Public XsFkshow As New List(Of String)
End Class
