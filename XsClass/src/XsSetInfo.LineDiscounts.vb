' Applies per-line price changes to a sale's items from the cashier's calculator input. These
' include amount and percentage discounts, wholesale and member prices, fixed unit prices or line
' totals, and time-based adjustments. The public entry points read and check XsUse.Text, clear it,
' then call JsDp for the current item NowXs, or JsDpALL or a loop for the items in XsItems.
' JsDpState does the arithmetic on the item's xsje (and for some states xsdj or xssl), records the
' change through SetXsMState and returns a status string. When that status is "CHG", JsDp calls
' RebuildMState to redistribute the payment-method amounts.
Imports System.Globalization.CultureInfo
Imports System.Xml
Imports System.Xml.Serialization
Imports Microsoft.Win32
Imports System.Windows.Forms
Partial Public Class XsSetInfo



#Region "单品操作折扣,批发价自定义等(计算器)"

    ''' <summary>
    ''' Applies a fixed-amount discount or surcharge to NowXs, or to each item when sMode is "ALL".
    ''' The first character of the input is passed as the sign: "+5" adds 5 to the line total, while
    ''' "5" subtracts 5, because JsDpState negates a positive amount unless the sign is "+".
    ''' </summary>
    Public Sub DpJeZk(Optional ByVal sMode As String = "")

        Dim sTmp As String = ""
        If NoXs() Then Exit Sub

        ' Val returns 0 for empty text, so an empty entry passes this limit check and is caught by
        ' the empty-text test below.
        If Val(XsUse.Text.Trim) > Val(XsUse.Para.maxNumeric.Value) Then
            XsUse.Text = ""
            XsUse.DisplayText = "收款数据大于[" & XsUse.Para.maxNumeric.Value & "]"
            Return
        End If

        If XsUse.Text.Trim = "" Then
            XsUse.DisplayText = "请输入需要优惠的金额!"
            XsUse.InitRow()
            Return
        End If

        Dim Str1 As String = ""
        Str1 = XsUse.Text
        ' The input is cleared before it is checked, so a rejected entry has to be typed again.
        XsUse.Text = ""

        If Not IsNumeric(Str1) Then
            XsUse.DisplayText = "您输入的信息不是有效的数字->" & Str1
            Return
        ElseIf Val(Str1) = 0 Then
            XsUse.DisplayText = "优惠金额是[0]无效优惠"
            Return
        End If

        If sMode = "ALL" Then
            For Each oItem As XsItemInfo In XsItems
                ' Each item goes through JsDp on its own, so payment methods are rebuilt for every
                ' item that reports "CHG".
                JsDp(XsItemState.DPJEZK, Mid(Str1, 1, 1), Val(Str1), oItem, Nothing, False, Nothing)
            Next
        Else
            JsDp(XsItemState.DPJEZK, Mid(Str1, 1, 1), Val(Str1), NowXs, Nothing, False, Nothing)
        End If

    End Sub

    ''' <summary>
    ''' 把销售的明细项目设置指定批发价
    ''' </summary>
    Public Sub ZdPfJg(Optional ByVal sMode As String = "")

        If NoXs() Then Exit Sub

        Dim sTmp As String = ""
        If Val(XsUse.Text.Trim) > Val(XsUse.Para.maxNumeric.Value) Then
            XsUse.Text = ""
            XsUse.DisplayText = "收款数据大于[" & XsUse.Para.maxNumeric.Value & "]"
            Return
        End If

        Dim Str1 As String = ""
        ' No item is touched unless the entered password matches Para.PfjPassword.
        If Not GetPasswordIfOk(XsUse.Para.PfjPassword.Value, "请输入批发价密码:") Then
            XsUse.DisplayText = "密码输入错误!!"
            Return
        End If

        ' In "ALL" mode the per-item results are not inspected, so no "no wholesale price" message
        ' is shown for items lacking one.
        If sMode = "ALL" Then
            For Each oItem As XsItemInfo In XsItems
                JsDp(XsItemState.DPZDPFJ, "", 0, oItem, Nothing, True, Nothing)
            Next
            Return
        End If

        Str1 = JsDp(XsItemState.DPZDPFJ, "", 0, NowXs, Nothing, True, Nothing)
        ' JsDpState returns "NONE" only when the item's pfj is 0. A "NO" result comes from
        ' PfjCheckOk, which has already set its own message.
        If Str1 = "NONE" Then
            XsUse.DisplayText = "此商品没有设置【批发价格】所以不能实现批发价!"
            XsUse.InitRow()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Rejects a wholesale price of 0, and, when the matching flag is "Y", a wholesale price below
    ''' or equal to the purchase price jhj. Each rejection sets DisplayText before returning False.
    ''' </summary>
    Private Function PfjCheckOk(oItem As XsItemInfo) As Boolean

        If oItem.Sc0.pfj.value = 0 Then
            XsUse.DisplayText = "此商品没有设置【批发价格】所以不能实现批发价!"
            Return False
        End If

        If XsUse.Para.pfjXyJhjSale.Value = "Y" Then
            If oItem.Sc0.pfj.value < oItem.Sc0.jhj.value Then
                XsUse.DisplayText = "批发价【小于】进货价不允许销售!"
                Return False
            End If

        End If

        If XsUse.Para.pfjDyJhjSale.Value = "Y" Then

            If oItem.Sc0.pfj.value = oItem.Sc0.jhj.value Then
                XsUse.DisplayText = "批发价【等于】进货价不允许销售!"
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Applies the same three checks as PfjCheckOk to the member price hyj, using the hyj flags;
    ''' JsDpState calls it before applying VIPJG.
    ''' </summary>
    Private Function VipCheckOk(oItem As XsItemInfo) As Boolean

        If oItem.Sc0.hyj.value = 0 Then
            XsUse.DisplayText = "此商品没有设置【会员价格】所以不能实现批发价!"
            Return False
        End If

        If XsUse.Para.hyjXyJhjSale.Value = "Y" Then
            If oItem.Sc0.hyj.value < oItem.Sc0.jhj.value Then
                XsUse.DisplayText = "会员价【小于】进货价不允许销售!"
                Return False
            End If

        End If

        If XsUse.Para.hyjDyJhjSale.Value = "Y" Then

            If oItem.Sc0.hyj.value = oItem.Sc0.jhj.value Then
                XsUse.DisplayText = "会员价【等于】进货价不允许销售!"
                Return False
            End If
        End If


        Return True
    End Function


    ''' <summary>
    ''' Percentage discount where a rate of 90 keeps 90 percent of the line total. A nonzero _Zk is
    ''' used directly and skips reading and checking the input. With _Zk = 0 the rate comes from
    ''' XsUse.Text.
    ''' </summary>
    Public Sub DpBfbZk(ByVal _Zk As Decimal, Optional ByVal sMode As String = "")

        Dim sTmp As String = ""

        Dim Str1 As String = ""
        If Val(XsUse.Text.Trim) > Val(XsUse.Para.maxNumeric.Value) Then
            XsUse.Text = ""
            XsUse.DisplayText = "收款数据大于[" & XsUse.Para.maxNumeric.Value & "]"
            Return
        End If


        If _Zk = 0 Then
            If NoXs() Then Exit Sub

            If XsUse.Text.Trim = "" Then
                XsUse.DisplayText = "请输入需要优惠的折扣率!"
                XsUse.InitRow()
                Return
            End If


            Str1 = XsUse.Text
            XsUse.Text = ""


            If Not IsNumeric(Str1) Then
                XsUse.DisplayText = "您输入的信息不是有效的数字->" & Str1
                Return
            ElseIf Val(Str1) = 0 Then
                XsUse.DisplayText = "折扣率为【0】无效优惠"
                Return
            End If

        End If

        Dim NowZk As Decimal = 0
        If _Zk <> 0 Then
            NowZk = _Zk
        Else
            NowZk = Val(Str1)
        End If

        XsUse.DisplayText = "单品百分折扣:" & NowZk.ToString & "折"


        If sMode = "ALL" Then
            ' When _Zk was supplied, Str1 is still empty, so the sign passed is "" and the rate is
            ' always applied as a discount.
            JsDpALL(XsItemState.XJBFBZK, Mid(Str1, 1, 1), NowZk, Nothing, True, Nothing)

        Else
            JsDp(XsItemState.DPBFBZK, Mid(Str1, 1, 1), NowZk, NowXs, Nothing, False, Nothing)

        End If

    End Sub


    ''' <summary>
    ''' Applies one state to every item inside a single outer change bracket, passing "NOCHANGE" as
    ''' the mode to JsDpState and RebuildMState. Payment methods are rebuilt for each item whatever
    ''' its result, and the value returned is only the last item's status.
    ''' </summary>
    Private Function JsDpALL(oStateId As XsItemState, sFh As String, nSr As Decimal, _
                               oVipItem As VipTableInfo.Yw_ListsInfo, dIsOnly As Boolean, oLyClass As LyClass) As String
        JsDpALL = "NONE"
        XjOk = False

        ' Each begin call here has its matching end call after the loop.
        BeginChange("CHANGE")

        AllStateBeginChange("CHANGE")
        AllStateBeginDelete("CHANGE")
        For Each oItem1 As XsItemInfo In XsItems
            JsDpALL = JsDpState(oStateId, sFh, nSr, oItem1, oVipItem, dIsOnly, oLyClass, False, "NOCHANGE")
            RebuildMState(oItem1, "NOCHANGE")
        Next
        AllStateEndChange("CHANGE")
        AllStateEndDelete("CHANGE")
        EndChange("CHANGE")


    End Function


    ''' <summary>
    ''' Single-item wrapper around JsDpState. Payment-method amounts are rebuilt under sMode only
    ''' when the result is "CHG".
    ''' </summary>
    Private Function JsDp(oStateId As XsItemState, sFh As String, nSr As Decimal, _
                            oItem As XsItemInfo, oVipItem As VipTableInfo.Yw_ListsInfo, dIsOnly As Boolean, oLyclass As LyClass, _
                            Optional ByVal sMode As String = "CHANGE") As String

        JsDp = "NONE"

        XjOk = False


        ' XjOk is cleared just above, before any change is made.
        JsDp = JsDpState(oStateId, sFh, nSr, oItem, oVipItem, dIsOnly, oLyclass)

        ' 重新计算各支付方式的金额
        If JsDp = "CHG" Then
            RebuildMState(oItem, sMode)
        End If


    End Function


    ''' <summary>
    ''' 把计算后的结果绑定到相应的支付方式上
    ''' </summary>
    Private Function JsDpState(oStateId As XsItemState, sFh As String, nSr As Decimal, _
                            oItem As XsItemInfo, oVipItem As VipTableInfo.Yw_ListsInfo, dIsOnly As Boolean, oLyclass As LyClass, _
                            Optional ByVal dRebuild As Boolean = False, Optional ByVal sMode As String = "CHANGE") As String


        ' "ADD" remains the result only when no state block below matches. Otherwise SetXsMState's
        ' result, or an early "NO" or "NONE", replaces it.
        JsDpState = "ADD"
        BeginChange(sMode)

        ' Every early return below calls StateEndeddEvent and EndChange first, so these two begin
        ' calls always get their matching ends.
        oItem.StateBeginAddEvent(sMode)
        If oStateId = XsItemState.DPBFBZK _
            Or oStateId = XsItemState.IC_DPBFBZK _
            Or oStateId = XsItemState.XJBFBZK _
            Or oStateId = XsItemState.VIPZK Then
            Dim nSrZk As Decimal = 0
            Dim oldXsje As Decimal = 0
            Dim nXsje As Decimal = 0
            Dim Cz As Decimal = 0

            nSrZk = nSr
            If nSrZk < 0 Then
                nSrZk = 0 - nSrZk
            End If

            oldXsje = oItem.Xs.xsje.value
            ' Example: xsje 200 at rate 85 gives Cz = 200 × 0.15 = 30. Without a "+" sign Cz
            ' becomes -30 and the total is 170; with "+" the total becomes 230. A negative rate is
            ' made positive first, so -85 acts like 85.
            Cz = oldXsje * (1 - (nSrZk / 100))

            If sFh <> "+" Then
                '优惠
                If Cz > 0 Then
                    Cz = 0 - Cz
                End If

            End If
            nXsje = oldXsje + Cz
            '毛利检测
            If XsUse.Para.isLite = False Then
                If oItem.Sc0.ifjczk.value = "Y" Then
                    ' Per-unit margin after the change is (new total − jhj × quantity) / quantity.
                    ' For example, total 170, jhj 30 and quantity 5 give (170 − 150) / 5 = 4,
                    ' which is rejected if mlldq is above 4. The check runs only when isLite is
                    ' False and the item's ifjczk is "Y".
                    Dim nZhMg As Decimal = (nXsje - (oItem.Xs.jhj.value * oItem.Xs.xssl.value)) / oItem.Xs.xssl.value
                    If nZhMg < oItem.Sc0.mlldq.value Then
                        RaiseEvent ShowVipFormFix("毛利检测", "指定价格的毛利小于系统中指定的数值!!(" + oItem.Sc0.spno.value + " " + oItem.Sc0.longmc.value + ")", "", False)
                        oItem.StateEndeddEvent(sMode)
                        EndChange(sMode)
                        Return "NO"
                    End If
                End If
            End If
            If dRebuild = False Then
                If dIsOnly Then
                    ' On a fresh change with dIsOnly set, existing XJBFBZK states are removed
                    ' first, so a new all-items percentage does not stack on an earlier one.
                    DeleteAllState(oItem, sMode, New XsItemState() {XsItemState.XJBFBZK}, True)
                End If
            End If

            oItem.Xs.xsje.value = nXsje

            ' SetXsMState receives the old total, the new total, the signed change Cz and the
            ' positive rate.
            JsDpState = SetXsMState(oStateId, oItem, oldXsje, nXsje, 0, 0, Cz, nSrZk, 0, 0, dIsOnly, "", sMode, oVipItem, oLyclass)
        End If


        If oStateId = XsItemState.DPJEZK Then
            Dim nSrJe As Decimal = 0
            Dim oldXsje As Decimal = 0
            Dim nXsje As Decimal = 0
            Dim nSr2 As Decimal = 0

            nSrJe = nSr

            '减少金额
            If sFh <> "+" Then '优惠
                If nSrJe > 0 Then '如果不是梁的情况下: 金额优惠一定是大于0
                    nSrJe = 0 - nSrJe
                End If

            End If

            oldXsje = oItem.Xs.xsje.value
            ' Example: xsje 40 with input "5" gives 35, while "+5" gives 45.
            nXsje = oldXsje + nSrJe

            oItem.Xs.xsje.value = nXsje


            JsDpState = SetXsMState(oStateId, oItem, oldXsje, nXsje, 0, 0, nSrJe, 0, 0, 0, dIsOnly, "", sMode, oVipItem, oLyclass)
        End If


        '店员设置会员价格 xsfs vipcz
        If oStateId = XsItemState.IC_VIPJG Then
            Dim nSrJe As Decimal = 0
            Dim oldXsje As Decimal = 0
            Dim nXsje As Decimal = 0
            Dim nSr2 As Decimal = 0

            nSrJe = nSr
            '减少金额
            If sFh <> "+" Then '优惠
                If nSrJe > 0 Then '如果不是量的情况下 : 金额优惠一定是大于0
                    nSrJe = 0 - nSrJe
                End If
            End If

            oldXsje = oItem.Xs.xsje.value
            nXsje = oldXsje + nSrJe

            oItem.Xs.xsje.value = nXsje

            ' Amount handling is the same as DPJEZK, but the retail price lsj and member price hyj
            ' are passed to SetXsMState as the price pair.
            JsDpState = SetXsMState(oStateId, oItem, oldXsje, nXsje, 0, 0, nSrJe, 0, oItem.Sc0.lsj.value, oItem.Sc0.hyj.value, dIsOnly, "", sMode, oVipItem, oLyclass)

        End If

        '执行会员价格
        If oStateId = XsItemState.VIPJG Then
            '会员价检测
            If Not VipCheckOk(oItem) Then
                ' VipCheckOk has already put the reason in DisplayText.
                oItem.StateEndeddEvent(sMode)
                EndChange(sMode)
                Return "NO"
            End If
            Dim nSrJe As Decimal = 0
            Dim oldXsje As Decimal = 0
            Dim nXsje As Decimal = 0
            Dim nSr2 As Decimal = 0

            nSrJe = nSr
            '减少金额
            If sFh <> "+" Then '优惠
                If nSrJe > 0 Then '如果不是量的情况下 : 金额优惠一定是大于0
                    nSrJe = 0 - nSrJe
                End If
            End If

            oldXsje = oItem.Xs.xsje.value
            nXsje = oldXsje + nSrJe
            oItem.Xs.xsje.value = nXsje

            JsDpState = SetXsMState(oStateId, oItem, oldXsje, nXsje, 0, 0, nSrJe, 0, 0, 0, dIsOnly, "", sMode, oVipItem, oLyclass)

        End If


        '执行会员个性礼物
        If oStateId = XsItemState.VIPLY Then
            Dim nSrJe As Decimal = 0
            Dim oldXsje As Decimal = 0
            Dim nXsje As Decimal = 0
            Dim nSr2 As Decimal = 0

            nSrJe = nSr
            '减少金额
            If sFh <> "+" Then '优惠
                If nSrJe > 0 Then '如果不是量的情况下 : 金额优惠一定是大于0
                    nSrJe = 0 - nSrJe
                End If
            End If

            oldXsje = oItem.Xs.xsje.value
            nXsje = oldXsje + nSrJe
            oItem.Xs.xsje.value = nXsje


            ' Same signed-amount handling as DPJEZK, recorded under the VIPLY state.
            JsDpState = SetXsMState(XsItemState.VIPLY, oItem, oldXsje, nXsje, 0, 0, nSrJe, 0, 0, 0, dIsOnly, "", sMode, oVipItem, oLyclass)

        End If


        If oStateId = XsItemState.DPZDJG Then

            Dim nZdjg As Decimal = 0
            Dim nXssl As Decimal = 0
            Dim nXsdj As Decimal = 0
            Dim nOldXsje As Decimal = 0
            Dim nZkje As Decimal = 0
            Dim nXsje As Decimal = 0


            '删除已有的状态
            '删除优惠
            If dRebuild = False Then
                ' Fixing a unit price first removes earlier fixed-amount states, so two kinds of
                ' fixed value never apply together.
                DeleteAllState(oItem, sMode, New XsItemState() {XsItemState.DPZDJE, XsItemState.DPZDJECHGXSSL}, False)
            End If

            nZdjg = nSr
            nXssl = oItem.Xs.xssl.value
            nXsdj = oItem.Xs.xsdj.value
            nOldXsje = oItem.Xs.xsje.value
            nZkje = oItem.Xs.zkje.value

            nXsje = 0
            '设置新的价格
            oItem.Xs.xsdj.value = nZdjg
            '计算金额
            nXsje = (nZdjg - nXsdj) * nXssl
            oItem.Xs.xsje.value = nOldXsje + nXsje
            '返回结果
            JsDpState = SetXsMState(XsItemState.DPZDJG, oItem, nOldXsje, 0, 0, 0, nXsje, 0, nXsdj, nZdjg, dIsOnly, "", sMode, oVipItem, oLyclass)

        End If
        If oStateId = XsItemState.DPZDJE Then

            Dim nZdje As Decimal = 0
            Dim nOldXsje As Decimal = 0


            '删除已有的状态
            '删除优惠
            If dRebuild = False Then
                ' Removes earlier fixed-price and fixed-amount states, so a new fixed amount
                ' replaces an earlier one instead of stacking on it.
                DeleteAllState(oItem, sMode, New XsItemState() {XsItemState.DPZDJG, XsItemState.DPZDJE}, False)
            End If

            nZdje = nSr
            nOldXsje = oItem.Xs.xsje.value


            ' The total is replaced outright and the change recorded is new minus old; 30 → 25
            ' records −5.
            oItem.Xs.xsje.value = nZdje
            '返回结果
            JsDpState = SetXsMState(XsItemState.DPZDJE, oItem, nOldXsje, nZdje, 0, 0, nZdje - nOldXsje, 0, 0, 0, dIsOnly, "", sMode, oVipItem, oLyclass)

        End If

        'DpZdJeChgXssl
        If oStateId = XsItemState.DPZDJECHGXSSL Then

            Dim nJe As Decimal = 0
            Dim nSl As Decimal = 0
            Dim nSs As Decimal = 0
            Dim nOldXsJe As Decimal = 0
            Dim nOldXsSl As Decimal = 0
            Dim nOldXsSs As Decimal = 0

            '删除已有的状态
            '删除优惠
            If dRebuild = False Then
                DeleteAllState(oItem, sMode, New XsItemState() {XsItemState.DPZDJG, XsItemState.DPZDJECHGXSSL}, False)
            End If

            ' Keeps the unit price and derives the quantity from the entered amount. Here nOldXsJe
            ' holds the unit price, nOldXsSl the old total and nOldXsSs the old quantity.
            nJe = Val(Format(nSr, "######0.0000"))
            nOldXsJe = oItem.Xs.xsdj.value
            nOldXsSl = oItem.Xs.xsje.value
            nOldXsSs = oItem.Xs.xssl.value

            ' Example: unit price 12.5 and amount 50 give quantity 4.0000. Both amount and
            ' quantity are rounded to four decimals by Format followed by Val.
            nSs = Val(Format(nJe / nOldXsJe, "########0.0000"))
            ' The used quantity for this spno is moved from the old quantity to the new one: the
            ' old is removed before the new is added.
            DelUseSl(oItem.Xs.spno.value, nOldXsSs)
            AddUseSl(oItem.Xs.spno.value, nSs)
            '设置数据
            oItem.Xs.xsje.value = nJe
            oItem.Xs.xssl.value = nSs


            JsDpState = SetXsMState(XsItemState.DPZDJECHGXSSL, oItem, nOldXsSl, nJe, nOldXsSs, nSs, 0, 0, 0, 0, dIsOnly, "", sMode, oVipItem, oLyclass)

        End If

        '单品批发价
        If oStateId = XsItemState.DPZDPFJ Then

            Dim nZdje As Decimal = 0
            Dim nOldXsje As Decimal = 0

            ' A zero pfj returns "NONE" before PfjCheckOk runs, which is how ZdPfJg tells a
            ' missing wholesale price apart from other rejections.
            If oItem.Sc0.pfj.value = 0 Then
                oItem.StateEndeddEvent(sMode)
                EndChange(sMode)
                Return "NONE"
            End If

            If Not PfjCheckOk(oItem) Then
                oItem.StateEndeddEvent(sMode)
                EndChange(sMode)
                Return "NO"
            End If


            '删除已有的状态
            '删除优惠
            If dRebuild = False Then
                DeleteAllState(oItem, sMode, New XsItemState() {XsItemState.DPZDJE, XsItemState.DPZDJECHGXSSL}, False)
            End If

            Dim nPfj As Decimal = 0
            Dim nXssl As Decimal = 0
            Dim nXsdj As Decimal = 0
            Dim nOldXsje1 As Decimal = 0
            Dim nZkje1 As Decimal = 0
            Dim nSrje As Decimal = 0
            nPfj = oItem.Sc0.pfj.value
            nXssl = oItem.Xs.xssl.value
            nXsdj = oItem.Xs.xsdj.value
            nOldXsje1 = oItem.Xs.xsje.value
            nZkje1 = oItem.Xs.zkje.value
            nSrje = 0

            ' Unlike DPZDJG, xsdj is left unchanged and only (pfj − xsdj) × quantity is added to
            ' the total. For example, pfj 7, xsdj 10 and quantity 4 add −12.
            nSrje = (nPfj - nXsdj) * nXssl
            oItem.Xs.xsje.value = nOldXsje1 + nSrje
            '返回结果
            JsDpState = SetXsMState(XsItemState.DPZDPFJ, oItem, nOldXsje1, 0, 0, 0, nSrje, 0, nXsdj, nPfj, dIsOnly, "", sMode, oVipItem, oLyclass)
        End If



        If oStateId = XsItemState.TmzYh Then

            Dim nTmpJe As Decimal = 0
            Dim nTmpXsje As Decimal = 0
            Dim noldTmpXsje As Decimal = 0
            Dim nTmpXssl As Decimal = 0
            Dim noldTmpXsll As Decimal = 0
            Dim nSr2 As Decimal = 0

            '优惠支付
            nSr2 = nSr
            '优惠金额必有要小于0
            '要判断是负数量还是优惠数量
            If sFh <> "+" Then
                ' As with the other amount states, a positive value counts as a discount unless
                ' the sign is "+".
                If nSr2 > 0 Then
                    nSr2 = 0 - nSr2
                End If


            End If
            '同一个条码状态为优惠
            nTmpJe = oItem.Xs.xsje.value
            nTmpXsje = oItem.Xs.xsje.value + nSr2
            nTmpXssl = oItem.Xs.xssl.value
            noldTmpXsll = oItem.Xs.xssl.value

            oItem.Xs.xsje.value = nTmpXsje

            JsDpState = SetXsMState(XsItemState.TmzYh, oItem, nTmpJe, nTmpXsje, nTmpXssl, noldTmpXsll, nSr2, 0, 0, 0, dIsOnly, "", sMode, oVipItem, oLyclass)


        End If


        ' Adds nSr with its own sign, without the negation used by the other amount states. It is
        ' also the only kind of state here that passes sFh on to SetXsMState instead of "".
        If oStateId = XsItemState.cstTime Then

            Dim nTmpJe As Decimal = 0
            Dim nTmpXsje As Decimal = 0
            Dim noldTmpXsje As Decimal = 0
            Dim nTmpXssl As Decimal = 0
            Dim noldTmpXsll As Decimal = 0
            Dim nSr2 As Decimal = 0

            '优惠支付
            nSr2 = nSr
            nTmpJe = oItem.Xs.xsje.value
            nTmpXsje = oItem.Xs.xsje.value + nSr
            nTmpXssl = oItem.Xs.xssl.value
            noldTmpXsll = oItem.Xs.xssl.value

            oItem.Xs.xsje.value = nTmpXsje

            JsDpState = SetXsMState(XsItemState.cstTime, oItem, nTmpJe, nTmpXsje, nTmpXssl, noldTmpXsll, nSr2, 0, 0, 0, dIsOnly, sFh, sMode, oVipItem, oLyclass)
        End If

        ' Sets the total to nSr and records it under the cstTime state with change nSr − old
        ' total; 30 → 25 records −5.
        If oStateId = XsItemState.cstTime_JE Then

            Dim nTmpJe As Decimal = 0
            Dim nTmpXsje As Decimal = 0
            Dim noldTmpXsje As Decimal = 0
            Dim nTmpXssl As Decimal = 0
            Dim noldTmpXsll As Decimal = 0

            '优惠支付

            nTmpJe = nSr - oItem.Xs.xsje.value

            nTmpXsje = oItem.Xs.xsje.value
            noldTmpXsje = nSr

            nTmpXssl = oItem.Xs.xssl.value
            noldTmpXsll = oItem.Xs.xssl.value

            oItem.Xs.xsje.value = noldTmpXsje

            JsDpState = SetXsMState(XsItemState.cstTime, oItem, nTmpXsje, noldTmpXsje, nTmpXssl, noldTmpXsll, nTmpJe, 0, 0, 0, dIsOnly, sFh, sMode, oVipItem, oLyclass)
        End If


        ' Shared exit that closes the brackets opened at the start for every non-early path.
        oItem.StateEndeddEvent(sMode)


        EndChange(sMode)

    End Function

#End Region

#Region "折扣率/计算器计算后的实际金额"

    ''' <summary>
    ''' Fixed line amount that changes the quantity. It needs checkCanZdJe to pass, rejects zero or
    ''' negative amounts, and calls JsDp with dIsOnly True.
    ''' </summary>
    Public Sub DpZdJeChgXssl()


        If NoXs() Then Exit Sub

        If checkCanZdJe() = False Then Exit Sub

        If XsUse.Text.Trim = "" Then
            XsUse.DisplayText = "请输入需要指定的金额!"
            XsUse.InitRow()
            Return
        End If

        If Val(XsUse.Text.Trim) > Val(XsUse.Para.maxNumeric.Value) Then
            XsUse.Text = ""
            XsUse.DisplayText = "收款数据大于[" & XsUse.Para.maxNumeric.Value & "]"
            Return
        End If


        Dim Str1 As String = ""
        Str1 = XsUse.Text
        ' The input is cleared before it is checked, as in the other entry points.
        XsUse.Text = ""

        If Not IsNumeric(Str1) Then
            XsUse.DisplayText = "您输入的信息不是有效的数字->" & Str1
            Return
        ElseIf Val(Str1) <= 0 Then
            XsUse.DisplayText = "所指定的价格不能是【0】或负数!"
            Return
        End If

        JsDp(XsItemState.DPZDJECHGXSSL, "", Val(Str1), NowXs, Nothing, True, Nothing)

    End Sub
    ''' <summary>
    ''' 指定金额
    ''' </summary>
    Public Sub DpZdJe()

        Dim sTmp As String = ""
        If NoXs() Then Exit Sub

        If checkCanZdJe() = False Then Exit Sub
        If XsUse.Text.Trim = "" Then
            XsUse.DisplayText = "请输入需要指定的金额!"
            XsUse.InitRow()
            Return
        End If
        If Val(XsUse.Text.Trim) > Val(XsUse.Para.maxNumeric.Value) Then
            XsUse.Text = ""
            XsUse.DisplayText = "收款数据大于[" & XsUse.Para.maxNumeric.Value & "]"
            Return
        End If


        Dim Str1 As String = ""
        Str1 = XsUse.Text
        XsUse.Text = ""

        If Not IsNumeric(Str1) Then
            XsUse.DisplayText = "您输入的信息不是有效的数字->" & Str1
            Return
        ElseIf Val(Str1) <= 0 Then
            XsUse.DisplayText = "所指定的价格不能是【0】或负数!"
            Return
        End If
        '是否毛利检测
        If XsUse.Para.isLite = False Then
            If NowXs.Sc0.ifjczk.value = "Y" Then
                If (Val(Str1) - (NowXs.Sc0.jhj.value * NowXs.Xs.xssl.value)) < NowXs.Sc0.mlldq.value Then
                    RaiseEvent ShowVipFormFix("毛利检测", "指定的金额造成毛利小于系统中指定的数值!!(" + NowXs.Sc0.spno.value + " " + NowXs.Sc0.longmc.value + ")", "", False)
                    Return
                End If
            End If
        End If

        ' JsDpState replaces the line total with this amount after deleting earlier fixed-price
        ' and fixed-amount states.
        JsDp(XsItemState.DPZDJE, "", Val(Str1), NowXs, Nothing, True, Nothing)
    End Sub

#End Region

End Class
