''' <summary>One offer of a promotion the cashier may pick (gift item, units per pick, price; for whole-sale promotions also id, kind, qualifying amount).</summary>
Public Class CanSelectInfo
    Public GlobalId As String = "", GlobalType As String = "", sSpno As String = "", useTjje As String = ""
    Public nCxsl As Decimal, nMoney As Decimal, Tjje As Decimal
End Class

''' <summary>An item picked among the condition items of an item promotion.</summary>
Public Class Cx0Selected
    Public sSpno As String = ""
    Public nSl As Decimal, nUsesl As Decimal, nCxsl As Decimal
End Class

''' <summary>An item picked among the gift items of an item promotion.</summary>
Public Class Cx1Selected
    Public sSpno As String = ""
    Public nSl As Decimal, nUsesl As Decimal, nCxsl As Decimal, nCanuseSl As Decimal, nMoney As Decimal, nOtherJe As Decimal, nXpoint As Decimal
End Class

''' <summary>Product-list row shown in a grid (bound by property name).</summary>
Public Class SpxxShow
    Public Property spno As String = ""
    Public Property longmc As String = ""
    Public Property spgg As String = ""
    Public Property dw As String = ""
    Public Property lsj As Decimal
    Public Property jhj As Decimal
    Public Property hyj As Decimal
    Public Property pfj As Decimal
    Public Property psj As Decimal
    Public Property flno As String = ""
    Public Property mrcs As String = ""
    Public Property gz As String = ""
End Class
