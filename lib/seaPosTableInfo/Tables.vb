''' <summary>Row of the sales-line table xs (also subtotal-discount rows bz=XJZK and IC top-ups bz=FILL).</summary>
Public Class xsInfo
    Inherits TableInfoBase
    ''' <summary>
    ''' Each column is an InfoBase object, not a raw value, and its stored value is read through the
    ''' value member, as getOldJe does. Converting it with CDec, as getOldJe does, throws
    ''' InvalidCastException when the value is text that is not a number. Amount columns must
    ''' therefore hold numeric values before getOldJe runs.
    ''' </summary>
    Public Property onlyid As InfoBase
    Public Property sc As InfoBase
    Public Property ny As InfoBase
    Public Property jqh As InfoBase
    Public Property sky As InfoBase
    Public Property lsh As InfoBase
    Public Property xh As InfoBase
    Public Property ctime As InfoBase
    Public Property chgdate As InfoBase
    Public Property chgtime As InfoBase
    Public Property ym As InfoBase
    Public Property yy As InfoBase
    Public Property fph As InfoBase
    Public Property vip As InfoBase
    Public Property vipsx As InfoBase
    Public Property wl As InfoBase
    Public Property bz As InfoBase
    Public Property spno As InfoBase
    Public Property tm As InfoBase
    Public Property mc As InfoBase
    Public Property longmc As InfoBase
    Public Property spgg As InfoBase
    Public Property dw As InfoBase
    Public Property flno As InfoBase
    Public Property gz As InfoBase
    Public Property mrcs As InfoBase
    Public Property lcid As InfoBase
    Public Property bmid As InfoBase
    Public Property bf As InfoBase
    Public Property spsx As InfoBase
    Public Property spzbj As InfoBase
    Public Property cd As InfoBase
    Public Property pp As InfoBase
    Public Property bzbz1 As InfoBase
    Public Property bzbz2 As InfoBase
    Public Property ifdel As InfoBase
    Public Property ifkd As InfoBase
    Public Property ifzy As InfoBase
    Public Property ifsx As InfoBase
    Public Property ifzz As InfoBase
    Public Property ifyc As InfoBase
    Public Property zksm As InfoBase
    Public Property dcsm1 As InfoBase
    Public Property dcsm2 As InfoBase
    Public Property other1 As InfoBase
    ''' <summary>
    ''' The twenty columns from here to dcje1 are, in this exact order, the names listed in the
    ''' constructor. No column declared above this line appears in that list, so a new column placed
    ''' in this block is not covered by the list until it is added there too.
    ''' </summary>
    Public Property xssl As InfoBase
    Public Property xsdj As InfoBase
    Public Property zkje As InfoBase
    Public Property xsje As InfoBase
    Public Property jhj As InfoBase
    Public Property dxj As InfoBase
    Public Property pfj As InfoBase
    Public Property lsj As InfoBase
    Public Property hyj As InfoBase
    Public Property hcj As InfoBase
    Public Property pjjhj As InfoBase
    Public Property tbcb As InfoBase
    Public Property sl As InfoBase
    Public Property kcsl As InfoBase
    Public Property dssl As InfoBase
    Public Property kdl As InfoBase
    Public Property fdl As InfoBase
    Public Property fdje As InfoBase
    Public Property tcl As InfoBase
    Public Property dcje1 As InfoBase

    ''' <summary>
    ''' Passes the table name xs and a comma-separated list, without spaces, of the last twenty
    ''' columns. The names are plain strings that the compiler does not check, so renaming a
    ''' property without editing this string leaves the two out of step.
    ''' </summary>
    Public Sub New()
        MyBase.New("xs", "xssl,xsdj,zkje,xsje,jhj,dxj,pfj,lsj,hyj,hcj,pjjhj,tbcb,sl,kcsl,dssl,kdl,fdl,fdje,tcl,dcje1")
    End Sub

    ''' <summary>Raised when a column value is set (the sale screen redraws the line).</summary>
    Public Event ValueChanged(ByVal sFieldName As String, ByVal oValue As Object)
    ''' <summary>
    ''' Overrides the base hook so that a changed column of a sale line surfaces as the public
    ''' ValueChanged event, carrying the column name and the new value. xsInfo is the only class
    ''' here that overrides it, so the other row types raise no event. RaiseEvent calls every
    ''' handler synchronously on the calling thread and does nothing when no handler is attached.
    ''' </summary>
    Protected Friend Overrides Sub OnValueChanged(ByVal sName As String, ByVal oValue As Object)
        RaiseEvent ValueChanged(sName, oValue)
    End Sub
    ''' <summary>Amount of the line before its discount: xsje - zkje (zkje holds discounts as negative amounts).</summary>
    Public Function getOldJe() As String
        ' Subtracts zkje from xsje and formats the result with two decimals in the current
        ' culture. With xsje 90 and zkje -10 it gives 90 - (-10) = 100.00, and with zkje 0 it
        ' returns xsje unchanged. A zkje of 2.5 would lower the result rather than raise it. The
        ' answer is a string, so a caller that sums amounts must convert it back.
        Return (CDec(xsje.value) - CDec(zkje.value)).ToString("0.00")
    End Function
End Class

''' <summary>Row of the payment-line table xsfk (one per tender).</summary>
Public Class xsfkInfo
    Inherits TableInfoBase
    ''' <summary>
    ''' The first six columns, onlyid to lsh, have the same names in the same order as the first six
    ''' columns of xsInfo.
    ''' </summary>
    Public Property onlyid As InfoBase
    Public Property sc As InfoBase
    Public Property ny As InfoBase
    Public Property jqh As InfoBase
    Public Property sky As InfoBase
    Public Property lsh As InfoBase
    Public Property ctime As InfoBase
    Public Property chgdate As InfoBase
    Public Property chgtime As InfoBase
    Public Property ym As InfoBase
    Public Property yy As InfoBase
    Public Property fkid As InfoBase
    Public Property fkfs As InfoBase
    Public Property fkxx As InfoBase
    Public Property vip As InfoBase
    Public Property vipsx As InfoBase
    ''' <summary>
    ''' out_trade_no and trade_no have the same names as the fields of AliPayResponse. backjeonlyid
    ''' differs from AliPayReturn._BackJeOnlyid only in case and the leading underscore.
    ''' </summary>
    Public Property out_trade_no As InfoBase
    Public Property trade_no As InfoBase
    Public Property payer As InfoBase
    Public Property backjeonlyid As InfoBase
    Public Property fkje As InfoBase
    Public Property zqje As InfoBase
    Public Property otherj3 As InfoBase

    ''' <summary>
    ''' Only the last three columns, fkje, zqje and otherj3, are named in the list; the
    ''' payment-identifier columns are not.
    ''' </summary>
    Public Sub New()
        MyBase.New("xsfk", "fkje,zqje,otherj3")
    End Sub
