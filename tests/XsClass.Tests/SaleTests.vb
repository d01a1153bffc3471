Imports XsClass

Public Class SaleTests
    <Fact>
    Public Sub FirstSaleIsWrittenAndPrinted()
        Dim t = NewTill()
        AddGoods(t, "00000001", "6901234567892", "矿泉水", 2.5D)
        Assert.Equal("OK", Sell(t, "6901234567892"))
        Assert.Equal("OK", Sell(t, "00000001"))
        t.Sale.XsUse.Text = "10"
        t.Run("XJJZ")
        t.Run("JZOK")
        t.AccXs.SetMode(IAccSqliteInterFace.E_SetMode.Xs)
        Dim d = t.AccXs.GetDataTable("select * from xs", "xs")
        Assert.Equal(2, d.Rows.Count)
        Assert.Equal(5D, t.AccXs.GetDataTable("select sum(xsje) as s from xs", "x").Rows(0)("s"))
    End Sub
End Class
