' Turns scanned text into a product row and a sale line, and recomputes a sale line's price-change
' states. GetSp sends weighing-scale barcodes (found by CheckIfTmc) to ScanTmc and all other text
' to ScanSp. Both query Acc in Smartcp mode against the table named by XsUse.Para.SpTableName,
' filtered by the store number Scno, and report a miss through XsUse.DisplayText and the ShowMust
' event. SetXsInfo then fills an xsInfo from the product info, prices it, stamps it with session
' values from XsUse and records the quantity through AddUseSl. SetXsMState attaches a new state to
' an item, and RebuildMState replays an item's stored states through ReSetState in list order.
Imports MicrocodeShared.MicrocodeStrIoClass
Imports DbFactory
Imports System.Windows.Forms
Imports seaPosTableInfo
Imports VipTableInfo
Partial Public Class XsSetInfo
    Implements IDisposable

    ''' <summary>
    ''' Returns Nothing on a miss; otherwise a GetSpClass whose dRow is a product row, plus alias
    ''' data when the match came through tmz.
    ''' </summary>
    Private Function ScanSp(ByVal sText As String) As GetSpClass
        Dim oGetSp As New GetSpClass
        Dim sSql As String = ""
        Dim oDs As DataSet
        Dim nBh As String = ""
        ' The padded code is used only by the last query, which looks for an exact spno match.
        nBh = GetS.AutoBh(sText, "0", P_spnoLen)
        ' Values are concatenated into the SQL text, so single quotes are doubled to keep each
        ' literal closed.
        Dim sSqlText As String = Replace(sText, "'", "''")
        Dim sSqlBh As String = Replace(nBh, "'", "''")
        ' The mode is set before meType is read, so the dialect check below sees the Smartcp
        ' connection.
        Acc.SetMode(IAccSqliteInterFace.E_SetMode.Smartcp)
        ' SQLite takes "limit 0,1"; the other branch uses "top 1". Both build the same five
        ' statements, separated by semicolons.
        If Acc.meType = DbFactory.DbFactory.DbType.Sqlite Then
            sSql = "select  sc from sky where sc='!@#!' limit 0,1;"
            sSql += "select * from {0} where bz='" & sSqlText & "' and no1='" & XsUse.Para.Scno.Value & "' limit 0,1;"
            sSql += "select  * from tmz where bz='" & sSqlText & "' limit 0,1;"
            sSql += "select  * from {0} where spno=(select  spno from tmz where bz='" & sSqlText & "' limit 0,1 ) and no1='" & XsUse.Para.Scno.Value & "' limit 0,1;"
            sSql += "select   * from {0} where spno='" & sSqlBh & "' and no1='" & XsUse.Para.Scno.Value & "' limit 0,1"
        Else
            sSql = "select top 1 sc from sky where sc='!@#!';"
            sSql += "select Top 1 * from {0} where bz='" & sSqlText & "' and no1='" & XsUse.Para.Scno.Value & "';"
            sSql += "select top 1 * from tmz where bz='" & sSqlText & "';"
            sSql += "select top 1 * from {0} where spno=(select top 1 spno from tmz where bz='" & sSqlText & "') and no1='" & XsUse.Para.Scno.Value & "';"
            sSql += "select top 1 * from {0} where spno='" & sSqlBh & "' and no1='" & XsUse.Para.Scno.Value & "'"
        End If
        ' {0} in every statement becomes the product table name. The scanned text is already
        ' embedded in sSql at this point.
        sSql = String.Format(sSql, XsUse.Para.SpTableName)
        ' The names are given to the result sets in statement order: Sky, bz (match on bz), tmz
        ' (alias row), tmzspno (product found through the alias) and spno (match on padded code).
        oDs = Acc.getDataSet(sSql, New String() {"Sky", "bz", "tmz", "tmzspno", "spno"})

        ' A miss needs all three product lookups to be empty; a tmz row alone without a product
        ' does not count as found.
        If oDs.Tables("bz").Rows.Count <= 0 And oDs.Tables("tmzspno").Rows.Count <= 0 And oDs.Tables("spno").Rows.Count <= 0 Then
            oDs.Dispose()
            XsUse.DisplayText = "无法找到商品信息->" & sText
            RaiseEvent ShowMust("无法找到商品信息->" & sText)
            oGetSp = Nothing
            Return Nothing
        End If
        ' The table lookup by name is case-insensitive, so "BZ" finds "bz". Matches are tried in
        ' priority order: bz, then spno, then the tmz alias.
        If oDs.Tables("BZ").Rows.Count > 0 Then
            oGetSp.dRow = oDs.Tables("bz").Rows(0)
            oDs.Dispose()
            Return oGetSp
        End If
        If oDs.Tables("spno").Rows.Count > 0 Then
            oGetSp.dRow = oDs.Tables("spno").Rows(0)
            oDs.Dispose()
            Return oGetSp
        End If

        ' An alias hit fills the alias fields and uses the alias's name, spec and unit in place of
        ' the product's.
        If oDs.Tables("tmz").Rows.Count > 0 Then
            oGetSp.nDySl = Val(oDs.Tables("tmz").Rows(0).Item("dysl").ToString)
            oGetSp.nYh = Val(oDs.Tables("tmz").Rows(0).Item("Yhje").ToString)
            oGetSp.Tmz = True
            oGetSp.tmz_mc = oDs.Tables("tmz").Rows(0).Item("ms").ToString
            oGetSp.tmz_spgg = oDs.Tables("tmz").Rows(0).Item("spgg").ToString
            oGetSp.tmz_dw = oDs.Tables("tmz").Rows(0).Item("dw").ToString
            ' nYh is the alias's Yhje plus the product row's sl1. For example, Yhje 2 and sl1 0.5
            ' give 2.5.
            oGetSp.nYh += Val(oDs.Tables("tmzspno").Rows(0).Item("sl1").ToString)
            oGetSp.dRow = oDs.Tables("tmzspno").Rows(0)
            oDs.Dispose()
            Return oGetSp
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' Reads a scale barcode: the product code and the price are both cut from fixed positions in
    ''' the text, and the quantity is derived from the price.
    ''' </summary>
    Private Function ScanTmc(ByVal sText As String) As GetSpClass
        Dim oGetSp As New GetSpClass
        Dim SpNo As String = ""
        Dim oDt As DataTable
        Dim nLsj As Decimal = 0
        Acc.SetMode(IAccSqliteInterFace.E_SetMode.Smartcp)
        oGetSp.TmC = True
        ' Tend is passed as the length argument of Mid, not as an end position. With Tstart 3 and
        ' Tend 5, characters 3 to 7 are taken.
        SpNo = Mid(sText, Val(XsUse.Para.Tstart.Value), Val(XsUse.Para.Tend.Value))
        ' The code is padded to a fixed width of 8, unlike ScanSp, which uses P_spnoLen.
        SpNo = GetS.AutoBh(SpNo, "0", 8)
        Dim sSql As String = ""
        Dim sSqlSpNo As String = Replace(SpNo, "'", "''")
        If Acc.meType = DbFactory.DbFactory.DbType.Sqlite Then
            sSql = "select * from {0} where spno='" & sSqlSpNo & "' and no1='" & XsUse.Para.Scno.Value & "' Limit 0,1"
        Else
            sSql = "select top 1 * from {0} where spno='" & sSqlSpNo & "' and no1='" & XsUse.Para.Scno.Value & "'"
        End If
        sSql = String.Format(sSql, XsUse.Para.SpTableName)
        oDt = Acc.GetDataTable(sSql, "Table")
        If oDt.Rows.Count <= 0 Then
            oDt.Dispose()
            XsUse.DisplayText = "无法找到商品信息->" & SpNo
            RaiseEvent ShowMust("无法找到商品信息->" & SpNo)
            oGetSp = Nothing
            Return Nothing
        End If
        ' The retail price is checked before the division below; a zero price stops the scan with
        ' a message.
        nLsj = GetS.CNT(oDt.Rows(0).Item("lsj"))
        If nLsj = 0 Then
            oDt.Dispose()
            XsUse.DisplayText = "零售价为【0】无法计算条码秤条码的称重量!!"
            RaiseEvent ShowMust("零售价为【0】无法计算条码秤条码的称重量!!")
            oGetSp = Nothing
            Return Nothing
        End If
        ' The price digits are read as hundredths. For example, "01250" gives 12.50.
        oGetSp.nXsje = Val(Mid(sText, Val(XsUse.Para.Tjstart.Value), Val(XsUse.Para.Tjend.Value))) / 100
        ' Quantity is the price divided by the retail price, kept to three decimals. With a price
        ' of 12.50 and lsj of 5.00, the quantity is 2.500.
        oGetSp.nXssl = Format(oGetSp.nXsje / nLsj, "######0.000")
        oGetSp.dRow = oDt.Rows(0)
        Return oGetSp
    End Function
    ''' <summary>
    ''' CheckIfTmc decides the path; both paths return Nothing when the product is not found.
    ''' </summary>
    Private Function GetSp(ByVal stext As String) As GetSpClass
        If CheckIfTmc(stext) = False Then
            Return ScanSp(stext)
        Else
            Return ScanTmc(stext)
        End If
    End Function
    Private Sub AddSpToShow(ByVal dRow As DataRow)

    End Sub
    ''' <summary>
    ''' Text counts as a scale code only if its length equals Tlen and it starts with Tsign. For
    ''' example, with Tlen 13 and Tsign "2", any 13-character text starting with "2" matches. If
    ''' neither test returns, VB returns the default False.
    ''' </summary>
    Private Function CheckIfTmc(ByVal sText As String) As Boolean
        If sText.Length <> Val(XsUse.Para.Tlen.Value) Then
            Return False
        End If
        Dim sSxs As String = XsUse.Para.Tsign.Value
        If Mid(sText, 1, sSxs.Length) = sSxs Then
            Return True
        End If
    End Function

    ''' <summary>
    ''' Fills oXsInfo for a newly scanned line. The amount comes from the scale price, from price ×
    ''' quantity + discount, or from osetValue.nJe when that is not -1.
    ''' </summary>
    Private Sub SetXsInfo(ByVal sXsBz As String, ByRef oXsInfo As xsInfo, ByVal oSc0Info As sc0Info, ByVal ogetSp As GetSpClass, ByVal osetValue As DZCdata)
        XjOk = False
        CopySpxxToXs(oXsInfo, oSc0Info)
        oXsInfo.tm.value = oSc0Info.bz.value
        oXsInfo.bz.value = sXsBz
        ' The quantity comes from the session value XsUse.Xssl, not from ogetSp.
        oXsInfo.xssl.value = XsUse.Xssl
        oXsInfo.tm.value = oSc0Info.bz.value
        oXsInfo.xsdj.value = oSc0Info.lsj.value
        Dim nXsje As Decimal = 0
        If ogetSp IsNot Nothing Then
            If ogetSp.TmC = True Then
                ' For a scale line, the amount is the price read from the barcode, so the derived
                ' weight does not affect it.
                nXsje = ogetSp.nXsje
                nXsje = Math.Round(nXsje, 2, MidpointRounding.AwayFromZero)
                oXsInfo.xsje.value = nXsje
            Else
                ' Example: xsdj 10 × xssl 2 + zkje -1.5 gives 18.5. AwayFromZero rounding turns
                ' 2.345 into 2.35.
                nXsje = oXsInfo.xsdj.value * oXsInfo.xssl.value + oXsInfo.zkje.value
                nXsje = Math.Round(nXsje, 2, MidpointRounding.AwayFromZero)
                oXsInfo.xsje.value = nXsje
            End If
        Else
            nXsje = oXsInfo.xsdj.value * oXsInfo.xssl.value + oXsInfo.zkje.value
            nXsje = Math.Round(nXsje, 2, MidpointRounding.AwayFromZero)
            oXsInfo.xsje.value = nXsje
        End If
        If osetValue IsNot Nothing Then
            ' -1 means no override; any other value replaces the computed amount.
            If osetValue.nJe <> -1 Then
                oXsInfo.xsje.value = osetValue.nJe
            Else
            End If
        End If
        Dim thisDate As Date = Date.Now
        Try
            thisDate = Date.Parse(XsUse.Ny)
        Catch ex As Exception
            thisDate = Date.Now
        End Try
        ' ym and yy are the first six and first four characters of Ny after dashes are removed.
        oXsInfo.ym.value = Mid(Replace(XsUse.Ny, "-", ""), 1, 6)
        oXsInfo.yy.value = Mid(Replace(XsUse.Ny, "-", ""), 1, 4)

        oXsInfo.ny.value = XsUse.Ny
        oXsInfo.jqh.value = XsUse.Para.Skjno.Value
        oXsInfo.sky.value = XsUse.NowKey.SkyId
        oXsInfo.lsh.value = XsUse.Lsh
        oXsInfo.sc.value = XsUse.Para.Scno.Value
        oXsInfo.ctime.value = Format(Date.Now, "HH:mm:ss")
        oXsInfo.fph.value = XsUse.FpNow
        ' Each line gets a fresh GUID as its onlyid.
        oXsInfo.onlyid.value = System.Guid.NewGuid.ToString
        oXsInfo.SetDateTime()
        ' Records the sold quantity against the product code once the line is complete.
        AddUseSl(oXsInfo.spno.value, oXsInfo.xssl.value)
    End Sub
    ''' <summary>
    ''' Copies the product fields onto the sale line. Note that hcj is taken from the product's psj.
    ''' </summary>
    Private Sub CopySpxxToXs(ByVal oXsInfo As xsInfo, ByVal oSc0Info As sc0Info)
        oXsInfo.flno.value = oSc0Info.flno.value
        oXsInfo.spno.value = oSc0Info.spno.value
        oXsInfo.mc.value = oSc0Info.mc.value
        oXsInfo.longmc.value = oSc0Info.longmc.value
        oXsInfo.spgg.value = oSc0Info.spgg.value
        oXsInfo.dw.value = oSc0Info.dw.value
        oXsInfo.jhj.value = oSc0Info.jhj.value
        oXsInfo.dxj.value = oSc0Info.dxj.value
        oXsInfo.pfj.value = oSc0Info.pfj.value
        oXsInfo.lsj.value = oSc0Info.lsj.value
        oXsInfo.hyj.value = oSc0Info.hyj.value
        oXsInfo.hcj.value = oSc0Info.psj.value
        oXsInfo.mrcs.value = oSc0Info.mrcs.value
        oXsInfo.sl.value = oSc0Info.sl.value
        oXsInfo.kcsl.value = oSc0Info.kcsl.value
        oXsInfo.dssl.value = oSc0Info.dssl.value
        oXsInfo.bf.value = oSc0Info.bf.value
        oXsInfo.lcid.value = oSc0Info.lcid.value
        oXsInfo.bmid.value = oSc0Info.bmid.value
        oXsInfo.gz.value = oSc0Info.gz.value
        oXsInfo.pjjhj.value = oSc0Info.pjjhj.value

        oXsInfo.tbcb.value = oSc0Info.tbcb.value
        oXsInfo.spzbj.value = oSc0Info.spzbj.value
        oXsInfo.spsx.value = oSc0Info.spsx.value
        oXsInfo.ifkd.value = oSc0Info.ifkd.value
        oXsInfo.kdl.value = oSc0Info.kdl.value
        oXsInfo.ifzy.value = oSc0Info.ifzy.value
        oXsInfo.ifsx.value = oSc0Info.ifsx.value
        oXsInfo.ifzz.value = oSc0Info.ifzz.value
        oXsInfo.ifyc.value = oSc0Info.ifyc.value
        oXsInfo.bzbz1.value = oSc0Info.bzbz1.value
        oXsInfo.bzbz2.value = oSc0Info.bzbz2.value
        oXsInfo.ifdel.value = oSc0Info.ifdel.value
        oXsInfo.cd.value = oSc0Info.cd.value
        oXsInfo.pp.value = oSc0Info.pp.value
        oXsInfo.fdl.value = oSc0Info.fdl.value
        oXsInfo.fdje.value = oSc0Info.fdje.value
        oXsInfo.tcl.value = oSc0Info.tcl.value
    End Sub
    ''' <summary>
    ''' Overwrites the fields of an existing state in place, recalculates through SetXsValue and
    ''' always reports "CHG". Unlike SetXsMState, it leaves other2 and oLyClass untouched.
    ''' </summary>
    Private Function SetMStateNewValue(ByRef oMState As M_SaleStateItem, ByVal oXsItem As XsItemInfo, ByVal oJe As Decimal, ByVal nJe As Decimal, ByVal oSl As Decimal, ByVal nSl As Decimal, ByVal nValue As Decimal, ByVal nZk As Decimal, ByVal oLsj As Decimal, ByVal nLsj As Decimal, ByVal dIfOnLy As Boolean, ByVal sMs As String, ByVal sMode As String, ByVal oVipItem As Yw_ListsInfo) As String
        oMState.IfOnly = dIfOnLy
        oMState.oldJe = oJe
        oMState.newJe = nJe
        oMState.oldSl = oSl
        oMState.newSl = nSl
        oMState.oldLsj = oLsj
        oMState.Value = nValue
        oMState.ZKL = nZk
        oMState.newLsj = nLsj
        oMState.Ms = sMs
        oMState.VipItem = oVipItem
        SetXsValue(oXsItem)
        Return "CHG"
    End Function
    ''' <summary>
    ''' Builds a new state of kind sId and hands it to the item's State.Set_MState. That call's
    ''' result ("ADD", or "CHG" when it changed an existing entry) is returned after SetXsValue
    ''' runs.
    ''' </summary>
    Private Function SetXsMState(ByVal sId As XsItemState, ByVal oXsItem As XsItemInfo, ByVal oJe As Decimal, ByVal nJe As Decimal, ByVal oSl As Decimal, ByVal nSl As Decimal, ByVal nValue As Decimal, ByVal nZk As Decimal, ByVal oLsj As Decimal, ByVal nLsj As Decimal, ByVal dIfOnLy As Boolean, ByVal sMs As String, ByVal sMode As String, ByVal oVipItem As Yw_ListsInfo, ByVal oLyclass As LyClass) As String
        Dim sResult As String = "ADD"
        Dim oMState As New M_SaleStateItem(sId)
        If oVipItem IsNot Nothing Then
            ' other2 holds the VIP item's id, or an empty string when there is no VIP item.
            oMState.other2 = oVipItem.id.value
        Else
            oMState.other2 = ""
        End If
        oMState.IfOnly = dIfOnLy
        oMState.oldJe = oJe
        oMState.newJe = nJe
        oMState.oldSl = oSl
        oMState.newSl = nSl
        oMState.oldLsj = oLsj
        oMState.Value = nValue
        oMState.ZKL = nZk
        oMState.newLsj = nLsj
        oMState.Ms = sMs
        oMState.VipItem = oVipItem
        oMState.oLyClass = oLyclass
        sResult = oXsItem.State.Set_MState(oMState, sMode, XsUse.Para.ShowYhInfo.Value)
        If UCase(sResult) = "CHG" Then
            oMState = Nothing
        End If
        SetXsValue(oXsItem)
        Return sResult
    End Function
    ''' <summary>
    ''' Applies one stored state to the item's current amount and writes the new values back into
    ''' that state. sFh "+" keeps a positive adjustment; any other sign forces it negative.
    ''' </summary>
    Private Sub ReSetState(ByVal oItem As XsItemInfo, ByVal oMState As M_SaleStateItem, ByVal sFh As String, ByVal nSr As Decimal, ByVal dIsOnly As Boolean, ByVal sMode As String)
        Dim sResult As String = "ADD"
        If oMState.Id = XsItemState.DPBFBZK Or oMState.Id = XsItemState.IC_DPBFBZK Or oMState.Id = XsItemState.XJBFBZK Or oMState.Id = XsItemState.VIPZK Then
            Dim nZq As Decimal = 0
            Dim nYsje As Decimal = 0
            Dim nJe As Decimal = 0
            Dim nZk As Decimal = 0
            nZq = nSr
            ' The rate is taken as a positive percentage.
            If nZq < 0 Then nZq = -nZq
            nYsje = oItem.Xs.xsje.value
            ' Example: xsje 100 at rate 85 gives nZk 15. With sFh other than "+" that becomes -15,
            ' leaving 85; with "+" it stays 15, giving 115.
            nZk = nYsje * (1 - nZq / 100)
            If sFh <> "+" Then
                If nZk > 0 Then nZk = -nZk
            End If
            nJe = nYsje + nZk
            oItem.Xs.xsje.value = nJe
            sResult = SetMStateNewValue(oMState, oItem, nYsje, nJe, 0, 0, nZk, nZq, 0, 0, dIsOnly, "", sMode, Nothing)
        End If
        ' A fixed amount is added to the current xsje; the sign rule is the same as for
        ' percentages.
        If oMState.Id = XsItemState.DPJEZK Or oMState.Id = XsItemState.ZDZJE Then
            Dim nZkje As Decimal = nSr
            If sFh <> "+" Then
                If nZkje > 0 Then nZkje = -nZkje
            End If
            Dim nYsje As Decimal = oItem.Xs.xsje.value
            Dim nJe As Decimal = nYsje + nZkje
            oItem.Xs.xsje.value = nJe
            sResult = SetMStateNewValue(oMState, oItem, nYsje, nJe, 0, 0, nZkje, 0, 0, 0, dIsOnly, "", sMode, Nothing)
        End If
        If oMState.Id = XsItemState.VIPJG Or oMState.Id = XsItemState.VIPLY Then
            Dim nZkje As Decimal = nSr
            If sFh <> "+" Then
                If nZkje > 0 Then nZkje = -nZkje
            End If
            Dim nYsje As Decimal = oItem.Xs.xsje.value
            Dim nJe As Decimal = nYsje + nZkje
            oItem.Xs.xsje.value = nJe
            sResult = SetMStateNewValue(oMState, oItem, nYsje, nJe, 0, 0, nZkje, 0, 0, 0, dIsOnly, "", sMode, Nothing)
        End If
        If oMState.Id = XsItemState.DPZDJG Then
            Dim nXsdj As Decimal = nSr
            Dim nXssl As Decimal = oItem.Xs.xssl.value
            Dim nOldXsdj As Decimal = oItem.Xs.xsdj.value
            Dim nYsXsje As Decimal = oItem.Xs.xsje.value
            Dim nOldZe As Decimal = oItem.Xs.zkje.value
            Dim nZhe As Decimal
            ' The change is the new price minus the old price, times the quantity. New price 8,
            ' old price 10 and quantity 3 give -6.
            nZhe = (nXsdj - nOldXsdj) * nXssl
            NowXs.Xs.xsje.value = nYsXsje + nZhe
            sResult = SetMStateNewValue(oMState, oItem, nYsXsje, 0, 0, 0, nZhe, 0, nOldXsdj, nXsdj, dIsOnly, "", sMode, Nothing)
        End If
        ' Sets the amount directly; the stored Value is the difference from the previous amount.
        If oMState.Id = XsItemState.DPZDJE Then
            Dim nNewJe As Decimal = nSr
            Dim nOldJe As Decimal = oItem.Xs.xsje.value
            oItem.Xs.xsje.value = nNewJe
            sResult = SetMStateNewValue(oMState, oItem, nOldJe, nNewJe, 0, 0, nNewJe - nOldJe, 0, 0, 0, dIsOnly, "", sMode, Nothing)
        End If
        If oMState.Id = XsItemState.DPZDJECHGXSSL Then
            Dim nXsje As Decimal = Val(Format(nSr, "######0.0000"))
            Dim nOldDj As Decimal = oItem.Xs.xsdj.value
            Dim nOldXsje As Decimal = oItem.Xs.xsje.value
            Dim nOldXssl As Decimal = oItem.Xs.xssl.value
            ' Keeps the unit price and derives the quantity from the new amount. For example, 30
            ' at a price of 12 gives 2.5000.
            Dim nNewxssl As Decimal = Val(Format(nXsje / nOldDj, "########0.0000"))
            oItem.Xs.xsje.value = nXsje
            oItem.Xs.xssl.value = nNewxssl
            sResult = SetMStateNewValue(oMState, oItem, nOldXsje, nXsje, nOldXssl, nNewxssl, 0, 0, 0, 0, dIsOnly, "", sMode, Nothing)
        End If
        If oMState.Id = XsItemState.DPZDPFJ Then
            Dim oldpfj As Decimal = oItem.Sc0.pfj.value
            Dim oldxssl As Decimal = oItem.Xs.xssl.value
            Dim oldxsdj As Decimal = oItem.Xs.xsdj.value
            Dim oldxsje As Decimal = oItem.Xs.xsje.value
            Dim oldzkje As Decimal = oItem.Xs.zkje.value
            ' Reprices at the wholesale price: pfj × quantity plus the existing discount.
            Dim zksy As Decimal = oldpfj * oldxssl + oldzkje
            NowXs.Xs.xsdj.value = oldpfj
            NowXs.Xs.xsje.value = zksy
        End If
    End Sub
    ''' <summary>
    ''' Replays every stored state in list order. Each step works on the amount left by the step
    ''' before it, so a percentage applied after a fixed discount acts on the already reduced
    ''' amount.
    ''' </summary>
    Private Sub RebuildMState(ByVal oItem As XsItemInfo, ByVal sMode As String)
        If oItem.State.M_State.Count <= 0 Then
            Exit Sub
        End If
        ' Runs before the loop, so the replay starts from the values this call sets rather than
        ' from the result of an earlier rebuild.
        oItem.SetOldTowNow()
        For Each iitem As M_SaleStateItem In oItem.State.M_State
            Select Case iitem.Id
                Case XsItemState.DPBFBZK, XsItemState.XJBFBZK, XsItemState.IC_DPBFBZK, XsItemState.VIPZK
                    Dim sFh As String = ""
                    Dim nSr As Decimal = iitem.ZKL
                    ' Percentage states replay their stored rate; a positive stored Value restores
                    ' the "+" sign.
                    If iitem.Value > 0 Then sFh = "+"
                    ReSetState(oItem, iitem, sFh, nSr, True, sMode)
                Case XsItemState.ZDZJE
                    Dim sFh As String = ""
                    Dim nSr As Decimal = iitem.Value
                    ' A negative Value is turned positive here; ReSetState turns it negative again
                    ' because sFh is not "+".
                    If nSr > 0 Then
                        sFh = "+"
                    Else
                        nSr = -nSr
                    End If
                    ReSetState(oItem, iitem, sFh, nSr, True, sMode)

                ' A negative Value is passed through unchanged and stays negative in ReSetState.
                Case XsItemState.DPJEZK
                    Dim sFh As String = ""
                    Dim nSr As Decimal = iitem.Value
                    If nSr > 0 Then sFh = "+"
                    ReSetState(oItem, iitem, sFh, nSr, True, sMode)
                Case XsItemState.VIPJG
                    Dim sFh As String = ""
                    Dim nSr As Decimal = iitem.Value
                    If nSr > 0 Then sFh = "+"
                    ReSetState(oItem, iitem, sFh, nSr, True, sMode)
                ' A set-price state replays its stored new price as the input.
                Case XsItemState.DPZDJG
                    Dim nSr As Decimal = iitem.newLsj
                    ReSetState(oItem, iitem, "", nSr, True, sMode)
                ' These states replay their stored new amount as the input.
                Case XsItemState.DPZDJECHGXSSL, XsItemState.DPZDJE, XsItemState.DPZDPFJ, XsItemState.DPBJ
                    Dim nSr As Decimal = iitem.newJe
                    ReSetState(oItem, iitem, "", nSr, True, sMode)
            End Select
        Next
    End Sub
End Class
