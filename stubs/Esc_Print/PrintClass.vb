' Stand-in for the ESC/POS receipt printer, customer display and cash-drawer driver (devices on LPT/COM ports).
' What would go to a device is appended as text to "<program folder>\<device name>.txt"; the device name is the
' printer name given to LoadPrintAidFile (e.g. Printer, Display, Drawer). Receipts and display sections come from a
' plain text template (see Receipt.txt), filled by calling back into the sale (ReplFieldValue, GetForNum ...).
Imports System.IO
Imports System.Xml.Serialization

Public Delegate Function D_Make_FRX_Data(ByVal oFrx As FRX_Class, ByVal sSend As String) As Boolean
Public Delegate Function D_CheckAidSendHave(ByVal sSend As String) As Boolean
Public Delegate Function D_CheckAidSendHave_ForOne(ByVal nIndex As Integer, ByVal sSend As String) As Boolean
Public Delegate Function D_ReplFieldValue(ByVal nForNum As Integer, ByVal RowAttach As _RowAttach, ByVal sField As String, ByVal dIsFormat As Boolean, ByVal sFormat As String, ByVal sDefalutValue As String, ByVal ParentBz As String, ByVal ParentForNum As Integer, ByVal sSend As String) As String
Public Delegate Function D_GetForNum(ByVal RowAttach As _RowAttach, ByVal nForBz As String, ByVal ParentBz As String, ByVal ParentForNum As Integer) As Integer

''' <summary>Template section: Print is the receipt, the others are display/drawer events.</summary>
Public Enum _RowAttach
    Print
    ShowAllXs
    Change
    ReSet
    Jz_Huaji
    OpenBox
End Enum

Public Class PrintClass
    Public Enum E_device
        LPTCOMPUTER
    End Enum

    Private _PrintData As New EscPrintData With {.oOwner = Me}
    Public Property PrintData As EscPrintData
        Get
            Return _PrintData
        End Get
        Set(ByVal value As EscPrintData)
            _PrintData = value
            value.oOwner = Me
        End Set
    End Property
    <XmlIgnore> Public Property oFRX As FRX_Class
    <XmlIgnore> Public Property MakeFRX_Data As D_Make_FRX_Data
    <XmlIgnore> Public Property CheckAidSendHave As D_CheckAidSendHave
    <XmlIgnore> Public Property checkAidSendHave_ForOne As D_CheckAidSendHave_ForOne
    <XmlIgnore> Public Property ReplFieldValue As D_ReplFieldValue
    <XmlIgnore> Public Property GetForNum As D_GetForNum

    Friend sDevice As String = "Printer"
    Friend sTemplateFile As String = ""
    Friend oSections As New Dictionary(Of String, List(Of String))(StringComparer.OrdinalIgnoreCase)

    ''' <summary>Re-reads the template, so an edited template takes effect at the next print.</summary>
    Public Sub InitPrint()
        oSections.Clear()
        If sTemplateFile = "" OrElse Not File.Exists(sTemplateFile) Then Return
        Dim oLines As List(Of String) = Nothing
        For Each sLine As String In File.ReadAllLines(sTemplateFile)
            If sLine.StartsWith("[") AndAlso sLine.TrimEnd.EndsWith("]") Then
                oLines = New List(Of String)
                oSections(sLine.Trim.Trim("["c, "]"c)) = oLines
            ElseIf oLines IsNot Nothing Then
                oLines.Add(sLine)
            End If
        Next
    End Sub

    ''' <summary>sPrinterName names the device file; sTemplateFile is the text template (relative to the program folder).</summary>
    Public Sub LoadPrintAidFile(ByVal eDevice As E_device, ByVal sPrinterName As String, ByVal sTemplateFile As String, ByVal sLogoFile As String, ByVal sImageFile As String, ByVal oPara As Object)
        sDevice = sPrinterName
        Me.sTemplateFile = If(Path.IsPathRooted(sTemplateFile), sTemplateFile, Path.Combine(AppDomain.CurrentDomain.BaseDirectory, sTemplateFile))
        InitPrint()
    End Sub

    ' One writer at a time: the display timer and other sales write the same device files.
    Private Shared ReadOnly oOutputLock As New Object
    Friend Sub Output(ByVal sText As String)
        SyncLock oOutputLock
            File.AppendAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, sDevice & ".txt"), sText & vbCrLf)
        End SyncLock
    End Sub
End Class
