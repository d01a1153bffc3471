' Stand-in for the IC smart-card (4442 / M1) data of the card-reader library. The card itself is a text file
' of key=value lines (see CardForms.vb); FromCard/ToCard move the card's values in and out of this object.
Imports System.Globalization

Public Class ICProperty
    Public Enum E_IcNotUse
        正常
        挂失
        过期
        停用
    End Enum
    Public Enum E_ReturnIsOK
        OK
        NodNeed
        NoMoneyYet
    End Enum

    Public Property vipInfo As New VipInfoPart
    Public Property VipCash As New VipCashPart
    Public Property VipHy As New VipHyPart
    Public Property VipGm As New VipGmPart
    Public Property VipZk As New VipZkPart
    Public Property Subje As Decimal
    Public Property Subjf As Decimal
    Public Property Fillje As Decimal
    Public Property Filljf As Decimal
    Public Property is_Sub_OK As Boolean
    Public Property is_Fill_Ok As Boolean
    Public Property is_XF_OK As Boolean
    Public Property XfJe As Decimal
    Public Property TotalXfje As Decimal
    Public Property ZkJe As Decimal
    Public Property JfXfJe As Decimal
    Public Property JfDs As Decimal
    Public Property JfBs As Decimal
    Public Property _LastState As E_ReturnIsOK = E_ReturnIsOK.NodNeed
    Friend sState As String = "正常"

    ''' <summary>Balance that may pay: the purse less the kept amount.</summary>
    Public ReadOnly Property XFSyje As Decimal
        Get
            Return VipCash.Cash_data_Syje - VipCash.Cash_data_XfKeep
        End Get
    End Property

    Public Function getIcState() As E_IcNotUse
        Return [Enum].Parse(GetType(E_IcNotUse), sState)
    End Function

    ''' <summary>Rate kept (90 = pay 90%) of the highest enabled tier whose amount nHj reaches; 0 = none.</summary>
    Public Function getZkL(ByVal nHj As Decimal) As Decimal
        Dim dIf() As Boolean = {VipZk.Zk_info_IfD1, VipZk.Zk_info_IfD2, VipZk.Zk_info_IfD3}
        Dim nD() As Decimal = {VipZk.ZK_Info_IfD1D, VipZk.ZK_Info_IfD2D, VipZk.ZK_Info_IfD3D}
        Dim nV() As Decimal = {VipZk.ZK_Info_IfD1V, VipZk.ZK_Info_IfD2V, VipZk.ZK_Info_IfD3V}
        Dim nMaxD As Decimal = -1
        Dim nZkl As Decimal = 0
        For i As Integer = 0 To 2
            If dIf(i) AndAlso nHj >= nD(i) AndAlso nD(i) > nMaxD Then
                nMaxD = nD(i)
                nZkl = nV(i)
            End If
        Next
        Return nZkl
    End Function

    Private Function Parts() As Object()
        Return {vipInfo, VipGm, VipHy, VipZk, VipCash}
    End Function

    Friend Sub FromCard(ByVal oValues As Dictionary(Of String, String))
        If oValues.ContainsKey("state") Then
            sState = oValues("state")
        Else
            sState = "正常"
        End If
        For Each oPart As Object In Parts()
            For Each oProp As Reflection.PropertyInfo In oPart.GetType.GetProperties
                If oValues.ContainsKey(oProp.Name) Then oProp.SetValue(oPart, Convert.ChangeType(oValues(oProp.Name), oProp.PropertyType, CultureInfo.InvariantCulture))
            Next
        Next
    End Sub

    Friend Sub ToCard(ByVal oValues As Dictionary(Of String, String))
        For Each oPart As Object In Parts()
            For Each oProp As Reflection.PropertyInfo In oPart.GetType.GetProperties
                oValues(oProp.Name) = Convert.ToString(oProp.GetValue(oPart), CultureInfo.InvariantCulture)
            Next
        Next
    End Sub
End Class

Public Class VipInfoPart
    Public Property vipId As String = ""
    Public Property vipMc As String = ""
    Public Property vipMid As String = ""
End Class

Public Class VipGmPart
    Public Property vipIf_Hy As Boolean
    Public Property vipIf_Dc As Boolean
    Public Property vipIf_Cash As Boolean
End Class

Public Class VipHyPart
    Public Property Hy_info_ifJf As Boolean
    Public Property Hy_Info_ifHyj As Boolean
    Public Property Hy_data_TotalJf As Decimal
    Public Property Hy_Info_nJfSale As Decimal
    Public Property Hy_Info_nJfDs As Decimal
End Class

Public Class VipZkPart
    Public Property Zk_info_IfD1 As Boolean
    Public Property Zk_info_IfD2 As Boolean
    Public Property Zk_info_IfD3 As Boolean
    Public Property ZK_Info_IfD1D As Decimal
    Public Property ZK_Info_IfD2D As Decimal
    Public Property ZK_Info_IfD3D As Decimal
    Public Property ZK_Info_IfD1V As Decimal
    Public Property ZK_Info_IfD2V As Decimal
    Public Property ZK_Info_IfD3V As Decimal
End Class

Public Class VipCashPart
    Public Property Cash_data_Syje As Decimal
    Public Property Cash_data_XfKeep As Decimal
End Class
