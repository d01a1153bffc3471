' Keeps a list of PrinterItem objects and a target path, saves the whole object as XML, and passes
' template loading and printAid calls on to enabled items only. XmlSerializer writes public
' read/write properties, so both items and saveFile end up in the saved file.
Imports System.Xml.Serialization
Imports System.Collections.Generic
Imports System.IO
<Serializable()> _
Public Class PrintList
	Private _items As List(Of PrinterItem) = New List(Of PrinterItem)
	Private _saveFile As String = ""
	Public Property items() As List(Of PrinterItem)
		Get
			Return _items
		End Get
		Set(ByVal Value As List(Of PrinterItem))
			_items = Value
		End Set
	End Property
	Public Property saveFile() As String
		Get
			Return _saveFile
		End Get
		Set(ByVal Value As String)
			_saveFile = Value
		End Set
	End Property
	''' <summary>
	''' Creates the parent folder if it is missing, then overwrites the file (append is False). A
	''' failure shows a message box and returns False instead of throwing, and Finally closes the
	''' writer on both paths.
	''' </summary>
	Public Function SaveToFile() As Boolean
		Dim sPath As String = My.Computer.FileSystem.GetParentPath(_saveFile)
		If Not My.Computer.FileSystem.DirectoryExists(sPath) Then
			My.Computer.FileSystem.CreateDirectory(sPath)
		End If
		Dim sw As StreamWriter = Nothing
		Try
			sw = New StreamWriter(saveFile, False)
			Dim xs As XmlSerializer = New XmlSerializer(GetType(PrintList))
			xs.Serialize(sw, Me)
			Return True
		Catch ex As Exception
			MsgBox(ex.Message)
			Return False
		Finally
			If sw IsNot Nothing Then
				sw.Close()
				sw.Dispose()
			End If
		End Try
	End Function

	Public Sub LoadPrintTemplate(ByVal oXsSet As XsSetInfo, ByVal oPara As ParaInfoClass.ParaInfo)
		' Disabled items are skipped, and each enabled item receives the same XsSetInfo and
		' ParaInfo.
		For Each oPrintItem As PrinterItem In items
			If Not oPrintItem.isEnabled Then Continue For
			oPrintItem.LoadPrintTemplate(oXsSet, oPara)

		Next
	End Sub

	Public Sub printAid()
		For Each printeritem As PrinterItem In items
			If Not printeritem.isEnabled Then Continue For
			printeritem.printAid()
		Next
	End Sub
End Class
