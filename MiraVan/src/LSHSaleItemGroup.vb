' Renders one sale line. SetValue copies oXsitem's fields into the labels, and adds one child row
' per CxShow entry through AddState. The constructor records the designer height in _OldHeight.
' The child container's height events then resize this control from that base and ask oiSale to
' scroll to it. oXsitem must be set before SetValue, and oiSale before any growth event.
Imports GroupTools
Imports XsClass
Public Class LSHSaleItemGroup
    Inherits GroupTools.iGroupItem
    Public oiSale As IGroupI = Nothing
    Public oXsitem As XsClass.XsShow
    Private _OldHeight As Integer = 0
    Sub New()
        ' 此调用是设计器所必需的。
        InitializeComponent()
        ' 在 InitializeComponent() 调用之后添加任何初始化。
        _OldHeight = MyBase.Height
    End Sub
    Private Sub SaleItemGroup_IndexChanged(ByVal index As Integer) Handles Me.IndexChanged
        ' The index is zero-based but is shown one-based, so index 0 displays as 1.
        labIndex.Text = (index + 1).ToString
    End Sub
    Public Sub SetValue()

        Me.SaleItemSon.AutoScroll = False
        Dim Stext As String = ""

        ' Leading zeros are stripped, so a spno of "00120" shows as "(120)".
        labSpno.Text = "(" & GetNoZeroSpno(oXsitem.spno) & ")"
        textMc.Text = oXsitem.longmc
        textXssl.Text = Format(oXsitem.xssl, "####0.00")
        textXsdj.Text = Format(oXsitem.xsdj, "#######0.00")
        textXsje.Text = Format(oXsitem.xsje, "#######0.00")
        labSpnoTm.Text = GetTmShow(oXsitem.tm)

        TEXTZKJE.Text = "(" & oXsitem.zkje.ToString & ")"


        If oXsitem.zkje < 0 Then
            TEXTZKJE.ForeColor = Color.OrangeRed
        Else
            TEXTZKJE.ForeColor = Color.White
        End If

        ' Only an exact bz of "退货" changes the background.
        If oXsitem.bz = "退货" Then
            Me.BackColor = Color.DarkRed
        End If

        Dim Stemp As String
        For Each Stemp In oXsitem.CxShow
            AddState(Stemp)
        Next
    End Sub
    Private Sub AddState(ByVal sShow As String)
        Dim oss As LSHSaleItemSon = New LSHSaleItemSon
        oss.sShow = sShow.Trim

        ' ShowText must run after sShow is set, because it copies sShow into the label.
        oss.ShowText()
        Me.SaleItemSon.Additem(oss)
    End Sub
    Private Function GetTmShow(ByVal sTm As String) As String

        If sTm Is Nothing Then Return ""
        If sTm.Trim = "" Then Return ""
        If sTm.Trim = "无" Then Return ""

        Return "(" & sTm & ")"
    End Function
    ''' <summary>
    ''' Drops leading zeros only: once a non-zero character is seen, later zeros are kept, so "1020"
    ''' stays "1020". All-zero or empty text gives "0".
    ''' </summary>
    Private Function GetNoZeroSpno(ByVal stext As String) As String
        Dim STemp As String = ""
        Dim B1 As Boolean = False
        For Each onestr As Char In stext.ToCharArray
            If onestr <> "0" Then
                B1 = True
            End If
            If B1 = True Then
                STemp = STemp & onestr
            End If
        Next
        If STemp = "" Then STemp = "0"

        Return STemp
    End Function
    '自动调整大小事件
    Private Sub SaleItemSon_AutoHeightRemove(ByVal iHeight As Integer) Handles SaleItemSon.AutoHeightRemove
        ' Subtracts the removed height plus the same 2 that growth adds.
        Me.Height = Me.Height - iHeight - 2

    End Sub
    Private Sub SaleItemSon_AutoReHeight(ByVal iHeight As Integer, ByVal iAddHeight As Integer) Handles SaleItemSon.AutoReHeight
        ' Rebuilds the height from the original base instead of adding to the current height, so
        ' repeated events don't pile up.
        Me.Height = _OldHeight + iHeight + 2
        '设置自动滚屏
        Me.oiSale.ScrollTo(Me)
    End Sub
    Event ClickItem(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Event DbClickItem(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
End Class
