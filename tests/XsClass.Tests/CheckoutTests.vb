Imports XsClass
Imports MiraVan
Imports System.Windows.Forms

''' <summary>
''' Each test builds a fresh till, sells goods, presses till keys through Key (with an optional
''' typed value) and checks either the returned message text or the sale state that follows.
''' </summary>
Public Class CheckoutTests
    ''' <summary>A till with goods 00000001 (10.00) and 00000002 (12.37); sells the given codes.</summary>
    Private Function Till(ParamArray sCodes() As String) As Pos.Till
        Dim t = NewTill()
        AddGoods(t, "00000001", "6901234567892", "矿泉水", 10D)
        AddGoods(t, "00000002", "6901234567809", "面包", 12.37D)
        ' Every code must sell with "OK", so a sale that fails stops the test here rather than in
        ' a later, less clear assertion.
        For Each s In sCodes
            Assert.Equal("OK", Sell(t, s))
        Next
        Return t
    End Function

    Private Function Xs(ByVal t As Pos.Till, ByVal sSql As String) As DataTable
        ' The mode is set before every query so that the select runs against the sales data,
        ' whatever mode an earlier call left the connection in.
        t.AccXs.SetMode(IAccSqliteInterFace.E_SetMode.Xs)
        Return t.AccXs.GetDataTable(sSql, "t")
    End Function

    <Fact>
    Public Sub SubtotalEntersCheckoutAndBack()
        Dim t = Till("00000001")
        Key(t, "XJ")
        Assert.Equal(XsSetInfo.UiMode.JzMode, t.Sale.XsMode)
        Key(t, "XJ")
        Assert.Equal(XsSetInfo.UiMode.SaleMode, t.Sale.XsMode)
        Key(t, "XJJZ", "5")
        Assert.Equal("已经进行结账小计!请输入付款信息", Key(t, "XJ"))
        Assert.Equal(XsSetInfo.UiMode.JzMode, t.Sale.XsMode)
    End Sub

    <Fact>
    Public Sub SubtotalAmountDiscountAndItsChecks()
        Dim t = Till("00000001")
        ' The refusals cover a missing value, non-numeric text, zero, and amounts of either sign
        ' beyond the 10.00 sale; 20 and -20 are both refused.
        Assert.Equal("请输入需要优惠的金额!", Key(t, "ZKXJ_JE"))
        Assert.Equal("您输入的信息不是有效的数字->x", Key(t, "ZKXJ_JE", "x"))
        Assert.Equal("优惠为0", Key(t, "ZKXJ_JE", "0"))
        Assert.Equal("优惠金额超出销售金额->20", Key(t, "ZKXJ_JE", "20"))
        Assert.Equal("优惠金额超出销售金额->-20", Key(t, "ZKXJ_JE", "-20"))
        Key(t, "ZKXJ_JE", "2")
        Assert.Equal(8D, t.Sale.Hjje(XsSetInfo.HjMode.XS))
        ' A second amount discount replaces the first instead of adding to it: the total is 10 − 3
        ' = 7, not 5, and only one subtotal discount line exists.
        Key(t, "ZKXJ_JE", "3")
        Assert.Equal(1, t.Sale.XjZkItems.Count)
        Assert.Equal(7D, t.Sale.Hjje(XsSetInfo.HjMode.XS))
    End Sub

    <Fact>
    Public Sub SubtotalPercentDiscount()
        Dim t = Till("00000001")
        Assert.Equal("【0】无效优惠", Key(t, "ZKXJ_BFB", "0"))
        Key(t, "ZKXJ_BFB", "90")
        Assert.Equal(9D, t.Sale.Hjje(XsSetInfo.HjMode.XS))
        Assert.Equal("小计折扣减(90)", t.Sale.XjZkItems(0).XjZk.longmc.value)
        t = Till("00000002") ' after an amount off, before a round-off
        ' 12.37 − 2.05 = 10.32, 90% of that is 9.288, and the round-off brings it down to 9.2. The
        ' percent therefore applies after the amount off; the other order would give about 9.08.
        Key(t, "ZKXJ_JE", "2.05")
        Key(t, "ZKXJ_BFB", "90")
        Key(t, "ZKXJ_XJ0")
        Assert.Equal(9.2D, t.Sale.Hjje(XsSetInfo.HjMode.XS))
    End Sub

    <Fact>
    Public Sub SubtotalPercentDiscountReplaced()
        Dim t = Till("00000001")
        Key(t, "XJ")
        Key(t, "ZKXJ_BFB", "90")
        ' The second rate replaces the first and does not compound: 80% of 10 gives 8, not 72% of
        ' 10 (7.2).
        Key(t, "ZKXJ_BFB", "80")
        Assert.Equal(8D, t.Sale.Hjje(XsSetInfo.HjMode.XS))
        t = Till("00000002") ' replaced after a round-off
        Key(t, "ZKXJ_BFB", "90")
        Key(t, "ZKXJ_XJ0")
        ' 80% of 12.37 is 9.896, and the test expects 9.9. Stacked on the 90% rate it would be
        ' about 8.91, so the replaced rate leaves no trace even after a round-off.
        Key(t, "ZKXJ_BFB", "80")
        Assert.Equal(9.9D, t.Sale.Hjje(XsSetInfo.HjMode.XS))
    End Sub

    <Fact>
    Public Sub RoundOffThenCancelLastSubtotalDiscount()
        Dim t = Till("00000002")
        ' Before any subtotal discount exists, cancelling answers a message.
        Assert.Equal("没有可取消的总状态!!", Key(t, "ZKXJ_CANCXj"))
        Key(t, "ZKXJ_JE", "2")
        ' 12.37 − 2 = 10.37, and the round-off drops the hundredths to 10.3. Cancelling then
        ' removes only this last discount, so the total returns to 10.37 and the XJJEZK amount
        ' line stays.
        Key(t, "ZKXJ_XJ0")
        Assert.Equal(10.3D, t.Sale.Hjje(XsSetInfo.HjMode.XS))
        Key(t, "ZKXJ_CANCXj")
        Assert.Equal(10.37D, t.Sale.Hjje(XsSetInfo.HjMode.XS))
        Assert.Equal("XJJEZK", t.Sale.XjZkItems.Single.XjZk.spno.value)
    End Sub

    <Fact>
    Public Sub PaymentsByEveryTender()
        Dim t = Till("00000001")
        ' Any single amount above 99999 is refused.
        Assert.Equal("收款数据大于[99999]", Key(t, "XJJZ", "100000"))
        Key(t, "XJJZ", "9")
        ' The later cash amount 4 stands in place of the earlier 9, so the result holds one cash
        ' line of 4.
        Key(t, "XJJZ", "4")
        Key(t, "ZPJZ", "3")
        Key(t, "JZOwn1", "1")
        ' With no amount, the credit-card key takes what is still owed: 10 − 4 − 3 − 1 = 2. The
        ' JZOwn2 key after it adds no fifth line.
        Key(t, "XYKJZ")
        Key(t, "JZOwn2", "1")
        Assert.Equal(XsSetInfo.UiMode.JzMode, t.Sale.XsMode)
        Dim s = String.Join("|", t.Sale.XsFkItems.Select(Function(f) f.Xsfk.fkid.value & ":" & f.Xsfk.fkfs.value & ":" & CDec(f.Xsfk.fkje.value)))
        Assert.Equal("XJJZ:现金结账:4|ZPJZ:支票结账:3|USER1:购物卡:1|XYK:信用卡结账:2", s)
    End Sub

    <Fact>
    Public Sub PaymentNeedsSubtotalFirstWhenSetSo()
        Dim t = Till("00000001")
        ' With Xsxj set to "Y", a payment is refused until the subtotal key has been pressed.
        t.Para.Xsxj.Value = "Y"
        Assert.Equal("结账前请先按【小计】", Key(t, "XJJZ", "5"))
        Key(t, "XJ")
        Key(t, "XJJZ", "5")
        Assert.Equal(1, t.Sale.XsFkItems.Count)
    End Sub

    <Fact>
    Public Sub RemoveOnePaymentThenAll()
        Dim t = Till("00000001")
        Key(t, "XJJZ", "4")
        Key(t, "ZPJZ", "3")
        Key(t, "XYKJZ", "2")
        ' SCFK removes the payment selected in NowXsfk, here the cheque. SCQBFK removes every
        ' payment and returns the till to sale mode.
        t.Sale.NowXsfk = t.Sale.XsFkItems(1)
        Key(t, "SCFK")
        Assert.Equal("XJJZ,XYK", String.Join(",", t.Sale.XsFkItems.Select(Function(f) f.Xsfk.fkid.value)))
        Key(t, "SCQBFK")
        Assert.Empty(t.Sale.XsFkItems)
        Assert.Equal("没有付款信息!!请确认按键是否正确...", Key(t, "SCFK"))
        Assert.Equal(XsSetInfo.UiMode.SaleMode, t.Sale.XsMode)
    End Sub

    <Fact>
    Public Sub CheckoutNeedsFullPaymentAndGivesChangeOnCash()
        Dim t = Till("00000001")
        Dim nLsh = Val(t.Sale.XsUse.Lsh)
        Key(t, "ZPJZ", "3")
        ' Cheque 3 plus cash 5 is 8, which is short of 10, so checkout is refused. The cash 20
        ' then replaces the 5, and the written change is 3 + 20 − 10 = 13. It is recorded on the
        ' cash line only.
        Key(t, "XJJZ", "5")
        Assert.Equal("付款金额不足！", Key(t, "JZOK"))
        Key(t, "XJJZ", "20")
        Key(t, "JZOK")
        Dim d = Xs(t, "select fkid,fkje,zqje from xsfk order by fkid")
        Assert.Equal("XJJZ:20:13|ZPJZ:3:0", String.Join("|", d.Rows.Cast(Of DataRow).Select(Function(r) r(0) & ":" & CDec(r(1)) & ":" & CDec(If(IsDBNull(r(2)), 0, r(2))))))
        ' A completed checkout advances the receipt number by exactly one.
        Assert.Equal(nLsh + 1, Val(t.Sale.XsUse.Lsh))
    End Sub

    <Fact>
    Public Sub SaleIsWrittenWithDiscountLinesAndStates()
        Dim t = Till("00000001", "00000002")
        t.Sale.NowXs = t.Sale.XsItems(1)
        ' The second item gets a single-item discount of 1, giving 12.37 − 1 = 11.37. The subtotal
        ' discount is then written as its own XJZK line of −2.
        Key(t, "ZKDP_DJE", "1")
        Key(t, "ZKXJ_JE", "2")
        Dim sLsh = t.Sale.XsUse.Lsh
        ' Cash with no amount pays the whole total: 10 + 11.37 − 2 = 19.37. The sale also writes
        ' exactly one xsstate row.
        Key(t, "XJJZ")
        Key(t, "JZOK")
        t.AccXs.SetMode(IAccSqliteInterFace.E_SetMode.Xs)
        ' The rows are ordered by spno, so the two digit codes come before XJJEZK.
        Dim sRows As String = "select group_concat(bz||':'||spno||':'||xsje,'|') from (select bz,spno,xsje from xs where lsh=@p0 order by spno)"
        Assert.Equal("销售:00000001:10|销售:00000002:11.37|XJZK:XJJEZK:-2", Hq(t.AccXs, sRows, sLsh))
        Assert.Equal(19.37D, CDec(Hq(t.AccXs, "select sum(fkje) from xsfk where lsh=@p0", sLsh)))
        Assert.Equal(1, CInt(Hq(t.AccXs, "select count(*) from xsstate where lsh=@p0", sLsh)))
    End Sub

    <Fact>
    Public Sub SaleViewSwitchesToCheckoutAndRenumbersPayments()
        Dim t = Till("00000001")
        For Each s In {"XJJZ:3", "ZPJZ:3", "XYKJZ:4"}
            Key(t, s.Split(":")(0), s.Split(":")(1))
        Next
        Using f As New Form, v As New SaleView
            f.Controls.Add(v)
            f.Show()
            ' Adding a subtotal item switches the view to checkout and carries the 10.00 total
            ' into oJzZq.
            v.Additem(New SaleXj With {.XsJe = t.Sale.Hjje(XsSetInfo.HjMode.XS)})
            Assert.True(v.IsJz)
            Assert.Equal(10D, v.oJzZq.Xsje)
            For i = 0 To 2
                v.Additem(New SaleJzItem With {.oXsFkItem = t.Sale.XsFkItems(i), .FkIndex = i + 1})
            Next
            v.SelectItem(v.JzList(1))
            ' Removing the second of the three payments renumbers the rest, so the credit card
            ' moves from index 3 to 2.
            v.RemoveItem()
            Assert.Equal("XJJZ:1,XYK:2", String.Join(",", v.JzList.Select(Function(j) j.oXsFkItem.Xsfk.fkid.value & ":" & j.FkIndex)))
        End Using
    End Sub

    <Fact>
    Public Sub PasswordDialogQuitGivesNoPass()
        Using f As New frmGetPassWord
            f.SetValue("输入取消销售的密码")
            f.Show()
            Find(f, "textPassword").Text = "123"
            ' Quitting gives "NO_PASS" even when a password has been typed.
            CType(Find(f, "buttquit"), Button).PerformClick()
            Assert.Equal("NO_PASS", f.sPassWord)
        End Using
    End Sub

    <Fact>
    Public Sub ChangePasswordDialogRefusesUnequalOrEmptyNewPasswords()
        Using f As New frmChgPassWord With {.sOldPassword = "111"}
            f.SetValue("修改会员密码")
            f.Show()
            Find(f, "textPassword").Text = "111"
            Find(f, "text_PasswordNew").Text = "222"
            ' Both a mismatch and empty new passwords are refused with a message box, and
            ' sPassWord stays "NO_PASS".
            Find(f, "text_PasswordNewTow").Text = "333"
            Using Answering()
                CType(Find(f, "buttYes"), Button).PerformClick()
            End Using
            Assert.Contains("【新密码】和【确认密码】不一致!!", Boxes)
            Assert.Equal("NO_PASS", f.sPassWord)
            Find(f, "text_PasswordNew").Text = ""
            Find(f, "text_PasswordNewTow").Text = ""
            Using Answering()
                CType(Find(f, "buttYes"), Button).PerformClick()
            End Using
            Assert.Contains("【新密码】不能为空!!", Boxes)
            Assert.Equal("NO_PASS", f.sPassWord)
        End Using
    End Sub

    <Fact>
    Public Sub InputDialogRefusesTextThatIsNoNumberOnlyWhereOneIsAskedOrCancels()
        Using f As New frmSr With {._show = "充值金额", ._isNumeric = True}
            f.setValue()
            f.Show()
            Find(f, "textValue").Text = "x"
            Using Answering()
                ' For a numeric prompt, text that is not a number is refused and the dialog stays
                ' open. CancSr then yields the marker "@_CANC_@" in place of a value.
                Raise(Find(f, "labOk"), "OnClick", EventArgs.Empty)
            End Using
            Assert.Contains("请输入有效的数字!!", Boxes)
            Assert.True(f.Visible)
            f.CancSr()
            Assert.Equal("@_CANC_@", f._Value)
        End Using
        Using f As New frmSr With {._show = "请输入充值密码", ._isPassword = True} ' a password need not be a number
            f.setValue()
            f.Show()
            Find(f, "textValue").Text = "ab12"
            Using Answering()
                Raise(Find(f, "labOk"), "OnClick", EventArgs.Empty)
            End Using
            Assert.Equal("ab12", f._Value)
        End Using
    End Sub

    <Fact>
    Public Sub ReceiptLookupShowsLinesAndPayments()
        Dim t = Till("00000001", "00000002")
        Key(t, "ZKDP_DJE", "2")
        Dim sLsh = t.Sale.XsUse.Lsh
        Key(t, "XJJZ")
        Key(t, "JZOK")
        Dim oSeek As LshSeekClass = Nothing
        AddHandler t.Sale.LshSeekForm, Sub(o) oSeek = o
        ' The receipt number is keyed as its numeric value, which drops any leading zeros. The
        ' label still shows the stored form, and the lookup arrives through the LshSeekForm event
        ' captured above.
        Key(t, "QT_LSH", Val(sLsh).ToString)
        Assert.Single(oSeek.XsItems(1).CxShow)
        Using f As New frmLshSeek With {.oLshSeek = oSeek}
            f.LoadLsh()
            Assert.Equal("流水号查询:" & sLsh, Find(f, "labLsh").Text)
            Assert.Equal(3, CType(Find(f, "IG"), GroupTools.IGroupI).Items.Count)
        End Using
    End Sub

    <Fact>
    Public Sub ProductInfoDialogShowsPrices()
        Dim t = Till()
        Dim o As New seaPosTableInfo.sc0Info
        ' The dialog is filled from the sc0 row of the second product, so its labels show code,
        ' name and the 12.37 price.
        o.Convert(t.Acc.GetDataTable("select * from sc0 where spno='00000002'", "s").Rows(0))
        Using f As New frmSpxx With {.oSc0 = o}
            f.Show()
            Assert.Equal("品名:(00000002)面包", Find(f, "labmc").Text)
            Assert.Equal("售价:12.37", Find(f, "lablsj").Text)
        End Using
    End Sub
End Class
