Imports XsClass
Imports MicrocodeShared.MicrocodeStrIoClass

''' <summary>Session jobs: build, serial and date, quantity, totals, clear, logging, hold/recall, reports, sync flags. NowXs is set as the screen sets it on the chosen line.</summary>
Public Class SessionTests
    ''' <summary>
    ''' Path of the Sale.Ini one folder above the test binaries; tills write their serial there, so
    ''' tests that change it run through KeepSaleIni.
    ''' </summary>
    Private Shared ReadOnly SaleIni As String = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "Sale.Ini"))

    Private Shared Function Goods() As Pos.Till
        ' A fresh till with two goods: 00000001 at 2.50 and 00000002 at 4.00, whose prices the
        ' totals below are built on (3 × 2.50 = 7.50, 2.50 + 3.00 = 5.50).
        Dim t = NewTill()
        AddGoods(t, "00000001", "6901234567892", "矿泉水", 2.5D)
        AddGoods(t, "00000002", "6901234567908", "面包", 4D)
        Return t
    End Function

    Private Shared Function TempDir() As String
        ' A Guid-named folder is unique to each call, and it is created at once so the till can
        ' write into it.
        Dim s = IO.Path.Combine(IO.Path.GetTempPath(), "PosSession_" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(s)
        Return s
    End Function

    ''' <summary>Runs a test that writes the shared Sale.Ini, then puts the file back.</summary>
    Private Shared Sub KeepSaleIni(ByVal a As Action)
        NewTill() ' the first till puts Sale.Ini in place
        ' The text is read before the action runs, so the Finally puts it back even when an
        ' assertion inside fails.
        Dim sOld = IO.File.ReadAllText(SaleIni)
        Try
            a()
        Finally
            IO.File.WriteAllText(SaleIni, sOld)
        End Try
    End Sub

    ' A1
    <Fact>
    Public Sub UseTableCountsAnItemSoldByCodeAndByBarcode()
        Dim t = Goods()
        ' The same item is sold once by code and once by barcode; both land on the one UseTable
        ' row for 00000001, so oldsl is 2.
        Sell(t, "00000001")
        Sell(t, "6901234567892")
        Assert.Equal(2D, CDec(t.Sale.UseTable.Select("spno='00000001'")(0)("oldsl")))
    End Sub

    ' A2
    <Fact>
    Public Sub SerialIsPaddedAndCheckoutCountsOn()
        KeepSaleIni(Sub()
                        Dim t = NewTill()
                        Dim u = t.Sale.XsUse
                        ' The ini holds "00012"; LoadSale reads it and Lsh pads it to six digits,
                        ' and after LshWs is raised to 8 the same number shows as eight digits.
                        GetS.WIni(SaleIni, "PosPara", "lsh", "00012")
                        u.LoadSale()
                        Assert.Equal("000012", u.Lsh)
                        u.Para.LshWs.Value = "8"
                        Assert.Equal("00000012", u.Lsh)
                        Dim g = u.GuidString
                        ' Checkout moves the serial to 13 and makes a new GuidString, while the
                        ' ini keeps the number unpadded as "13".
                        u.SetJzOk()
                        Assert.Equal("00000013", u.Lsh)
                        Assert.NotEqual(g, u.GuidString)
                        Assert.Equal("13", GetS.RIni(SaleIni, "PosPara", "lsh", ""))
                    End Sub)
    End Sub

    ' A3: through the main window, as Ctrl+Shift+J runs it
    <Fact>
    Public Sub DayCloseStartsTheNextSaleOnTheNewDate()
        KeepSaleIni(Sub()
                        Using f As New Pos.MainForm(Goods().Acc.Path)
                            ' With the serial at 2, the day close on the typed date shows serial
                            ' 000001; the sale finished next is written under that date and
                            ' serial, and the ini still reads "2".
                            f.oXsUse.Lsh = "2"
                            f.TextInput.Text = "2026-12-20"
                            f.RunKey("QT_RJ")
                            Assert.StartsWith("结帐日期:2026-12-20", f.oRight.Controls.Find("labNy", True)(0).Text)
                            Assert.Equal("当前流水号:000001", f.oRight.Controls.Find("labLsh", True)(0).Text)
                            f.TextInput.Text = "00000001"
                            f.RunKey("XS")
                            f.RunKey("XJJZ")
                            f.RunKey("JZOK")
                            f.oTill.AccXs.SetMode(IAccSqliteInterFace.E_SetMode.Xs)
                            Dim d As DataTable = f.oTill.AccXs.GetDataTable("select ny, lsh from xs", "xs")
                            Assert.Equal({"2026-12-20", "000001"}, {d.Rows(0)("ny").ToString, d.Rows(0)("lsh").ToString})
                            Assert.Equal("2", GetS.RIni(SaleIni, "PosPara", "lsh", ""))
                        End Using
                    End Sub)
    End Sub

    ' A4
    <Fact>
    Public Sub QuantityIsUsedByTheNextItemOnly()
        Dim t = Goods()
        ' XSBZ takes the typed 3 as the quantity for the next sale only: the first line gets 3
        ' (7.50) and the second is back to 1.
        t.Sale.XsUse.Text = "3"
        t.Run("XSBZ")
        Assert.Equal("设置数量:3", t.Sale.XsUse.DisplayText)
        Sell(t, "00000001")
        Sell(t, "00000002")
        Assert.Equal(3D, t.Sale.XsItems(0).Xs.xssl.value)
        Assert.Equal(7.5D, t.Sale.XsItems(0).Xs.xsje.value)
        Assert.Equal(1D, t.Sale.XsItems(1).Xs.xssl.value)
    End Sub

    <Fact>
    Public Sub WrongQuantityFallsBackToOne()
        Dim t = NewTill()
        Dim u = t.Sale.XsUse
        ' Each case first sets 5, so the fall back to 1 shows as a change; a non-number, a
        ' negative, 100000 and thirty nines each leave their message and a quantity of 1.
        For Each c In New String()() {({"abc", "数量输入错误!!!设置为原数量:1.00"}), ({"-2", "设置为原数量:1.00"}), ({"100000", "销售数量不能大于99999!!重新设置为1.00"}), ({New String("9"c, 30), "销售数量不能大于99999!!重新设置为1.00"})}
            u.Text = "5"
            t.Run("XSBZ")
            u.Text = c(0)
            t.Run("XSBZ")
            Assert.Equal(c(1), u.DisplayText)
            Assert.Equal(1D, u.Xssl)
        Next
        ' 99999 is the highest quantity accepted.
        u.Text = "99999"
        t.Run("XSBZ")
        Assert.Equal(99999D, u.Xssl)
    End Sub

    ' A5
    <Fact>
    Public Sub TotalsFollowDiscountAndPayment()
        Dim t = Goods()
        Sell(t, "00000001")
        Sell(t, "00000002")
        t.Sale.NowXs = t.Sale.XsItems(1)
        t.Sale.XsUse.Text = "1"
        t.Run("ZKDP_DJE")
        t.Sale.XsUse.Text = "10"
        t.Run("XJJZ")
        Assert.Equal(5.5D, t.Sale.Hjje(XsSetInfo.HjMode.XS))
        Assert.Equal(-1D, t.Sale.Hjje(XsSetInfo.HjMode.ZK))
        Assert.Equal(10D, t.Sale.Hjje(XsSetInfo.HjMode.SK))
        Assert.Equal(4.5D, t.Sale.Hjje(XsSetInfo.HjMode.ZQ))
    End Sub

    ' A6
    <Fact>
    Public Sub ClearMeEmptiesTheSale()
        Dim t = Goods()
        Sell(t, "00000001")
        t.Sale.XsUse.Text = "10"
        t.Run("XJJZ")
        ' The payment puts the sale in JzMode; ClearMe empties lines, payments and UseTable and
        ' returns it to SaleMode.
        Assert.Equal(XsSetInfo.UiMode.JzMode, t.Sale.XsMode)
        t.Sale.ClearMe(True, True)
        Assert.Empty(t.Sale.XsItems)
        Assert.Empty(t.Sale.XsFkItems)
        Assert.Equal(0, t.Sale.UseTable.Rows.Count)
        Assert.Equal(XsSetInfo.UiMode.SaleMode, t.Sale.XsMode)
    End Sub

    ' A7
    <Fact>
    Public Sub ErrorsAndListEntriesAreLogged()
        Dim sDay = Format(Date.Now, "yyyyMMdd")
        Dim sDir = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Log", sDay)
        ' Added returns only the bytes the action appends to a log file: the length before (0 when
        ' the file is missing) is skipped and the rest decoded with the default encoding.
        Dim Added = Function(sFile As String, a As Action) As String
                        Dim f = IO.Path.Combine(sDir, sFile)
                        Dim n = If(IO.File.Exists(f), IO.File.ReadAllBytes(f).Length, 0)
                        a()
                        Dim b = If(IO.File.Exists(f), IO.File.ReadAllBytes(f), New Byte() {})
                        Return Text.Encoding.Default.GetString(b, n, b.Length - n)
                    End Function
        Dim s = Added(sDay & ".Log", Sub() XsSetInfo.WriteError(New Exception("磁盘已满"), "SessionTests"))
        Assert.Contains("SessionTests", s)
        Assert.Contains("[1级错误描述]磁盘已满", s)
        ' "..." is written to the list log with a colon before it, while "SessionTests" adds
        ' nothing there.
        Assert.Contains(":...", Added(sDay & "_List.Log", Sub() XsSetInfo.WriteString("...")))
        Assert.Equal("", Added(sDay & "_List.Log", Sub() XsSetInfo.WriteString("SessionTests")))
    End Sub

    ' H7 (and the line states and LyClass written through Sale.vb / LyClass.vb)
    <Fact>
    Public Sub HeldSaleIsRecalledWithItsStates()
        Dim t = Goods()
        ' Held sales go to a temporary folder, which must hold no .Ini once the sale is recalled.
        t.Para.XsDataPath = TempDir()
        Sell(t, "00000001")
        Sell(t, "00000002")
        t.Sale.NowXs = t.Sale.XsItems(1)
        t.Sale.XsUse.Text = "1"
        t.Run("ZKDP_DJE")
        t.Run("QT_GD")
        Assert.Empty(t.Sale.XsItems)
        t.Run("QT_QD")
        Assert.Equal({"00000001", "00000002"}, t.Sale.XsItems.Select(Function(x) CStr(x.Xs.spno.value)))
        ' The recalled line keeps its 1.00 discount: 4.00 - 1.00 = 3.00, with its single DPJEZK
        ' state of -1.
        Assert.Equal(3D, t.Sale.XsItems(1).Xs.xsje.value)
        Dim st = t.Sale.XsItems(1).State.M_State.Single
        Assert.Equal(XsItemState.DPJEZK, st.Id)
        Assert.Equal(-1D, st.Value)
        Assert.Empty(IO.Directory.GetFiles(t.Para.XsDataPath, "*.Ini", IO.SearchOption.AllDirectories))
    End Sub

    ' H9
    <Fact>
    Public Sub ReportKeyRaisesTheTypedId()
        Dim t = NewTill()
        Dim got As New List(Of String)
        AddHandler t.Sale.E_DoReports, Sub(s) got.Add(s)
        ' QT_BB with nothing typed raises no report; with R07 typed it raises R07 once and clears
        ' the input.
        t.Run("QT_BB")
        t.Sale.XsUse.Text = "R07"
        t.Run("QT_BB")
        Assert.Equal({"R07"}, got)
        Assert.Equal("", t.Sale.XsUse.Text)
    End Sub

    ' D7 joined: a finished sale counts itself; the hold key stops at the hold count (a count of 0 is taken as 1)
    <Fact>
    Public Sub FinishedSaleIsCountedAndHoldsStopAtTheHoldCount()
        Dim t = Goods()
        t.Para.WcfSetupPath = TempDir()
        t.Para.XsDataPath = TempDir()
        Dim f = IO.Path.Combine(t.Para.WcfSetupPath, "DataChanged.Ini")
        ' A hold count of 0 is taken as 1, so the second hold is refused and its line stays on the
        ' sale, which is then finished and counted in DataChanged.Ini with canSend set.
        GetS.WIni(IO.Path.Combine(t.Para.WcfSetupPath, "parasetup.Ini"), "xsgz", "count", "0")
        Sell(t, "00000001")
        t.Run("QT_GD")
        Sell(t, "00000002")
        t.Run("QT_GD")
        Assert.Equal("挂单已经有【1】单,不能再挂单!!请先取单", t.Sale.XsUse.DisplayText)
        Assert.Equal(1, t.Sale.XsItems.Count)
        t.Run("XJJZ")
        t.Run("JZOK")
        Assert.Equal("1", GetS.RIni(f, "Count", "Xs", ""))
        Assert.Equal("True", GetS.RIni(f, "Send", "canSend", ""))
    End Sub
End Class
