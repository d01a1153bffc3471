Imports XsClass

''' <summary>Sale lines (jobs B1-B12) and what the lookup by serial refuses (H4).</summary>
Public Class LineTests
    ''' <summary>A till with item 00000001 (price 10, cost 1) sold once and selected as the screen's list does.</summary>
    Private Function Sold(Optional ByVal sMore As String = "", Optional ByVal sValues As String = "") As Pos.Till
        ' Extra column names in sMore and their values in sValues go to AddGoods. The tests use
        ' them to turn on ifzdjg, ifzdje and ifzs.
        Dim t = NewTill()
        AddGoods(t, "00000001", "6900000000011", "面包", 10D, sMore, sValues)
        Assert.Equal("OK", Sell(t, "00000001"))
        ' The line keys act on NowXs, so it is set to the sold line as the screen's list selection
        ' would.
        t.Sale.NowXs = t.Sale.XsItems.Last
        Return t
    End Function

    <Fact>
    Public Sub SerialLookupRefusesEmptyTextAndTheOpenReceipt()
        Dim t = NewTill()
        ' An empty serial is refused before any lookup.
        Assert.Equal("流水号输入错误!!", Key(t, "QT_LSH", ""))
        ' A serial equal to the current one is refused, because that receipt is still open.
        Assert.Equal("大于或等于当前流水号!", Key(t, "QT_LSH", t.Sale.XsUse.Lsh))
    End Sub

    <Fact>
    Public Sub ItemIsRefusedWhenUnknownBlockedFreeOrBelowCost()
        Dim t = NewTill()
        AddGoods(t, "00000002", "2", "禁售", 5D)
        ' ifxs='N' blocks item 00000002 from sale. Items 00000003 (price 0) and 00000004 (price
        ' 0.5, below the cost of 1) cover the other refusals.
        t.Acc.RunSqlIud("update sc0 set ifxs='N' where spno='00000002'")
        AddGoods(t, "00000003", "3", "零价", 0D)
        AddGoods(t, "00000004", "4", "亏本", 0.5D)
        Assert.Equal("ERR_GETSP", Sell(t, "999"))
        Assert.Equal("无法找到商品信息->999", t.Sale.XsUse.DisplayText)
        Assert.Equal("ERR_NOSALE", Sell(t, "00000002"))
        Assert.StartsWith("此商品已经禁止销售!", t.Sale.XsUse.DisplayText)
        Assert.Equal("ERR_NOSALE", Sell(t, "00000003"))
        Assert.StartsWith("此商品的零售价是【0】不允许销售!", t.Sale.XsUse.DisplayText)
        Assert.Equal("ERR_NOSALE", Sell(t, "00000004"))
        Assert.StartsWith("此商品的零售价【小于】进货价不允许销售!", t.Sale.XsUse.DisplayText)
        ' None of the refused sells left a line.
        Assert.Empty(t.Sale.XsItems)
    End Sub

    <Fact>
    Public Sub GroupBarcodeSellsItsPackAndScaleLabelItsWeight()
        Dim t = NewTill()
        AddGoods(t, "00000001", "6900000000011", "面包", 24.68D)
        ' A tmz barcode sells item 00000001 as a pack of 6 with yhje -1. The line is 24.68 × 6 - 1
        ' = 147.08, and its name is the pack name with "(*)".
        t.Acc.RunSqlIud("insert into tmz (bz,spno,ms,spgg,dw,dysl,yhje) values ('6900000000066','00000001','面包六个','6x','包',6,-1)")
        Assert.Equal("OK", Sell(t, "6900000000066"))
        Dim l = t.Sale.XsItems.Last.Xs
        Assert.Equal(6D, CDec(l.xssl.value))
        Assert.Equal(24.68D * 6 - 1, CDec(l.xsje.value))
        Assert.Equal("面包六个(*)", l.longmc.value)
        ' The scale label gives an amount of 12.34. At unit price 24.68 that is a quantity of
        ' 12.34 / 24.68 = 0.5.
        Assert.Equal("OK", Sell(t, "2200001012340"))
        l = t.Sale.XsItems.Last.Xs
        Assert.Equal(12.34D, CDec(l.xsje.value))
        Assert.Equal(0.5D, CDec(l.xssl.value))
    End Sub

    <Fact>
    Public Sub CancelUndoesTheLastStateThenTheLine()
        Dim t = Sold()
        Key(t, "ZKDP_DJE", "2")
        ' The first cancel removes the amount discount and puts the line back to 10.
        Assert.StartsWith("取消状态:", Key(t, "QXXS"))
        Assert.Equal(10D, CDec(t.Sale.NowXs.Xs.xsje.value))
        ' The second cancel removes the line itself; a third finds nothing to cancel.
        Assert.StartsWith("取消:00000001", Key(t, "QXXS"))
        Assert.Empty(t.Sale.XsItems)
        Assert.Equal("无商品可以取消!", Key(t, "QXXS"))
    End Sub

    <Fact>
    Public Sub LineAmountDiscountLowersOrRaisesAndRefusesBadInput()
        Dim t = Sold()
        ' 2 off the 10 line gives 8, with zkje -2.
        Key(t, "ZKDP_DJE", "2")
        Assert.Equal(8D, CDec(t.Sale.NowXs.Xs.xsje.value))
        Assert.Equal(-2D, CDec(t.Sale.NowXs.Xs.zkje.value))
        ' A "+1" entry takes the line to 9.
        Key(t, "ZKDP_DJE", "+1")
        Assert.Equal(9D, CDec(t.Sale.NowXs.Xs.xsje.value))
        ' Empty, non-numeric, zero and out-of-range entries are each refused, and the line stays
        ' at 9.
        Assert.Equal("请输入需要优惠的金额!", Key(t, "ZKDP_DJE", ""))
        Assert.Equal("您输入的信息不是有效的数字->x", Key(t, "ZKDP_DJE", "x"))
        Assert.Equal("优惠金额是[0]无效优惠", Key(t, "ZKDP_DJE", "0"))
        Assert.Equal("收款数据大于[99999]", Key(t, "ZKDP_DJE", "100000"))
        Assert.Equal(9D, CDec(t.Sale.NowXs.Xs.xsje.value))
    End Sub

    <Fact>
    Public Sub LinePercentDiscountKeepsTheGivenShare()
        Dim t = Sold()
        ' 90 keeps 90% of 10, so the line is 9 and zkje is -1.
        Assert.Equal("单品百分折扣:90折", Key(t, "ZKDP_BFB", "90"))
        Assert.Equal(9D, CDec(t.Sale.NowXs.Xs.xsje.value))
        Assert.Equal(-1D, CDec(t.Sale.NowXs.Xs.zkje.value))
        Assert.Equal("折扣率为【0】无效优惠", Key(t, "ZKDP_BFB", "0"))
    End Sub

    <Fact>
    Public Sub SetPriceNeedsTheItemsLeaveAndANewPrice()
        Dim t = Sold()
        Dim l = Fix(t)
        Key(t, "ZKQT_ZDJG", "8")
        ' Without ifzdjg the set-price key is refused.
        Assert.Equal("此商品不允许指定价格", l.Single)
        t = Sold(",ifzdjg", "Y")
        Key(t, "XSBZ", "2")
        Key(t, "ZKQT_ZDJG", "8")
        Assert.Equal(8D, CDec(t.Sale.NowXs.Xs.xsdj.value))
        Assert.Equal(8D, CDec(t.Sale.NowXs.Xs.xsje.value))
        ' Setting the same price again, or a price of 0, is refused.
        Assert.Equal("所指定的价格和原价格一样!", Key(t, "ZKQT_ZDJG", "8"))
        Assert.Equal("所指定的价格不能是【0】或负数!", Key(t, "ZKQT_ZDJG", "0"))
    End Sub

    <Fact>
    Public Sub SetAmountKeepsOrChangesTheQuantity()
        Dim t = Sold()
        Dim l = Fix(t)
        Key(t, "ZKQT_ZDJE", "7")
        ' Without ifzdje the set-amount key is refused.
        Assert.Equal("系统中不允许此商品指定金额!!", l.Single)
        t = Sold(",ifzdje", "Y")
        Key(t, "ZKQT_ZDJE", "7")
        Assert.Equal(7D, CDec(t.Sale.NowXs.Xs.xsje.value))
        ' zkje is measured from the original 10: 7 gives -3, and 6 then gives -4, not -1.
        Assert.Equal(-3D, CDec(t.Sale.NowXs.Xs.zkje.value))
        Key(t, "ZKQT_ZDJE", "6")
        Assert.Equal(6D, CDec(t.Sale.NowXs.Xs.xsje.value))
        Assert.Equal(-4D, CDec(t.Sale.NowXs.Xs.zkje.value))
        ' ZKQT_ZDJESL keeps the unit price of 10 and changes the quantity instead: 25 gives 2.5
        ' units, 30 gives 3.
        Key(t, "ZKQT_ZDJESL", "25")
        Assert.Equal(2.5D, CDec(t.Sale.NowXs.Xs.xssl.value))
        Assert.Equal(25D, CDec(t.Sale.NowXs.Xs.xsje.value))
        Key(t, "ZKQT_ZDJESL", "30")
        Assert.Equal(3D, CDec(t.Sale.NowXs.Xs.xssl.value))
        Assert.Equal(30D, CDec(t.Sale.NowXs.Xs.xsje.value))
        Assert.Equal("所指定的价格不能是【0】或负数!", Key(t, "ZKQT_ZDJESL", "-1"))
    End Sub

    <Fact>
    Public Sub WholesalePriceNeedsOneAboveCost()
        Dim t = Sold()
        ' A wholesale price of 6 (above the cost of 1) replaces the line amount.
        t.Sale.NowXs.Sc0.pfj.value = 6
        Key(t, "ZKQT_PFJ")
        Assert.Equal(6D, CDec(t.Sale.NowXs.Xs.xsje.value))
        t = Sold()
        t.Sale.NowXs.Sc0.pfj.value = 0
        ' A pfj of 0 is refused as not set, and 0.5 is refused as below cost. In both cases the
        ' line stays at 10.
        Assert.Equal("此商品没有设置【批发价格】所以不能实现批发价!", Key(t, "ZKQT_PFJ"))
        t.Sale.NowXs.Sc0.pfj.value = 0.5D
        Assert.Equal("批发价【小于】进货价不允许销售!", Key(t, "ZKQT_PFJ"))
        Assert.Equal(10D, CDec(t.Sale.NowXs.Xs.xsje.value))
    End Sub

    <Fact>
    Public Sub GiftZeroesTheLineOnlyWhenAllowedAndUndiscounted()
        Dim t = Sold(",ifzs", "Y")
        ' With ifzs the gift key marks the line 赠送 and zeroes it, so zkje is -10.
        Key(t, "ZKQT_ZS")
        Assert.Equal("赠送", t.Sale.NowXs.Xs.bz.value)
        Assert.Equal(0D, CDec(t.Sale.NowXs.Xs.xsje.value))
        Assert.Equal(-10D, CDec(t.Sale.NowXs.Xs.zkje.value))
        t = Sold(",ifzs", "Y")
        Key(t, "ZKDP_DJE", "1")
        ' A line that already has a discount cannot be given away.
        Assert.Equal("此商品已经进行了其他折扣或促销，不能赠送!", Key(t, "ZKQT_ZS"))
        t = Sold()
        Dim l = Fix(t)
        Key(t, "ZKQT_ZS")
        ' Without ifzs the gift is refused and the line keeps its 10.
        Assert.Equal("此商品在系统中不允许赠送", l.Single)
        Assert.Equal(10D, CDec(t.Sale.NowXs.Xs.xsje.value))
    End Sub

    <Fact>
    Public Sub ReturnNegatesTheLineOnceAndOnlyWhileSelling()
        Dim t = Sold()
        Key(t, "ZKDP_DJE", "2")
        ' After 2 off, the return flips the signs: quantity -1, amount -8, zkje +2.
        Key(t, "XSTH")
        Dim x = t.Sale.NowXs.Xs
        Assert.Equal("退货", x.bz.value)
        Assert.Equal(-1D, CDec(x.xssl.value))
        Assert.Equal(-8D, CDec(x.xsje.value))
        Assert.Equal(2D, CDec(x.zkje.value))
        ' The quantity is now -1, so a second return is refused.
        Assert.Equal("销售数量为负数或0,因此不能进行退货!", Key(t, "XSTH"))
        t = Sold()
        t.Run("XJ")
        ' Returns are refused once XJ has put the till in checkout.
        Assert.Equal("结账模式不允许退货!", Key(t, "XSTH"))
    End Sub

    <Fact>
    Public Sub DeleteAllStateKeepsOnlyTheListedStates()
        Dim t = Sold()
        Key(t, "ZKDP_DJE", "2")
        Key(t, "ZKDP_BFB", "50")
        ' 2 off then 50%: (10 - 2) × 0.5 = 4.
        Assert.Equal(4D, CDec(t.Sale.NowXs.Xs.xsje.value))
        ' Only DPJEZK is listed to keep, so the percent state is removed. The line returns to 8
        ' with zkje -2.
        t.Sale.DeleteAllState(t.Sale.NowXs, "CHANGE", {XsItemState.DPJEZK}, False)
        Assert.Equal(XsItemState.DPJEZK, t.Sale.NowXs.State.M_State.Single.Id)
        Assert.Equal(8D, CDec(t.Sale.NowXs.Xs.xsje.value))
        Assert.Equal(-2D, CDec(t.Sale.NowXs.Xs.zkje.value))
    End Sub
End Class