End Class

''' <summary>Row of the product master sc0 (zsp0 has the same shape).</summary>
Public Class sc0Info
    Inherits TableInfoBase
    Public Property no1 As InfoBase
    Public Property spno As InfoBase
    Public Property dm As InfoBase
    Public Property flno As InfoBase
    Public Property flno2 As InfoBase
    Public Property mc As InfoBase
    Public Property longmc As InfoBase
    Public Property spgg As InfoBase
    Public Property dw As InfoBase
    Public Property bz As InfoBase
    Public Property bzdw As InfoBase
    Public Property bzq As InfoBase
    Public Property mrcs As InfoBase
    Public Property lcid As InfoBase
    Public Property bmid As InfoBase
    Public Property gz As InfoBase
    Public Property cd As InfoBase
    Public Property pp As InfoBase
    Public Property spsx As InfoBase
    Public Property spzbj As InfoBase
    Public Property bz1 As InfoBase
    Public Property bz2 As InfoBase
    Public Property bzbz1 As InfoBase
    Public Property bzbz2 As InfoBase
    Public Property onlyid As InfoBase
    Public Property chgmode As InfoBase
    Public Property chgdate As InfoBase
    Public Property chgtime As InfoBase
    Public Property firstxs As InfoBase
    Public Property prevxs As InfoBase
    Public Property lastxs As InfoBase
    Public Property firstjh As InfoBase
    Public Property prevjh As InfoBase
    Public Property lastjh As InfoBase
    Public Property ifly As InfoBase
    Public Property iftj As InfoBase
    Public Property ifth As InfoBase
    Public Property ifcx As InfoBase
    Public Property ifhzxs As InfoBase
    Public Property ifkd As InfoBase
    Public Property ifdcdz As InfoBase
    Public Property ifjczk As InfoBase
    Public Property ifxs As InfoBase
    Public Property ifzy As InfoBase
    Public Property ifsx As InfoBase
    Public Property ifzz As InfoBase
    Public Property ifyc As InfoBase
    Public Property ifxjkxs As InfoBase
    Public Property ifjf As InfoBase
    Public Property ifcxjf As InfoBase
    Public Property ifdb As InfoBase
    Public Property ifdbcx As InfoBase
    Public Property ifjjcx As InfoBase
    Public Property ifdjw As InfoBase
    Public Property ifdel As InfoBase
    Public Property ifdz As InfoBase
    Public Property ifzs As InfoBase
    Public Property ifglkc As InfoBase
    Public Property ifdsljj As InfoBase
    Public Property ifjexs As InfoBase
    Public Property ifzdje As InfoBase
    Public Property ifzdjg As InfoBase
    Public Property ifycl As InfoBase
    Public Property iftt As InfoBase
    ''' <summary>
    ''' The fifty-one columns from jhj to tcl are exactly the names passed in the constructor, in
    ''' the same order. The flag columns ifly through iftt, and everything declared before them, are
    ''' left out of that list.
    ''' </summary>
    Public Property jhj As InfoBase
    Public Property dxj As InfoBase
    Public Property pfj As InfoBase
    Public Property lsj As InfoBase
    Public Property hyj As InfoBase
    Public Property hcj As InfoBase
    Public Property psj As InfoBase
    Public Property js As InfoBase
    Public Property maxkc As InfoBase
    Public Property minkc As InfoBase
    Public Property maxdssl As InfoBase
    Public Property mindssl As InfoBase
    Public Property maxkcsl As InfoBase
    Public Property minkcsl As InfoBase
    Public Property sl As InfoBase
    Public Property kcsl As InfoBase
    Public Property dssl As InfoBase
    Public Property jxsl As InfoBase
    Public Property kcjx As InfoBase
    Public Property bf As InfoBase
    Public Property sl1 As InfoBase
    Public Property dj1 As InfoBase
    Public Property sl2 As InfoBase
    Public Property dj2 As InfoBase
    Public Property sl3 As InfoBase
    Public Property dj3 As InfoBase
    Public Property jxxs As InfoBase
    Public Property jxth As InfoBase
    Public Property thzs As InfoBase
    Public Property kdl As InfoBase
    Public Property zkc As InfoBase
    Public Property jjldq As InfoBase
    Public Property mlldq As InfoBase
    Public Property jjlpj As InfoBase
    Public Property mllpj As InfoBase
    Public Property jjltb As InfoBase
    Public Property mlltb As InfoBase
    Public Property pjjhj As InfoBase
    Public Property tbcb As InfoBase
    Public Property maxjhj As InfoBase
    Public Property minjhj As InfoBase
    Public Property maxlsj As InfoBase
    Public Property minlsj As InfoBase
    Public Property maxhyj As InfoBase
    Public Property minhyj As InfoBase
    Public Property je1 As InfoBase
    Public Property je2 As InfoBase
    Public Property zkccb As InfoBase
    Public Property fdl As InfoBase
    Public Property fdje As InfoBase
    Public Property tcl As InfoBase

    ''' <summary>
    ''' The table name is fixed as sc0, and this class has no constructor that takes another name,
    ''' so every row built through New names sc0.
    ''' </summary>
    Public Sub New()
        MyBase.New("sc0", "jhj,dxj,pfj,lsj,hyj,hcj,psj,js,maxkc,minkc,maxdssl,mindssl,maxkcsl,minkcsl,sl,kcsl,dssl,jxsl,kcjx,bf,sl1,dj1,sl2,dj2,sl3,dj3,jxxs,jxth,thzs,kdl,zkc,jjldq,mlldq,jjlpj,mllpj,jjltb,mlltb,pjjhj,tbcb,maxjhj,minjhj,maxlsj,minlsj,maxhyj,minhyj,je1,je2,zkccb,fdl,fdje,tcl")
    End Sub
