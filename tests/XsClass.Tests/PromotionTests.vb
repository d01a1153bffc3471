Imports XsClass

''' <summary>Promotions (jobs E1-E3) through the engine as the sale screen joins it.</summary>
Public Class PromotionTests
    Private Const A = "00000001", B = "00000002"

    ''' <summary>A till with A (10.00) and B (6.00), wired as the screen does: NowXs follows XsItemAdded,
    ''' ECxMakeCxslAfter runs CxLShow.MakeCxslAfter, whose StartCx goes to XsSetInfo.StartCx.</summary>
    Private Function CxTill() As Pos.Till
        Dim t = NewTill()
        AddGoods(t, A, "6900000000011", "甲", 10D)
        AddGoods(t, B, "6900000000028", "乙", 6D)
        Dim v As New MiraVan.CxLShow With {.oCxs = t.Sale.Critical}
        AddHandler t.Sale.XsItemAdded, Sub(o) t.Sale.NowXs = o
        AddHandler t.Sale.ECxMakeCxslAfter, Sub()
                                                v.oXsNow = t.Sale.NowXs
                                                v.MakeCxslAfter()
                                            End Sub
        AddHandler v.StartCx, Sub(c, c0, c1) t.Sale.StartCx(c, c0, c1)
        Return t
    End Function

    Private Sub Rule(t As Pos.Till, sMode As String, sSpz0 As String, nJe As Decimal, nDj As Decimal, sSpz1 As String, nJe1 As Decimal)
        t.Acc.SetMode(IAccSqliteInterFace.E_SetMode.销售)
        t.Acc.RunSqlIud("insert into cst0 (id,subject,cxmode,no1,ny1,ny2,time1,time2,spz,isonce,cxsl,je,dj,selectrow,selectspz) values " &
                        "('C1','t','" & sMode & "','ALL','2000-01-01','2099-12-31','00:00:00','23:59:59','" & sSpz0 & "','N',0," & nJe & "," & nDj & ",1,1)")
        t.Acc.RunSqlIud("insert into cst1 (id,typename,spz,isonce,ifmustselect,other1,cxsl,je,selectnum) values ('C1','','" & sSpz1 & "','N','N','',0," & nJe1 & ",1)")
    End Sub

    Private Function Total(t As Pos.Till) As Decimal
        Return t.Sale.XsItems.Sum(Function(o) CDec(o.Xs.xsje.value))
    End Function

    ''' <summary>E1: each mode's own rule, on the fewest units that qualify.</summary>
    <Theory>
    <InlineData("本身降价", A, 0, 8, "", 0, "1", 1, 8)>
    <InlineData("其他降价", A, 0, 0, B, 5, "12", 2, 15)>
    <InlineData("整体优惠", A & "," & B, 3, 0, "", 0, "12", 2, 13)>
    <InlineData("赠送", "2*" & A, 0, 0, B, 0, "11", 3, 20)>
    <InlineData("第N个降价", A, 0, 0, "2*" & A, 5, "11", 2, 15)>
    <InlineData("够数全降价", A, 0, 0, "3*" & A, 8, "111", 3, 24)>
    <InlineData("够数变金额", A, 0, 0, "3*" & A, 25, "111", 3, 25)>
    Public Sub ItemPromotionByMode(sMode As String, sSpz0 As String, nJe As Decimal, nDj As Decimal, sSpz1 As String, nJe1 As Decimal, sSells As String, nLines As Integer, nTotal As Decimal)
        Dim t = CxTill()
        Rule(t, sMode, sSpz0, nJe, nDj, sSpz1, nJe1)
        For Each c In sSells
            Assert.Equal("OK", Sell(t, If(c = "1"c, A, B)))
        Next
        Assert.Equal(nLines, t.Sale.XsItems.Count)
        Assert.Equal(nTotal, Total(t))
    End Sub
End Class
