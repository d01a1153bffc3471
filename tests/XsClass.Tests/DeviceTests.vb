Imports XsClass
Imports ICCard_APP

''' <summary>Receipt, customer display, drawer and IC-card jobs through the device and head-office stand-ins.</summary>
Public Class DeviceTests
    Private Shared ReadOnly sBin As String = AppDomain.CurrentDomain.BaseDirectory

    ''' <summary>
    ''' Returns the text after "key=" on the first line of the file that starts with that key. For
    ''' example, "Cash_data_Syje=15" with key Cash_data_Syje gives "15", because the Substring skips
    ''' the key and its '='. If no line matches, First throws, so the test fails instead of
    ''' comparing an empty value.
    ''' </summary>
    Private Shared Function CardValue(f As String, sKey As String) As String
        Return IO.File.ReadAllLines(f).First(Function(s) s.StartsWith(sKey & "=")).Substring(sKey.Length + 1)
    End Function

    ''' <summary>
    ''' Builds a till that has sold item 00000001 once at retail price nLsj. The default nHyj of -1
    ''' leaves sc0.hyj untouched; any value of 0 or more is written to hyj before the sale.
    ''' </summary>
    Private Shared Function SaleOf(nLsj As Decimal, Optional nHyj As Decimal = -1) As Pos.Till
        Dim t = NewTill()
        AddGoods(t, "00000001", "6901234567892", "矿泉水", nLsj)
        ' The member price is stored before the item is sold. IC_XS later reprices the line to it:
        ' IcSaleGivesMemberPrice goes from 10 to 8.
        If nHyj >= 0 Then Hq(t.Acc, "update sc0 set hyj=@p0", nHyj)
        Assert.Equal("OK", Sell(t, "00000001"))
        Return t
    End Function

    <Fact>
    Public Sub ReceiptHasItemsPaidAndChange()
        ' A 2.50 sale paid with 10 gives 10 - 2.50 = 7.50 change. The display shows this at XJJZ,
        ' and the receipt is only printed at JZOK.
        Dim t = SaleOf(2.5D)
        Dim sDisplay = Output("Display", Sub()
                                             t.Sale.XsUse.Text = "10"
                                             t.Run("XJJZ")
                                         End Sub)
        Assert.Contains("合计:2.50 付款:10.00 找零:7.50", sDisplay)
        Dim s = Output("Printer", Sub() t.Run("JZOK"))
        Assert.Contains("00000001 矿泉水", s)
        Assert.Contains("1.00 x 2.50 = 2.50", s)
        Assert.Contains("现金结账:10.00", s)
        Assert.Contains("付款:10.00  找零:7.50", s)
    End Sub

    <Fact>
    Public Sub DrawerOpensByKeyUnlessOnlyAtCheckout()
        Dim t = NewTill()
        ' With the default settings the drawer key opens the drawer outside checkout.
        Assert.Contains("OPEN DRAWER", Output("Drawer", Sub() t.Run("QT_OPENBOX")))
        Dim oFix As List(Of String) = Fix(t)
        t.Para.MustJzOpenBox.Value = "Y"
        Assert.Equal("", Output("Drawer", Sub() Assert.Equal("NO", t.Sale.OpenBox(True))))
        Assert.Equal("系统设置为【只能结账时开钱箱】!!", oFix.Last)
    End Sub

    <Fact>
    Public Sub IcSaleGivesMemberPrice()
        ' Retail price 10 and member price 8. The line only drops to 8 once a member IC card is
        ' accepted.
        Dim t = SaleOf(10D, 8D)
        Dim oFix As List(Of String) = Fix(t)
        ' Before IcCard sets up a card, the IC sale key is refused with the "IC not enabled"
        ' message.
        t.Run("IC_XS")
        Assert.Equal("没有启用IC不能使用【IC卡结账】功能", oFix.Last)
        ' The card file's flags vipIf_Hy and Hy_Info_ifHyj make IC_XS keep the card on the sale
        ' and reprice the line to hyj, 10 to 8.
        IcCard(t, NewId, "vipIf_Hy=True", "Hy_Info_ifHyj=True")
        t.Run("IC_XS")
        Assert.NotNull(t.Sale.Xs_IC_Card)
        Assert.Equal(8D, CDec(t.Sale.XsItems(0).Xs.xsje.value))
        ' A second IC_XS while a card is already on the sale is refused. The items must be
        ' cancelled before another card can be used.
        t.Run("IC_XS")
        Assert.Equal("已经打卡，如果想换卡，请先取消所有商品！", t.Sale.XsUse.DisplayText)
    End Sub

    <Fact>
    Public Sub IcSaleRefusesLostCard()
        Dim t = SaleOf(10D, 8D)
        Dim sId = NewId()
        IcCard(t, sId, "vipIf_Hy=True", "Hy_Info_ifHyj=True")
        ' The head-office card row carries zf='N'. With it the card is not accepted, even though
        ' the card file itself allows member prices.
        Hq(t.Acc, "insert into card (id,mc,zf,sr) values (@p0,'王','N','')", sId)
        t.Run("IC_XS")
        Assert.Null(t.Sale.Xs_IC_Card)
        Assert.Equal("没有正确的识别IC卡", t.Sale.XsUse.DisplayText)
        ' The card was refused, so the line keeps its retail price of 10.
        Assert.Equal(10D, CDec(t.Sale.XsItems(0).Xs.xsje.value))
        ' The reason is on the reader's own dialog, given by the check the sale hands to it.
        Dim oIc As New ICProperty
        oIc.vipInfo.vipId = sId
        ' checkICCard_StateOk is non-public, so it is called through reflection on the sale
        ' object. It returns the refusal text for this card id.
        Assert.Equal("此卡已经挂失,不允许正常使用", GetType(XsSetInfo).GetMethod("checkICCard_StateOk", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(t.Sale, {oIc}))
    End Sub

    <Fact>
    Public Sub IcStoredValuePaysAndIsDebitedAtCheckout()
        Dim t = SaleOf(10D)
        Dim sId = NewId()
        ' The card holds 25 in stored value against a 10 sale.
        Dim f = IcCard(t, sId, "vipIf_Cash=True", "Cash_data_Syje=25")
        ' XJ switches the till to checkout before IC_JZ adds the "IC" payment line.
        t.Run("XJ")
        t.Run("IC_JZ")
        Assert.Equal("IC", t.Sale.XsFkItems(0).Xsfk.fkid.value)
        ' Confirmed before checkout: checkout does not debit again and records the amount paid.
        Assert.True(t.Sale.IC_Card_JZ_OK())
        t.Run("JZOK")
        ' 25 - 10 = 15 on the card after JZOK. A second debit at checkout would have left 5.
        Assert.Equal("15", CardValue(f, "Cash_data_Syje"))
        ' XsVipSub_u is read with AccXs in Xs mode.
        t.AccXs.SetMode(IAccSqliteInterFace.E_SetMode.Xs)
        ' The checkout row (mode JZ, tag C, viptype 支付.IC) records the 10 that was paid by card.
        Assert.Equal(10D, CDec(Hq(t.AccXs, "select je from XsVipSub_u where vipid=@p0 and mode='JZ' and tag='C' and viptype='支付.IC'", sId)))
    End Sub

    <Fact>
    Public Sub IcPaymentNeedsMoneyOnTheCard()
        Dim t = SaleOf(10D)
        ' A card with zero stored value: IC_JZ refuses it and adds no payment line.
        IcCard(t, NewId, "vipIf_Cash=True", "Cash_data_Syje=0")
        t.Run("XJ")
        t.Run("IC_JZ")
        Assert.Equal("本卡内金额为0!", t.Sale.XsUse.DisplayText)
        Assert.Equal(0, t.Sale.XsFkItems.Count)
    End Sub

    <Fact>
    Public Sub IcLookupShowsTheCard()
        Dim t = NewTill()
        Dim sId = NewId(), sSeen = ""
        ' The handler keeps the vipId of the card that ShowSeekICVip reports, so the second lookup
        ' can be checked.
        AddHandler t.Sale.ShowSeekICVip, Sub(a, b, oIc, x) sSeen = oIc.vipInfo.vipId
        ' Deleting the file IcCard returned leaves no card to read, so the first IC_CX fails.
        IO.File.Delete(IcCard(t, sId))
        t.Run("IC_CX")
        Assert.Equal("查询IC卡错误!!", t.Sale.XsUse.DisplayText)
        ' Writes the card again under the same id, so the lookup now succeeds and reports that id.
        IcCard(t, sId)
        t.Run("IC_CX")
        Assert.Equal(sId, sSeen)
    End Sub

    <Fact>
    Public Sub IcTopUpIsRecordedOnServerThenCard()
        Dim t = NewTill()
        Dim sId = NewId()
        Dim f = IcCard(t, sId, "Cash_data_Syje=50")
        Dim oIc As New ICProperty
        ' The ICProperty mirrors the card file (id, mid, balance 50). It is the object VipICFill
        ' works on.
        oIc.vipInfo.vipId = sId : oIc.vipInfo.vipMid = sId : oIc.VipCash.Cash_data_Syje = 50
        ' The top-up is refused while head office has no card row for this id.
        Assert.Equal("【" & sId & "】 在服务器上没有注册!!", t.Sale.VipICFill("JE", oIc, "", "30"))
        Hq(t, "insert into card (id,mid,mc,syje) values (@p0,@p0,'王',50)", sId)
        Dim s = Output("Printer", Sub() Assert.StartsWith("OK:50,30,80,", t.Sale.VipICFill("JE", oIc, "", "30")))
        Assert.Equal("80", CardValue(f, "Cash_data_Syje"))
        Assert.Contains("充值后金额:80.00", s)
        Assert.Contains("备份打印" & sId, s)
        ' The same top-up on the same object is refused as a repeat. Head office stays at 80, not
        ' 110.
        Assert.Equal("本卡本次已经充值成功!!已经重复操作!!", t.Sale.VipICFill("JE", oIc, "", "30"))
        Assert.Equal(80D, CDec(Hq(t, "select syje from card where id=@p0", sId)))
    End Sub

    <Fact>
    Public Sub IcTopUpV2IsRecordedLocallyOnce()
        Dim t = NewTill()
        Dim sId = NewId()
        Dim f = IcCard(t, sId, "Cash_data_Syje=5")
        Dim oIc As New ICProperty
        oIc.vipInfo.vipId = sId
        ' This version needs no head-office row: the card goes from 5 + 20 = 25 and the answer is
        ' a bare "OK:".
        Assert.Equal("OK:", t.Sale.VipICFillV2("JE", oIc, "", "20"))
        Assert.Equal("25", CardValue(f, "Cash_data_Syje"))
        ' A shared where-clause, so the amount and the count are read from the same FILL/BCCARD
        ' rows of this card.
        Dim sWhere As String = " from xs where bz='FILL' and spno='BCCARD' and cd=@p0"
        ' In Sync mode the local record carries the amount 20. Unsync mode is then used to check
        ' the row count.
        t.AccXs.SetMode(IAccSqliteInterFace.E_SetMode.Sync)
        Assert.Equal(20D, CDec(Hq(t.AccXs, "select xsje" & sWhere, sId)))
        t.AccXs.SetMode(IAccSqliteInterFace.E_SetMode.Unsync)
        Assert.Equal(1, CInt(Hq(t.AccXs, "select count(*)" & sWhere, sId)))
        ' A second V2 top-up with the same object is refused as a repeat, so the count above stays
        ' 1.
        Assert.Equal("本卡本次已经充值成功!!已经重复操作!!", t.Sale.VipICFillV2("JE", oIc, "", "20"))
        IO.File.Delete(f)
        ' With the card file removed and an empty ICProperty, the reader finds no card.
        Assert.Equal("Error!!读卡器上没有发现IC卡!!", t.Sale.VipICFillV2("JE", New ICProperty, "", "20"))
    End Sub

    <Fact>
    Public Sub IcPointsRedemptionDebitsCardAndServer()
        Dim t = NewTill()
        Dim sId = NewId()
        Dim oFix As List(Of String) = Fix(t)
        Dim oIc As ICProperty = Nothing
        ' Without Hy_info_ifJf the redemption returns Nothing and records that points are not
        ' enabled.
        IcCard(t, sId, "Hy_data_TotalJf=100")
        Assert.Null(t.Sale.VipJfdh_IC("", oIc))
        Assert.Equal("没有积分功能不允许兑换", oFix.Last)
        Dim f = IcCard(t, sId, "Hy_info_ifJf=True", "Hy_data_TotalJf=100")
        ' Head office holds 10 points for the card, and one jfdh gift row with 5 units left.
        Hq(t, "insert into card (id,mid,jfds) values (@p0,@p0,10); insert into jfdh (onlyid,parentid,spno,longmc,dssl) values (@p0,'P',@p0,'杯子',5)", sId)
        ' VipJfdh_IC fills oIc from the card, which is passed by reference and starts as Nothing.
        Dim ds = t.Sale.VipJfdh_IC("", oIc)
        Assert.Equal(sId, oIc.vipInfo.vipId)
        Dim dTab As New DataTable(sId)
        For Each c In {"parentid", "ctype", "spno", "longmc", "usesl", "usejf"} : dTab.Columns.Add(c) : Next
        ' One unit of the gift at 30 points. The call passes 100 before, 30 used and 70 after.
        dTab.Rows.Add("P", "JF", sId, "杯子", "1", "30")
        ' The head office has only 10 points: refused, and the card gets its 30 points back.
        Assert.Equal("对不起积分不足!不能兑换!!", t.Sale.VipSubJfdh_IC(oIc, 100, 30, 70, dTab))
        ' After head office refuses, the card is back at 100, not 70.
        Assert.Equal("100", CardValue(f, "Hy_data_TotalJf"))
        Hq(t, "update card set jfds=100 where id=@p0", sId)
        ' With 100 points at head office the same redemption succeeds. The card drops to 70 and
        ' the gift stock drops from 5 to 4.
        Assert.Equal("OK", t.Sale.VipSubJfdh_IC(oIc, 100, 30, 70, dTab))
        Assert.Equal("70", CardValue(f, "Hy_data_TotalJf"))
        Assert.Equal(4D, CDec(Hq(t, "select dssl from jfdh where onlyid=@p0", sId)))
    End Sub

    <Fact>
    Public Sub IcCheckoutCreditsThePointsOfTheCardsRule()
        Dim t = NewTill()
        AddGoods(t, "00000001", "6901234567892", "面包", 8.5D, ",ifdel", "N")
        Sell(t, "00000001")
        ' Card with points enabled, rule values nJfSale=2 and nJfDs=3, and 50 points to start.
        Dim f = IcCard(t, NewId, "vipIf_Hy=True", "Hy_info_ifJf=True", "Hy_Info_nJfSale=2", "Hy_Info_nJfDs=3", "Hy_data_TotalJf=50")
        t.Run("IC_XS")
        t.Run("XJJZ")
        t.Run("JZOK")
        ' Checkout of the 8.50 sale credits 12 points, so 50 + 12 = 62 on the card.
        Assert.Equal("62", CardValue(f, "Hy_data_TotalJf"))
        t.AccXs.SetMode(IAccSqliteInterFace.E_SetMode.Xs)
        Dim d As DataTable = t.AccXs.GetDataTable("select je, je1 from XsVipSub_u", "t")
        ' The XsVipSub_u row records the sale amount 8.5 in je and the 12 credited points in je1.
        Assert.Equal({8.5D, 12D}, {CDec(d.Rows(0)("je")), CDec(d.Rows(0)("je1"))})
    End Sub

    <Fact>
    Public Sub IcPointsForStoredValueCreditTheCardAsTheHeadOffice()
        Dim t = NewTill()
        Dim sId = NewId()
        Dim f = IcCard(t, sId, "Hy_data_TotalJf=100", "Cash_data_Syje=50")
        Hq(t, "insert into card (id,mid,jfds,syje) values (@p0,@p0,100,50)", sId)
        Dim oIc As New ICProperty
        oIc.vipInfo.vipId = sId
        Dim dTab As New DataTable(sId)
        For Each c In {"parentid", "ctype", "spno", "longmc", "usesl", "usejf"}
            dTab.Columns.Add(c)
        Next
        ' A "JE" row turns 20 points into 2 of stored value.
        dTab.Rows.Add("P", "JE", "________", "积分转现金", "2", "20")
        Assert.Equal("OK", t.Sale.VipSubJfdh_IC(oIc, 100, 20, 80, dTab))
        ' Head office and the card both end at 50 + 2 = 52 stored value, and the card has 100 - 20
        ' = 80 points.
        Assert.Equal(52D, CDec(Hq(t, "select syje from card where id=@p0", sId)))
        Assert.Equal("52", CardValue(f, "Cash_data_Syje"))
        Assert.Equal("80", CardValue(f, "Hy_data_TotalJf"))
    End Sub

    <Fact>
    Public Sub IcUpgradeRewritesCardAndRecordsIt()
        Dim t = NewTill()
        Dim sId = NewId()
        Dim oFix As List(Of String) = Fix(t)
        Dim f = IcCard(t, sId, "Cash_data_Syje=12")
        t.Run("IC_SJ")
        ' A card already of type M1 needs no upgrade; the refusal is the last message.
        Assert.StartsWith("此IC卡不需要升级", oFix.Last)
        ' The card file is rewritten as SLE4442 so that IC_SJ has something to upgrade. IC_SJ
        ' writes type M1 back, and IC_SJ4442 is then run on a second rewritten card.
        IO.File.WriteAllText(f, IO.File.ReadAllText(f).Replace("type=M1", "type=SLE4442"))
        t.Run("IC_SJ")
        Assert.Equal("M1", CardValue(f, "type"))
        IO.File.WriteAllText(f, IO.File.ReadAllText(f).Replace("type=M1", "type=SLE4442"))
        t.Run("IC_SJ4442")
        Dim sSql As String = "select group_concat(viptype) from (select viptype from XsVipSub_u where mode='UP' and vipid=@p0 order by viptype)"
        t.AccXs.SetMode(IAccSqliteInterFace.E_SetMode._SetInsert)
        ' Both upgrades are recorded as UP rows (升级M1 and 升级V1). They are read in _SetInsert mode
        ' and again in _UpLoadInsert mode.
        Assert.Equal("升级M1,升级V1", Hq(t.AccXs, sSql, sId))
        ' The upgrade rows carry the card's balance of 12.
        Assert.Equal(12D, CDec(Hq(t.AccXs, "select je from XsVipSub_u where mode='UP' and vipid=@p0 order by viptype", sId)))
        t.AccXs.SetMode(IAccSqliteInterFace.E_SetMode._UpLoadInsert)
        Assert.Equal("升级M1,升级V1", Hq(t.AccXs, sSql, sId))
    End Sub

    <Fact>
    Public Sub IcFillReportByCashierOrTill()
        Dim t = NewTill()
        Dim sNy = NewId()
        For Each sCzy In {"01", "02"}
            ' Two bccard rows on this till, one for each cashier 01 and 02. A fresh ny keeps them
            ' apart from other tests' rows.
            Hq(t, "insert into bccard (No1,ny,id,xz,blr,czy,bcje) values (@p0,@p1,'X','JE',@p2,@p3,5)", t.Para.Scno.Value, sNy, t.Sale.XsUse.Skj, sCzy)
        Next
        ' "SKY" filters by the cashier, so only the row of 01 is returned.
        Assert.Equal(1, t.Sale.getFilldataTable(sNy, "SKY", "JE", t.Sale.XsUse.Skj, "01").Rows.Count)
        ' "SKJ" filters by the till, so the rows of both cashiers are returned.
        Assert.Equal(2, t.Sale.getFilldataTable(sNy, "SKJ", "JE", t.Sale.XsUse.Skj, "01").Rows.Count)
    End Sub

    <Fact>
    Public Sub AidPrintersGetOnlyTheirDepartmentsLines()
        Dim t = NewTill()
        ' The two items belong to flno2 departments A and B, which the printer items match through
        ' BmId.
        AddGoods(t, "00000001", "6901234567892", "可乐", 3D, ",flno2", "A")
        AddGoods(t, "00000002", "6901234567893", "雪碧", 4D, ",flno2", "B")
        Sell(t, "00000001") : Sell(t, "00000002")
        Dim sId = NewId(), sFrx = IO.Path.Combine(IO.Path.GetTempPath(), sId & ".frx")
        ' The .config next to the .frx template names the XS columns and their headings. These
        ' headings appear in B's output.
        IO.File.WriteAllLines(IO.Path.ChangeExtension(sFrx, ".config"), {"[tables]", "XS_Fields=spno=编号,longmc=品名,xsje=金额"})
        Dim oList As New PrintList With {.saveFile = IO.Path.Combine(sBin, "..", "PrintList.Xml")}
        oList.items.Add(New PrinterItem With {.printerName = sId & "A", .BmId = "A", .printerTemplate = IO.Path.Combine(sBin, "Setup", "Receipt.txt")})
        oList.items.Add(New PrinterItem With {.printerName = sId & "B", .BmId = "B", .printerTemplate = sFrx})
        ' A printer with BmId "ALL" gets lines from every department.
        oList.items.Add(New PrinterItem With {.printerName = sId & "C", .BmId = "ALL", .printerTemplate = sFrx})
        Try
            oList.SaveToFile()
            t.Para.usePrintAid.Value = "Y"
            t.Sale.LoadPrintAidList(t.Sale.XsUse)
        Finally
            ' The list file is only needed while LoadPrintAidList reads it. Finally removes it
            ' even if loading throws.
            IO.File.Delete(oList.saveFile)
        End Try
        t.Sale.XsUse.Text = "10"
        t.Run("XJJZ")
        t.Run("JZOK")
        ' Printer A uses the text receipt template and prints only A's item, 可乐.
        Dim sA = IO.File.ReadAllText(IO.Path.Combine(sBin, sId & "A.txt"))
        Assert.Contains("00000001 可乐", sA)
        Assert.DoesNotContain("雪碧", sA)
        ' Printer B writes a tab-separated [Table_XS] block with the configured headings and only
        ' the 4.00 item 雪碧.
        Assert.Contains(String.Join(Environment.NewLine, "[Table_XS]", "编号" & vbTab & "品名" & vbTab & "金额", "00000002" & vbTab & "雪碧" & vbTab & "4"), IO.File.ReadAllText(IO.Path.Combine(sBin, sId & "B.txt")))
        ' The ALL printer also gets department A's line.
        Assert.Contains("00000001" & vbTab & "可乐", IO.File.ReadAllText(IO.Path.Combine(sBin, sId & "C.txt")))
    End Sub
End Class
