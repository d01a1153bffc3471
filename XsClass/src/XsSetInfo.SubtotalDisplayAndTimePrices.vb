' Computes the amounts of subtotal-level discount lines and applies time-window promotion rules to
' single sale items. SetXjzkValue walks XjZkItems in order, pricing each line from the old sale
' total and the amounts already given to earlier lines, and calls ReJsXjzk after each processed
' line. getcstTimeJg asks getcstTimeRows for the first cstTimeTab row whose dates pass; CheckMx
' then tests time, store account and item rules through CheckMarketBzMode and isLwSpno. A matching
' row rewrites the item's cost and price fields and records the price difference through JsDp.
' ShowXjzk and HideXjzk only raise events.
Imports seaPosTableInfo
Imports ProcInfoClass
Imports Esc_Print
Imports System.Runtime.Serialization.Formatters.Binary
Imports WeiXinPayClass
Imports AliPayClass
Imports ParaInfoClass
Imports GetWcfDataSet
Imports VipTableInfo
Imports EvAll
Imports MicrocodeShared


Partial Public Class XsSetInfo : Implements IDisposable

    '/////////////////////////////////////////////////////////////////
    '用于各种折扣显示事件
    '/////////////////////////////////////////////////////////////////
    ''' <summary>
    ''' Each discount item is priced against the old sale total plus the adjustments from items
    ''' before it.
    ''' </summary>
    Private Sub SetXjzkValue()
        '设置限价折扣
        Dim e As Decimal = 0
        Dim je_zk As Decimal = 0
        Dim item As XjZkItemInfo
        For Each item In XjZkItems
            ' Enum.Parse throws ArgumentException when spno is not a name of XsItemState; a line
            ' whose state matches no Case changes nothing but still reaches ReJsXjzk.
            Select Case [Enum].Parse(GetType(XsItemState), item.XjZk.spno.value)
                Case XsItemState.XJBFBZK
                    ' A stored nonzero amount is kept and only added to e; Continue For also skips
                    ' the ReJsXjzk call for this line.
                    If Val(item.XjZk.zkje.value.ToString) <> 0 Then
                        '非零值不取XsItemInfo的值
                        e = e + item.XjZk.zkje.value
                        Continue For
                    Else
                        Dim dj As Decimal = Val(item.XjZk.xsdj.value)
                        Dim dw As String = item.XjZk.dw.value
                        '计算折扣金额
                        je_zk = (Hjje(HjMode.OLDXSHJ) + e) * (1 - (dj / 100))
                        '修正整数
                        je_zk = Math.Round(je_zk, 2, MidpointRounding.AwayFromZero)
                        '修正符号
                        If dw <> "加" Then
                            If je_zk > 0 Then je_zk = 0 - je_zk
                        End If
                        item.XjZk.zkje.value = je_zk
                        item.XjZk.xsje.value = je_zk
                        e = e + je_zk
                    End If
                Case XsItemState.XJQL
                    Dim je As Decimal = 0
                    je = Hjje(HjMode.OLDXSHJ) + e
                    '取整后算差额
                    je = Math.Round(je, 2, MidpointRounding.AwayFromZero)
                    ' Example: je 123.47 gives Truncate(1234.7) = 1234, so 123.4 and a line amount
                    ' of -0.07; Truncate goes toward zero, so a negative total gives a positive
                    ' amount.
                    je_zk = Math.Truncate(je * 10) / 10 - je
                    item.XjZk.zkje.value = je_zk
                    item.XjZk.xsje.value = je_zk
                    e = e + je_zk
                Case XsItemState.XJJEZK
                    Dim dj As Decimal = Val(item.XjZk.xsdj.value)
                    Dim dw As String = item.XjZk.dw.value
                    ' The fixed amount is used as given, with no rounding or sign change, so xsdj
                    ' must already carry its sign.
                    je_zk = dj
                    item.XjZk.zkje.value = je_zk
                    item.XjZk.xsje.value = je_zk
                    e = e + je_zk
                Case XsItemState.GloBalSale
                    ' Only lines whose spgg is 折扣 are priced; other GloBalSale lines keep their
                    ' values and add nothing to e.
                    If item.XjZk.spgg.value = "折扣" Then
                        Dim dw As String = item.XjZk.dcsm1.value
                        Dim dj As Decimal = Val(item.XjZk.xsdj.value)
                        Dim je_xjzkschange As Decimal = 0
                        ' 自定义组 prices from a base without e; in both branches dcsm1 N takes the
                        ' old sale total and any other value takes dcje1.
                        If item.XjZk.zksm.value = "自定义组" Then
                            '此处代表已经不是整除了
                            '此时合计项目只列出选择项目
                            '由于不是整除，所以实收要加上零头
                            If dw = "N" Then
                                je_xjzkschange = Hjje(HjMode.OLDXSHJ)
                            Else
                                je_xjzkschange = item.XjZk.dcje1.value
                            End If
                        Else
                            If dw = "N" Then
                                je_xjzkschange = Hjje(HjMode.OLDXSHJ) + e
                            Else
                                je_xjzkschange = item.XjZk.dcje1.value + e
                            End If
                        End If
                        Dim dj1 As String = item.XjZk.dw.value
                        je_zk = je_xjzkschange * (1 - (dj / 100))
                        je_zk = Math.Round(je_zk, 2, MidpointRounding.AwayFromZero)
                        '如果金额退货是N,则设置小于角的零头为0，即按分结账
                        '解决临时没有做到N设置功能的问题
                        If item.XjZk.zksm.value = "支付方式" Then
                            If UCase(item.XjZk.longmc.value.ToString).Contains("现金结账") Then
                                je_zk = Math.Truncate(je_zk * 10) / 10
                            End If
                        Else
                            je_zk = Math.Truncate(je_zk * 10) / 10
                        End If
                        If dj1 <> "加" Then
                            If je_zk > 0 Then je_zk = 0 - je_zk
                        End If
                        item.XjZk.zkje.value = je_zk
                        item.XjZk.xsje.value = je_zk
                        e = e + je_zk
                    End If
            End Select
            '显示，隐藏限价折扣
            ReJsXjzk()
        Next

    End Sub
    Private Sub ShowXjzk()
        RaiseEvent EShowXjZk()
    End Sub
    Private Sub HideXjzk()
        RaiseEvent EHideXjZk()
    End Sub
    ''' <summary>
    ''' Every path returns an empty string; the result is the changes made to oXsInfo and the JsDp
    ''' entry.
    ''' </summary>
    Private Function getcstTimeJg(ByVal oXsInfo As XsItemInfo) As String
        If cstTimeTab Is Nothing Then Return "" '没有时间表，返回
        If cstTimeTab.Rows.Count <= 0 Then Return "" '没有时间表，返回
        Dim xRow As DataRow = getcstTimeRows(oXsInfo)
        If xRow Is Nothing Then Return "" '没有时间表，返回
        Dim ost As String = xRow("ost1").ToString
        Dim ostNote As String = ""
        ' Threshold rows stop early: with 够数 and oje1 3, a quantity of 2 leaves the item
        ' unchanged; 够金额 tests xsje the same way.
        If ost = "够数" Then
            '检查时间够数
            If oXsInfo.Xs.xssl.value < Val(xRow("oje1").ToString) Then Return "" '够数的不够数，则退出
            ostNote = ost + "(" + xRow("oje1").ToString + ")"
        End If
        If ost = "够金额" Then
            '检查时间够金额
            If oXsInfo.Xs.xsje.value < Val(xRow("oje1").ToString) Then Return "" '够金额的不够，则退出
            ostNote = ost + "(" + xRow("oje1").ToString + ")"
        End If
        Dim ss_cbmode As String = MicrocodeShared.MicrocodeStrIoClass.GetS.CVT(xRow("cbmode").ToString)
        Dim ss_jemode As String = MicrocodeShared.MicrocodeStrIoClass.GetS.CVT(xRow("jemode").ToString)
        Dim ss_je As Decimal = MicrocodeShared.MicrocodeStrIoClass.GetS.CNT(xRow("je"))
        Dim ss_cb As Decimal = MicrocodeShared.MicrocodeStrIoClass.GetS.CNT(xRow("CB"))
        Dim ss_xsj As Decimal = 0
        Dim sNote As String = ""
        ' zksm is cleared once the thresholds pass, even when the price difference later comes out
        ' zero.
        oXsInfo.Xs.zksm.value = ""
        ' Each cost mode saves the previous jhj in fdje and copies Sc0.jhj into dcje1; BFB with
        ' jhj 10 and CB 0.2 gives 10 × 1.2 = 12.
        If ss_cbmode = "FIX" Then
            oXsInfo.Xs.fdje.value = oXsInfo.Xs.jhj.value
            oXsInfo.Xs.jhj.value = ss_cb
            oXsInfo.Xs.dcje1.value = oXsInfo.Sc0.jhj.value
            oXsInfo.Xs.dcsm1.value = "固定成本:" + ss_cb.ToString
        End If

        If ss_cbmode = "ADD" Then
            oXsInfo.Xs.fdje.value = oXsInfo.Xs.jhj.value
            oXsInfo.Xs.jhj.value += ss_cb
            oXsInfo.Xs.dcje1.value = oXsInfo.Sc0.jhj.value
            oXsInfo.Xs.dcsm1.value = "增加成本:" + ss_cb.ToString
        End If
        If ss_cbmode = "BFB" Then
            oXsInfo.Xs.fdje.value = oXsInfo.Xs.jhj.value
            oXsInfo.Xs.jhj.value *= (1 + ss_cb)
            oXsInfo.Xs.dcje1.value = oXsInfo.Sc0.jhj.value
            oXsInfo.Xs.dcsm1.value = "百分比成本:" + ss_cb.ToString
        End If
        sNote = "成本->" + ss_cbmode
        ' A leading J marks JIX, JDD and JFB, whose value is handed to JsDp as a line total; the
        ' other modes give a per-unit difference.
        Dim jeMode1 As String = Mid(ss_jemode, 1, 1) '判断是J 还是 D
        ' Example: je 8 and lsj 10 set xsdj to 8 and give a per-unit difference of -2.
        If ss_jemode = "FIX" Then
            ss_xsj = ss_je - oXsInfo.Xs.lsj.value
            oXsInfo.Xs.dcsm2.value = "*固定售价:" + ss_je.ToString
            oXsInfo.Xs.xsdj.value = ss_je
        End If
        If ss_jemode = "ADD" Then
            ss_xsj = ss_je
            oXsInfo.Xs.xsdj.value += ss_je
            oXsInfo.Xs.dcsm2.value = "*加减售价:" + ss_je.ToString
        End If
        If ss_jemode = "BFB" Then
            ' Example: lsj 12.5 and je 0.8 give 10.0 as the new xsdj and -2.5 as the difference;
            ' Math.Round with a digit count rounds midpoints to even, unlike the AwayFromZero
            ' rounding above.
            ss_xsj = oXsInfo.Xs.lsj.value * ss_je
            ss_xsj = Math.Round(ss_xsj, 1)
            oXsInfo.Xs.xsdj.value = ss_xsj
            oXsInfo.Xs.dcsm2.value = "*百分比售价:" + ss_xsj.ToString
            ss_xsj -= oXsInfo.Xs.lsj.value
        End If
        If ss_jemode = "JIX" Then
            ss_xsj = ss_je
            oXsInfo.Xs.dcsm2.value = "*固定金额:" + ss_je.ToString
        End If
        If ss_jemode = "JDD" Then
            ss_xsj = ss_je + oXsInfo.Xs.xsje.value
            oXsInfo.Xs.dcsm2.value = "*加减金额:" + ss_je.ToString
        End If
        ' JDD and JFB pass a value that includes xsje itself, e.g. xsje 50 with je 0.1 gives 55.0,
        ' while JIX passes je alone.
        If ss_jemode = "JFB" Then
            ss_xsj = oXsInfo.Xs.xsje.value + oXsInfo.Xs.xsje.value * ss_je
            ss_xsj = Math.Round(ss_xsj, 1)
            oXsInfo.Xs.dcsm2.value = "*百分比金额:" + ss_xsj.ToString
        End If
        Dim mode1_str As String
        If jeMode1 = "J" Then
            mode1_str = sNote + "金额->" + ss_jemode + ":" + ss_je.ToString

        Else
            mode1_str = sNote + "价格->" + ss_jemode + ":" + ss_je.ToString

        End If
        If ostNote.Trim <> "" Then mode1_str += ":" + ostNote
        '加入促销历史
        If ss_xsj = 0 Then Return "" '为零则不增加促销
        If jeMode1 = "J" Then
            JsDp(XsItemState.cstTime_JE, "[" + mode1_str + "]", ss_xsj, oXsInfo, Nothing, False, Nothing, "CHANGE")
        Else
            ' The per-unit difference is scaled by quantity, e.g. -2 × 3 = -6.
            ss_xsj *= oXsInfo.Xs.xssl.value
            JsDp(XsItemState.cstTime, "[" + mode1_str + "]", ss_xsj, oXsInfo, Nothing, False, Nothing, "CHANGE")

        End If
        Return ""
    End Function
    ''' <summary>
    ''' yyyy-MM-dd strings sort in date order, so the Ny1/Ny2 string range acts as a date range; the
    ''' first passing row in table order wins and any later match is ignored.
    ''' </summary>
    Private Function getcstTimeRows(ByVal oXsInfo As XsItemInfo) As DataRow
        Dim today As String = Format(Date.Now, "yyyy-MM-dd") '今天，
        Dim condStr As String = "" '成本条件
        Dim dsRows() As DataRow = Nothing
        condStr = "Ny1<=" + CsV(today) + " And Ny2>=" + CsV(today)
        dsRows = cstTimeTab.Select(condStr)
        Dim ipos As IEnumerable(Of DataRow) = From item In dsRows _
                               Where CheckMx(item, oXsInfo)
        If ipos.Count > 0 Then
            Return ipos(0)
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' The checks run in order and the first failing one returns False: item code, dates, store
    ''' account, excluded accounts, time of day, item rule, excluded items.
    ''' </summary>
    Private Function CheckMx(ByVal oRow As DataRow, ByVal oXsInfo As XsItemInfo) As Boolean
        '检查每一行的明细
        Dim today As String = Format(Date.Now, "yyyy-MM-dd") '今天，
        '检查时间
        '取当前时间
        Dim nowtime As String = Format(TimeOfDay, "HH:mm:ss")
        Dim RowIsOverDay As Boolean = False '检查是否跨天
        Dim mmdz As String = ""
        Dim Lwno As String = ""
        '检查货号
        Dim spno As String
        Dim Lwspno1 As String
        spno = MicrocodeStrIoClass.GetS.CVT(oRow("spno"))
        Lwspno1 = MicrocodeStrIoClass.GetS.CVT(oRow("Lwspno"))
        If spno.Trim = "" Then
            Return False
        End If
        If today < oRow("Ny1").ToString Or today > oRow("Ny2").ToString Then
            Return False
        End If
        mmdz = MicrocodeStrIoClass.GetS.CVT(oRow("mdz")) '明细值
        Lwno = MicrocodeStrIoClass.GetS.CVT(oRow("lwno1")) '例外柜组
        '检查门市账
        If mmdz = "-" Then mmdz = ""
        If Lwno = "-" Then Lwno = ""
        ' A blank mdz, ALL or ALL_ accepts any store account; any other value must list the item's
        ' sc.
        If mmdz.Trim <> "" And mmdz.Trim <> "ALL" And mmdz.Trim <> "ALL_" Then
            If Not CheckStrInList(mmdz, oXsInfo.Xs.sc.value, ENUM_STRINLIST.SCLIST) Then Return False '如果应用门市账没有此账,则不用计算
        End If
        '检查例外柜组
        If Lwno.Trim = "ALL" Then Return (False) '不计算
        If Lwno.Trim <> "" Then
            If CheckStrInList(Lwno, oXsInfo.Xs.sc.value, ENUM_STRINLIST.SCLIST) Then Return False '在例外柜组中,则不用计算
        End If
        '//////////////////////////////////////////////
        '明细项目时间查找
        '如果是有跨天的情况

        Dim timeD1 As String = ""
        Dim timeD2 As String = ""
        timeD1 = MicrocodeStrIoClass.GetS.CVT(oRow("t1")) '开始时间
        timeD2 = MicrocodeStrIoClass.GetS.CVT(oRow("t2")) '结束时间
        ' An end time earlier than the start time means the window crosses midnight, e.g. 22:00:00
        ' to 02:00:00 accepts 23:30 and 01:00 but not 12:00.
        If timeD2 < timeD1 Then RowIsOverDay = True
        If RowIsOverDay Then
            If Not ((nowtime >= timeD1 And nowtime <= "24:00:00") Or (nowtime >= "00:00:00" And nowtime <= timeD2)) Then Return False
        Else
            If Not (nowtime >= timeD1 And nowtime <= timeD2) Then Return False
        End If
        '//////////////////////////////
        '检查明细项目特殊字段
        Dim STR1 As String = ""
        STR1 = MicrocodeStrIoClass.GetS.CVT(oRow("spnomarkbz"))
        Dim ne1 As Boolean = False
        ' spnomarkbz names the kind of match and the row's spno gives its value, e.g. FLNO with
        ' 0102.
        ne1 = CheckMarketBzMode(STR1, spno, oXsInfo)
        If ne1 = False Then Return False
        '////////////////////////////
        '例外项目
        ne1 = isLwSpno(Lwspno1, oXsInfo)
        If ne1 Then Return False '包含,不用计算
        '满足计算条件
        Return (True)
    End Function
    ''' <summary>
    ''' The list uses mark:value pairs separated by |, and one matching pair is enough; each
    ''' non-blank pair needs a colon because index 1 of the split is read, and text after a second
    ''' colon is dropped.
    ''' </summary>
    Private Function isLwSpno(ByVal sLwSpno As String, ByVal oXsInfo As XsItemInfo) As Boolean
        If sLwSpno.Trim = "" Then Return False
        If sLwSpno.Trim = "-" Then Return False
        Dim StrS As String() = sLwSpno.Split("|"c)
        Dim sMarkBz As String = ""
        Dim sValue As String = ""
        Dim bOk As Boolean = False
        For Each s As String In StrS
            If s.Trim <> "" Then
                sMarkBz = s.Split(":"c)(0)
                sValue = s.Split(":"c)(1)
                bOk = CheckMarketBzMode(sMarkBz, sValue, oXsInfo)
                If bOk Then Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' 输入市场标志，，值，，进行检查
    ''' </summary>
    ''' <param name="sMarkBz">标志</param>
    ''' <param name="sValue">值</param>
    ''' <param name="oXsInfo">对象</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckMarketBzMode(ByVal sMarkBz As String, ByVal sValue As String, ByVal oXsInfo As XsItemInfo) As Boolean
        Dim VNo As Short
        Dim strVal1 As String
        Dim strVal As String
        ' An empty value never matches, even for SPNO.
        If sValue = "" Then Return False
        ' The mark is compared case-insensitively; values must match exactly.
        If UCase(sMarkBz) = "FLNO" Then
            '分类码，只比较前面的那几位
            VNo = Len(sValue)
            strVal1 = MicrocodeStrIoClass.GetS.CVT(oXsInfo.Sc0.flno.value)
            strVal = Mid(strVal1, 1, VNo)
            If sValue = strVal Then Return True
        End If
        If UCase(sMarkBz) = "GZ" Then
            strVal = MicrocodeStrIoClass.GetS.CVT(oXsInfo.Sc0.gz.value)
            If sValue = strVal Then Return True
        End If
        If UCase(sMarkBz) = "MRCS" Then
            strVal = MicrocodeStrIoClass.GetS.CVT(oXsInfo.Sc0.mrcs.value)
            If sValue = strVal Then Return True
        End If
        If UCase(sMarkBz) = "SPNO" Then
            strVal = MicrocodeStrIoClass.GetS.CVT(oXsInfo.Sc0.spno.value)
            ' - and ALL match every item; any other value is checked as a list against Xs.spno
            ' using P_spnoLen.
            If sValue = "-" Or sValue = "" Or sValue = "ALL" Then Return True
            If CheckStrInList(sValue, oXsInfo.Xs.spno.value, P_spnoLen) Then Return True
        End If
        '//计算赠品组//////////////////////////
        If UCase(sMarkBz) = "SPGROUP" Then
            If spCxGroupTab Is Nothing Then Return False
            Dim spno As String = MicrocodeStrIoClass.GetS.CVT(oXsInfo.Sc0.spno.value)
            ' SPGROUP matches when spCxGroupTab has a row whose parentid is the value and whose
            ' spno is the item's Sc0 code; no table means no match.
            Dim iRows() As DataRow = spCxGroupTab.Select("parentid='" + sValue + "' and spno='" + spno + "'")
            If iRows.Count > 0 Then Return True
        End If
        '//////////////////////////////////////
        Return (False)
    End Function

    Private Class AddCxStateReturn
        Public dOk As Boolean = False
        Public nUseBs As Integer = 0
        Public sJustShowText As String = ""
    End Class

    Partial Private Class XpointSlUseList
        ''' <summary>
        ''' Items is created with each instance, so callers can add to it without a Nothing check
        ''' unless it is reassigned.
        ''' </summary>
        Public Items As List(Of XpointSlUse) = New List(Of XpointSlUse)
    End Class
End Class
