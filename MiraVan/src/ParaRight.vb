' Shows checkout details for the current sale session in labels and loads a grid of clickable
' items into p_Fill, choosing the lite or chain variant by _isLite. It relays the grid's ClickXs
' and ClickMode events upward as E_ClickXs and E_ClickMode. It also embeds the shared frmQSV2
' quick-sale form inside _ParentRight. SetValue should run before ShowClickPara and InitQuickSale,
' because both copy _Sc, which SetValue fills.
Imports XsClass
Imports DbFactory
Imports System.Data
Imports System.Windows.Forms
Imports IAccSqliteInterFace
Imports GroupTools

Public Class ParaRight
    Public Event E_ClickXs(ByVal nSl As Decimal, ByVal sSpno As String)
    Public Event E_ClickMode(ByVal sMode As String)
    Public _isLite As Boolean = False
    Public _Parent As Panel = Nothing
    Public _ParentRight As Panel = Nothing
    Public _TextBox As TextBox = Nothing
    Public Kpro As ProcInfoClass.ProcInfo = Nothing
    Public frmQSV2 As New frmQuickSaleV2
    Private _Sc As String = ""
    Public Acc As DbFactory.DbFactory
    Private Sub ClickXs(ByVal nSl As Decimal, ByVal sSpno As String)
        RaiseEvent E_ClickXs(nSl, sSpno)
    End Sub


    Private Sub ClickMode(ByVal sMode As String)
        RaiseEvent E_ClickMode(sMode)
    End Sub
    Public _Ts As String = ""
    ''' <summary>
    ''' Keeps sTs in _Ts. An "OK" status shows the checkout date on black; any other status replaces
    ''' the text with sShow on red.
    ''' </summary>
    Public Sub SetNyTs(ByVal sTs As String, ByVal sShow As String, ByVal oXsUse As XsClass.XsUseInfo)
        _Ts = sTs
        Me.labNy.Text = "结帐日期:" + oXsUse.Ny
        If sTs = "OK" Then
            Me.labNy.ForeColor = Color.White
            Me.labNy.BackColor = Color.Black
        Else
            Me.labNy.ForeColor = Color.White
            Me.labNy.BackColor = Color.Red
            Me.labNy.Text = sShow
        End If
    End Sub
    Public Sub SetValue(ByVal oXsUse As XsClass.XsUseInfo)
        Try
            Me.labNy.Text = "结帐日期:" + oXsUse.Ny
            ' The comparison is on strings, so Ny counts as today only when it is in the same
            ' yyyy-MM-dd form.
            If oXsUse.Ny <> Format(Date.Now, "yyyy-MM-dd") Then
                Me.labNy.ForeColor = Color.Red
                Me.labNy.Text += "(注意)"
            Else
                Me.labNy.ForeColor = Color.White
            End If
            ' _Sc is the Scno value that the grid and quick-sale setup copy later; until this runs
            ' they receive an empty string.
            _Sc = oXsUse.Para.Scno.Value
            Me.labSc.Text = "" & oXsUse.Para.Scno.Value & " " & oXsUse.Para.Mc.Value
            Me.labSky.Text = "收款人员:" & oXsUse.Sky & " " & oXsUse.SkyMc
            Me.labSkj.Text = "机器编号:" & oXsUse.Jqh & "号收款机"
            Me.labLsh.Text = "当前流水号:" & oXsUse.Lsh
        Catch ex As Exception
            UiTools.WriteError(ex, "")
        End Try
    End Sub
    Public Sub ShowClickPara()
        If _isLite Then
            AddLiteParaClick()
        Else
            AddchainClick()
        End If
    End Sub
    Private Sub ClearP_Fill_Control()
        If Me.p_Fill.Controls.Count > 0 Then
            For Each cc As Control In Me.p_Fill.Controls
                Me.p_Fill.Controls.Remove(cc)
                cc.Dispose()
            Next
        End If

    End Sub
    Private Sub AddLiteParaClick()
        Dim xx As New Lite_Squared
        ' Removing before adding leaves one subscription per handler; on a freshly created grid
        ' the removal does nothing.
        RemoveHandler xx.ClickXs, AddressOf ClickXs
        AddHandler xx.ClickXs, AddressOf ClickXs
        RemoveHandler xx.ClickMode, AddressOf ClickMode
        AddHandler xx.ClickMode, AddressOf ClickMode
        xx._Sc = _Sc
        xx._ParentRight = _ParentRight
        xx.Acc = Me.Acc
        ' Both grid variants receive this control's frmQSV2, so all of them drive the same
        ' quick-sale form.
        xx.frmQSV2 = Me.frmQSV2
        ' The old grid is cleared before the new one is added, so p_Fill shows only the latest
        ' grid.
        Me.ClearP_Fill_Control()
        Me.p_Fill.Controls.Add(xx)
        xx.Dock = DockStyle.Fill
    End Sub
    Private Sub AddchainClick()
        Dim xx As New Chain_Squared
        RemoveHandler xx.ClickXs, AddressOf ClickXs
        AddHandler xx.ClickXs, AddressOf ClickXs
        RemoveHandler xx.ClickMode, AddressOf ClickMode
        AddHandler xx.ClickMode, AddressOf ClickMode
        xx._Sc = _Sc
        xx._ParentRight = _ParentRight
        xx.Acc = Me.Acc
        xx.frmQSV2 = Me.frmQSV2
        Me.ClearP_Fill_Control()
        Me.p_Fill.Controls.Add(xx)
        xx.Dock = DockStyle.Fill
    End Sub
    Public Sub InitQuickSale()
        Me.frmQSV2.Sc = Me._Sc
        Me.frmQSV2.oTextBox = Me._TextBox
        Me.frmQSV2.Kpro = Me.Kpro
        Me.frmQSV2.Top = 0
        Me.frmQSV2.Left = 0
        ' Leaves 100 pixels of _ParentRight below the form, so _ParentRight must be assigned
        ' before this call.
        Me.frmQSV2.Height = _ParentRight.Height - 100
        Me.frmQSV2.Width = _ParentRight.Width
        ' With TopLevel False, the form can be added to a panel as a child control.
        Me.frmQSV2.TopLevel = False
        Me.frmQSV2.TopMost = False
        Me._ParentRight.Controls.Add(Me.frmQSV2)

    End Sub
    Public Function setQuickSaleData(ByVal dTab As DataTable, ByVal dTab2 As DataTable, ByVal dTab3 As DataTable) As Boolean
        Return True
    End Function
End Class
