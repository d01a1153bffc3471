' AddSp turns one scanned or passed-in product code into a new sale line. It takes the code, looks
' the product up through Acc and GetSp, and, in "销售" mode, checks it with CheckSp. Inside a
' BeginChange/EndChange batch it then builds an sc0Info, an xsInfo and an XsItemInfo. It adjusts
' the quantity and amount, appends the line to XsItems and raises XsItemAdded, then runs the VIP,
' IC card, critical-list and promotion follow-ups. CheckSp applies the parameter-driven sale rules
' in a fixed order and ends with checkMlOk's margin test. RowConvertToSc0Info copies product row
' columns into the sc0Info fields as strings.
Imports CxCritical
Imports MicrocodeShared

Partial Public Class XsSetInfo
    Implements IDisposable

#Region "设备信息"

#End Region

#Region "事件"

#End Region

#Region "数据库"

#End Region

#Region "变量"

#End Region

    ''' <summary>
    ''' AddSp reports its outcome as a status string. It returns ERR_NOTHING without XsUse and
    ''' ERR_GX when the database file is absent. It returns ERR_INPUT for a blank code, ERR_GETSP
    ''' when the lookup finds nothing and ERR_NOSALE when CheckSp rejects the product. It returns
    ''' ERR_NOACLAS when platform weighing data is required but missing, ERR_SALE for any exception,
    ''' and OK otherwise. Only sXsBz "销售" triggers CheckSp; the value is also handed on to
    ''' SetXsInfo.
    ''' </summary>
    Public Function AddSp(Optional sXsBz As String = "销售", Optional dCanCx As Boolean = True, Optional isZs As Boolean = False,
                          Optional oLyclass As LyClass = Nothing, Optional osetValue As DZCdata = Nothing,
                          Optional dIsCheckGlobal As Boolean = True) As String
        If XsUse Is Nothing Then
            Return "ERR_NOTHING"
        End If

        Acc.SetMode(IAccSqliteInterFace.E_SetMode.销售)

        If Not Acc.CheckDbisExists() Then
            ' The missing database's path and name are shown, and InitRow resets the pending row
            ' before returning.
            XsUse.DisplayText = "等待更新:" & Acc.Path & "\" & Acc.DbName
            XsUse.InitRow()

            Return "ERR_GX"
        End If

        Dim sPlat As String = ""

        Dim sCODE As String

        ' A passed LyClass supplies the code through spno; otherwise the input box text is used. A
        ' code that is blank after trimming is rejected and the input is left untouched.
        If oLyclass Is Nothing Then
            If XsUse.Text.Trim = "" Then
                XsUse.DisplayText = "请输入商品编号或条码!"
                Return "ERR_INPUT"
            End If
            sCODE = XsUse.Text
        Else
            If oLyclass.spno.Trim = "" Then
                XsUse.DisplayText = "请输入商品编号或条码!"
                Return "ERR_INPUT"
            End If
            sCODE = oLyclass.spno
        End If

        '达记电子秤支持
        If sCODE.Split(":"c).Length > 1 Then
            sPlat = sCODE.Split(":"c)(0)
            sCODE = sCODE.Split(":"c)(1)

            '如果不启用,销售的时候
            If XsUse.Para.platform.Value = "不启用" Then
                sPlat = ""
            End If
        Else
            sPlat = ""
        End If

        ' The input box is cleared once the code is captured, so even a failed lookup or a
        ' rejected product leaves it empty.
        XsUse.Text = ""

        Dim dXssl As Decimal = 0
        Dim dXsje As Decimal = 0

        Dim dRow As GetSpClass = Nothing

        Dim sReturn = ""

        ' bInChange records that BeginChange has run without a matching EndChange. The Finally
        ' block uses it so that an exception or an early return after BeginChange still closes the
        ' batch exactly once.
        Dim bInChange As Boolean = False

        Try
            Acc.SetMode(IAccSqliteInterFace.E_SetMode.销售)

            ' The connection is held only around GetSp. The Finally block closes it again on every
            ' exit path, including the early returns inside the Try.
            Acc.Open()

            dRow = GetSp(sCODE)

            Acc.Close()

            If dRow Is Nothing Then
                Return "ERR_GETSP"
            End If

            '如果是销售的,那么检查商品是否符合销售
            If sXsBz = "销售" Then
                If Not CheckSp(dRow.dRow) Then
                    dRow = Nothing

                    Return "ERR_NOSALE"
                End If

            End If

            '数据级别修改,批量修改.
            BeginChange("NOCHANGE")
            bInChange = True

            Dim oSpxx = New seaPosTableInfo.sc0Info
            Dim XsItem As New seaPosTableInfo.xsInfo
            Dim oXsItem As New XsItemInfo

            ' For non-TmC rows with a nonzero nDySl, nYh is scaled by the current Xssl before Xssl
            ' itself is multiplied. For example, Xssl 2 with nDySl 6 and nYh 0.5 gives nYh 1.0 and
            ' Xssl 12. For TmC rows, the quantity is replaced by the row's nXssl.
            If Not dRow.TmC Then
                If Not dRow.nDySl = 0 Then
                    dRow.nYh = dRow.nYh * XsUse.Xssl
                    XsUse.Xssl = XsUse.Xssl * dRow.nDySl
                End If
            Else
                XsUse.Xssl = dRow.nXssl
            End If

            '对于销售的时候数据的重新检查,比如子母条码的子条码显示数据排在母条码之后
            '线损条码是称重条码,平台条码是数量条码 
            '这样一个桶油会产生2个行
            If (dRow.getSpSx = "P" Or sPlat = "P") And dRow.TmC = False Then
                If Not XsUse.Para.platform.Value = "不启用" Then
                    If osetValue Is Nothing And Not getPlatBySpxx Is Nothing Then
                        osetValue = getPlatBySpxx(dRow.dRow)
                    End If

                    If osetValue Is Nothing Then
                        XsUse.DisplayText = "没有得到称重数据."
                        Return "ERR_NOACLAS"
                    End If
                End If
            End If

            ' A weighing result's nSl overrides whatever quantity the steps above produced,
            ' including the TmC value.
            If Not osetValue Is Nothing Then
                XsUse.Xssl = osetValue.nSl
            End If

            RowConvertToSc0Info(oSpxx, dRow.dRow)

            SetXsInfo(sXsBz, XsItem, oSpxx, dRow, osetValue)

            ' The new line gets GetValues as its D_GetValues callback.
            oXsItem.D_GetValues = AddressOf GetValues

            If dRow.TmC Then
                oXsItem.Xs.xsje.value = dRow.nXsje
            End If

            If Not osetValue Is Nothing Then
                ' An nJe of -1 leaves the amount as it is; any other value replaces it.
                If Not osetValue.nJe = -1 Then
                    oXsItem.Xs.xsje.value = osetValue.nJe
                End If
            End If

            ' For sub-barcode (Tmz) rows, each non-blank tmz_ value overrides the name, spec or
            ' unit. The long name is cut to 23 characters plus "(*)", so a 30-character name
            ' becomes 26 characters. The short name is cut to 8 characters.
            If dRow.Tmz Then
                '处理子条码的情况,子条码的名称+MC
                If Not dRow.tmz_mc.Trim = "" Then
                    XsItem.longmc.value = Mid(dRow.tmz_mc, 1, 23) & "(*)"
                    XsItem.mc.value = Mid(dRow.tmz_mc, 1, 8)

                End If
                If Not dRow.tmz_spgg.Trim = "" Then
                    XsItem.spgg.value = dRow.tmz_spgg

                End If
                If Not dRow.tmz_dw.Trim = "" Then
                    XsItem.dw.value = dRow.tmz_dw

                End If
            End If
            oXsItem.Sc0 = oSpxx
            oXsItem.Xs = XsItem
            oXsItem._isZs = isZs
            oXsItem.NowLyclass = oLyclass
            '增加

            XsUse.DisplayText = "销售:" + oXsItem.Xs.longmc.value + "(" + oXsItem.Xs.xssl.value.ToString + ")" + oXsItem.Xs.spgg.value.ToString
            ' SetOldXsData runs only after Sc0, Xs and the LyClass are attached and the display
            ' text is built, and before the line enters XsItems.
            oXsItem.SetOldXsData()

            If Not oLyclass Is Nothing Then
                ' The LyClass receives the product's long name back from the sc0 data.
                oLyclass.mc = oXsItem.Sc0.longmc.value

                ' Removing the handler before adding it keeps ChangeToOtherSp subscribed at most
                ' once for this line.
                If oLyclass.isHaveSon = "Y" Then
                    RemoveHandler oXsItem.ChangeToOtherSp, AddressOf ChangeToOtherSp
                    AddHandler oXsItem.ChangeToOtherSp, AddressOf ChangeToOtherSp
                End If
            End If

            oSpxx = Nothing

            ' The line is added to XsItems before XsItemAdded is raised, so handlers already find
            ' it in the list.
            XsItems.Add(oXsItem)

            RaiseEvent XsItemAdded(oXsItem)

            '如果父项是条码父项.那么处理变化的金额.
            If dRow.Tmz Then
                '处理条码变化的情况
                If dRow.nYh <> 0 Then
                    Dim sType As String = "-"

                    If dRow.nYh > 0 Then
                        sType = "+"
                    End If

                    JsDp(XsItemState.TmzYh, sType, dRow.nYh, oXsItem, Nothing, False, Nothing, "CHANGE")


                End If

            End If

            Try
                ' A failure in getcstTimeJg is only logged, so the sale still completes.
                getcstTimeJg(oXsItem)

            Catch ex As Exception
                WriteError(ex, "")
            End Try

            ' Only lines that allow change (dCanCx) are recorded in _Critical. The recorded
            ' quantity is Xssl after the multiplier and weighing overrides.
            If dCanCx Then
                '增加到批量修改列表中
                _Critical.AddItem(XsUse.Para.Scno.Value, oXsItem.Xs.spno.value, XsUse.Xssl, UseTable)
            End If

            '如果启用了会员,那么处理会员信息
            If XsUse.VipMode() Then
                ' VIP handling starts only for lines not created from a LyClass.
                If oLyclass Is Nothing Then
                    StartSpVip(oXsItem)
                End If
            End If


            'ICCARD STARTSALE
            If Not Xs_IC_Card Is Nothing Then
                StartICSale(oXsItem)
            End If

            If Not oLyclass Is Nothing Then
                '储存立牌信息
                MakeLyState(oXsItem, oLyclass)
            End If

            ' bInChange is cleared first so the Finally block does not call EndChange a second
            ' time.
            bInChange = False
            EndChange("CHANGE")

            ' isCanCx and the global promotion check are applied after the batch has ended.
            oXsItem.isCanCx = dCanCx

            '获得促销信息.
            If dIsCheckGlobal Then _GlobalSale.CheckShowGlobal(oXsItem)

            dRow = Nothing

            '清空刚刚那个商品的条码变化记录
            XsUse.InitRow()

            Return "OK"

        Catch ex As Exception
            WriteError(ex, "")
            XsUse.DisplayText = ex.Message

            XsUse.InitRow()

            Return "ERR_SALE"

        Finally
            ' This closes the batch only when an exception or early return happened between
            ' BeginChange and the explicit EndChange.
            If bInChange Then EndChange("CHANGE")
            Acc.Close()
        End Try
    End Function

    ''' <summary>
    ''' 将DataRow的值转换成为变量的值
    ''' </summary>
    ''' <param name="oPpxx"></param>
    ''' <param name="dRow"></param>
    ''' <remarks></remarks>
    Private Sub RowConvertToSc0Info(oPpxx As seaPosTableInfo.sc0Info, dRow As DataRow)
        ' Each column goes through ToString, so every sc0Info field holds a string and a DBNull
        ' column becomes an empty string. A column missing from the row throws, which AddSp
        ' reports as ERR_SALE.
        oPpxx.no1.value = dRow("no1").ToString()
        oPpxx.spno.value = dRow("SPNO").ToString()
        oPpxx.dm.value = dRow("DM").ToString()
        oPpxx.flno.value = dRow("FLNO").ToString()
        oPpxx.flno2.value = dRow("Flno2").ToString()
        oPpxx.mc.value = dRow("MC").ToString()
        oPpxx.longmc.value = dRow("LongMc").ToString()
        oPpxx.spgg.value = dRow("SPGG").ToString()
        oPpxx.dw.value = dRow("DW").ToString()
        oPpxx.jhj.value = dRow("JHJ").ToString()
        oPpxx.dxj.value = dRow("DXJ").ToString()
        oPpxx.pfj.value = dRow("PFJ").ToString()
        oPpxx.lsj.value = dRow("LSJ").ToString()
        oPpxx.hyj.value = dRow("HYJ").ToString()
        oPpxx.hcj.value = dRow("HCJ").ToString()
        oPpxx.psj.value = dRow("PSJ").ToString()
        oPpxx.js.value = dRow("JS").ToString()
        oPpxx.bzdw.value = dRow("BZDW").ToString()
        oPpxx.bzq.value = dRow("BZQ").ToString()
        oPpxx.mrcs.value = dRow("Mrcs").ToString()
        oPpxx.jjldq.value = dRow("JJLdq").ToString()
        oPpxx.mlldq.value = dRow("MLLdq").ToString()
        oPpxx.jjlpj.value = dRow("JJLpj").ToString()
        oPpxx.mllpj.value = dRow("MLLpj").ToString()
        oPpxx.jjltb.value = dRow("JJLtb").ToString()
        oPpxx.mlltb.value = dRow("MLLtb").ToString()
        oPpxx.bz.value = dRow("BZ").ToString()
        oPpxx.maxkc.value = dRow("MAXKC").ToString()
        oPpxx.minkc.value = dRow("MINKC").ToString()
        oPpxx.maxdssl.value = dRow("MaxDssl").ToString()
        oPpxx.mindssl.value = dRow("MinDssl").ToString()
        oPpxx.maxkcsl.value = dRow("MaxKcsl").ToString()
        oPpxx.minkcsl.value = dRow("MinKcsl").ToString()
        oPpxx.sl.value = dRow("SL").ToString()
        oPpxx.kcsl.value = dRow("KCSL").ToString()
        oPpxx.dssl.value = dRow("DSSL").ToString()
        oPpxx.jxsl.value = dRow("JXSL").ToString()
        oPpxx.kcjx.value = dRow("KCJX").ToString()
        oPpxx.bf.value = dRow("BF").ToString()
        oPpxx.sl1.value = dRow("SL1").ToString()
        oPpxx.dj1.value = dRow("DJ1").ToString()
        oPpxx.sl2.value = dRow("SL2").ToString()
        oPpxx.dj2.value = dRow("DJ2").ToString()
        oPpxx.sl3.value = dRow("SL3").ToString()
        oPpxx.dj3.value = dRow("DJ3").ToString()
        oPpxx.jxxs.value = dRow("JXXS").ToString()
        oPpxx.jxth.value = dRow("JXTH").ToString()
        oPpxx.thzs.value = dRow("THZS").ToString()
        oPpxx.lcid.value = dRow("Lcid").ToString()
        oPpxx.bmid.value = dRow("Bmid").ToString()
        oPpxx.gz.value = dRow("GZ").ToString()
        oPpxx.pjjhj.value = dRow("PJJHJ").ToString()
        oPpxx.tbcb.value = dRow("Tbcb").ToString()
        oPpxx.maxjhj.value = dRow("Maxjhj").ToString()
        oPpxx.minjhj.value = dRow("Minjhj").ToString()
        oPpxx.maxlsj.value = dRow("MaxLsj").ToString()
        oPpxx.minlsj.value = dRow("MinLsj").ToString()
        oPpxx.maxhyj.value = dRow("Maxhyj").ToString()
        oPpxx.minhyj.value = dRow("Minhyj").ToString()
        oPpxx.firstxs.value = dRow("FirstXs").ToString()
        oPpxx.prevxs.value = dRow("PrevXs").ToString()
        oPpxx.lastxs.value = dRow("LastXs").ToString()
        oPpxx.firstjh.value = dRow("FirstJh").ToString()
        oPpxx.prevjh.value = dRow("PrevJh").ToString()
        oPpxx.lastjh.value = dRow("LastJh").ToString()
        oPpxx.spzbj.value = dRow("Spzbj").ToString()
        oPpxx.spsx.value = dRow("Spsx").ToString()
        oPpxx.ifly.value = dRow("Ifly").ToString()
        oPpxx.iftj.value = dRow("Iftj").ToString()
        oPpxx.ifth.value = dRow("Ifth").ToString()
        oPpxx.ifcx.value = dRow("Ifcx").ToString()
        oPpxx.ifhzxs.value = dRow("Ifhzxs").ToString()
        oPpxx.ifkd.value = dRow("Ifkd").ToString()
        oPpxx.kdl.value = dRow("Kdl").ToString()
        oPpxx.ifdcdz.value = dRow("Ifdcdz").ToString()
        oPpxx.ifjczk.value = dRow("Ifjczk").ToString()
        oPpxx.zkc.value = dRow("Zkc").ToString()
        oPpxx.ifxs.value = dRow("Ifxs").ToString()
        oPpxx.ifzy.value = dRow("Ifzy").ToString()
        oPpxx.ifsx.value = dRow("Ifsx").ToString()
        oPpxx.ifzz.value = dRow("Ifzz").ToString()
        oPpxx.ifyc.value = dRow("Ifyc").ToString()
        oPpxx.ifxjkxs.value = dRow("Ifxjkxs").ToString()
        oPpxx.ifjf.value = dRow("Ifjf").ToString()
        oPpxx.ifcxjf.value = dRow("Ifcxjf").ToString()
        oPpxx.ifdb.value = dRow("Ifdb").ToString()
        oPpxx.bz1.value = dRow("Bz1").ToString()
        oPpxx.je1.value = dRow("Je1").ToString()
        oPpxx.bz2.value = dRow("Bz2").ToString()
        oPpxx.je2.value = dRow("Je2").ToString()
        oPpxx.ifdbcx.value = dRow("Ifdbcx").ToString()
        oPpxx.ifjjcx.value = dRow("Ifjjcx").ToString()
        oPpxx.bzbz1.value = dRow("Bzbz1").ToString()
        oPpxx.bzbz2.value = dRow("Bzbz2").ToString()
        oPpxx.ifdjw.value = dRow("Ifdjw").ToString()
        oPpxx.onlyid.value = dRow("OnlyId").ToString()
        oPpxx.ifdel.value = dRow("IFDEL").ToString()
        oPpxx.ifdz.value = dRow("ifdz").ToString()
        oPpxx.zkccb.value = dRow("zkccb").ToString()
        oPpxx.ifzs.value = dRow("ifzs").ToString()
        oPpxx.ifglkc.value = dRow("ifglkc").ToString()
        oPpxx.ifdsljj.value = dRow("ifdsljj").ToString()
        oPpxx.ifjexs.value = dRow("ifjexs").ToString()
        oPpxx.ifzdje.value = dRow("ifzdje").ToString()
        oPpxx.ifzdjg.value = dRow("ifzdjg").ToString()
        oPpxx.cd.value = dRow("cd").ToString()
        oPpxx.pp.value = dRow("pp").ToString()
        oPpxx.fdl.value = dRow("fdl").ToString()
        oPpxx.fdje.value = dRow("fdje").ToString()
        oPpxx.tcl.value = dRow("tcl").ToString()
        oPpxx.ifycl.value = dRow("ifycl").ToString()
        oPpxx.iftt.value = dRow("IfTt").ToString()
        oPpxx.chgmode.value = dRow("ChgMode").ToString()
        oPpxx.chgtime.value = dRow("ChgTime").ToString()
        oPpxx.chgdate.value = dRow("ChgDate").ToString()
    End Sub

    Private Sub ConvertSpxxFromDrow(oSpxx As seaPosTableInfo.sc0Info, dRow As DataRow)
        Dim sSql As String = ""

        Dim sLine As String = ""

        For Each cl As DataColumn In dRow.Table.Columns
            sLine = "oPpxx." & cl.ColumnName & ".value = dRow(""" & cl.ColumnName & """)"

            sSql &= sLine & vbCrLf

        Next
        IO.File.WriteAllText("c:\t.txt", sSql)
    End Sub

    ''' <summary>
    ''' CheckSp applies its rules in order and stops at the first failure. The rules are: ifxs "N"
    ''' blocks the sale; with zeroSale "Y", a retail price of 0 blocks; with xyJhjSale "Y", lsj
    ''' below jhj blocks; with dyJhjSale "Y", lsj equal to jhj blocks; finally checkMlOk. Each of
    ''' the first four sets DisplayText and raises ShowMust with the same message; the margin
    ''' failure only raises ShowMust. For example, lsj 10 and jhj 12 with xyJhjSale "Y" fail at the
    ''' third rule.
    ''' </summary>
    Private Function CheckSp(dRow As DataRow) As Boolean
        Dim dXsJhj As Decimal
        Dim dXsLsj As Decimal

        If MicrocodeStrIoClass.GetS.CVT(dRow("ifxs")) = "N" Then
            XsUse.DisplayText = "此商品已经禁止销售!" + MicrocodeStrIoClass.GetS.CVT(dRow("spno")) + " " + MicrocodeStrIoClass.GetS.CVT(dRow("longmc"))

            RaiseEvent ShowMust("此商品已经禁止销售!" + MicrocodeStrIoClass.GetS.CVT(dRow("spno")) + " " + MicrocodeStrIoClass.GetS.CVT(dRow("longmc")))

            Return False
        Else

            ' CNT converts the price columns to Decimal for the comparisons that follow.
            dXsLsj = MicrocodeStrIoClass.GetS.CNT(dRow("lsj"))
            dXsJhj = MicrocodeStrIoClass.GetS.CNT(dRow("jhj"))

            If XsUse.Para.zeroSale.Value = "Y" Then
                If dXsLsj = 0 Then
                    XsUse.DisplayText = "此商品的零售价是【0】不允许销售!" + MicrocodeStrIoClass.GetS.CVT(dRow("spno")) + " " + MicrocodeStrIoClass.GetS.CVT(dRow("longmc"))

                    RaiseEvent ShowMust("此商品的零售价是【0】不允许销售!" + MicrocodeStrIoClass.GetS.CVT(dRow("spno")) + " " + MicrocodeStrIoClass.GetS.CVT(dRow("longmc")))

                    Return False
                End If
            End If

            If XsUse.Para.xyJhjSale.Value = "Y" Then
                If dXsLsj < dXsJhj Then
                    XsUse.DisplayText = "此商品的零售价【小于】进货价不允许销售!" + MicrocodeStrIoClass.GetS.CVT(dRow("spno")) + " " + MicrocodeStrIoClass.GetS.CVT(dRow("longmc"))

                    RaiseEvent ShowMust("此商品的零售价【小于】进货价不允许销售!" + MicrocodeStrIoClass.GetS.CVT(dRow("spno")) + " " + MicrocodeStrIoClass.GetS.CVT(dRow("longmc")))

                    Return False
                End If
            End If

            If XsUse.Para.dyJhjSale.Value = "Y" Then
                If dXsLsj = dXsJhj Then
                    XsUse.DisplayText = "此商品的零售价【等于】进货价不允许销售!" + MicrocodeStrIoClass.GetS.CVT(dRow("spno")) + " " + MicrocodeStrIoClass.GetS.CVT(dRow("longmc"))

                    RaiseEvent ShowMust("此商品的零售价【等于】进货价不允许销售!" + MicrocodeStrIoClass.GetS.CVT(dRow("spno")) + " " + MicrocodeStrIoClass.GetS.CVT(dRow("longmc")))

                    Return False
                End If
            End If

            ' The margin test reads ifjczk, jhj, lsj and MLLdq straight from the row as strings,
            ' with the numbers parsed by Val.
            If Not checkMlOk(dRow("ifjczk").ToString, Val(dRow("jhj").ToString), Val(dRow("lsj").ToString), Val(dRow("MLLdq").ToString)) Then
                RaiseEvent ShowMust("毛利检测!此商品的毛利太低,系统禁止销售")

                Return False
            End If

            Return True

        End If

    End Function

    ''' <summary>
    ''' 检查商品的毛利是否符合要求
    ''' </summary>
    ''' <param name="Ifjczk"></param>
    ''' <param name="njhj"></param>
    ''' <param name="nXsdj"></param>
    ''' <param name="nCe"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function checkMlOk(Ifjczk As String, njhj As Decimal, nXsdj As Decimal, nCe As Integer) As Boolean
        '检查毛利
        '毛利为负.可能扣率调整太大了

        If XsUse.Para.isLite Then
            Return True
        End If

        If Not Ifjczk = "Y" Then Return True

        ' For example, njhj 8, nXsdj 10 and nCe 3 give a difference of 2, which is below 3, so the
        ' sale is refused. A difference exactly equal to nCe passes.
        If nXsdj - njhj < nCe Then
            Return False
        End If

        Return True
    End Function

End Class
