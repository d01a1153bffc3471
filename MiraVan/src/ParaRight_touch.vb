' Shows the current sale session in a side panel: the checkout date, shop number and name, cashier
' and terminal, and serial number, all taken from an XsUseInfo. SetValue fills every label and
' marks the date in red with a note when it is not today. SetNyTs rewrites only the date label, in
' black when the status is "OK" and otherwise in red with the given message. ClickXs and ClickMode
' pass their arguments on as public events for the host form.
Imports System
Imports System.Data
Imports System.Drawing
Imports ProcInfoClass
Imports ParaInfoClass
Imports Microsoft.VisualBasic
Imports XsClass
Public Class ParaRight_touch
    Public _isLite As Boolean = False
    Public _Parent As Panel = Nothing
    Public _ParentRight As Panel = Nothing
    Public _TextBox As TextBox = Nothing
    Public Kpro As ProcInfo = Nothing
    Private _Sc As String = ""
    Public Acc As DbFactory.DbFactory
    Public _Ts As String = ""
    Public Sub New()
        InitializeComponent()
    End Sub
    Public Sub ShowClickPara()
    End Sub
    Public Sub initquickSale()
    End Sub

    Public Event E_ClickXs(ByVal nSl As Decimal, ByVal sSpno As String)
    Private Sub ClickXs(ByVal nSl As Decimal, ByVal sSpno As String)
        RaiseEvent E_ClickXs(nSl, sSpno)
    End Sub


    Public Event E_ClickMode(ByVal sMode As String)
    Private Sub ClickMode(ByVal sMode As String)
        RaiseEvent E_ClickMode(sMode)
    End Sub

    ''' <summary>
    ''' 设置日期(原始的)
    ''' </summary>
    Public Sub SetNyTs(ByVal sTs As String, ByVal sShow As String, ByVal oXsUse As XsUseInfo)
        ' Keeps the status string in the public _Ts field so the host can read it back later.
        _Ts = sTs
        labNy.Text = "结帐日期:" & oXsUse.Ny
        If (sTs = "OK") Then
            labNy.ForeColor = Color.White
            labNy.BackColor = Color.Black
        Else
            labNy.ForeColor = Color.White
            labNy.BackColor = Color.Red
            ' In the non-OK case this replaces the date text set above, so only the message is
            ' shown.
            labNy.Text = sShow
        End If
    End Sub
    Public Sub SetValue(ByVal oXsUse As XsUseInfo)
        labNy.Text = "结帐日期:" & oXsUse.Ny
        ' Ny is compared as text with today's date formatted as yyyy-MM-dd, so a Ny stored in any
        ' other format also counts as a mismatch.
        If (oXsUse.Ny <> Format(Date.Now, "yyyy-MM-dd")) Then
            labNy.ForeColor = Color.Red
            labNy.Text &= "(注意)"
        Else
            labNy.ForeColor = Color.White
        End If

        ' Keeps the shop number in _Sc, apart from the label, which also holds the name.
        _Sc = oXsUse.Para.Scno.Value
        labSc.Text = "" & oXsUse.Para.Scno.Value & " " & oXsUse.Para.Mc.Value
        labSky.Text = "(" & oXsUse.Sky & ")" & oXsUse.SkyMc & "在" & oXsUse.Jqh & "号机"
        labLsh.Text = "流水号:" & oXsUse.Lsh
    End Sub

    ''' <summary>
    ''' 设置快速收银模式
    ''' </summary>
    Public Function setQuickSaleData(ByVal dTab As DataTable, ByVal dTab2 As DataTable, ByVal dTab3 As DataTable) As Boolean

        Return True
    End Function

End Class
