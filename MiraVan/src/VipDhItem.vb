' Holds one redeemable item read from a DataRow and shows it as label text. Setting dRow fills the
' public fields, and SetValue then copies them into the labels, so the row must be set before
' SetValue for the labels to show its data.
Imports MicrocodeShared.MicrocodeStrIoClass
Public Class VipDhItem
    Inherits GroupTools.iGroupItem

    Private _dRow As DataRow = Nothing

    Public spno As String = ""
    Public longmc As String = ""
    Public lsj As Decimal = 0
    Public jg As Decimal = 0
    Public dssl As Decimal = 0
    Public allDh As Decimal = 0

    Public memo As String = ""

    ''' <summary>
    ''' The row needs spno, longmc, lsj, jg, dssl, alldh and onlyid columns, since indexing a
    ''' missing column by name throws.
    ''' </summary>
    Public WriteOnly Property dRow() As DataRow
        Set(ByVal value As DataRow)
            _dRow = value
            spno = GetS.CVT(value("spno"))
            longmc = GetS.CVT(value("longmc"))
            lsj = GetS.CNT(value("lsj"))
            jg = GetS.CNT(value("jg"))
            dssl = GetS.CNT(value("dssl"))
            allDh = GetS.CNT(value("alldh"))

            ' memo is taken from the onlyid column.
            memo = GetS.CVT(value("onlyid"))
        End Set
    End Property

    Public useSl As Decimal = 0
    Public useJf As Decimal = 0

    Private Sub SetValue()
        Me.labSp.Text = spno & " " & longmc & " 价值(" & lsj.ToString & "元)"
        ' dssl shows as remaining stock and allDh as the redemption count.
        Me.labKc.Text = "剩余库存:" & dssl.ToString & " 已被兑换:" & allDh.ToString & "次"
        Me.labUseJf.Text = "兑换本项所需积分:" & jg.ToString
        Me.labMemo.Text = memo
    End Sub

End Class