End Class

''' <summary>Row of table xsstate: one promotion/discount state of a sale line (parentonlyid = xs.onlyid).</summary>
Public Class xsstateInfo
    Inherits TableInfoBase
    Public Property onlyid As InfoBase
    Public Property parentonlyid As InfoBase
    Public Property ny As InfoBase
    Public Property sc As InfoBase
    Public Property skj As InfoBase
    Public Property sky As InfoBase
    Public Property lsh As InfoBase
    Public Property id As InfoBase
    Public Property ms As InfoBase
    Public Property xpms As InfoBase
    Public Property indexid As InfoBase
    Public Property cxmode As InfoBase
    Public Property cxlx As InfoBase
    Public Property chgmode As InfoBase
    Public Property chgdate As InfoBase
    Public Property chgtime As InfoBase
    Public Property other2 As InfoBase
    Public Property globalcx As InfoBase
    Public Property cxjustshow As InfoBase
    Public Property cxjustshowtext As InfoBase
    Public Property xpointindex As InfoBase
    Public Property ifonly As InfoBase
    Public Property ifallonly As InfoBase
    Public Property showtext As InfoBase
    ''' <summary>
    ''' The twelve columns from addmoney to newsl are the names in the constructor list, in this
    ''' order; nothing declared earlier is in it.
    ''' </summary>
    Public Property addmoney As InfoBase
    Public Property xpointsl As InfoBase
    Public Property usesl As InfoBase
    Public Property zkl As InfoBase
    Public Property oldlsj As InfoBase
    Public Property newlsj As InfoBase
    Public Property oldje As InfoBase
    Public Property newje As InfoBase
    ''' <summary>
    ''' The brackets only escape the identifier in Visual Basic. The property's name is value, which
    ''' is how the constructor list spells it, so the two still match.
    ''' </summary>
    Public Property [value] As InfoBase
    Public Property newvalue As InfoBase
    Public Property oldsl As InfoBase
    Public Property newsl As InfoBase

    Public Sub New()
        MyBase.New("xsstate", "addmoney,xpointsl,usesl,zkl,oldlsj,newlsj,oldje,newje,value,newvalue,oldsl,newsl")
    End Sub
End Class

''' <summary>Header row of an item promotion (table cst0): condition items spz (comma list of item codes), cxsl units of each per promotion, gift groups in cst1 (cst1.id = id).</summary>
Public Class cst0Info
    Inherits TableInfoBase
    Public Property id As InfoBase
    Public Property subject As InfoBase
    Public Property cxmode As InfoBase
    Public Property no1 As InfoBase
    Public Property ny1 As InfoBase
    Public Property ny2 As InfoBase
    Public Property time1 As InfoBase
    Public Property time2 As InfoBase
    ''' <summary>
    ''' Holds the comma list as one string. StringHelper.InList can test a code against it: it
    ''' splits on the given separator, trims each item and ignores case. So InList("A01, a02",
    ''' "A02", ",") is True, while InList("A01,A02", "A0", ",") is False.
    ''' </summary>
    Public Property spz As InfoBase
    Public Property tjtype As InfoBase
    Public Property isonce As InfoBase
    Public Property repeat As InfoBase
    Public Property guid As InfoBase
    Public Property chgdate As InfoBase
    Public Property chgtime As InfoBase
    ''' <summary>
    ''' cxsl, je, dj, selectrow and selectspz, the last five columns, are the ones named in the
    ''' constructor list.
    ''' </summary>
    Public Property cxsl As InfoBase
    Public Property je As InfoBase
    Public Property dj As InfoBase
    Public Property selectrow As InfoBase
    Public Property selectspz As InfoBase

    Public Sub New()
        MyBase.New("cst0", "cxsl,je,dj,selectrow,selectspz")
    End Sub
End Class

''' <summary>Gift / choice group of an item promotion (table cst1, id = cst0.id): spz = comma list of item codes, cxsl units per pick, je = price (added money), selectnum = picks allowed.</summary>
Public Class cst1Info
    Inherits TableInfoBase
    Public Property id As InfoBase
    Public Property typename As InfoBase
    Public Property spz As InfoBase
    Public Property isonce As InfoBase
    Public Property ifmustselect As InfoBase
    Public Property other1 As InfoBase
    ''' <summary>
    ''' cxsl, je and selectnum are the last three columns and the only ones in the list; the flags
    ''' isonce and ifmustselect are not.
    ''' </summary>
    Public Property cxsl As InfoBase
    Public Property je As InfoBase
    Public Property selectnum As InfoBase

    Public Sub New()
        MyBase.New("cst1", "cxsl,je,selectnum")
    End Sub
