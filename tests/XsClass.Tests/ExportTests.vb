Imports XsClass

Public Class ExportTests
    ''' <summary>H8: the export key writes the sale as XML in the program folder and LoadCx reads the same lines back.</summary>
    <Fact>
    Public Sub ExportedSaleLoadsBackWithItsLines()
        Dim t = NewTill()
        AddGoods(t, "00000001", "6901234567892", "矿泉水", 2.5D)
        AddGoods(t, "00000002", "6901234567809", "面包", 4D)
        Assert.Equal("OK", Sell(t, "00000001"))
        Assert.Equal("OK", Sell(t, "00000002"))
        t.Run("QT_DC")
        Dim sFile = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, t.Sale.oId & ".xml")
        Dim o = t.Sale.LoadCx(sFile)
        Assert.Equal({"00000001", "00000002"}, o.XsItems.Select(Function(x) CStr(x.Xs.spno.value)))
        Assert.Equal({2.5D, 4D}, o.XsItems.Select(Function(x) CDec(x.Xs.xsje.value)))
    End Sub
End Class
