Imports XsClass
Imports ICCard_APP

''' <summary>Receipt, customer display, drawer and IC-card jobs through the device and head-office stand-ins.</summary>
Public Class DeviceTests
    Private Shared ReadOnly sBin As String = AppDomain.CurrentDomain.BaseDirectory

    ' What the job appends to the device file <sDevice>.txt (the file is shared by the tests in this folder).
    Private Shared Function Output(sDevice As String, oJob As Action) As String
        Dim f = IO.Path.Combine(sBin, sDevice & ".txt")
        Dim n = If(IO.File.Exists(f), New IO.FileInfo(f).Length, 0)
        oJob()
        If Not IO.File.Exists(f) Then Return ""
        Dim b = IO.File.ReadAllBytes(f)
        Return Text.Encoding.UTF8.GetString(b, n, b.Length - n)
    End Function

    ' Turns IC cards on (M1, a port of this test's own) and puts a card with these key=value lines in the reader.
    Private Shared Function Card(t As Pos.Till, sId As String, ParamArray sKv() As String) As String
        t.Para.ICCardType.Value = "M1"
        t.Para.ICCardPort.Value = "COM" & New Random().Next(1000, 999999)
        Dim f = IO.Path.Combine(sBin, "ICCard_" & t.Para.ICCardPort.Value & ".txt")
        IO.File.WriteAllLines(f, {"type=M1", "company=" & t.Para.ICCardQyId.Value, "vipId=" & sId, "vipMid=" & sId, "vipMc=王" & sId}.Concat(sKv))
        Return f
    End Function

    Private Shared Function CardValue(f As String, sKey As String) As String
        Return IO.File.ReadAllLines(f).First(Function(s) s.StartsWith(sKey & "=")).Substring(sKey.Length + 1)
    End Function

    ' Runs SQL on the head-office stand-in's store.
    Private Shared Sub Wcf(t As Pos.Till, sSql As String)
        Using o As New GetWcfDataSet.AccWcfData(t.Para.WcfSetupFile)
            o.RunOneOnev2(sSql, "")
        End Using
    End Sub

    Private Shared Function NewId() As String
        Return "C" & Guid.NewGuid.ToString("N").Substring(0, 8)
    End Function

    Private Shared Function SaleOf(nLsj As Decimal, Optional nHyj As Decimal = -1) As Pos.Till
        Dim t = NewTill()
        AddGoods(t, "00000001", "6901234567892", "矿泉水", nLsj)
        If nHyj >= 0 Then t.Acc.RunSqlIud("update sc0 set hyj=" & nHyj)
        Assert.Equal("OK", Sell(t, "00000001"))
        Return t
    End Function

    Private Shared Function Rows(t As Pos.Till, sSql As String) As DataTable
        t.AccXs.SetMode(IAccSqliteInterFace.E_SetMode.Xs)
        Return t.AccXs.GetDataTable(sSql, "t")
    End Function

    <Fact>
    Public Sub ReceiptHasItemsPaidAndChange()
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
        Assert.Contains("OPEN DRAWER", Output("Drawer", Sub() t.Run("QT_OPENBOX")))
        Dim sShown = ""
        AddHandler t.Sale.ShowVipFormFix, Sub(a, b, c, d) sShown = b
        t.Para.MustJzOpenBox.Value = "Y"
        Assert.Equal("", Output("Drawer", Sub() Assert.Equal("NO", t.Sale.OpenBox(True))))
        Assert.Equal("系统设置为【只能结账时开钱箱】!!", sShown)
    End Sub

    <Fact>
    Public Sub IcSaleGivesMemberPrice()
        Dim t = SaleOf(10D, 8D)
        Card(t, NewId, "vipIf_Hy=True", "Hy_Info_ifHyj=True")
        t.Run("IC_XS")
        Assert.NotNull(t.Sale.Xs_IC_Card)
        Assert.Equal(8D, CDec(t.Sale.XsItems(0).Xs.xsje.value))
    End Sub

    <Fact>
    Public Sub IcSaleRefusesLostCard()
        Dim t = SaleOf(10D, 8D)
        Dim sId = NewId()
        Card(t, sId, "vipIf_Hy=True", "Hy_Info_ifHyj=True")
        t.Acc.SetMode(IAccSqliteInterFace.E_SetMode.销售)
        t.Acc.RunSqlIud("insert into card (id,mc,zf,sr) values ('" & sId & "','王','N','')")
        t.Run("IC_XS")
        Assert.Null(t.Sale.Xs_IC_Card)
        Assert.Equal("没有正确的识别IC卡", t.Sale.XsUse.DisplayText)
        Assert.Equal(10D, CDec(t.Sale.XsItems(0).Xs.xsje.value))
    End Sub

    <Fact>
    Public Sub IcStoredValuePaysAndIsDebitedAtCheckout()
        Dim t = SaleOf(10D)
        Dim sId = NewId()
        Dim f = Card(t, sId, "vipIf_Cash=True", "Cash_data_Syje=25")
        t.Run("XJ")
        t.Run("IC_JZ")
        Assert.Equal("IC", t.Sale.XsFkItems(0).Xsfk.fkid.value)
        t.Run("JZOK")
        Assert.Equal("15", CardValue(f, "Cash_data_Syje"))
        Dim d = Rows(t, "select je from XsVipSub_u where vipid='" & sId & "' and mode='JZ' and tag='C' and viptype='支付.IC'")
        Assert.Equal(10D, CDec(d.Rows(0)("je")))
    End Sub

    <Fact>
    Public Sub IcPaymentNeedsMoneyOnTheCard()
        Dim t = SaleOf(10D)
        Card(t, NewId, "vipIf_Cash=True", "Cash_data_Syje=0")
        t.Run("XJ")
        t.Run("IC_JZ")
        Assert.Equal("本卡内金额为0!", t.Sale.XsUse.DisplayText)
        Assert.Equal(0, t.Sale.XsFkItems.Count)
    End Sub

    <Fact>
    Public Sub IcLookupShowsTheCard()
        Dim t = NewTill()
        Dim sId = NewId(), sSeen = ""
        AddHandler t.Sale.ShowSeekICVip, Sub(a, b, oIc, x) sSeen = oIc.vipInfo.vipId
        IO.File.Delete(Card(t, sId))
        t.Run("IC_CX")
        Assert.Equal("查询IC卡错误!!", t.Sale.XsUse.DisplayText)
        Card(t, sId)
        t.Run("IC_CX")
        Assert.Equal(sId, sSeen)
    End Sub
End Class
