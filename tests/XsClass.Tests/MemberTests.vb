Imports XsClass
Imports System.Windows.Forms
Imports MicrocodeShared.MicrocodeStrIoClass

''' <summary>Member card, voucher and third-party pay jobs against the head-office and payment stand-ins.</summary>
Public Class MemberTests
    ''' <summary>An id dialog (frm_Get_Kargo_Id, frm_Get_VOU_Id, frm_Get_3Pay_Id): the code typed into its box, then OK.</summary>
    Private Shared Function TypeId(ByVal sForm As String, ByVal sCode As String) As KeyValuePair(Of String, Func(Of Form, Boolean))
        ' The dialog answer puts sCode in text_DId and clicks OK_Button. Returning True tells
        ' Answer the form was handled.
        Return Answer(sForm, Function(f)
                                 Find(f, "text_DId").Text = sCode
                                 CType(Find(f, "OK_Button"), Button).PerformClick()
                                 Return True
                             End Function)
    End Function

    <Fact>
    Public Sub LostOrExpiredCardIsRefused()
        Dim t = NewTill()
        Dim oFix As List(Of String) = Fix(t)
        Dim sId = NewCard(t, "价格", "hyj")
        ' zt='GS' makes the card lookup refuse it as lost.
        Hq(t, "update card set zt='GS' where id=@p0", sId)
        t.Run("HY_SK")
        Assert.Equal("此会员信息已经[挂失]", t.Sale.XsUse.DisplayText)
        ' zt is set back to 'Y' but yxq is in the past, so the card is now refused as expired.
        Hq(t, "update card set zt='Y',yxq='2000-01-01' where id=@p0", sId)
        t.Run("HY_SK")
        Assert.Equal("此会员信息已经[过期]", t.Sale.XsUse.DisplayText)
        Assert.Equal("此会员信息已经[过期]!!!", oFix.Last)
        ' Neither refused lookup added a card to the sale.
        Assert.Equal(0, t.Sale.SaleCardItems.Count)
    End Sub

    <Fact>
    Public Sub TopUpIsReadByTheNextLookup()
        Dim t = NewTill()
        Dim sId = NewCard(t, "支付")
        Dim sPrinted As String = Output("Printer", Sub() Assert.StartsWith("OK:100,50,150,", t.Sale.VipFill("JE", sId, "张三", "", "50")))
        Assert.Contains("充值后金额:150.00", sPrinted)
        Assert.Contains("备份打印张三", sPrinted)
        Dim oSeen As XsCardItemInfo = Nothing
        AddHandler t.Sale.ShowSeekVip, Sub(a, b, c, d) oSeen = c
        t.Run("HY_CX")
        ' The HY_CX lookup reads the new balance of 150 from head office.
        Assert.Equal(150D, CDec(oSeen.Card.syje.value))
        ' a service that wants a top-up password refuses a wrong one
        Dim sIni = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid.ToString("N") & ".Ini")
        ' The new ini keeps the current DbFile so the same card data is used, and adds
        ' FillPassword=9.
        IO.File.WriteAllText(sIni, "[Wcf]" & vbCrLf & "DbFile=" & GetS.RIni(t.Para.WcfSetupFile, "Wcf", "DbFile", "Wcf.db") & vbCrLf & "FillPassword=9" & vbCrLf)
        t.Para.WcfSetupFile = sIni
        ' Top-up password "8" does not match 9, so VipFill returns "NZ".
        Assert.Equal("NZ", t.Sale.VipFill("JE", sId, "张三", "8", "50"))
        Assert.Equal("(error) Vip服务器 没有发现安全认证码！！", t.Sale.XsUse.DisplayText)
        ' The refused top-up leaves head office at 150.
        Assert.Equal(150D, CDec(Hq(t, "select syje from card where id=@p0", sId)))
    End Sub

    <Fact>
    Public Sub PasswordChangeReachesTheCard()
        Dim t = NewTill()
        Dim oFix As List(Of String) = Fix(t)
        Dim sId = NewCard(t, "支付")
        Assert.True(t.Sale.VipChangePassword(sId, "1234"))
        Assert.Equal("1234", Hq(t, "select kl from card where id=@p0", sId))
        ' An unknown id returns False with a not-found message.
        Assert.False(t.Sale.VipChangePassword(sId & "X", "1234"))
        Assert.Equal("错误!!没有找到这个会员信息", oFix.Last)
    End Sub

    <Fact>
    Public Sub MemberPaysFromStoredValueWithItsPassword()
        Dim t = NewTill()
        Dim oFix As List(Of String) = Fix(t)
        AddGoods(t, "00000013", "6900000000133", "饼干", 10D)
        Sell(t, "00000013")
        Dim sId = NewCard(t, "支付")
        Hq(t, "update card set kl='1234' where id=@p0", sId)
        t.Run("XJ")
        ' HYKJZ adds a VIP payment line for the whole 10 due.
        t.Run("HYKJZ")
        Assert.Equal("VIP", t.Sale.XsFkItems(0).Xsfk.fkid.value)
        Assert.Equal(10D, t.Sale.XsFkItems(0).Xsfk.fkje.value)
        ' GetPassword supplies the password asked for at JZOK. "0000" does not match kl, so
        ' nothing is debited.
        t.Sale.GetPassword = Function(s) "0000"
        t.Run("JZOK")
        Assert.Equal("【消费密码】输入【错误】!!", oFix(0))
        Assert.Equal(100D, CDec(Hq(t, "select syje from card where id=@p0", sId)))
        t.Sale.GetPassword = Function(s) "1234"
        t.Run("JZOK")
        ' With "1234", checkout debits 100 - 10 = 90.
        Assert.Equal(90D, CDec(Hq(t, "select syje from card where id=@p0", sId)))
    End Sub

    <Fact>
    Public Sub KargoCardIsActivated()
        Dim t = NewTill()
        Dim sId = Guid.NewGuid.ToString("N")
        ' A card with zt 'NJ' and 30 stored value, waiting to be activated.
        Hq(t, "insert into card(id,mid,mc,zt,syje) values(@p0,'K1','李四','NJ',30)", sId)
        Dim sPrinted As String = Output("Printer", Sub()
                                                      ' Answering holds the dialog answer only while HY_JH
                                                      ' runs inside the Using block.
                                                      Using Answering(TypeId("frm_Get_Kargo_Id", sId))
                                                          t.Run("HY_JH")
                                                      End Using
                                                  End Sub)
        Assert.Equal("Y", Hq(t, "select zt from card where id=@p0", sId))
        Assert.Contains("Kargo卡激活成功", sPrinted)
        ' a second activation of the same card is refused with the service's reason
        Dim oFix As List(Of String) = Fix(t)
        Using Answering(TypeId("frm_Get_Kargo_Id", sId))
            t.Run("HY_JH")
        End Using
        ' The card's status is now 'Y', so a second activation is refused.
        Assert.Equal("此卡不能激活,状态:Y", oFix.Last)
    End Sub

    <Fact>
    Public Sub VoucherPaysUpToWhatIsDue()
        Dim t = NewTill()
        AddGoods(t, "00000014", "6900000000144", "果汁", 30D)
        Sell(t, "00000014")
        Dim sVou = "V" & Guid.NewGuid.ToString("N").Substring(0, 10)
        ' A 50 voucher against a 30 sale.
        Hq(t, "insert into vouchers(id,pid,je) values(@p0,'券50',50)", sVou)
        Using Answering(TypeId("frm_Get_VOU_Id", sVou))
            t.Run("VOUJZ")
        End Using
        Assert.Equal("V:50", t.Sale.XsFkItems(0).Xsfk.fkid.value)
        ' The payment is capped at the 30 due, not the voucher's 50. The fkid carries "V:" and the
        ' voucher value.
        Assert.Equal(30D, t.Sale.XsFkItems(0).Xsfk.fkje.value)
        t.Run("JZOK")
        ' Checkout marks the voucher used with zt 'N'.
        Assert.Equal("N", Hq(t, "select zt from vouchers where id=@p0", sVou))
        ' the used voucher is refused on the next sale
        Dim t2 = NewTill()
        AddGoods(t2, "00000014", "6900000000144", "果汁", 30D)
        Sell(t2, "00000014")
        Using Answering(TypeId("frm_Get_VOU_Id", sVou))
            t2.Run("VOUJZ")
        End Using
        ' On a new till the used voucher adds no payment, and its refusal appears in a message
        ' box.
        Assert.Equal(0, t2.Sale.XsFkItems.Count)
        Assert.Contains("代金券已经使用:" & sVou, Boxes)
    End Sub

    <Fact>
    Public Sub UnpaidThirdPartyPayAddsNoPayment()
        Dim t = NewTill()
        Dim oFix As List(Of String) = Fix(t)
        ' the shipped Setup\WcfPara.Ini opens both gateways to this store
        AddGoods(t, "00000015", "6900000000155", "咖啡", 12D)
        Sell(t, "00000015")
        Using Answering(TypeId("frm_Get_3Pay_Id", "281234567890123456"))
            t.Run("SFJZ")
        End Using
        ' While the gateway reports unpaid, SFJZ fails and adds no payment line.
        Assert.Equal("第三方支付失败!!", t.Sale.XsUse.DisplayText)
        Assert.Contains("未付款", oFix.Last)
        Assert.Equal(0, t.Sale.XsFkItems.Count)
        ' WeChat answers "not paid" too
        Using Answering(TypeId("frm_Get_3Pay_Id", "134567890123456789"))
            t.Run("SFJZ")
        End Using
        Assert.Equal("第三方支付失败!!", t.Sale.XsUse.DisplayText)
        Assert.Contains("支付失败:用户未支付(USERPAYING_FAIL)", Boxes)
        Assert.Equal(0, t.Sale.XsFkItems.Count)
        ' once the gateway answers paid, the payment line is taken and the sale is closed
        AliPayClass.Tools.TestPaid = True
        Try
            Using Answering(TypeId("frm_Get_3Pay_Id", "281234567890123456"))
                t.Run("SFJZ")
            End Using
        Finally
            AliPayClass.Tools.TestPaid = False
        End Try
        Assert.Equal("ALIPAY", t.Sale.XsFkItems(0).Xsfk.fkid.value)
        t.AccXs.SetMode(IAccSqliteInterFace.E_SetMode.Xs)
        ' The 12 paid by the third party is stored in xsfk under ALIPAY after the sale closes.
        Assert.Equal(12D, t.AccXs.GetDataTable("select sum(fkje) as s from xsfk where fkid='ALIPAY'", "x").Rows(0)("s"))
    End Sub
End Class
