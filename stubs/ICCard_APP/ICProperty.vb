' Stand-in for the IC smart-card (4442 / M1) data of the card-reader library. The card itself is a text file
' of key=value lines (see CardFile.vb); FromCard/ToCard move the card's values in and out of this object.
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
    Public Function getZkL(nHj As Decimal) As Decimal
        Dim nD As Decimal = -1, nV As Decimal = 0
        With VipZk
            For Each t In {(.Zk_info_IfD1, .ZK_Info_IfD1D, .ZK_Info_IfD1V), (.Zk_info_IfD2, .ZK_Info_IfD2D, .ZK_Info_IfD2V), (.Zk_info_IfD3, .ZK_Info_IfD3D, .ZK_Info_IfD3V)}
                If t.Item1 AndAlso nHj >= t.Item2 AndAlso t.Item2 > nD Then nD = t.Item2 : nV = t.Item3
            Next
        End With
        Return nV
    End Function

    Private Function Parts() As Object()
        Return {vipInfo, VipGm, VipHy, VipZk, VipCash}
    End Function

    Friend Sub FromCard(d As Dictionary(Of String, String))
        sState = If(d.ContainsKey("state"), d("state"), "正常")
        For Each o In Parts()
            For Each p In o.GetType.GetProperties
                If d.ContainsKey(p.Name) Then p.SetValue(o, Convert.ChangeType(d(p.Name), p.PropertyType, CultureInfo.InvariantCulture))
            Next
        Next
    End Sub

    Friend Sub ToCard(d As Dictionary(Of String, String))
        For Each o In Parts()
            For Each p In o.GetType.GetProperties
                d(p.Name) = Convert.ToString(p.GetValue(o), CultureInfo.InvariantCulture)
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
