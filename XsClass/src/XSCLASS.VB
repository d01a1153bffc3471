Option Strict Off
Imports System.Data
Imports Esc_Print
<Serializable()> _
Public Class PrinterItem
    Dim EscPrint As Esc_Print.PrintClass = Nothing
    Private _LogoFile As String = ""
    Private _BmId As String = ""
    Private _Bmmc As String = "后厨"
    Private _printerName As String = ""
    Private _printerTemplate As String = ""
    Private _isEnabled As Boolean = True '是否打开
    Public Sub Load_FRX_PrintTemplate(ByVal oXsSet As XsSetInfo, ByVal oPara As ParaInfoClass.ParaInfo)
        EscPrint = New Esc_Print.PrintClass
        Dim oFrx As New Esc_Print.FRX_Class
        EscPrint.MakeFRX_Data = New Esc_Print.D_Make_FRX_Data(AddressOf oXsSet.MakeFRX_Data)
        EscPrint.CheckAidSendHave = New D_CheckAidSendHave(AddressOf oXsSet.CheckAidSendHave)

        oFrx.FastPrintFile = printerTemplate
        oFrx.dPrintData = oXsSet.make_FRX_Print_Data_Stru(printerTemplate)

        oFrx.PrinterName = printerName
        oFrx.InitPrint()
        EscPrint.oFRX = oFrx
    End Sub
    Public Sub LoadPrintTemplate(ByVal oXsSet As XsSetInfo, ByVal oPara As ParaInfoClass.ParaInfo)
        If Not isEnabled Then Exit Sub
        Dim sEx As String = System.IO.Path.GetExtension(printerTemplate)
        If UCase(sEx) = ".FRX" Then
            Load_FRX_PrintTemplate(oXsSet, oPara)
        Else
            Load_Ini_PrintTemplate(oXsSet, oPara)
        End If
    End Sub
    Public Sub Load_Ini_PrintTemplate(ByVal oXsSet As XsSetInfo, ByVal oPara As ParaInfoClass.ParaInfo)
        EscPrint = New Esc_Print.PrintClass
        EscPrint.PrintData.sSendBmMc = Bmmc
        EscPrint.PrintData.sSendBmId = BmId

        EscPrint.checkAidSendHave_ForOne = New D_CheckAidSendHave_ForOne(AddressOf oXsSet.CheckAidSendHave_ForOne)

        EscPrint.CheckAidSendHave = New D_CheckAidSendHave(AddressOf oXsSet.CheckAidSendHave)

        EscPrint.ReplFieldValue = New D_ReplFieldValue(AddressOf oXsSet.ReplFieldValue)
        EscPrint.GetForNum = New D_GetForNum(AddressOf oXsSet.GetForNum)

        '加载模板（这里传入要处理的连接字符创，并使用@c分隔打印机，用@l分隔列头描述，即：吧台A@c日期@l时间）
        EscPrint.LoadPrintAidFile(Esc_Print.PrintClass.E_device.LPTCOMPUTER, _
        Me.printerName, Me.printerTemplate, Me.logoFile, "c:" & "\" & Me.printerName & ".jpg", oPara)
    End Sub
    Public Sub printAid()
        If Not isEnabled Then Exit Sub
        EscPrint.PrintData.PrintDataV2ImageAid_ESC(BmId)
    End Sub
    Public Property logoFile() As String
        Get
            Return _LogoFile
        End Get
        Set(ByVal Value As String)
            _LogoFile = Value
        End Set
    End Property
    Public Property BmId() As String
        Get
            Return _BmId
        End Get
        Set(ByVal Value As String)
            _BmId = Value
        End Set
    End Property
    Public Property Bmmc() As String
        Get
            Return _Bmmc
        End Get
        Set(ByVal Value As String)
            _Bmmc = Value
        End Set
    End Property
    Public Property printerName() As String
        Get
            Return _printerName
        End Get
        Set(ByVal Value As String)
            _printerName = Value
        End Set
    End Property
    Public Property printerTemplate() As String
        Get
            Return _printerTemplate
        End Get
        Set(ByVal Value As String)
            _printerTemplate = Value
        End Set
    End Property

    Public Property isEnabled() As Boolean
        Get
            Return _isEnabled
        End Get
        Set(ByVal value As Boolean)
            _isEnabled = value
        End Set
    End Property
End Class

<Serializable()> _
Public Class XjZkItemInfo
    Inherits XsFkItemBase
    Private _XjZk As New seaPosTableInfo.xsInfo
    Public Property XjZk() As seaPosTableInfo.xsInfo
        Get
            Return _XjZk
        End Get
        Set(ByVal Value As seaPosTableInfo.xsInfo)
            _XjZk = Value
        End Set
    End Property
    Public oGlobalSale As GlobalSaleItem = Nothing
    Public dDeleted As Boolean = False
    Public Sub SaveToFile(ByVal sFile As String, ByVal nIndex As Integer)
        Dim sSection, sSection2, sKey, sKey2, sL, sL2 As String
        Dim nGsIndex As Integer
        _XjZk.SetDateTime()
        sL = XsClassTools.GetSaveString(XjZk, "*")
        sSection = "XjZkItems"
        sKey = "Xjzk_" & nIndex.ToString

        sSection2 = "XjZkItems_GlobalSale"
        sKey2 = "GlobalSale_" & nIndex.ToString

        Call MicrocodeShared.MicrocodeStrIoClass.GetS.WIni(sFile, sSection, sKey, sL)
        nGsIndex = -1
        If Not oGlobalSale Is Nothing Then
            nGsIndex = oGlobalSale.GetMeIndex()
        End If
        Call MicrocodeShared.MicrocodeStrIoClass.GetS.WIni(sFile, sSection2, sKey, nGsIndex.ToString())
    End Sub
    Public Sub SaveToMdb(ByVal dRunTable As DataTable)
        Dim oNr As DataRow
        _XjZk.SetDateTime()
        If Not dRunTable Is Nothing Then
            oNr = dRunTable.NewRow
            oNr("runsql") = _XjZk.InsertString("onlyid", "", False, False)
            dRunTable.Rows.Add(oNr)
            dRunTable.AcceptChanges()
        End If
    End Sub

    Public Sub LoadFromFile(ByVal sFile As String, ByVal sSection As String, ByVal sKey As String, ByVal oGs As GlobalSaleS)
        Dim sL As String
        sL = MicrocodeShared.MicrocodeStrIoClass.GetS.RIni(sFile, sSection, sKey, "")
        If sL.Trim <> "" Then XsClassTools.SetValueFromString(sL, _XjZk)

        sL = MicrocodeShared.MicrocodeStrIoClass.GetS.RIni(sFile, sSection + "_GlobalSale", sKey, "")
        If Val(sL) > -1 Then
            If oGs.Items.Count > 0 Then
                Try
                    oGlobalSale = oGs.Items.Item(CInt(Val(sL)))
                Catch ex As Exception
                    Call XsSetInfo.WriteError(ex, "")
                    MsgBox(ex.Message)
                End Try
            End If
        End If
    End Sub

End Class
<Serializable()> _
Public Class XjZkItemBase
    Private _Index As Integer = 0
    Public Property Index() As Integer
        Get
            Return _Index
        End Get
        Set(ByVal Value As Integer)
            _Index = Value
        End Set
    End Property
End Class
<Serializable()> _
Public Class XsFkItemBase
    Private _Index As Integer = 0
    Public Property Index() As Integer
        Get
            Return _Index
        End Get
        Set(ByVal Value As Integer)
            _Index = Value
        End Set
    End Property
End Class
<Serializable()> _
Public Class XsItemBase
    Private _Index As Integer = 0
    Public Property Index() As Integer
        Get
            Return _Index
        End Get
        Set(ByVal Value As Integer)
            _Index = Value
        End Set
    End Property
End Class
<Serializable()> _
Public Class XsCardItemInfo
    Private _Card As VipTableInfo.cardInfo = Nothing
    Private _Yw_Group As VipTableInfo.Yw_GroupInfo = Nothing


    Private _Yw_Lists As New List(Of VipTableInfo.Yw_ListsInfo) '营业积分表
    Private _Vip_Lw_Lists As New List(Of VipTableInfo.Vip_Lw_ListsInfo) '用于保存礼物所转的积分
    Private _Vip_Xz_Lists As New List(Of VipTableInfo.Vip_Xz_ListsInfo) '用于保存相关转的积分

    Private _spGroupmx As DataTable = Nothing
    Private _spGroupMx2 As DataTable = Nothing
    Private _Q_Z As String = "Z"
    Private _JzYw_List As VipTableInfo.Yw_ListsInfo = Nothing
    Private _VipId(2) As String
    Public ReadOnly Property VipId() As String()
        Get
            Return _VipId
        End Get
    End Property
    Public ReadOnly Property spGroupmx() As DataTable
        Get
            Return _spGroupmx
        End Get

    End Property
    Public ReadOnly Property spGroupMx2() As DataTable
        Get
            Return _spGroupMx2
        End Get

    End Property
    Public ReadOnly Property Vip_Xz_Lists() As List(Of VipTableInfo.Vip_Xz_ListsInfo)
        Get
            Return _Vip_Xz_Lists
        End Get
    End Property
    Public ReadOnly Property Vip_Lw_Lists() As List(Of VipTableInfo.Vip_Lw_ListsInfo)
        Get
            Return _Vip_Lw_Lists
        End Get
    End Property
    Public ReadOnly Property Yw_lists() As List(Of VipTableInfo.Yw_ListsInfo)
        Get
            Return _Yw_Lists
        End Get
    End Property
    Public Function GetYwGroupName() As String
        If _Yw_Group Is Nothing Then Return ""
        Return (_Yw_Group.name.value + "(" + _Yw_Group.id.value + ")")
    End Function
    Public Property Q_Z() As String
        Get
            Return _Q_Z
        End Get
        Set(ByVal Value As String)
            _Q_Z = Value
        End Set
    End Property
    Public Property Card() As VipTableInfo.cardInfo
        Get
            Return _Card
        End Get
        Set(ByVal Value As VipTableInfo.cardInfo)
            _Card = Value
        End Set
    End Property

    Public Property Yw_Group() As VipTableInfo.Yw_GroupInfo
        Get
            Return _Yw_Group
        End Get
        Set(ByVal Value As VipTableInfo.Yw_GroupInfo)
            _Yw_Group = Value
        End Set
    End Property
    Public Sub AddJzYw_List(ByVal oList As VipTableInfo.Yw_ListsInfo)
        _Yw_Lists.Clear()
        _Yw_Lists.Add(oList)
    End Sub
    Public Sub SaveToFile(ByVal sFile As String, ByVal nIndex As Integer)
        Dim sSection, sSection2, sKey, sKey2, sL, sL2 As String
        Dim nGsIndex As Integer
        sL = XsClassTools.GetSaveString(Card, "*")
        sSection = "CardItems"
        sKey = "Card_" & nIndex.ToString
        Call MicrocodeShared.MicrocodeStrIoClass.GetS.WIni(sFile, sSection, sKey, sL)
    End Sub

    Public Sub LoadFromfile(ByVal sFile As String, ByVal sSection As String, ByVal sKey As String)
        Dim sL As String
        sL = MicrocodeShared.MicrocodeStrIoClass.GetS.RIni(sFile, sSection, sKey, "")
        If sL.Trim <> "" Then XsClassTools.SetValueFromString(sL, _Card)
    End Sub


    Public Function MakeInfoByDataSet(ByVal VipDataSet As DataSet, ByVal sVIpId() As String) As Boolean
        '将取得的信息放到类中
        Dim oDataTable As DataTable
        _VipId = sVIpId
        For Each oDataTable In VipDataSet.Tables
            Select Case UCase(oDataTable.TableName)
                Case "VIP_PQ_LISTS"
                    _Card = New VipTableInfo.cardInfo
                    _Card.id.value = oDataTable.Rows(0).Item("id")
                    _Card.mc.value = "票券"
                    _Q_Z = "O"
                Case "CARD"
                    _Card = New VipTableInfo.cardInfo
                    _Card.Convert(oDataTable.Rows(0))
                    _Q_Z = "Z"
                Case "YW_GROUP"
                    _Yw_Group = New VipTableInfo.Yw_GroupInfo
                    _Yw_Group.Convert(oDataTable.Rows(0))
                Case "YW_LISTS"
                    _Yw_Lists.Clear()
                    Dim oyw As VipTableInfo.Yw_ListsInfo = Nothing
                    For Each oRow As DataRow In oDataTable.Rows
                        oyw = New VipTableInfo.Yw_ListsInfo
                        oyw.Convert(oRow)
                        _Yw_Lists.Add(oyw)
                    Next
                Case "VIP_LW_LISTS"
                    _Vip_Lw_Lists.Clear()
                    Dim oLw As VipTableInfo.Vip_Lw_ListsInfo = Nothing
                    For Each oRow As DataRow In oDataTable.Rows
                        oLw = New VipTableInfo.Vip_Lw_ListsInfo
                        oLw.Convert(oRow)
                        _Vip_Lw_Lists.Add(oLw)
                    Next
                Case "VIP_XZ_LISTS"
                    _Vip_Xz_Lists.Clear()
                    Dim oXz As VipTableInfo.Vip_Xz_ListsInfo = Nothing
                    For Each oRow As DataRow In oDataTable.Rows
                        oXz = New VipTableInfo.Vip_Xz_ListsInfo
                        oXz.Convert(oRow)
                        _Vip_Xz_Lists.Add(oXz)
                    Next
                Case "SPGROUPMX"
                    _spGroupmx = oDataTable.Copy
                Case "SPGROUPMX2"
                    _spGroupMx2 = oDataTable.Copy
            End Select
        Next
        VipDataSet.Dispose()

    End Function
End Class

<Serializable()> _
Public Class XsfkItemInfo
    Inherits XsFkItemBase
    Private _XsFk As New seaPosTableInfo.xsfkInfo
    Private _OIC As ICCard_APP.ICProperty = Nothing
    Private _OVip As XsCardItemInfo = Nothing

    Public Property IC_Card_Property() As ICCard_APP.ICProperty
        Get
            Return _OIC
        End Get
        Set(ByVal Value As ICCard_APP.ICProperty)
            _OIC = Value
        End Set
    End Property

    Public Property Vip() As XsCardItemInfo
        Get
            Return _OVip
        End Get
        Set(ByVal Value As XsCardItemInfo)
            _OVip = Value
        End Set
    End Property

    Public ReadOnly Property VipId() As String
        Get
            Return _OVip.Card.id.value
        End Get
    End Property
    Public ReadOnly Property VipFs() As String
        Get
            Return _OVip.GetYwGroupName
        End Get
    End Property

    Public Property Xsfk() As seaPosTableInfo.xsfkInfo
        Get
            Return _XsFk
        End Get
        Set(ByVal Value As seaPosTableInfo.xsfkInfo)
            _XsFk = Value
        End Set
    End Property

    Public Sub SaveToFile(ByVal sFile As String, ByVal nIndex As Integer)
        Dim sSection, sSection2, sKey, sKey2, sL As String
        _XsFk.SetDateTime()
        sL = XsClassTools.GetSaveString(Xsfk, "*")
        sSection = "XsfkItems"
        sKey = "Xsfk_" & nIndex.ToString
        Call MicrocodeShared.MicrocodeStrIoClass.GetS.WIni(sFile, sSection, sKey, sL)
    End Sub

    Public Sub SaveToMdb(ByVal dRunTable As DataTable)
        Dim oNr As DataRow
        _XsFk.SetDateTime()
        If dRunTable Is Nothing Then Exit Sub
        oNr = dRunTable.NewRow
        oNr("RunSql") = _XsFk.InsertString("onlyid", "", False, False)
        dRunTable.Rows.Add(oNr)
        dRunTable.AcceptChanges()
    End Sub
    Public Sub LoadFromfile(ByVal sFile As String, ByVal sSection As String, ByVal sKey As String)
        Dim sL As String
        sL = MicrocodeShared.MicrocodeStrIoClass.GetS.RIni(sFile, sSection, sKey, "")
        If sL.Trim <> "" Then XsClassTools.SetValueFromString(sL, _XsFk)
    End Sub
End Class
