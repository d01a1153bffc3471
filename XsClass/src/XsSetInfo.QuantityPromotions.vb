' Applies the quantity-driven promotions of one selected rule (Critical) to the sale lines in
' XsItems and records each price change as a promotion state on the affected line. StartCx reads
' the rule's MODE and LX, opens the change and state batches, hands off to the routine for that
' mode, and then closes the batches. Each quantity routine builds an XpointList of promotion
' points from the selected Cx1 rows and collects the sale lines whose spno matches a point. It
' then sums their usable quantity and splits it into full-threshold and remainder parts, or
' updates any existing state. New states are written through AddAllXpointState (unit price change)
' or AddAllXpointJeState (amount change). Each of these helpers adjusts xsje, attaches an
' XsCxState carrying the run's Guid and the partner lines, and logs it through SetCxMState.
Imports seaPosTableInfo
Imports CxCritical
Imports VipTableInfo

Partial Public Class XsSetInfo

    ''' <summary>
    ''' All three mode tests read the same sMode, so at most one pricing routine runs per call. An
    ''' unknown mode still opens and closes the batches without changing anything. The Begin calls
    ''' and End calls nest: the batch-level BeginChange/EndChange wrap the state-level change and
    ''' delete batches, so every routine below runs inside both.
    ''' </summary>
    Sub StartCx(ByVal oCx As Critical, ByVal oCx0SelectEd As List(Of Cx0Selected), ByVal oCx1SelectEd As List(Of Cx1Selected))
        ' MODE chooses the pricing routine. LX is passed through untouched to every state record
        ' the routines create.
        Dim sMode As String = oCx.GetCxMode("MODE")
        Dim sLx As String = oCx.GetCxMode("LX")

        BeginChange("NOCHANGE")
        AllStateBeginChange("NOCHANGE")
        AllStateBeginDelete("NOCHANGE")

        ' UCase only changes cased letters, so these CJK mode values must match exactly.
        Select Case UCase(sMode)
            Case "本身降价"
                SelfDownSale(oCx, sLx, sMode)
            Case "其他降价"
                OtherDownSaleV2(oCx, oCx0SelectEd, oCx1SelectEd, sLx, sMode)
            Case "整体优惠"
                AllDownJe(oCx, oCx0SelectEd, oCx1SelectEd, sLx, sMode)
        End Select


        If UCase(sMode) = "赠送" Then
            CxZsV2(oCx, oCx0SelectEd, oCx1SelectEd, sLx, sMode)
        End If

        Select Case UCase(sMode)
            Case "第N个降价"
                NPointSaleDown(oCx, oCx0SelectEd, oCx1SelectEd, sLx, sMode)
            Case "够数全降价"
                NPointAllDownV2(oCx, oCx0SelectEd, oCx1SelectEd, sLx, sMode)
            Case "够数变金额"
                NPointAllDownJeV2(oCx, oCx0SelectEd, oCx1SelectEd, sLx, sMode)
        End Select


        AllStateEndChange("CHANGE")
        AllStateEndDelete("CHANGE")

        EndChange("CHANGE")


    End Sub
    '先降价后，再选择够数变金额
    Private Sub NPointAllDownJeV2(ByVal oCx As Critical, ByVal oCx0SelectEd As List(Of Cx0Selected), ByVal oCx1SelectEd As List(Of Cx1Selected), ByVal sLx As String, ByVal sMode As String)

        '以优惠项目为单位进行循环
        '未满足条件的商品，单品意义上的，后面匹配的项目可能满足条件
        Dim oRepeatSpnoList As List(Of CxXsPartner) = New List(Of CxXsPartner)

        ' bIsRepeat starts False (VB zeroes locals) and turns True once any state has been added
        ' in this run. After that, a matching line that already carries a 够数变金额 point has its
        ' states removed rather than being counted as already used.
        Dim bIsRepeat As Boolean
        Dim nCanUse As Decimal
        '已经使用过的数量
        Dim nIsUseOkSl As Int16 = 0

        Dim nNewLsj As Decimal = 0

        ' Promotion points built from the selected rows; disposed at the end of the routine.
        Dim oXpointList As XpointList = New XpointList

        Dim aNowItemCanUse As List(Of XsItemInfo)

        Dim bAllCx As Boolean
        ' One Guid per run, shared by every state this call creates, so those states can be found
        ' as a group.
        Dim sGudiNo As String = Guid.NewGuid.ToString

        ' aNowItemCanUse is never cleared between points, so the partner list handed to each new
        ' state holds every matching line seen so far in this run.
        aNowItemCanUse = New List(Of XsItemInfo)
        nCanUse = 0
        Dim oAllXpointSlUse As XpointSlUseList
        '每个优惠点使用情况
        oAllXpointSlUse = New XpointSlUseList

        bAllCx = True
        Dim oXpointSlUseItem As XpointSlUse

        '把只按折扣金额的优惠项目转化为优惠点优惠项目
        oXpointList.CovertDownJeToMe(oCx1SelectEd)
        ' nIsUseOkSl restarts at zero for each point and counts how much of that point's quantity
        ' earlier lines have consumed.
        For Each oXpointSpnoItem In oXpointList.Items
            nIsUseOkSl = 0
            For Each oXsItem In XsItems
                If oXsItem.Xs.spno.value = oXpointSpnoItem.sSpno Then

                    aNowItemCanUse.Add(oXsItem)
                    bAllCx = True

                    ' Usable quantity of this line for 够数变金额; a line that returns zero is skipped
                    ' without touching any state.
                    nCanUse = GetSpCanuseRepeatSl("够数变金额", oXsItem)
                    If nCanUse <> 0 Then


                        '判断此促销项目商品是否参与过第n个降价
                        If oXsItem.GetXpointotherIfExists("够数变金额") = True Then
                            ' Reached only when the line already holds a 够数变金额 point.
                            If bIsRepeat = True Then
                                RemoveAllCxState("够数变金额", oXsItem)
                            Else
                                ' A line that keeps its existing point adds no new state, and its
                                ' usable quantity still advances the point's consumed count.
                                bAllCx = False
                                nIsUseOkSl += nCanUse
                            End If
                        End If

                        If bAllCx = True Then


                            ' Turns the point, the quantity already consumed and this line's
                            ' usable quantity into usage slices, each with an xPoint and an
                            ' nUsesl.
                            oAllXpointSlUse.CovertToMe(oXpointSpnoItem, nIsUseOkSl, nCanUse)

                            For Each oXpointSlUseItem In oAllXpointSlUse.Items
                                '赠送第N个，第N个调价
                                nNewLsj = oXpointList.GetOtherJeBySpno(oXsItem.Xs.spno.value, oXpointSlUseItem.xPoint, oXsItem.Xs.lsj.value) * oXpointSlUseItem.nUsesl

                                ' The amount for a slice is the point's price for that xPoint
                                ' times the slice quantity; the same xPoint is passed both as
                                ' point quantity and as point index.
                                If nNewLsj <> -1 Then
                                    AddAllXpointJeState(sLx, sMode, oCx, oXsItem, aNowItemCanUse, oXpointSlUseItem.xPoint, oXpointSlUseItem.xPoint, oXpointSlUseItem.nUsesl, nNewLsj, sGudiNo)
                                    bIsRepeat = True
                                End If
                                ' Advances the consumed count so that the next slice or line
                                ' continues from where this one stopped.
                                nIsUseOkSl += oXpointSlUseItem.nUsesl


                            Next oXpointSlUseItem

                        End If

                    End If
                End If

            Next

        Next
        ' Releases the per-run lists; no state is kept on the instance between calls.
        oRepeatSpnoList.Clear()
        oRepeatSpnoList = Nothing
        '优惠点总表
        oXpointList.Items.Clear()
        oXpointList.Dispose()
        aNowItemCanUse.Clear()
        aNowItemCanUse = Nothing
        oAllXpointSlUse.Items.Clear()
        oAllXpointSlUse = Nothing
    End Sub
    '只能直接点取项目，然后直接设置够数变金额项目

    Private Sub NPointAllDownJe(ByVal oCx As Critical, ByVal oCx0SelectEd As List(Of Cx0Selected), ByVal oCx1SelectEd As List(Of Cx1Selected), ByVal sLx As String, ByVal sMode As String)

        '以优惠项目为单位进行循环
        '已经使用过的数量
        Dim nIsUseOkJe As Decimal = 0

        ' nNewLsj here is an amount added to xsje, not a unit price.
        Dim nNewLsj As Decimal = 0
        Dim nNowUseSl As Decimal = 0

        '指定重复使用数量
        Dim nCanUsePointSl As Int16 = 0
        ' Threshold quantity for one bundle of this point, taken from GetMaxSl.
        Dim nRepeatSl As Int16 = 0
        Dim oXpointList As XpointList = New XpointList

        Dim oXpointSpnoItem As XpointSpnoList
        Dim aNowItemCanUse As List(Of XsItemInfo) = New List(Of XsItemInfo)

        Dim ItemOldState As M_SaleStateItem = Nothing
        Dim sGudiNo As String = Guid.NewGuid.ToString

        Dim nCanUseBeUse As Decimal = 0
        ' One entry per matching line that has a nonzero usable quantity; this list drives the
        ' pricing pass.
        Dim AllSaleDownCanUse As List(Of AllSaleDownCanUseItem) = New List(Of AllSaleDownCanUseItem)
        Dim OneSaleDownCanUse As AllSaleDownCanUseItem = Nothing

        Dim nAllDownSl As Decimal = 0
        Dim nCanUseMoreSl As Decimal = 0
        Dim nJg As Decimal = 0
        Dim sJg As Decimal = 0
        Dim nCanUseSl As Decimal = 0
        Dim nIsUseSl As Decimal = 0
        Dim nCanUseJeMore As Decimal

        ' Any exception is logged and shown, then swallowed. Amount changes already written to
        ' earlier lines stay in place.
        Try


            '把只按折扣金额的优惠项目转化为优惠点优惠项目
            oXpointList.CovertDownJeToMe(oCx1SelectEd)


            For Each oXpointSpnoItem In oXpointList.Items

                ' Runs only when the current line NowXs belongs to this point's product, so all of
                ' that product's lines are repriced together from the current line.
                If oXpointSpnoItem.sSpno = NowXs.Xs.spno.value Then
                    '在最后一个优惠商品才进行处理

                    '优惠点商品最高用量
                    nCanUsePointSl = 1
                    '记录最高重复用量
                    nRepeatSl = oXpointList.GetMaxSl(oXpointSpnoItem.sSpno)
                    '可重复用量的总共数量
                    nAllDownSl = 0

                    ' Cleared here for each point, because it is refilled below and later rebuilt
                    ' from AllSaleDownCanUse.
                    aNowItemCanUse.Clear()
                    '可降价的商品只收集一遍商品。
                    For Each oXsItem In XsItems

                        ' Product codes are compared without regard to case.
                        If UCase(oXsItem.Xs.spno.value) = UCase(oXpointSpnoItem.sSpno) Then
                            '符合要求的都加入到数组aNowItemCanUse
                            aNowItemCanUse.Add(oXsItem)

                        End If


                    Next

                    '每个商品可重复优惠的数量
                    nCanUseSl = 0

                    nAllDownSl = 0
                    For Each oXsItem In aNowItemCanUse

                        '此商品可以使用的优惠数量
                        nCanUseSl = GetSlDownJe("够数变金额", oXsItem)
                        ' Total usable quantity across all lines of the product, used to count
                        ' bundles.
                        nAllDownSl += nCanUseSl

                        If nCanUseSl <> 0 Then
                            OneSaleDownCanUse = New AllSaleDownCanUseItem
                            OneSaleDownCanUse.oXs = oXsItem
                            ' nNowUseSl is never changed in this routine, so xPointSl is always 0
                            ' here.
                            OneSaleDownCanUse.xPointSl = nNowUseSl
                            OneSaleDownCanUse.nCanUseSl = nCanUseSl
                            AllSaleDownCanUse.Add(OneSaleDownCanUse)
                        End If

                    Next

                    '(够优惠次数)
                    '够数 11 个就能优惠 1 次
                    nCanUsePointSl = Int(nAllDownSl / nRepeatSl)
                    ' Example: 25 usable and a threshold of 11 give Int(25/11)=2 bundles and a
                    ' remainder of 3. If GetMaxSl returns 0, the Decimal division throws and the
                    ' Catch handles it.
                    nCanUseMoreSl = nAllDownSl Mod nRepeatSl


                    ' With at least one bundle, nJg is the point's amount for a full threshold;
                    ' without one, nJg is priced on the remainder alone.
                    If nCanUsePointSl >= 1 Then
                        '可以使用的
                        nJg = oXpointList.GetJgByJe(oXpointSpnoItem.sSpno, nRepeatSl)
                    Else
                        nJg = oXpointList.GetJgByJe(oXpointSpnoItem.sSpno, nCanUseMoreSl)


                    End If

                    '剩余数量总的价格
                    If nCanUseMoreSl = 0 Then
                        ' With no remainder, the remainder price simply equals the bundle price.
                        sJg = nJg
                    Else
                        sJg = oXpointList.GetJgByJe(oXpointSpnoItem.sSpno, nCanUseMoreSl)
                    End If


                    '有多少次价格优惠的了
                    nCanUseJeMore = 0
                    nCanUseMoreSl = 0
                    nCanUseBeUse = 0
                    nCanUseSl = 0

                    ' '够数量，赠送变更商品的数量
                    nCanUseMoreSl = nAllDownSl Mod nRepeatSl


                    ' Quantity covered by full bundles: 25 - 3 = 22 in the example. It stays 0
                    ' when no bundle is reached, and that sends every line to the remainder
                    ' branch.
                    If Int(nAllDownSl / nRepeatSl) >= 1 Then
                        ' '够数量价格优惠
                        nCanUseJeMore = nAllDownSl - (nAllDownSl Mod nRepeatSl)
                    End If

                    ' nCanUseBeUse is the bundle quantity still to hand out; it is used up line by
                    ' line in list order.
                    nCanUseBeUse = nCanUseJeMore
                    nCanUseSl = nCanUseMoreSl

                    ' The partner list is rebuilt so that it holds only the lines that take part
                    ' in the pricing.
                    aNowItemCanUse.Clear()

                    For Each oXsItem In AllSaleDownCanUse
                        aNowItemCanUse.Add(oXsItem.oXs)
                    Next

                    For Each oSaleDownItem In AllSaleDownCanUse


                        ' ''原状态
                        ItemOldState = oSaleDownItem.oXs.GetXpointDownJeIfExists("够数变金额")

                        ' nIsUseOkJe keeps adding up across lines and across points, and the
                        ' remainder branch uses it as a running position.
                        nIsUseSl = oSaleDownItem.nCanUseSl


                        nIsUseOkJe += nIsUseSl

                        If nCanUseJeMore <> 0 Then
                            ' Example: with 22 bundle units left and a line of 25, the amount is
                            ' 22*nJg + 3*sJg. A line of 10 gets 10*nJg, and 12 units are left for
                            ' the next line.
                            If nIsUseSl >= nCanUseBeUse Then
                                '够第N个降价价格
                                nNewLsj = (nCanUseBeUse * nJg)

                                nNewLsj = nNewLsj + (oSaleDownItem.nCanUseSl - nCanUseBeUse) * sJg


                            Else
                                '不够全降价
                                nNewLsj = oSaleDownItem.nCanUseSl * nJg


                            End If
                            ' The budget never goes below zero, so later lines fall into the
                            ' full-remainder case.
                            nCanUseBeUse = Math.Max(0D, nCanUseBeUse - nIsUseSl)

                        Else

                            '够数量不够全降价
                            nNewLsj = nIsUseSl * oXpointList.GetJgByJe(oSaleDownItem.oXs.Xs.spno.value, nIsUseOkJe Mod nRepeatSl)
                            ' Without a full bundle, each line is priced at the point's amount for
                            ' the running count mod the threshold.
                            nCanUseSl = nCanUseSl - nIsUseSl


                        End If


                        ' An existing state is rewritten only when its amount changed.
                        ' ReSetDelState runs first, and the new xsje is then rebuilt from the
                        ' current amount plus the new value.
                        If ItemOldState IsNot Nothing Then
                            '之前已经降价过了。还没有结束
                            If ItemOldState.Value <> nNewLsj Then
                                '需要重新计算价格

                                ReSetDelState(oSaleDownItem.oXs, ItemOldState)

                                ' oldJe is read after ReSetDelState, so it reflects whatever
                                ' amount that call leaves on the line.
                                ItemOldState.oldJe = oSaleDownItem.oXs.Xs.xsje.value

                                ItemOldState.Value = nNewLsj
                                ItemOldState.newJe = ItemOldState.oldJe + ItemOldState.Value


                                oSaleDownItem.oXs.Xs.xsje.value = ItemOldState.newJe
                                oSaleDownItem.oXs.StateReShowEvent(ItemOldState, "NOCHANGED")
                                SetXsValue(oSaleDownItem.oXs)

                            End If
                        Else

                            '或者新建商品
                            AddAllXpointJeState(sLx, sMode, oCx, oSaleDownItem.oXs, aNowItemCanUse, nIsUseOkJe, 0, nIsUseSl, nNewLsj, sGudiNo)

                        End If

                    Next

                End If

            Next


        Catch ex As Exception
            ' Errors go to the log and to a message box; the caller is not told that pricing
            ' stopped partway.
            WriteError(ex, "")
            MsgBox(ex.Message)
        Finally
            ' Cleanup runs on both the normal and the error path.
            oXpointList.Items.Clear()
            oXpointList.Dispose()

            aNowItemCanUse.Clear()
            AllSaleDownCanUse.Clear()
            AllSaleDownCanUse = Nothing


        End Try

    End Sub


    ''' <summary>
    ''' Adds nJe directly to the line's xsje as an amount change, unlike AddAllXpointState, which
    ''' multiplies a price difference by a quantity. Example: xsje 100 and nJe -20 give 80.
    ''' </summary>
    Private Sub AddAllXpointJeState(ByVal sLx As String, ByVal sMode As String, ByVal oCx As Critical, ByVal oXsItem As XsItemInfo, ByVal oXsList As IList(Of XsItemInfo), ByVal xPointSl As Decimal,
                                         ByVal xPointIndex As Integer, ByVal nUseSl As Decimal, ByVal nJe As Decimal, ByVal sGudi As String)

        Dim nNowSl As Decimal
        Dim oPartOther As XsItemInfo
        Dim nOldJe As Decimal
        Dim nNowJe As Decimal
        Dim nZkje As Decimal

        With oXsItem

            nNowSl = nUseSl

            ' Both values are read before xsje is overwritten; the old amount is needed for the
            ' state record.
            nOldJe = CType(.Xs.xsje.value, Decimal)
            nZkje = CType(.Xs.zkje.value, Decimal)

            nNowJe = 0
            nNowJe = nOldJe + nJe

            .Xs.xsje.value = nNowJe



            Dim oXsStateB As XsCxState = New XsCxState
            oXsStateB.Guid = sGudi
            oXsStateB.XsSet = Me


            oXsStateB.Critical = oCx

            ' UseSl and RepeatSl both take the quantity covered by this change.
            oXsStateB.UseSl = nUseSl
            oXsStateB.RepeatSl = nUseSl
            oXsStateB.XpointSl = xPointSl

            '加入全部
            For Each oPartOther In oXsList
                oXsStateB.partner.Add(oPartOther)

            Next

            ' The state is attached to the line before SetCxMState records it, and the same object
            ' is passed to both.
            .AddCxState(oXsStateB, False)

            ' The record carries the old amount and the delta nJe, with zero unit prices, because
            ' this variant has no price per unit.
            SetCxMState(sLx, sMode, False, "", oXsItem, nUseSl, nOldJe, 0, 0, 0, nJe, 0, 0, 0, False, "", "NOCHANGE", oXsStateB, xPointSl, xPointIndex)

        End With


    End Sub

    ''' <summary>
    ''' Sets one unit price for every line of a product once the summed quantity reaches the point
    ''' threshold. Quantity covered by full bundles gets the bundle price nJg, and the leftover
    ''' quantity gets the remainder price sJg. Existing 够数全降价 states are rewritten in place;
    ''' otherwise new states are created through AddAllXpointState.
    ''' </summary>
    Private Sub NPointAllDownV2(ByVal oCx As Critical, ByVal oCx0SelectEd As List(Of Cx0Selected), ByVal oCx1SelectEd As List(Of Cx1Selected), ByVal sLx As String, ByVal sMode As String)

        '以优惠项目为单位进行循环
        Dim nCanUse As Decimal = 0
        '已经使用过的数量
        Dim nIsUseOkSl As Decimal = 0
        Dim nUseSl As Decimal = 0

        Dim nNewLsj As Decimal = 0
        Dim nNowUseSl As Decimal = 0
        ' Bundle count; it is an Int16, so the result of Int() is narrowed on assignment.
        Dim nCanUsePointSl As Int16 = 0

        Dim oXpointList As XpointList = New XpointList

        Dim aNowItemCanUse As List(Of XsItemInfo) = New List(Of XsItemInfo)

        Dim ItemOldState As M_SaleStateItem = Nothing
        Dim nXpointSl As Int16 = 0
        Dim sGudiNo As String = Guid.NewGuid.ToString

        Dim nCanUseBeUse As Decimal = 0
        Dim nCanUseSl As Decimal = 0
        Dim AllSaleDownCanUse As List(Of AllSaleDownCanUseItem) = New List(Of AllSaleDownCanUseItem)
        Dim OneSaleDownCanUse As AllSaleDownCanUseItem = Nothing

        Dim nCanUseMoreSl As Decimal = 0
        Dim nJg As Decimal = 0
        Dim sJg As Decimal = 0
        Dim nIsUseSl As Decimal = 0
        Dim nCanUseJeMore As Decimal

        Try


            ' Unlike the amount variant, the points come from CovertToMe, and prices come from
            ' GetJgBySpno.
            oXpointList.CovertToMe(oCx1SelectEd)

            For Each oXpointSpnoItem In oXpointList.Items

                If oXpointSpnoItem.sSpno = NowXs.Xs.spno.value Then
                    '在最后一个优惠商品才进行处理

                    '优惠点商品最高用量
                    nCanUsePointSl = 1


                    '记录最高重复用量
                    nXpointSl = oXpointList.GetMaxSl(oXpointSpnoItem.sSpno)
                    '可重复用量的总共数量
                    nUseSl = 0


                    ' Lines are matched without regard to case and collected once per point.
                    aNowItemCanUse.Clear()
                    '可降价的商品只收集一遍商品。
                    For Each oXsItem In XsItems

                        If UCase(oXsItem.Xs.spno.value) = UCase(oXpointSpnoItem.sSpno) Then
                            '符合要求的都加入到数组aNowItemCanUse
                            aNowItemCanUse.Add(oXsItem)
                        End If

                    Next

                    nCanUse = 0
                    nUseSl = 0
                    For Each oXsItem In aNowItemCanUse

                        '优惠次数，重复使用    
                        '所有可以使用的数量，重复使用    

                        nCanUse = GetSpNoMaxSl("够数全降价", oXsItem, nXpointSl, nNowUseSl)

                        '此商品可以使用的优惠数量
                        nUseSl += nCanUse


                        ' A line with zero usable quantity is left out of pricing entirely.
                        If nCanUse <> 0 Then
                            OneSaleDownCanUse = New AllSaleDownCanUseItem
                            OneSaleDownCanUse.oXs = oXsItem
                            OneSaleDownCanUse.xPointSl = nNowUseSl
                            OneSaleDownCanUse.nCanUseSl = nCanUse
                            AllSaleDownCanUse.Add(OneSaleDownCanUse)
                        End If

                    Next


                    ''(够优惠次数)
                    ''够数 11 个就能优惠 1 次

                    nCanUsePointSl = Int(nUseSl / nXpointSl)
                    ' Example: a threshold of 3 and 7 usable units give 2 bundles and a remainder
                    ' of 1. nJg is then the price at 3, and sJg the price at 1.
                    nCanUseMoreSl = nUseSl Mod nXpointSl


                    If nCanUsePointSl >= 1 Then
                        '可以使用的
                        nJg = oXpointList.GetJgBySpno(oXpointSpnoItem.sSpno, nXpointSl)
                    Else
                        nJg = oXpointList.GetJgBySpno(oXpointSpnoItem.sSpno, nCanUseMoreSl)

                    End If

                    '剩余数量总的价格
                    If nCanUseMoreSl = 0 Then
                        sJg = nJg
                    Else
                        sJg = oXpointList.GetJgBySpno(oXpointSpnoItem.sSpno, nCanUseMoreSl)
                    End If


                    nCanUseJeMore = 0
                    nCanUseMoreSl = 0
                    nCanUseBeUse = 0
                    nCanUseSl = 0

                    ' '够数量，赠送变更商品的数量
                    nCanUseMoreSl = nUseSl Mod nXpointSl


                    ' Full-bundle quantity, 6 in the example; it is 0 when the threshold is not
                    ' reached.
                    If Int(nUseSl / nXpointSl) >= 1 Then
                        ' '够数量价格优惠
                        nCanUseJeMore = nUseSl - (nUseSl Mod nXpointSl)
                    End If

                    nCanUseBeUse = nCanUseJeMore
                    nCanUseSl = nCanUseMoreSl


                    For Each oSaleDownItem In AllSaleDownCanUse


                        ' ''原状态
                        ItemOldState = oSaleDownItem.oXs.GetXpointAllIfExists("够数全降价", oSaleDownItem.xPointSl)


                        ' An existing state takes the bundle price while bundle quantity remains,
                        ' and the remainder price after that. Its stored values are then
                        ' recomputed from the line's current figures.
                        If ItemOldState IsNot Nothing Then

                            '优惠还有数量可以继续使用
                            If nCanUseBeUse > 0 Then
                                nIsUseSl = nXpointSl
                                nNewLsj = nJg

                            Else
                                '剩余数量的价格
                                nIsUseSl = nCanUseMoreSl
                                nNewLsj = sJg
                            End If

                            ' The point quantity is stored on the line's state before the old
                            ' state is undone and rewritten.
                            SetMeXpointSl("够数全降价", oSaleDownItem.oXs, oSaleDownItem.xPointSl, nIsUseSl, sGudiNo)

                            '优惠有变化
                            ReSetDelState(oSaleDownItem.oXs, ItemOldState)


                            ItemOldState.newLsj = nNewLsj
                            ItemOldState.newSl = oSaleDownItem.nCanUseSl
                            ItemOldState.XpointSl = nIsUseSl

                            ' These are read after ReSetDelState, so the new amount is measured
                            ' against the price and amount that call leaves.
                            ItemOldState.oldLsj = CType(oSaleDownItem.oXs.Xs.xsdj.value, Decimal)
                            ItemOldState.oldJe = CType(oSaleDownItem.oXs.Xs.xsje.value, Decimal)
                            ItemOldState.ZKL = CType(oSaleDownItem.oXs.Xs.zkje.value, Decimal)

                            ' Amount change = (new price - old price) * line quantity. Example: 8
                            ' against 10 over 4 units gives -8.
                            ItemOldState.Value = (ItemOldState.newLsj - ItemOldState.oldLsj) * oSaleDownItem.nCanUseSl

                            ItemOldState.newJe = ItemOldState.oldJe + ItemOldState.Value


                            oSaleDownItem.oXs.Xs.xsje.value = ItemOldState.newJe
                            oSaleDownItem.oXs.StateReShowEvent(ItemOldState, "NOCHANGED")

                            SetXsValue(oSaleDownItem.oXs)

                            ' The whole line quantity is charged to whichever budget priced it.
                            If nCanUseBeUse > 0 Then
                                nCanUseBeUse -= oSaleDownItem.nCanUseSl
                            Else
                                nCanUseSl -= oSaleDownItem.nCanUseSl
                            End If


                        Else


                            ' With no existing state, bundle quantity is handed out first and
                            ' remainder quantity after it.
                            If nCanUseBeUse > 0 Then
                                ' The line covers the rest of the bundle budget, so it is split
                                ' into two states. Example: the budget is 6 and the lines have 4
                                ' and 3 units. The 4-unit line goes to the else branch and leaves
                                ' 2. The 3-unit line then gets 2 units at nJg and 1 unit at sJg.
                                If oSaleDownItem.nCanUseSl >= nCanUseBeUse Then


                                    '够第N个降价价格
                                    nNewLsj = nJg
                                    nIsUseSl = nCanUseBeUse
                                    nIsUseOkSl = nXpointSl
                                    AddAllXpointState(sLx, sMode, oCx, oSaleDownItem.oXs, aNowItemCanUse, nIsUseOkSl, 0, nIsUseSl, nNewLsj, sGudiNo)

                                    nNewLsj = sJg
                                    If oSaleDownItem.nCanUseSl - nCanUseBeUse > 0 Then
                                        nCanUseSl -= (oSaleDownItem.nCanUseSl - nCanUseBeUse)
                                        nNewLsj = sJg


                                        nIsUseSl = oSaleDownItem.nCanUseSl - nCanUseBeUse
                                        ' The remainder budget is lowered just above, so in the
                                        ' example this gives 1 + 0 = 1.
                                        nIsUseOkSl = (oSaleDownItem.nCanUseSl - nCanUseBeUse) + nCanUseSl

                                        AddAllXpointState(sLx, sMode, oCx, oSaleDownItem.oXs, aNowItemCanUse, nIsUseOkSl, 0, nIsUseSl, nNewLsj, sGudiNo)
                                    End If
                                    ' The budget is closed so that later lines take the remainder
                                    ' price.
                                    nCanUseBeUse = 0

                                Else

                                    nNewLsj = nJg
                                    nIsUseSl = oSaleDownItem.nCanUseSl

                                    nIsUseOkSl = nXpointSl

                                    ' The whole line is at the bundle price, with the threshold as
                                    ' its point quantity.
                                    AddAllXpointState(sLx, sMode, oCx, oSaleDownItem.oXs, aNowItemCanUse, nIsUseOkSl, 0, nIsUseSl, nNewLsj, sGudiNo)

                                    nCanUseBeUse -= oSaleDownItem.nCanUseSl

                                End If

                            ElseIf nCanUseSl > 0 Then

                                ' Once the bundle budget is used up, the line is priced at the
                                ' remainder price while remainder quantity is left.
                                nNewLsj = sJg
                                nIsUseSl = oSaleDownItem.nCanUseSl
                                nIsUseOkSl = nCanUseMoreSl

                                AddAllXpointState(sLx, sMode, oCx, oSaleDownItem.oXs, aNowItemCanUse, nIsUseOkSl, 0, nIsUseSl, nNewLsj, sGudiNo)

                                nCanUseSl -= oSaleDownItem.nCanUseSl

                            End If

                        End If

                    Next

                End If

            Next


        Catch ex As Exception
            ' Same handling as the amount variant: logged, shown and swallowed.
            WriteError(ex, "")
            MsgBox(ex.Message)
        Finally
            oXpointList.Items.Clear()
            oXpointList.Dispose()

            aNowItemCanUse.Clear()
            AllSaleDownCanUse.Clear()
            AllSaleDownCanUse = Nothing


        End Try



    End Sub

    ''' <summary>
    ''' 打折的整体优惠
    ''' </summary>
    Private Sub AddAllXpointState(ByVal sLx As String, ByVal sMode As String, ByVal oCx As Critical, ByVal oXsItem As XsItemInfo, ByVal oXsList As IList(Of XsItemInfo), ByVal xPointSl As Decimal,
                                         ByVal xPointIndex As Integer, ByVal nUseSl As Decimal, ByVal nJg As Decimal, ByVal sGudi As String)

        ' nJg is a new unit price, and the amount change is derived from it.
        Dim nNowSl As Decimal
        Dim oPartOther As XsItemInfo
        Dim nOldJe As Decimal
        Dim nNowJe As Decimal
        Dim nZkje As Decimal
        Dim nOldJg As Decimal
        Dim nNewJg As Decimal

        With oXsItem

            nNowSl = nUseSl

            nNewJg = nJg
            ' The old unit and amount values are read before xsje changes, and they are recorded
            ' in the state.
            nOldJg = CType(.Xs.xsdj.value, Decimal)

            nOldJe = CType(.Xs.xsje.value, Decimal)
            nZkje = CType(.Xs.zkje.value, Decimal)
            nNowJe = 0



            ' Example: xsdj 10, new price 8 and 4 units give -8, so an xsje of 40 becomes 32.
            nNowJe = (nNewJg - nOldJg) * nNowSl

            '第一次调价时，有优惠变动时，就不要再有整单优惠了
            '调价只能有一次只能是第一次。

            .Xs.xsje.value = nOldJe + nNowJe


            Dim oXsStateB As XsCxState = New XsCxState
            oXsStateB.Guid = sGudi
            oXsStateB.XsSet = Me


            oXsStateB.Critical = oCx
            oXsStateB.UseSl = nUseSl
            oXsStateB.RepeatSl = nUseSl
            oXsStateB.XpointSl = xPointSl



            ' Cross-links the lines: each other line's existing states gain this line as a
            ' partner, and the new state lists every line, itself included.
            For Each oPartOther In oXsList
                ' Equals skips this line, so it is not added as a partner to its own existing
                ' states.
                If oPartOther.Equals(oXsItem) = False Then
                    '每一个商品都属于该集合的部分
                    '加入全部
                    For Each oCxState In oPartOther.CxList
                        oCxState.partner.Add(oXsItem)

                    Next

                End If
                oXsStateB.partner.Add(oPartOther)

            Next
            ' The state is attached before it is recorded, and the same object is passed to
            ' SetCxMState.
            .AddCxState(oXsStateB, False)

            ' Unlike the amount variant, the record also carries the old and new unit prices next
            ' to the amount change.
            SetCxMState(sLx, sMode, False, "", oXsItem, nUseSl, nOldJe, 0, 0, 0, nNowJe, 0, nOldJg, nNewJg, False, "", "NOCHANGE", oXsStateB, xPointSl, xPointIndex)


        End With


    End Sub


End Class
