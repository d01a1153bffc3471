' Applies member-card pricing rules to the lines of a sale. Each rule in the first sale card's
' Yw_lists is classified by the text before its first dot. Price and discount rules are applied
' line by line, and points rules are totalled over the whole ticket. Whether a rule reaches a line
' depends on the card's include list (Vip_Xz_Lists) and exclusion list (Vip_Lw_Lists), linked to
' the rule by id and pid and matched by codes, ranges or a product group looked up in the
' database. Every rule walk reads _SaleCardItems(0), and only checkJfinYwList guards an empty card
' list.
Imports VipTableInfo
Partial Public Class XsSetInfo
    Implements IDisposable

#Region "销售"
    ''' <summary>
    ''' Vip积分调用时
    ''' </summary>
    ''' <param name="xsItem"></param>
    ''' <param name="oLyClass"></param>
    ''' <remarks></remarks>
    Private Sub MakeLyState(ByVal xsItem As XsItemInfo, ByVal oLyClass As LyClass)
        ' Exits when the line's unit price already equals the collection price. Otherwise JsDp
        ' receives the new amount minus the current one. For example, jg 8, quantity 3 and amount
        ' 30 give -6, with sign "-" because 8 is not above the old unit price.
        If xsItem.Xs.xsdj.value = oLyClass.jg Then Exit Sub
        Dim dJg As Decimal = oLyClass.jg
        Dim dXssl As Decimal = xsItem.Xs.xssl.value
        Dim dXsdj As Decimal = xsItem.Xs.xsdj.value
        Dim dxsje As Decimal = xsItem.Xs.xsje.value
        Dim dNewje As Decimal = dJg * dXssl
        Dim dOldje As Decimal = 0
        Dim sType As String = "-"
        '以后可能是负数
        If dJg > dXsdj Then sType = "+"
        ' JgList keeps the old unit price and the new price as "old:new".
        oLyClass.JgList = dXsdj.ToString & ":" & oLyClass.jg.ToString
        JsDp(XsItemState.VIPLY, sType, dNewje - dxsje, xsItem,
             oLyClass.VipListItem, False, oLyClass, "CHANGE")
        '不这样改变原价,改在Save方法时
        Exit Sub

    End Sub  'end makelystate

    ''' <summary>
    ''' Does nothing on an empty sale. Each line snapshots its current sale data with SetOldXsData
    ''' before the rules change it, and the whole pass sits between BeginChange("NOCHANGE") and
    ''' EndChange("CHANGE").
    ''' </summary>
    Private Sub StartAllSpVip()
        If XsItems.Count <= 0 Then Exit Sub
        BeginChange("NOCHANGE")
        For Each xsItem As XsItemInfo In XsItems
            xsItem.SetOldXsData()
            StartSpVip(xsItem)
        Next
        EndChange("CHANGE")
    End Sub
    ''' <summary>
    ''' When the VipThCanUse parameter is on, this returns true at once. Otherwise it returns true
    ''' only if every rule is one of the five listed kinds, so any price, discount or other rule
    ''' makes it false. An empty rule list returns true.
    ''' </summary>
    Private Function VipThCanUse() As Boolean '退货不能用价格、折扣
        If XsUse.Para.VipThCanUse.Value Then Return True
        Dim SpxxsName As String = ""
        Dim sType As String = ""
        Dim I As Integer
        For Each oItem As VipTableInfo.Yw_ListsInfo In _SaleCardItems(0).Yw_lists
            SpxxsName = GetVipType(oItem)
            Select Case UCase(SpxxsName)
                Case "积分", "支付", "现金卡", "代金", "领用"
                Case Else : Return False
            End Select
        Next
        Return True
    End Function

    ''' <summary>
    ''' Returns false without touching the outputs when VIP mode or the VipUseJFTs parameter is off.
    ''' Otherwise both outputs are reset and summed over every points rule. For example, steps of 0
    ''' and 10 give nJe 11, and the result tells whether any points rule was found.
    ''' </summary>
    Public Function isVipJf(ByRef nJe As Decimal, ByRef nJf As Decimal) As Boolean
        If XsUse.VipMode = False Then Return False
        If Not XsUse.Para.VipUseJFTs.Value Then Return False
        Dim SpxxsName As String = ""
        Dim sType As String = ""
        Dim I As Integer
        Dim bHve As Boolean = False
        nJe = 0 : nJf = 0
        For Each oItem As VipTableInfo.Yw_ListsInfo In _SaleCardItems(0).Yw_lists
            SpxxsName = GetVipType(oItem)
            Select Case UCase(SpxxsName)
                Case "积分"
                    bHve = True
                    ' Val yields 0 for blank or non-numeric text, so such a step counts as 1.
                    If Val(oItem.valuefield.value) <= 0 Then
                        nJe += 1
                    Else
                        nJe += Val(oItem.valuefield.value)
                    End If
                    nJf += Val(oItem.valuemain.value)
            End Select
        Next
        Return bHve
    End Function
    ''' <summary>
    ''' 结算上做商品促销
    ''' VIP积分属于小票级别促销
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub StartSpVip(ByVal xsItem As XsItemInfo)
        Dim SpxxsName As String = ""
        Dim sType As String = ""
        Dim bHve As Boolean = False
        ' Only rules that pass checkLXOk for this line are applied, in list order. Points rules
        ' are skipped here because GetVipJf handles them for the whole ticket.
        For Each oItem As VipTableInfo.Yw_ListsInfo In _SaleCardItems(0).Yw_lists
            SpxxsName = GetVipType(oItem)
            If Not checkLXOk(xsItem, oItem) Then Continue For
            Select Case UCase(SpxxsName)
                Case "积分" '积分只在小票级操作
                Case "价格"

                    VipJg(oItem, XsItemState.VIPJG, xsItem)
                Case "折扣"
                    VipZk(oItem, XsItemState.VIPZK, xsItem)
            End Select
        Next

    End Sub

    '原价计算
    Private Sub VipJg(ByVal oItem As Yw_ListsInfo, ByVal oState As XsItemState,
                        ByVal xsItem As XsItemInfo)
        ' The VIP price is read from the product column named by valuefield; a zero, negative or
        ' unreadable price means the rule does nothing.
        Dim dJg As Decimal = Val(getVipJGValue(xsItem, oItem))
        If dJg <= 0 Then Exit Sub
        '特事特办,如果是不能促销的函数按原价打折处理
        Dim bX As Boolean = False
        ' When doandnodo is "Y" the rule applies even if the line already carries this state.
        ' Otherwise a line with the state is left alone, so two rules of the same kind do not
        ' stack.
        bX = getVipTypeDoAndNoDo(oItem)
        If Not bX Then
            If checkTypeisHave(oState, xsItem) Then Exit Sub
        End If
        Dim dce As Decimal = xsItem.Xs.xsje.value
        Dim dsl As Decimal = xsItem.Xs.xssl.value
        Dim djf As Decimal = dJg * dsl
        Dim Xsdj As Decimal = xsItem.Xs.xsdj.value
        ' Only lowers a line. With amount 30 and quantity 3, a VIP price of 12 gives 36, which is
        ' above 30, so the sub exits. A price of 8 gives 24, and JsDp gets a reduction of 6.
        If djf > dce Then Exit Sub
        Dim oLy As New LyClass
        oLy.mc = "Vip价格"
        oLy.JgList = Xsdj.ToString & ":" & dJg.ToString
        oLy.setVipItem(oItem)
        JsDp(oState, "-", dce - djf, xsItem, oItem, False, oLy, "CHANGE")
    End Sub

    '折扣计算
    Private Sub VipZk(ByVal oItem As Yw_ListsInfo, ByVal oState As XsItemState, _
                        ByVal xsItem As XsItemInfo)
        Dim sValue As String = ""
        Dim bX As Boolean = False
        bX = getVipTypeDoAndNoDo(oItem)
        ' qyvalue takes precedence over valuemain. The value goes through Val, so non-numeric text
        ' becomes 0.
        sValue = getVipZkValue(oItem)
        If Not bX Then
            If checkTypeisHave(oState, xsItem) Then Exit Sub
        End If
        '特事特办,如果是不能促销的函数按原价打折处理
        JsDp(oState, "-", Val(sValue), xsItem, oItem, False, Nothing, "CHANGE")
    End Sub
    Public Function GetVipJf() As List(Of String)
        ' Returns Nothing when there is no card or no points rule.
        If Not checkJfinYwList() Then Return Nothing
        Dim OList As New List(Of String)

        Dim Je As Decimal
        Dim Xsje As Decimal = 0
        Dim WjfYe As Decimal = 0
        Dim nValue As Decimal = 0
        Dim bOk As Boolean = False

        ' Resetting VipNowJf keeps repeated calls from piling up points.
        XsUse.VipNowJf = 0
        '减免的自行判断
        Dim JFvalue As Decimal = 0
        For Each oItem As Yw_ListsInfo In _SaleCardItems(0).Yw_lists
            bOk = False : Xsje = 0
            JFvalue = 0
            '顺序为积分在前
            Dim SpxxsName As String = GetVipType(oItem)
            If SpxxsName = "积分" Then
                '积分功能
                For Each xsItem As XsItemInfo In XsItems
                    ' Only lines that pass the include and exclusion checks for this rule count
                    ' toward the amount.
                    If checkLXOk(xsItem, oItem) Then
                        Xsje += xsItem.Xs.xsje.value
                    End If
                Next
                If Val(oItem.valuefield.value) <= 0 Then
                    nValue = 1
                Else
                    nValue = Val(oItem.valuefield.value)
                End If
                ' Points are whole steps times the rate. For example, amount 257, step 10 and rate
                ' 2 give Fix(25.7) = 25, then 50 points. Fix truncates toward zero, so -25.7
                ' becomes -25.
                Je = Fix(Xsje / nValue)
                JFvalue = Je * Val(oItem.valuemain.value)
                XsUse.VipNowJf += JFvalue
                ' The points go into value1 and the amount into je1 on the rule itself, and
                ' "amount:points" is added to the list.
                oItem.value1.value = JFvalue
                oItem.je1.value = Xsje
                OList.Add(Xsje.ToString & ":" & JFvalue.ToString)

                Xsje = 0 : JFvalue = 0
                ' A second entry converts all cash-discount amounts with the same step and rate,
                ' with no line filter. It is listed only when at least one such item exists, and
                ' it is neither added to VipNowJf nor stored on the rule.
                For Each XjItem As XjZkItemInfo In XjZkItems
                    Xsje += XjItem.XjZk.zkje.value
                    bOk = True
                Next
                If bOk Then '小数问题
                    Je = Fix(Xsje / nValue)
                    JFvalue = Je * Val(oItem.valuemain.value)
                    OList.Add(Xsje.ToString & ":" & JFvalue.ToString)
                End If
            End If
        Next
        Return OList

    End Function

    ''' <summary>
    ''' Recalculates through JsSkje, then returns the sale total minus payments. A positive result
    ''' means money is still owed.
    ''' </summary>
    Private Function getVipCe() As Decimal
        JsSkje()
        '重新结算
        Dim xsje As Decimal = Hjje(HjMode.XS)
        '重新结算
        Dim fkje As Decimal = GetFkje()
        Dim ce As Decimal = xsje - fkje
        Return ce
    End Function
    Private Function ifCanUseVip() As Boolean
        JsSkje()
        '重新结算
        Dim xsje As Decimal = Hjje(HjMode.XS)
        '重新结算
        Dim fkje As Decimal = GetFkje()
        Dim ce As Decimal = xsje - fkje

        ' A return sale with a negative total and no payment lines still allows VIP handling.
        If xsje < 0 Then
            If XsFkItems.Count <= 0 Then Return True
        End If

        ' For example, a total of 100 with 100 paid gives 0, which sets the message and returns
        ' false.
        If ce > 0 Then Return True
        XsUse.DisplayText = "支付金额OK"
        Return False
    End Function
    Private Function checkLXOk(ByVal xsItem As XsItemInfo, ByVal oItem As Yw_ListsInfo) As Boolean
        ' A rule reaches a line only when the include check passes and the exclusion check does
        ' not.
        If checkXz(xsItem, oItem, _SaleCardItems(0).Vip_Xz_Lists) Then
            If Not checkLw(xsItem, oItem, _SaleCardItems(0).Vip_Lw_Lists) Then
                Return True
            End If
        End If
        Return False
    End Function
    Private Function checkJfinYwList() As Boolean
        ' Returns true when the first card has at least one rule whose kind is exactly the points
        ' kind; no card returns false.
        If _SaleCardItems.Count <= 0 Then Return False
        Dim SpxxsName As String = ""
        Dim sType As String = ""
        Dim I As Integer
        For Each oItem As VipTableInfo.Yw_ListsInfo In _SaleCardItems(0).Yw_lists
            SpxxsName = GetVipType(oItem)
            If SpxxsName = "积分" Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' KEY一样可以发生积分,如果要都不执行自定义保留字段只是将我放入
    ''' 大部分字段VALUE1存放金额VALUE2存放积分,如果是(积分)默认使用价格
    ''' 积分只要定义了一个即可,也不参照SP,只用一个进入
    ''' </summary>
    ''' <param name="xsItem"></param>
    ''' <param name="oItem"></param>
    ''' <param name="oXzList"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function checkXz(ByVal xsItem As XsItemInfo, ByVal oItem As Yw_ListsInfo, _
                    ByVal oXzList As List(Of Vip_Xz_ListsInfo)) As Boolean

        Dim SpxxsName As String = ""
        Dim SpField As String = ""
        Dim SpGroup As String = ""
        Dim ThisSpValue As String = ""
        Dim SpValue As String = ""
        ' An empty include list, or no entry linked to this rule, means no restriction and returns
        ' true. Linked entries that all fail to match return false.
        If oXzList.Count <= 0 Then Return True
        Dim I As Integer
        Dim bHave As Boolean = False
        For Each oXzItem As Vip_Xz_ListsInfo In oXzList
            If Not YwListInXz(oItem, oXzItem) Then Continue For
            bHave = True
            ' Reads the product column named by the entry's field.
            ThisSpValue = xsItem.Sc0.getValue(oXzItem.field.value)
            SpValue = oXzItem.value1.value
            '1开始是值0开始是参照字段
            If Mid(oXzItem.type.value, 1, 1) <> "@" Then
                If CheckInList(SpValue, ThisSpValue, oXzItem.field.value) Then Return True
                Continue For
            End If
            Select Case UCase(oXzItem.type.value)
                Case "@SPGROUP"
                    '看是否过SP组
                    If checkInSpGroup(SpValue, ThisSpValue) Then Return True
            End Select
        Next
        If Not bHave Then Return True
        Return False
    End Function
    Private Function GetOrWhere(ByVal sField As String, ByVal sString As String) As String
        ' Builds an OR condition from a comma list, doubling single quotes in the values. For
        ' example, ("Parentid", "G1,G3-G5") gives "( (Parentid='G1') Or (Parentid>='G3' and
        ' Parentid<='G5') ) ". A blank list or "ALL" gives "", and the field name is inserted
        ' unchanged.
        If sString = "" Or sString = "ALL" Then Return ""
        If sField = "" Then Return ""
        Dim i As Integer = 0
        Dim ia As Integer = 0
        Dim sa() As String = sString.Split(",")
        Dim swhere As String = ""
        For Each sItem As String In sa
            ia = GetAll(sItem, "-")
            If swhere.Trim <> "" Then swhere += " Or "
            ' ia counts the pieces around "-". "A-B-C" gives 3, yet only the first two pieces form
            ' the range.
            If ia > 1 Then
                Dim sBeginfl As String = Replace(sItem.Split("-")(0), "'", "''")
                Dim sendfl As String = Replace(sItem.Split("-")(1), "'", "''")
                swhere += "(" & sField & ">='" & sBeginfl & "' and  " & sField & "<='" & sendfl & "')"
            Else
                swhere += "(" & sField & "='" & Replace(sItem, "'", "''") & "')"
            End If
        Next
        If swhere.Trim <> "" Then
            swhere = "( " & swhere & " ) "
        End If
        Return swhere
    End Function
    Private Function GetAll(ByVal CString As String, ByVal cset As String) As Integer
        ' Returns the piece count after splitting on cset, which is the number of occurrences plus
        ' one; blank text gives 0. Replacing cset with Chr(0) lets the split work for a separator
        ' of several characters. For example, "A-B" gives 2.
        If CString.Trim.Length <= 0 Then Return 0
        Dim sRe As Integer = 0
        Dim nA() As String
        Dim NewString As String
        NewString = Replace(CString, cset, Chr(0))
        nA = NewString.Split(Chr(0))
        sRe = nA.Length
        Return sRe
    End Function
    ''' <summary>
    ''' 会员SP组,原来有会员机构,但是只有一个层级所以反正一样放这里.
    ''' </summary>
    ''' <param name="sGroups"></param>
    ''' <param name="sSpno"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function checkInSpGroup(ByVal sGroups As String, ByVal sSpno As String) As Boolean
        Dim swhere As String = GetOrWhere("Parentid", sGroups)
        ' A blank or "ALL" group list never matches here, unlike CheckInList. The trailing space
        ' left by GetOrWhere keeps "and" apart from the condition.
        If swhere = "" Then Return False
        '会员SP组会员卡
        swhere = " Where " & swhere & "and parentbz='@VIPSPGROUP' and spno='" & Replace(sSpno, "'", "''") & "'"
        Dim ssql As String = "select 'Y' from Spgroupmx  " & swhere
        Dim sValue As String = ""
        sValue = Acc.RunOneOne(ssql, "V")
        ' True only when the query returns "Y", that is, the product is in one of the listed VIP
        ' product groups.
        If sValue <> "Y" Then Return False
        Return True
    End Function
    ''' <summary>
    ''' Vip流外
    ''' </summary>
    ''' <param name="xsItem"></param>
    ''' <param name="oItem"></param>
    ''' <param name="oLWList"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function checkLw(ByVal xsItem As XsItemInfo, ByVal oItem As Yw_ListsInfo, _
            ByVal oLWList As List(Of Vip_Lw_ListsInfo)) As Boolean
        Dim SpxxsName As String = ""
        Dim SpField As String = ""
        Dim SpGroup As String = ""
        Dim SpValue As String = ""
        Dim ThisSpValue As String = ""
        ' An empty exclusion list, or no entry linked to this rule, returns false, which means not
        ' excluded. The matching follows checkXz, and the first match excludes the line.
        If oLWList.Count <= 0 Then Return False
        Dim I As Integer
        For Each oLwItem As Vip_Lw_ListsInfo In oLWList
            If Not YwListInLW(oItem, oLwItem) Then Continue For
            ThisSpValue = xsItem.Sc0.getValue(oLwItem.field.value)
            SpValue = oLwItem.value1.value
            If Mid(oLwItem.type.value, 1, 1) <> "@" Then
                If CheckInList(SpValue, ThisSpValue, oLwItem.field.value) Then Return True
                Continue For
            End If
            Select Case UCase(oLwItem.type.value)
                Case "@SPGROUP"
                    '看是否过SP组
                    If checkInSpGroup(SpValue, ThisSpValue) Then Return True
            End Select
        Next
        Return False
    End Function
    Private Function YwListInXz(ByVal oItem As Yw_ListsInfo, ByVal oXzList As Vip_Xz_ListsInfo) As Boolean
        ' Include and exclusion entries belong to a rule when their pid equals the rule's id.
        If oItem.id.value = oXzList.pid.value Then Return True
        Return False
    End Function
    Private Function YwListInLW(ByVal oItem As Yw_ListsInfo, ByVal oLWList As Vip_Lw_ListsInfo) As Boolean
        If oItem.id.value = oLWList.pid.value Then Return True
        Return False
    End Function

    Private Function checkTypeisHave(ByVal oState As XsItemState, ByVal xsItem As XsItemInfo) As Boolean
        Dim bHave As Boolean = False
        ' True when the line's state list already holds an item with this state id.
        For Each oStateItem As M_SaleStateItem In xsItem.State.M_State
            If oStateItem.Id = oState Then Return True
        Next
        Return False
    End Function
    Private Function getVipTypeDoAndNoDo(ByVal oItem As Yw_ListsInfo) As Boolean
        If oItem.doandnodo.value = "Y" Then Return True
        Return False
    End Function
    Private Function GetVipType(ByVal oItem As Yw_ListsInfo) As String
        ' The kind is the text before the first dot, so "A.B" gives "A" and text without a dot is
        ' returned whole.
        Return CStr(oItem.type.value).Split(".")(0)
    End Function
    Private Function getVipZkValue(ByVal oItem As Yw_ListsInfo) As String
        If oItem.qyvalue.value <> "" Then Return oItem.qyvalue.value
        Return oItem.valuemain.value
    End Function
    Private Function getVipJGValue(ByVal xsItem As XsItemInfo, ByVal oItem As Yw_ListsInfo) As String
        Dim sfield As String = oItem.valuefield.value
        Dim Columns As Object = xsItem.Sc0.getValue(sfield)
        Dim sValue As String = MicrocodeShared.MicrocodeStrIoClass.GetS.CNT(Columns)
        Return sValue

    End Function
    Private Function CheckInList(ByVal sList As String, ByVal sIn As String, ByVal sField As String) As Boolean
        ' "ALL" in any case, or a blank list, matches every value, while a Nothing value matches
        ' none. Items are separated by commas, and an item containing "-" is a range compared as
        ' upper-case strings.
        If UCase(sList) = "ALL" Then Return True
        If sList.Trim = "" Then Return True
        If sIn Is Nothing Then Return False
        Dim a() As String = sList.Split(",")
        Dim c() As String = Nothing
        Dim sBe As String = ""
        Dim sEnd As String = ""
        For Each sItem As String In a

            c = sItem.Split("-")
            If c.Length > 1 Then
                sBe = UCase(c(0))
                sEnd = UCase(c(1))
                Select Case UCase(sField)
                    Case "FLNO"
                        ' For FLNO, prefixes of the value are compared with each bound. For
                        ' example, "0105" lies in "01-02" because "01" >= "01" and "01" <= "02".
                        If Mid(UCase(sIn), 1, sBe.Length) >= UCase(sBe) And _
                            Mid(UCase(sIn), 1, sEnd.Length) <= UCase(sEnd) Then Return True
                    Case Else
                        If UCase(sIn) >= sBe And UCase(sIn) <= sEnd Then Return True
                End Select

            Else
                '整体对比
                Select Case UCase(sField)
                    Case "FLNO"
                        ' A single FLNO item matches as a prefix, so "01" matches "0105". Other
                        ' fields need equal text, ignoring case.
                        If Mid(UCase(sIn), 1, sItem.Length) = UCase(sItem) Then Return True
                    Case Else
                        If UCase(sIn) = UCase(sItem) Then Return True
                End Select
            End If
        Next
        Return False
    End Function
#End Region


End Class
