' Stand-in for the card-reader dialogs (reader on a COM port). The card "in the reader" on port n is the text file
' "<program folder>\ICCard_COM<n>.txt" (n from setting ICCardPort, e.g. COM3); no file = no card. Lines are key=value:
' type (E_ICType name), company, password, state (E_IcNotUse name) and the card values by their property names
' (vipId, vipMid, vipMc, vipIf_Hy, ..., Cash_data_Syje, Hy_data_TotalJf ...). Each dialog reads the card when shown,
' does its work, writes the card back and closes with OK, or with Cancel (reason in its label).
Imports System.IO

Public Enum E_ICType
    M1
    SLE4442
End Enum

Public Class ICMakerPart
    Public Property TempIC_Property As ICProperty
End Class

Public Class ICCardForm
    Inherits Form
    Public Property ICType As E_ICType
    Public Property sPassword As String = ""
    Public Property nPort As Integer
    Public Property CompanyID As String = ""
    Protected labMsg As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter}

    Public Sub New()
        Text = "IC卡"
        ClientSize = New Size(320, 100)
        StartPosition = FormStartPosition.CenterScreen
        Controls.Add(labMsg)
    End Sub

    Protected ReadOnly Property CardFile As String
        Get
            Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ICCard_COM" & nPort & ".txt")
        End Get
    End Property

    Protected Overridable Function Work(ByVal oValues As Dictionary(Of String, String)) As String
        Return "OK"
    End Function

    Protected Overrides Sub OnShown(ByVal e As EventArgs)
        MyBase.OnShown(e)
        Dim oValues As Dictionary(Of String, String) = Nothing
        If File.Exists(CardFile) Then
            oValues = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            For Each sLine As String In File.ReadAllLines(CardFile)
                If sLine.Contains("=") Then oValues(sLine.Substring(0, sLine.IndexOf("=")).Trim) = sLine.Substring(sLine.IndexOf("=") + 1).Trim
            Next
        End If
        labMsg.Text = Work(oValues)
        DialogResult = If(labMsg.Text = "OK", DialogResult.OK, DialogResult.Cancel)
    End Sub

    Protected Function CheckCard(ByVal oValues As Dictionary(Of String, String)) As String
        If oValues Is Nothing Then Return "没有检测到IC卡"
        If CompanyID <> "" AndAlso Value(oValues, "company") <> CompanyID Then Return "此IC卡不是本公司的卡"
        If Value(oValues, "password") <> "" AndAlso Value(oValues, "password") <> sPassword Then Return "IC卡密码错误"
        Return "OK"
    End Function

    Protected Function Value(ByVal oValues As Dictionary(Of String, String), ByVal sKey As String) As String
        If oValues.ContainsKey(sKey) Then Return oValues(sKey)
        Return ""
    End Function

    Protected Sub Save(ByVal oValues As Dictionary(Of String, String))
        Dim sLines As New List(Of String)
        For Each oKv As KeyValuePair(Of String, String) In oValues
            sLines.Add(oKv.Key & "=" & oKv.Value)
        Next
        File.WriteAllLines(CardFile, sLines)
    End Sub

    ''' <summary>Upgrade: rewrites a card of another type as ICType, then hands it to the caller's record callback.</summary>
    Protected Function Convert(ByVal oValues As Dictionary(Of String, String), ByVal oOk As Func(Of ICProperty, String)) As String
        Dim s As String = CheckCard(oValues)
        If s <> "OK" Then Return s
        If String.Equals(Value(oValues, "type"), ICType.ToString, StringComparison.OrdinalIgnoreCase) Then Return "此IC卡不需要升级"
        oValues("type") = ICType.ToString
        Save(oValues)
        Dim oIc As New ICProperty
        oIc.FromCard(oValues)
        Return oOk(oIc)
    End Function
End Class

Public Class frmScanICCard
    Inherits ICCardForm
    Public Delegate Function D_CheckICState(ByVal oIc As ICProperty) As String
    Public Enum E_ICWorkType
        Normal
        Buy
        IC_Fill
        IC_Sub_Jf
        读卡识别
        Read_Vip_Id_Info
    End Enum
    Public Property IC_Work_Type As E_ICWorkType
    Public Property ICMaker As New ICMakerPart
    Public Property _CancKey As Integer
    Public Property _ShowMsgBox As Boolean
    Private dCheck As D_CheckICState

    Public Sub New(ByVal dCheck As D_CheckICState)
        Me.dCheck = dCheck
    End Sub

    ''' <summary>Reads the card; Buy debits XfJe and adds JfDs*JfBs points, IC_Fill adds Fillje/Filljf, IC_Sub_Jf takes Subjf points for Subje of stored value.</summary>
    Protected Overrides Function Work(ByVal oValues As Dictionary(Of String, String)) As String
        Dim oIc As ICProperty = ICMaker.TempIC_Property
        oIc._LastState = ICProperty.E_ReturnIsOK.NodNeed
        Dim s As String = CheckCard(oValues)
        If s <> "OK" Then Return s
        If Not String.Equals(Value(oValues, "type"), ICType.ToString, StringComparison.OrdinalIgnoreCase) Then
            oIc._LastState = ICProperty.E_ReturnIsOK.NoMoneyYet
            Return "IC卡类型不符,需要升级"
        End If
        Dim oCard As New ICProperty
        oCard.FromCard(oValues)
        Dim nJe As Decimal = 0
        Dim nJf As Decimal = 0
        Select Case IC_Work_Type
            Case E_ICWorkType.Buy
                nJe = -oIc.XfJe
                If oCard.VipHy.Hy_info_ifJf Then nJf = oIc.JfDs * oIc.JfBs
            Case E_ICWorkType.IC_Fill
                nJe = oIc.Fillje
                nJf = oIc.Filljf
            Case E_ICWorkType.IC_Sub_Jf
                nJe = oIc.Subje
                nJf = -oIc.Subjf
        End Select
        If (nJe <> 0 OrElse nJf <> 0) AndAlso oIc.vipInfo.vipId <> "" AndAlso oIc.vipInfo.vipId <> oCard.vipInfo.vipId Then Return "此IC卡不是原来的卡"
        If dCheck IsNot Nothing Then
            s = dCheck(oCard)
            If s <> "OK" Then Return s
        End If
        If nJe < 0 AndAlso oCard.XFSyje + nJe < 0 Then Return "IC卡内金额不足"
        If nJf < 0 AndAlso oCard.VipHy.Hy_data_TotalJf + nJf < 0 Then Return "IC卡内积分不足"
        If nJe <> 0 OrElse nJf <> 0 Then
            oCard.VipCash.Cash_data_Syje += nJe
            oCard.VipHy.Hy_data_TotalJf += nJf
            oCard.ToCard(oValues)
            Save(oValues)
        End If
        oIc.FromCard(oValues)
        oIc._LastState = ICProperty.E_ReturnIsOK.OK
        Return "OK"
    End Function
End Class

Public Class frm_Update_OtherM1
    Inherits ICCardForm
    Public Delegate Function dd_ConvertOK(ByVal oIC As ICProperty) As String
    Public Property d_ConvertOK As dd_ConvertOK

    Protected Overrides Function Work(ByVal oValues As Dictionary(Of String, String)) As String
        Return Convert(oValues, AddressOf d_ConvertOK.Invoke)
    End Function
End Class

''' <summary>The old 4442 card's upgrade: the same rewrite as frm_Update_OtherM1.</summary>
Public Class frmOldConvertToNewV1
    Inherits frm_Update_OtherM1
End Class