End Class

''' <summary>Header row of a whole-sale promotion (table csta0).</summary>
Public Class csta0Info
    Inherits TableInfoBase
    ''' <summary>
    ''' Shares its first ten columns, in order, with cst0Info. It has tabletype where cst0Info has
    ''' isonce, and it lacks cxsl, selectspz, chgdate and chgtime, so code moved from one header
    ''' type to the other cannot read those columns.
    ''' </summary>
    Public Property id As InfoBase
    Public Property subject As InfoBase
    Public Property cxmode As InfoBase
    Public Property no1 As InfoBase
    Public Property ny1 As InfoBase
    Public Property ny2 As InfoBase
    Public Property time1 As InfoBase
    Public Property time2 As InfoBase
    Public Property spz As InfoBase
    Public Property tjtype As InfoBase
    Public Property tabletype As InfoBase
    Public Property repeat As InfoBase
    Public Property guid As InfoBase
    Public Property je As InfoBase
    Public Property dj As InfoBase
    Public Property selectrow As InfoBase

    ''' <summary>
    ''' Lists je, dj and selectrow, the last three columns; cxsl is absent because this type has no
    ''' such column.
    ''' </summary>
    Public Sub New()
        MyBase.New("csta0", "je,dj,selectrow")
    End Sub
End Class

''' <summary>Detail row of a whole-sale promotion (table csta1, id = csta0.id).</summary>
Public Class csta1Info
    Inherits TableInfoBase
    ''' <summary>
    ''' Compared with cst1Info it adds idsp and lw and has no cxsl. Its constructor list therefore
    ''' holds only je and selectnum, while cst1Info's also names cxsl.
    ''' </summary>
    Public Property id As InfoBase
    Public Property typename As InfoBase
    Public Property idsp As InfoBase
    Public Property lw As InfoBase
    Public Property spz As InfoBase
    Public Property isonce As InfoBase
    Public Property ifmustselect As InfoBase
    Public Property other1 As InfoBase
    Public Property je As InfoBase
    Public Property selectnum As InfoBase

    Public Sub New()
        MyBase.New("csta1", "je,selectnum")
    End Sub
End Class
