Imports XsClass
Imports System.Windows.Forms
Imports MicrocodeShared.MicrocodeStrIoClass

''' <summary>Jobs through the main window as a cashier runs them: keys, typed text and the dialogs they open, answered headless.</summary>
Public Class ScreenTests
    Implements IDisposable
    Private Const A = "00000001", B = "00000002", C = "00000003"
    Private Forms As New List(Of Form)

    Public Sub Dispose() Implements IDisposable.Dispose
        Forms.ForEach(Sub(f) f.Dispose())
    End Sub

    ''' <summary>The main window over fresh stores, shown, with A (10.00), B (6.00) and C (4.00).</summary>
    Private Function NewForm() As Pos.MainForm
        Dim f As New Pos.MainForm(NewFolder())
        Forms.Add(f)
        f.Show()
        Application.DoEvents()
        AddGoods(f.oTill, A, "6900000000011", "甲", 10D)
        AddGoods(f.oTill, B, "6900000000028", "乙", 6D)
        AddGoods(f.oTill, C, "6900000000035", "丙", 4D)
        Return f
    End Function

    Private Shared Sub Press(f As Form, ParamArray k() As Keys)
        For Each x In k
            Raise(f, "ProcessCmdKey", New Message, x)
        Next
    End Sub

    ''' <summary>frmScanVip: the card id typed into its box, then Enter.</summary>
    Private Shared Function Scan(sId As String) As KeyValuePair(Of String, Func(Of Form, Boolean))
        Return Answer("frmScanVip", Function(f)
                                        Find(f, "textId").Text = sId
                                        Raise(f, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                                        Return True
                                    End Function)
    End Function

    ''' <summary>A picker (SelectZs/SelectGlobalZs/SelectCx): the keys, then Enter, once its choices are
    ''' listed (its Load calls DoEvents, which lets the answer in before them; labSM keeps its designer text till then).</summary>
    Private Shared Function Pick(sForm As String, ParamArray k() As Keys) As KeyValuePair(Of String, Func(Of Form, Boolean))
        Return Answer(sForm, Function(f)
                                 If f.Controls.Find("labSM", True).Any(Function(c) c.Text = "Label1") Then Return False
                                 If f.Controls.Find("ISelect", True).Any(Function(c) CType(c, GroupTools.IGroupI).SelectItem Is Nothing) Then Return False
                                 Press(f, k.Concat({Keys.Enter}).ToArray)
                                 Return True
                             End Function)
    End Function

    Private Shared Function Lines(f As Pos.MainForm) As String
        Return String.Join(",", f.oSale.XsItems.Select(Function(x) x.Xs.spno.value & ":" & CDec(x.Xs.xsje.value)))
    End Function

    ''' <summary>Enter sells the typed barcode onto the screen; subtotal, cash and JZOK show the finished
    ''' sale until the next key clears it.</summary>
    <Fact>
    Public Sub TypedBarcodeSellsAndCheckoutShowsUntilNextKey()
        Dim f = NewForm()
        Key(f, "XS", "6900000000011")
        Key(f, "XS", "6900000000028")
        Assert.Equal(2, f.oView.ISaleI.Items.OfType(Of MiraVan.SaleItemGroup).Count)
        Assert.Equal(16D, f.oView.oSaleTotal.Xsje)
        Key(f, "XJ")
        Key(f, "XJJZ", "20")
        Key(f, "JZOK")
        Assert.True(f.oJzOk.Visible)
        Assert.Equal(16D, f.oJzOk.Xsje)
        Assert.Equal(20D, f.oJzOk.Skje)
        Key(f, "XS", "6900000000035")
        Assert.False(f.oJzOk.Visible)
        Assert.Equal(C & ":4", Lines(f))
        Assert.Equal(1, f.oView.ISaleI.Items.Count)
    End Sub

    ''' <summary>HY_SK opens frmScanVip; the card typed there gives the line its member price.</summary>
    <Fact>
    Public Sub ScannedCardGivesMemberPrice()
        Dim f = NewForm()
        Hq(f.oTill.Acc, "update sc0 set hyj=8 where spno=@p0", A)
        Key(f, "XS", A)
        Dim sId = NewCard(f.oTill, "价格", "hyj", "")
        Using Answering(Scan(sId))
            Key(f, "HY_SK")
        End Using
        Assert.Equal("刷卡成功!", f.oXsUse.DisplayText)
        Assert.True(f.oXsUse.VipMode)
        Assert.Equal(A & ":8", Lines(f))
    End Sub

    ''' <summary>A gift of one of two items is chosen in SelectZs (the last, C); two promotions for one
    ''' item are chosen between in SelectCx (the second).</summary>
    <Fact>
    Public Sub PromotionChoicesAreAnsweredInTheirDialogs()
        Dim f = NewForm()
        Rule(f.oTill, "C1", "赠送", "1*" & A, 0, 0, B & "," & C, 0)
        Using Answering(Pick("SelectZs", Keys.Add))
            Key(f, "XS", A)
        End Using
        Assert.Equal(A & ":10," & C & ":0", Lines(f))
        Dim g = NewForm()
        Rule(g.oTill, "C1", "本身降价", B, 0, 5, "", 0)
        Rule(g.oTill, "C2", "本身降价", B, 0, 4, "", 0)
        Using Answering(Pick("SelectCx", Keys.Right))
            Key(g, "XS", B)
        End Using
        Assert.Equal(B & ":4", Lines(g))
    End Sub

    ''' <summary>XJ offers the whole-order gifts in SelectGlobalZs; the chosen one (the last, B at 1.00) is added.</summary>
    <Fact>
    Public Sub WholeOrderGiftIsChosenAtSubtotal()
        Dim f = NewForm()
        GlobalRule(f.oTill, "数量", 2, "赠送:赠送,1*" & A & ",0", "赠送:赠送,1*" & B & ",1")
        Key(f, "XS", A)
        Key(f, "XS", A)
        Using Answering(Pick("SelectGlobalZs", Keys.Add))
            Key(f, "XJ")
        End Using
        Assert.Equal(A & ":10," & A & ":10," & B & ":1", Lines(f))
    End Sub

    ''' <summary>HY_DH: the card is scanned, one unit of the catalogue item is added (+) and submitted (Y, confirmed); the slip is printed.</summary>
    <Fact>
    Public Sub PointsRedeemedInTheRedemptionDialog()
        Dim f = NewForm()
        Dim sId = NewCard(f.oTill, "积分", "10", "1")
        Dim sSpno = "J" & sId
        Hq(f.oTill, "delete from jfdh") ' the catalogue shows this item alone, first
        Hq(f.oTill, "insert into jfdh(onlyid,parentid,spno,longmc,dssl,jg) values(@p0,'G1',@p0,'雨伞',5,30)", sSpno)
        Dim nSl As Decimal, bDh As Boolean
        Dim dh = Answer("frmVipDh", Function(d)
                                        If Not Find(d, "labMid").Text.Contains(sId) Then Return False
                                        Dim oTile As MiraVan.VipDhItemV2 = Raise(d, "getSelectItem")
                                        AddHandler oTile.EE_AddDh, Sub(n, j) nSl += n
                                        bDh = oTile.AddDh() And oTile.DelDh() ' one unit added and taken back, each done
                                        Press(d, Keys.Add, Keys.Y)
                                        Return True
                                    End Function)
        Dim sPrinted As String = Output("Printer", Sub()
                                                      Using Answering(Scan(sId), dh)
                                                          Key(f, "HY_DH")
                                                      End Using
                                                  End Sub)
        Assert.Contains("卡内剩余积分:70.00", sPrinted)
        Assert.Equal(70D, CDec(Hq(f.oTill, "select jfds from card where id=@p0", sId)))
        Assert.Equal(4D, CDec(Hq(f.oTill, "select dssl from jfdh where onlyid=@p0", sSpno)))
        Assert.Contains("★兑换成功★", Boxes)
        Assert.True(bDh)
        Assert.Equal(1D, nSl) ' the units the tile reported: +1, -1, +1
    End Sub

    ''' <summary>QT_QUICK opens the touch keys; the cash tile pays with the typed amount.</summary>
    <Fact>
    Public Sub TouchKeyRunsItsJob()
        Dim f = NewForm()
        Key(f, "XS", A)
        Key(f, "QT_QUICK")
        Dim q = f.Controls.OfType(Of MiraVan.frmQuickSl).Single
        Application.DoEvents()
        f.TextInput.Text = "10"
        Raise(Find(q, "Item0"), "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))
        Assert.Equal("XJJZ:10", String.Join(",", f.oSale.XsFkItems.Select(Function(x) x.Xsfk.fkid.value & ":" & CDec(x.Xsfk.fkje.value))))
    End Sub

    ''' <summary>The key after a finished sale clears it: the subtotal shows 0.00.</summary>
    <Fact>
    Public Sub ClearedSaleShowsZeroSubtotal()
        Dim f = NewForm()
        Key(f, "XS", A)
        Key(f, "XJ")
        Key(f, "XJJZ", "10")
        Key(f, "JZOK")
        Key(f, "XJ")
        Assert.Equal(0D, f.oView.oSaleTotal.Xsje)
    End Sub

    ''' <summary>A replaced subtotal discount keeps one tile; the subtotal bar follows it; cancelling it hides the strip.</summary>
    <Fact>
    Public Sub SubtotalDiscountStripAndBarFollowTheDiscounts()
        Dim f = NewForm()
        Key(f, "XS", A)
        Key(f, "XJ")
        Key(f, "ZKXJ_JE", "1.2")
        Key(f, "ZKXJ_JE", "1.5")
        Dim oXj = f.oView.ISaleI.Items.OfType(Of MiraVan.SaleXj).Single
        Assert.Equal(1, f.oView.oXjzk.GetCount)
        Assert.Equal({8.5D, -1.5D}, {oXj.XsJe, oXj.Zkje})
        Key(f, "ZKXJ_CANCXJ")
        Assert.Equal(0, f.oView.oXjzk.GetCount)
        Assert.False(Find(f.oView, "pXj").Visible)
        Assert.Equal({10D, 0D}, {oXj.XsJe, oXj.Zkje})
    End Sub

    ''' <summary>8.50 due after a 1.50 subtotal discount, 8.00 paid: the change panel shows 0.50 short.</summary>
    <Fact>
    Public Sub ChangePanelCountsTheSubtotalDiscountOnce()
        Dim f = NewForm()
        Key(f, "XS", A)
        Key(f, "XJ")
        Key(f, "ZKXJ_JE", "1.5")
        Key(f, "XJJZ", "8")
        Assert.Equal(-0.5D, f.oView.oJzZq.Zqje)
    End Sub

    ''' <summary>A click on line 1, then Delete: the sale and the screen both drop line 1.</summary>
    <Fact>
    Public Sub DeleteWorksOnTheClickedLine()
        Dim f = NewForm()
        Key(f, "XS", A)
        Key(f, "XS", B)
        Raise(f.oView.ISaleI.Items(0), "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))
        Key(f, "QXXS")
        Assert.Equal(B & ":6", Lines(f))
        Assert.Same(f.oSale.XsItems(0), CType(f.oView.ISaleI.Items.Single, MiraVan.SaleItemGroup).oXsItem)
    End Sub

    ''' <summary>A sale held at checkout with a payment, another sale finished, then Ctrl+R: the lines and the
    ''' payment are back on the screen, the last line is current and the lines take the new serial.</summary>
    <Fact>
    Public Sub RecalledSaleShowsOnTheScreen()
        Dim f = NewForm()
        f.oTill.Para.XsDataPath = IO.Path.Combine(IO.Path.GetTempPath(), "PosHold_" & Guid.NewGuid.ToString("N"))
        Key(f, "XS", A)
        Key(f, "XS", B)
        Key(f, "XJ")
        Key(f, "XJJZ", "5")
        Key(f, "QT_GD")
        Key(f, "XS", C)
        Key(f, "XJ")
        Key(f, "XJJZ", "4")
        Key(f, "JZOK")
        Key(f, "QT_QD")
        Assert.Equal(3, f.oView.ISaleI.Items.Count)
        Assert.Equal(1, f.oView.JzList.Count)
        Assert.Equal(16D, f.oView.oSaleTotal.Xsje)
        Assert.Same(f.oSale.XsItems(1), f.oSale.NowXs)
        Assert.All(f.oSale.XsItems, Sub(x) Assert.Equal(f.oXsUse.Lsh, x.Xs.lsh.value))
    End Sub

    ''' <summary>A sold line shows its unit price in the 单价 column, in a colour that can be seen.</summary>
    <Fact>
    Public Sub LineShowsItsUnitPrice()
        Dim f As Pos.MainForm = NewForm()
        Key(f, "XS", A)
        Assert.Equal("10.00", Find(f.oView, "textXsdj").Text)
        Assert.NotEqual(0, CInt(Find(f.oView, "textXsdj").ForeColor.A))
    End Sub

    ''' <summary>Presses the dialog's OK (pOk).</summary>
    Private Shared Function ClickOk(ByVal d As Form) As Boolean
        Raise(Find(d, "pOk"), "OnClick", EventArgs.Empty)
        Return True
    End Function

    ''' <summary>A card's package puts a swappable 1套 line of A; a click on its index opens SelectTC, and the
    ''' item chosen there (C at 12.00, dearer than the package's 8, so its lsj is read) takes the line on the
    ''' screen and, after checkout, in sales.db.</summary>
    <Fact>
    Public Sub PackageLineIsSwappedByAClickOnItsIndex()
        Dim f As Pos.MainForm = NewForm()
        Dim sId As String = NewCard(f.oTill, "套餐", "", "")
        Hq(f.oTill, "update card set sycs=1 where id=@p0; update yw_lists set valuemain=@p0 where pid=@p0;" &
                    "insert into spgroupmx(id,parentid,spno,ishaveson,jg) values(@p0||'M',@p0,@p1,'Y',8);" &
                    "insert into spgroupmx2(pid,spno,bz,longmc,jg,lsj) values(@p0||'M',@p2,'','丙',12,12)", sId, A, C)
        Using Answering(Scan(sId))
            Key(f, "HY_SK")
        End Using
        Dim oLine As MiraVan.SaleItemGroup = f.oView.ISaleI.Items.OfType(Of MiraVan.SaleItemGroup).Single
        Using Answering(Answer("SelectTC", AddressOf ClickOk))
            Raise(Find(oLine, "labIndex"), "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))
        End Using
        Assert.Equal("丙", Find(oLine, "textMc").Text)
        Assert.Equal("12.00", Find(oLine, "textXsje").Text)
        Key(f, "XJ")
        Key(f, "XJJZ", "20")
        Key(f, "JZOK")
        f.oTill.AccXs.SetMode(IAccSqliteInterFace.E_SetMode.Xs)
        Dim oRow As DataRow = f.oTill.AccXs.GetDataTable("select spno,bz,xsje from xs", "xs").Rows(0)
        Assert.Equal(C & ",套换,12", oRow("spno") & "," & oRow("bz") & "," & CDec(oRow("xsje")))
    End Sub

    ''' <summary>IC_XS reads the card onto the sale; the card it hands over is shown on the message line.</summary>
    <Fact>
    Public Sub IcCardOnTheSaleIsShown()
        Dim f = NewForm()
        Key(f, "XS", A)
        Dim sId As String = NewId()
        IcCard(f.oTill, sId, "vipIf_Hy=True")
        Key(f, "IC_XS")
        Assert.Equal("IC卡:" & sId & " 王", f.LabDisplay.Text)
    End Sub

    ''' <summary>A sale that cannot be written opens JzError; its button prints the id it shows.</summary>
    <Fact>
    Public Sub JzErrorButtonPrintsTheId()
        Dim f = NewForm()
        f.oTill.AccXs.SetMode(IAccSqliteInterFace.E_SetMode.Xs)
        f.oTill.AccXs.RunSqlIud("drop table xs")
        Key(f, "XS", A)
        Key(f, "XJJZ", "10")
        Dim sId As String = ""
        Dim sPrinted As String = ""
        Dim er = Answer("JzError", Function(d)
                                      sId = Find(d, "textVipOnlyid").Text
                                      sPrinted = Output("Printer", Sub() CType(Find(d, "buttPrint"), Button).PerformClick())
                                      d.Close()
                                      Return True
                                  End Function)
        Using Answering(er)
            Key(f, "JZOK")
        End Using
        Assert.Equal(f.oXsUse.Guidstring, sId)
        Assert.Equal(sId & vbCrLf, sPrinted)
    End Sub

    ''' <summary>IC_CX, F1, the fill password and 20: a refused top-up shows why; a good one keeps the engine's message.</summary>
    <Fact>
    Public Sub IcTopUpKeepsTheEngineMessage()
        Dim f = NewForm()
        Dim sId As String = NewId()
        IcCard(f.oTill, sId, "vipIf_Cash=True", "Cash_data_Syje=50")
        Dim fill = {Answer("frmSeekICVip", Function(d)
                                               Raise(d, "OnKeyDown", New KeyEventArgs(Keys.F1))
                                               Return True
                                           End Function),
                    Answer("frmGetPassWord", Function(d)
                                                 Find(d, "textPassword").Text = "123456"
                                                 CType(Find(d, "buttYes"), Button).PerformClick()
                                                 Return True
                                             End Function),
                    Answer("frmSr", Function(d)
                                        Find(d, "textValue").Text = "20"
                                        Raise(Find(d, "labOk"), "OnClick", EventArgs.Empty)
                                        Return True
                                    End Function)}
        Using Answering(fill)
            Key(f, "IC_CX")
        End Using
        Assert.Equal("【" & sId & "】 在服务器上没有注册!!", f.LabDisplay.Text)
        Hq(f.oTill, "insert into card(id,mid,mc,syje) values(@p0,@p0,'王',50)", sId)
        Using Answering(fill)
            Key(f, "IC_CX")
        End Using
        Assert.Equal("充值成功!", f.LabDisplay.Text)
    End Sub

    ''' <summary>HY_DH with a card of 0 points: the refusal the engine raises with its box closed is shown.</summary>
    <Fact>
    Public Sub RedemptionRefusalIsShown()
        Dim f = NewForm()
        Dim sId = NewCard(f.oTill, "积分", "10", "1")
        Hq(f.oTill, "update card set jfds=0 where id=@p0", sId)
        Using Answering(Scan(sId))
            Key(f, "HY_DH")
        End Using
        Assert.Equal("兑换 此会员的积分是0!!", f.oView.ShowXx)
    End Sub

    ''' <summary>A card with 1 point per 10: F9's row shows the points and the hint; checkout adds the points
    ''' to the card, also with the preview off and no F9.</summary>
    <Fact>
    Public Sub MemberPointsAtSubtotalAndCheckout()
        Dim f = NewForm()
        Dim sId = NewCard(f.oTill, "积分", "10", "1")
        Key(f, "XS", A)
        Key(f, "XS", B)
        Using Answering(Scan(sId))
            Key(f, "HY_SK")
        End Using
        Key(f, "XJ")
        Dim oXj = f.oView.ISaleI.Items.OfType(Of MiraVan.SaleXj).Single
        Assert.Equal("小计: 16.0000 元[积分:1]", Find(oXj, "labXj").Text)
        Assert.Equal("VIP 您再消费4.00元,就可以积2.00分了", Find(oXj, "labJfTs").Text)
        Key(f, "XJJZ", "20")
        Key(f, "JZOK")
        Assert.Equal(101D, CDec(Hq(f.oTill, "select jfds from card where id=@p0", sId)))
        f.oTill.Para.VipUseJFTs.Value = False
        Key(f, "XS", A)
        Using Answering(Scan(sId))
            Key(f, "HY_SK")
        End Using
        Key(f, "XJJZ", "10")
        Key(f, "JZOK")
        Assert.Equal(102D, CDec(Hq(f.oTill, "select jfds from card where id=@p0", sId)))
    End Sub
End Class
