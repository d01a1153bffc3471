Imports XsClass

''' <summary>Promotions (jobs E1-E3) through the engine as the sale screen joins it.</summary>
Public Class PromotionTests
    Private Const A = "00000001", B = "00000002"

    ''' <summary>A till with A (10.00) and B (6.00), wired as the screen does (the start sets NowXs):
    ''' ECxMakeCxslAfter runs CxLShow.MakeCxslAfter, whose StartCx goes to XsSetInfo.StartCx.</summary>
    Private Function CxTill() As Pos.Till
        Dim t = NewTill()
        AddGoods(t, A, "6900000000011", "甲", 10D)
        AddGoods(t, B, "6900000000028", "乙", 6D)
        Dim v As New MiraVan.CxLShow With {.oCxs = t.Sale.Critical}
        AddHandler t.Sale.ECxMakeCxslAfter, Sub()
                                                v.oXsNow = t.Sale.NowXs
                                                v.MakeCxslAfter()
                                            End Sub
        AddHandler v.StartCx, Sub(c, c0, c1) t.Sale.StartCx(c, c0, c1)
        Return t
    End Function

    Private Function Total(t As Pos.Till) As Decimal
        Return t.Sale.XsItems.Sum(Function(o) CDec(o.Xs.xsje.value))
    End Function

    ''' <summary>E1: each mode's own rule, on the fewest units that qualify; an unknown mode changes nothing.</summary>
    <Theory>
    <InlineData("本身降价", A, 0, 8, "", 0, "1", 1, 8)>
    <InlineData("其他降价", A, 0, 0, B, 5, "12", 2, 15)>
    <InlineData("整体优惠", A & "," & B, 3, 0, "", 0, "12", 2, 13)>
    <InlineData("赠送", "2*" & A, 0, 0, B, 0, "11", 3, 20)>
    <InlineData("第N个降价", A, 0, 0, "2*" & A, 5, "11", 2, 15)>
    <InlineData("够数全降价", A, 0, 0, "3*" & A, 8, "111", 3, 24)>
    <InlineData("够数变金额", A, 0, 0, "3*" & A, 25, "111", 3, 25)>
    <InlineData("未知", A, 0, 8, "", 0, "1", 1, 10)>
    Public Sub ItemPromotionByMode(sMode As String, sSpz0 As String, nJe As Decimal, nDj As Decimal, sSpz1 As String, nJe1 As Decimal, sSells As String, nLines As Integer, nTotal As Decimal)
        Dim t = CxTill()
        Rule(t, "C1", sMode, sSpz0, nJe, nDj, sSpz1, nJe1)
        For Each c In sSells
            Assert.Equal("OK", Sell(t, If(c = "1"c, A, B)))
        Next
        Assert.Equal(nLines, t.Sale.XsItems.Count)
        Assert.Equal(nTotal, Total(t))
    End Sub

    ''' <summary>E1: the amount off is spread by line amount, also over a line of several units (A and 2 x B in a set of A and 2 B, 3 off).</summary>
    <Fact>
    Public Sub AmountOffOverALineOfSeveralUnits()
        Dim t = CxTill()
        Rule(t, "C1", "整体优惠", A & ",2*" & B, 3, 0, "", 0)
        Sell(t, A)
        Key(t, "XSBZ", "2")
        Sell(t, B)
        Assert.Equal(19D, Total(t))
    End Sub

    ''' <summary>E1: a rule short of a set changes nothing; removing a promoted line first undoes the promotion
    ''' (gift line gone, prices back), then the line; its units are given back, so one more unit gives the gift again.</summary>
    <Fact>
    Public Sub GiftWaitsForTheSetAndGoesWithItsLine()
        Dim t = CxTill()
        Rule(t, "C1", "赠送", "2*" & A, 0, 0, B, 0)
        Sell(t, A)
        Assert.Equal(1, t.Sale.XsItems.Count)
        Sell(t, A)
        Assert.Equal(B, t.Sale.XsItems(2).Xs.spno.value)
        Assert.Equal(0D, CDec(t.Sale.XsItems(2).Xs.xsje.value))
        t.Sale.NowXs = t.Sale.XsItems(1)
        t.Run("QXXS")
        Assert.Equal(2, t.Sale.XsItems.Count)
        Assert.True(t.Sale.XsItems.All(Function(o) o.CxList.Count = 0))
        t.Run("QXXS")
        Assert.Equal(1, t.Sale.XsItems.Count)
        Sell(t, A)
        Assert.Equal(3, t.Sale.XsItems.Count)
        Assert.Equal(20D, Total(t))
    End Sub

    ''' <summary>E2: time-slot rows (csttime, loaded into cstTimeTab as the start should): a fixed price applies
    ''' at once; a 够数 row waits for its count.</summary>
    <Fact>
    Public Sub TimeSlotPrice()
        Dim t = CxTill()
        Hq(t.Acc, "insert into csttime (ny1,ny2,t1,t2,spno,lwspno,mdz,lwno1,spnomarkbz,ost1,oje1,cbmode,jemode,je,cb) values " &
                  "('2000-01-01','2099-12-31','00:00:00','23:59:59',@p0,'','','','SPNO','','','','FIX',7,0)," &
                  "('2000-01-01','2099-12-31','00:00:00','23:59:59',@p1,'','','','SPNO','够数','2','','JIX',5,0)", A, B)
        t.Sale.cstTimeTab = t.Acc.GetDataTable("select * from csttime", "csttime")
        t.Sale.P_spnoLen = 8
        Sell(t, A)
        Sell(t, B)
        Assert.Equal(7D, CDec(t.Sale.XsItems(0).Xs.xsje.value))
        Assert.Equal("*固定售价:7", t.Sale.XsItems(0).Xs.dcsm2.value)
        Assert.Equal(6D, CDec(t.Sale.XsItems(1).Xs.xsje.value))
    End Sub

    ''' <summary>E2: a BFB row prices the line at lsj times je (6.00 x 0.8).</summary>
    <Fact>
    Public Sub TimeSlotPercentPrice()
        Dim t = CxTill()
        t.Sale.cstTimeTab.Rows.Add("2000-01-01", "2099-12-31", "00:00:00", "23:59:59", B, "", "", "", "SPNO", "", "", "", "BFB", 0.8, 0)
        Sell(t, B)
        Assert.Equal(4.8D, CDec(t.Sale.XsItems(0).Xs.xsje.value))
    End Sub

    ''' <summary>E3: whole-order rule (GlobalRule); checkout (GlobalJz) applies it only once the order reaches its
    ''' threshold; sRows: the csta1 rows (a gift is chosen through GetGlobalSelect).</summary>
    Private Function GlobalTill(ByVal sTjtype As String, ByVal nJe As Decimal, ByVal ParamArray sRows() As String) As Pos.Till
        Dim t As Pos.Till = CxTill()
        GlobalRule(t, sTjtype, nJe, sRows)
        t.Sale.GlobalSale.GetGlobalSelect = Function(g)
                                                Dim s = ""
                                                Return New List(Of seaPosTableInfo.CanSelectInfo) From {g.GetCstA1SpSelect(s, g.CstA1(1).spz.value, g.CstA1(1))}
                                            End Function
        Return t
    End Function

    <Fact>
    Public Sub WholeOrderAmountOff()
        Dim t = GlobalTill("金额", 20, "金额优惠,,5")
        Sell(t, A)
        Assert.Equal("(够20.00)促销", t.Sale.XjZkItems(0).XjZk.mc.value)
        t.Sale.GlobalSale.GlobalJz()
        Assert.Equal(0D, CDec(t.Sale.XjZkItems(0).XjZk.zkje.value))
        Sell(t, A)
        t.Sale.GlobalSale.GlobalJz()
        Assert.Equal(-5D, CDec(t.Sale.XjZkItems(0).XjZk.zkje.value))
    End Sub

    ''' <summary>E3: a whole-order price change leaves the lines at their price when the item has no such price.</summary>
    <Fact>
    Public Sub WholeOrderPriceChangeWithoutThatPrice()
        Dim t = CxTill()
        Hq(t.Acc, "update sc0 set pfj=0")
        GlobalRule(t, "金额", 20, "改变价格:批发价,,0")
        Sell(t, A)
        Sell(t, A)
        t.Sale.GlobalSale.GlobalJz()
        Assert.Equal(20D, Total(t))
    End Sub

    ''' <summary>E3: the gift chosen at XJ stays through the first payment and is written with the sale.</summary>
    <Fact>
    Public Sub WholeOrderChoiceKeptThroughPayment()
        Dim t = GlobalTill("金额", 20, "金额优惠,,5", "赠送:赠送,1*" & B & ",1")
        Sell(t, A)
        Sell(t, A)
        t.Run("XJ")
        t.Sale.XsUse.Text = "100"
        t.Run("XJJZ")
        Assert.DoesNotContain("没有付款信息", t.Sale.XsUse.DisplayText)
        t.Run("JZOK")
        t.AccXs.SetMode(IAccSqliteInterFace.E_SetMode.Xs)
        Dim d = t.AccXs.GetDataTable("select bz, spno, xsje from xs order by rowid", "xs")
        Assert.Equal("销售:" & A & ":10|销售:" & A & ":10|赠送:" & B & ":1|XJZK:GloBalSale:0", String.Join("|", d.Rows.Cast(Of DataRow).Select(Function(r) r(0) & ":" & r(1) & ":" & CDec(r(2)))))
    End Sub
End Class
