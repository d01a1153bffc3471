' Applies several promotion modes to the sale rows in XsItems: the N-th item price cut (two
' variants), gifts, a whole-order amount reduction spread across rows, and a self-set promotion
' price. Each mode follows the same path. It gathers the rows that take part, either as a price
' table per product or as a list of CxXsPartner records. It changes each row's xsje by a signed
' delta. It then records an XsCxState on the row, linking the other rows as partners, and passes
' the figures to SetCxMState. Rows touched in one call share one GUID so their states can be
' grouped.
Option Strict Off
Option Explicit On

Imports System.Xml.Serialization
Imports CxCritical
Imports ProcInfoClass
Partial Public Class XsSetInfo
    Implements IDisposable


#Region "N个降价"

    ''' <summary>
    ''' Second N-th item price cut. For each product in the price table, it walks the sales rows of
    ''' that product in order. A running position counter, nPoithzSl, tracks how many units of the
    ''' product have already been placed. For each row, XpointSlUseList splits that row's usable
    ''' units into price positions and quantities. Each position with a price is applied through
    ''' AddXpointState.
    ''' </summary>
    Private Sub NPointSaleDownV2(ByVal oCx As Critical, ByVal oCx0SelectEd As List(Of seaPosTableInfo.Cx0Selected), ByVal oCx1SelectEd As List(Of seaPosTableInfo.Cx1Selected), ByVal sLx As String, ByVal sMode As String)
        Dim oCxXsPartner As List(Of CxXsPartner) = New List(Of CxXsPartner)
        Dim bHaveSaleDown As Boolean
        Dim bHaveSaleDownState As Boolean
        Dim oCanused As M_SaleStateItem
        Dim nPoithzSl As Int16
        Dim nSpCxSl As Decimal
        Dim nXpointSl As Int16
        Dim nXpointMinSl As Decimal
        Dim nRepeatXpointtimes As Int16
        Dim oXpointList As XpointList
        Dim Cx1Selected As seaPosTableInfo.Cx1Selected

        Dim oTempXslist As List(Of XsItemInfo)

        Dim nTempLimitedSl As Decimal
        Dim nXpointsWgZk As Decimal
        Dim nPointSl As Decimal

        ' Every state created in this call gets this one GUID, so all affected rows end up in the
        ' same promotion group.
        Dim sGuid As String = System.Guid.NewGuid.ToString
        Dim nSpNoCxRepeatSl As Decimal

        nPoithzSl = 0
        Cx1Selected = Nothing
        nSpCxSl = 0
        nXpointSl = 0
        oXpointList = New XpointList
        nXpointMinSl = 0
        oCanused = Nothing
        oTempXslist = New List(Of XsItemInfo)
        nRepeatXpointtimes = 0
        bHaveSaleDownState = False
        nTempLimitedSl = 0
        nXpointsWgZk = 0
        nSpNoCxRepeatSl = 0
        nPointSl = 0

        '①step1:建立一个图集合,按照促销数去拆分，把相同的商品合并，在促销下定位图
        Dim oXpointSlUseList As XpointSlUseList = New XpointSlUseList
        bHaveSaleDown = True
        ' Builds the per-product table from the selected promotion lines; each group's sSpno
        ' drives the matching below.
        oXpointList.CovertToMe(oCx1SelectEd)

        '①step2:根据图数量去匹配选中的商品
        For Each oXpointSpnoGroup As XpointSpnoList In oXpointList.Items
            nPoithzSl = 0
            oTempXslist.Clear()
            ' The counter restarts at 0 for each product, so positions are counted across all rows
            ' of the same product, not per row.
            nRepeatXpointtimes = oXpointList.GetMaxSl(oXpointSpnoGroup.sSpno)
            For Each oXsItem As XsItemInfo In XsItems
                ' Only rows whose product number matches the current group take part; other rows
                ' are left untouched.
                If oXsItem.Xs.spno.value <> oXpointSpnoGroup.sSpno Then Continue For

                '2：先判断这个商品可使用条码
                oTempXslist.Add(oXsItem)
                bHaveSaleDown = True
                nSpNoCxRepeatSl = GetSpCanuseRepeatSl("第N个降价", oXsItem)

                ' A row with no units left for this promotion adds nothing and does not move the
                ' position counter.
                If nSpNoCxRepeatSl = 0 Then Continue For

                ' If the row already carries another state of this promotion, the result depends
                ' on whether this call has applied a price yet. If it has, the old states are
                ' removed and the row is repriced. If not, the row is skipped, but its units still
                ' advance the counter, so later rows keep their positions.
                If oXsItem.GetXpointotherIfExists("第N个降价") Then
                    If bHaveSaleDownState Then
                        RemoveAllCxState("第N个降价", oXsItem)
                    Else
                        bHaveSaleDown = False
                        nPoithzSl += nSpNoCxRepeatSl
                    End If
                End If
                If Not bHaveSaleDown Then Continue For

                '3：然后设置图种类
                nXpointsWgZk = 0
                ' Converts the group, the current position and this row's usable quantity into
                ' (position, quantity) entries. Each entry is priced separately below.
                oXpointSlUseList.CovertToMe(oXpointSpnoGroup, nPoithzSl, nSpNoCxRepeatSl)
                For Each xpointSlUse As XpointSlUse In oXpointSlUseList.Items
                    nPointSl = oXpointList.GetJgBySpno(oXsItem.Xs.spno.value, xpointSlUse.xPoint)
                    ' GetJgBySpno returns -1 when the product has no price for that position. Such
                    ' units get no state, but they still advance the counter.
                    If nPointSl <> -1 Then
                        AddXpointState(sLx, sMode, oCx, oXsItem, oTempXslist, xpointSlUse.xPoint, CInt(xpointSlUse.xPoint), xpointSlUse.nUsesl, nPointSl, sGuid)
                        bHaveSaleDownState = True
                    End If
                    ' The counter grows by the quantity just placed, so the next entry or row
                    ' starts at the following position.
                    nPoithzSl += xpointSlUse.nUsesl
                Next
            Next
        Next

        oCxXsPartner.Clear()
        oCxXsPartner = Nothing
        oXpointList.Items.Clear()
        oXpointList.Dispose()

        oTempXslist.Clear()
        oTempXslist = Nothing

        oXpointSlUseList.Items.Clear()
        oXpointSlUseList = Nothing

    End Sub

    ''' <summary>
    ''' Gives every promotion state on every listed row a single new GUID and returns it. This
    ''' merges the rows' states into one group.
    ''' </summary>
    Private Function SetPartner(oList As List(Of XsItemInfo)) As String
        Dim sGuid As String = System.Guid.NewGuid.ToString
        For Each oIt As XsItemInfo In oList
            For Each im As XsCxState In oIt.CxList
                im.Guid = sGuid
            Next
        Next
        Return sGuid
    End Function


    ''' <summary>
    ''' N个降价的算法
    ''' </summary>
    ''' <param name="oCx"></param>
    ''' <param name="oCx0SelectEd"></param>
    ''' <param name="oCx1SelectEd"></param>
    ''' <param name="sLx"></param>
    ''' <param name="sMode"></param>
    Private Sub NPointSaleDown(ByVal oCx As Critical, ByVal oCx0SelectEd As List(Of seaPosTableInfo.Cx0Selected), ByVal oCx1SelectEd As List(Of seaPosTableInfo.Cx1Selected), ByVal sLx As String, ByVal sMode As String)
        Dim oCxXsPartner As List(Of CxXsPartner) = New List(Of CxXsPartner)
        Dim bHaveSaleDownState As Boolean
        Dim oCanused As M_SaleStateItem
        Dim nPoithzSl As Int16
        Dim nSpCxSl As Decimal
        Dim nGetCanUseSl As Decimal
        Dim nXpointSl As Int16
        Dim nRepeatXpointtimes As Int16
        Dim oXpointList As XpointList
        Dim Cx1Selected As seaPosTableInfo.Cx1Selected

        Dim oTempXslist As List(Of XsItemInfo)

        Dim nJmptime As Decimal, nRemanSl As Decimal

        Dim sGuid As String = System.Guid.NewGuid.ToString
        Dim nSpNoCxRepeatSl As Decimal

        nSpNoCxRepeatSl = 0
        Cx1Selected = Nothing
        nPoithzSl = 0
        nSpCxSl = 0
        nRepeatXpointtimes = 0
        oXpointList = New XpointList
        oCanused = Nothing
        nGetCanUseSl = 0
        oTempXslist = New List(Of XsItemInfo)
        nXpointSl = 0
        bHaveSaleDownState = False
        nRemanSl = 0
        nJmptime = 0

        '建立一个图集合,按照促销数去拆分，把相同的商品合并，在促销下定位图
        oXpointList.CovertToMe(oCx1SelectEd)
        For Each Xitem As XpointSpnoList In oXpointList.Items
            ' Positions start at 1 for each product and carry over between rows of that product.
            nPoithzSl = 1
            nRepeatXpointtimes = oXpointList.GetMaxSl(Xitem.sSpno)
            For Each oXsItem As XsItemInfo In XsItems
                If oXsItem.Xs.spno.value <> Xitem.sSpno Then Continue For
                ' Usable quantity for this promotion. A value of zero or less skips the row at the
                ' check below.
                nSpNoCxRepeatSl = GetSpCanuseRepeatSl("第N个降价", oXsItem)
                nJmptime = Int(nSpNoCxRepeatSl / nRepeatXpointtimes)
                nRemanSl = nSpNoCxRepeatSl Mod nRepeatXpointtimes
                If nSpNoCxRepeatSl <= 0 Then Continue For
                ' Once this call has priced a unit, any later row that reports another state of
                ' this promotion has all of them removed before being repriced.
                If bHaveSaleDownState Then
                    If oXsItem.GetXpointotherIfExists("第N个降价") Then
                        RemoveAllCxState("第N个降价", oXsItem)
                    End If
                End If

                For Nobm As Int16 = 1 To CShort(nSpNoCxRepeatSl)
                    ' Looks for a state already recorded for this position and unit. If one
                    ' exists, the unit is not priced again.
                    oCanused = oXsItem.GetXpointIfExists("第N个降价", nPoithzSl, Nobm)
                    If oCanused Is Nothing Then
                        ' The price for this position. A value of -1 means no price, so the unit
                        ' stays at its normal price but still uses up its position.
                        nGetCanUseSl = oXpointList.GetJgBySpno(oXsItem.Xs.spno.value, nPoithzSl)
                        If nGetCanUseSl <> -1 Then
                            oTempXslist.Add(oXsItem)
                            ' Each unit is added with quantity 1. The partner list holds the rows
                            ' priced so far in the current cycle.
                            AddXpointState(sLx, sMode, oCx, oXsItem, oTempXslist, nPoithzSl, Nobm, 1, nGetCanUseSl, sGuid)
                            bHaveSaleDownState = True
                        End If
                    Else
                        ' Reuses the existing group's GUID, so units priced after this one join
                        ' the same group and are not split off.
                        sGuid = oCanused.CxState.Guid
                        oTempXslist.Add(oXsItem)
                    End If
                    ' After the last position the cycle is complete. The counter wraps and the
                    ' partner list is cleared, so the next cycle's rows are linked only to each
                    ' other.
                    If nPoithzSl = nRepeatXpointtimes Then
                        nPoithzSl = 1
                        oTempXslist.Clear()
                    Else
                        nPoithzSl += 1
                    End If
                Next
            Next

        Next

        oCxXsPartner.Clear()
        oCxXsPartner = Nothing
        oXpointList.Items.Clear()
        oXpointList.Dispose()
    End Sub

    ''' <summary>
    ''' Builds one partner record from the given values and appends it to the caller's list.
    ''' </summary>
    Private Sub AddXpointPartner(ByRef oPartNer As List(Of CxXsPartner), ByVal oItem As XsItemInfo, ByVal nJg As Decimal, ByVal nUsesl As Decimal, ByVal nXpointSl As Decimal, ByVal nXpointIndex As Decimal, ByVal sGuid As String)
        Dim oCx As CxXsPartner = New CxXsPartner
        oCx.sGudi = sGuid
        oCx.nValue = nJg
        oCx.Usesl = nUsesl
        oCx.Xsitem = oItem
        oCx.nXpointSl = nXpointSl
        oCx.nXpointIndex = nXpointIndex
        oPartNer.Add(oCx)
    End Sub

    ''' <summary>
    ''' Applies one N-th item price to a row. The row's amount changes by (position price − unit
    ''' price) × quantity. For example, a unit price of 10 with a position price of 6 and a quantity
    ''' of 2 gives −8, so an xsje of 20 becomes 12.
    ''' </summary>
    Private Sub AddXpointState(sLx As String, sMode As String, ByVal oCx As Critical, ByVal oXsItem As XsItemInfo, _
                               ByVal oXsList As IList(Of XsItemInfo), ByVal xPointSl As Decimal, ByVal xPointIndex As Integer, _
                               ByVal nUseSl As Decimal, ByVal nJg As Decimal, sGudi As String)
        Dim nXpointPrice As Decimal, nRepeatXpoint As Decimal, nTotal As Decimal = oXsItem.Xs.xsdj.value, nSumXsje As Decimal = oXsItem.Xs.xsje.value, nAddedZk As Decimal = oXsItem.Xs.zkje.value

        nXpointPrice = nJg
        nRepeatXpoint = nUseSl
        '折扣=（降价-基础价）*用量
        Dim nZk As Decimal = 0
        nZk = (nXpointPrice - nTotal) * nRepeatXpoint
        oXsItem.Xs.xsje.value = nSumXsje + nZk

        Dim oCxState As XsCxState = New XsCxState

        oCxState.Guid = sGudi
        oCxState.XsSet = Me
        oCxState.Critical = oCx
        oCxState.UseSl = nUseSl
        oCxState.RepeatSl = nUseSl
        ' Links the state both ways. Each earlier row's existing states gain this row as a
        ' partner. The new state lists every row in oXsList, including this row itself.
        For Each xsitem As XsItemInfo In oXsList
            If Not xsitem.Equals(oXsItem) Then
                For Each cxsit As XsCxState In xsitem.CxList
                    cxsit.partner.Add(oXsItem)
                Next
            End If
            oCxState.partner.Add(xsitem)
        Next
        oXsItem.AddCxState(oCxState, False)
        ' The unit price and position price go through as the base and promotion prices. xPointSl
        ' and xPointIndex record which position produced this state.
        SetCxMState(sLx, sMode, False, "", oXsItem, nUseSl, nSumXsje, 0, _
                   0, 0, nZk, 0, nTotal, nXpointPrice, False, "", "NOCHANGE", oCxState, xPointSl, xPointIndex)

    End Sub

#End Region

    ''' <summary>
    ''' Adds one gift row for each selected line with a positive quantity. It sets the product and
    ''' quantity on XsUse, then adds the row as a gift through AddSp. NowXs is then recorded as the
    ''' partner, with the line's nMoney as its value and dJumpCx set.
    ''' </summary>
    Private Function AddAutoZs(ByVal oCx As Critical, ByRef oPartner As List(Of CxXsPartner), ByVal oCx1SelectEd As List(Of seaPosTableInfo.Cx1Selected), ByVal sGuid As String) As AddCxStateReturn
        Dim oReturns As AddCxStateReturn = New AddCxStateReturn

        For Each oCx1SelectedItem As seaPosTableInfo.Cx1Selected In oCx1SelectEd
            If oCx1SelectedItem.nSl > 0 Then
                XsUse.Text = oCx1SelectedItem.sSpno
                XsUse.SetAutoSl(oCx1SelectedItem.nSl)
                AddSp("赠送", False, True, Nothing, Nothing, True)
                Dim oCxXsitem As CxXsPartner = New CxXsPartner
                oCxXsitem.sGudi = sGuid
                oCxXsitem.nValue = oCx1SelectedItem.nMoney
                oCxXsitem.Usesl = oCx1SelectedItem.nSl
                oCxXsitem.dJumpCx = True
                oCxXsitem.Xsitem = NowXs
                oPartner.Add(oCxXsitem)
                ' dOk stays False when no line had a positive quantity. The caller uses this to
                ' decide whether qualifying rows are collected at all. The text shown describes
                ' the last gift added.
                oReturns.dOk = True
                oReturns.sJustShowText = "买本商品赠送【" + NowXs.Xs.spno.value +
                    " " + NowXs.Xs.longmc.value + "】"
            End If
        Next
        Return oReturns
    End Function

#Region "赠送活动①V2"
    ''' <summary>
    ''' Gift promotion. Gift rows are added first. Only if at least one gift was added are the
    ''' qualifying purchased rows gathered, sized by the promotion's multiple from GetBs. Every
    ''' gathered row then gets a state that lists all rows of the promotion as partners.
    ''' </summary>
    Private Sub CxZsV2(ByVal oCx As Critical, ByVal oCx0SelectEd As List(Of seaPosTableInfo.Cx0Selected), ByVal oCx1SelectEd As List(Of seaPosTableInfo.Cx1Selected), ByVal sLx As String, ByVal sMode As String)

        Dim nTotalMoney As Decimal = 0
        Dim oCxXsPartner As List(Of CxXsPartner) = New List(Of CxXsPartner)
        Dim nUseBs As Int16
        Dim oCxState As XsCxState
        Dim nTotal As Decimal, nSumXsje As Decimal, nAddedZk As Decimal
        Dim nJg As Decimal
        Dim nSls As Decimal
        Dim oCx1SelectedItem As seaPosTableInfo.Cx1Selected
        Dim sGuid As String
        Dim bHaveZs As Boolean
        Dim sJustTipsShowText As String
        Dim nUseSl As Decimal
        Dim bDoingSthing As Boolean
        Dim bAddOnce As Boolean = False
        Dim nNotMoneyCx As Decimal = 0
        Dim nZkje As Decimal = 0
        '赠送：只判断第一个零，第二个零不做判断，直接赠送第二个零

        bDoingSthing = False
        nNotMoneyCx = 0
        oCxState = Nothing
        sGuid = System.Guid.NewGuid.ToString
        bHaveZs = False
        sJustTipsShowText = ""
        nUseSl = 0
        oCx1SelectedItem = Nothing

        Dim oAddZsResult As AddCxStateReturn

        ' Gift partners come first in oCxXsPartner, so they are processed before the qualifying
        ' rows gathered next.
        oAddZsResult = AddAutoZs(oCx, oCxXsPartner, oCx1SelectEd, sGuid)

        oAddZsResult.nUseBs = oCx.GetBs
        If oAddZsResult.dOk Then
            ' The usable quantities must be computed from the multiple before the selected rows
            ' are turned into partners.
            oCx.MakeCanUseSl(oAddZsResult.nUseBs, oCx0SelectEd)
            AddXsCxFromCanSelected(oCxXsPartner, oCx, oCx0SelectEd, sGuid, True, True, oAddZsResult)
        End If
        oAddZsResult = Nothing
        '1:理论上按照顺序执行
        For Each dd As CxXsPartner In oCxXsPartner
            '检查时候有零到零活动,【第一个零就会被下面判断拦截，第二个零相当第一个零！】
            '先检查是零到零还是零到一
            nTotal = 0
            nSumXsje = 0
            nJg = 0
            nSls = 0
            '临时用于计算用,实换算后的价格
            Dim oTempXsitem As XsItemInfo = dd.Xsitem
            nTotal = oTempXsitem.Xs.xsdj.value
            nSumXsje = oTempXsitem.Xs.xsje.value
            nAddedZk = oTempXsitem.Xs.zkje.value
            nSls = 0
            nJg = dd.nValue '所赠送的钱

            ' Display-only partners keep their amount and add a zero delta, so nothing is
            ' discounted.
            If dd.dJustShow Then
                nSls = 0 '只是显示,未成为事实的钱
                oTempXsitem.Xs.xsje.value = nSumXsje
            Else
                ' Otherwise the row's amount is replaced by the partner value, and the delta is
                ' recorded. For example, a gift row of 15 with a value of 0 is set to 0 and
                ' records −15.
                nSls = dd.nValue
                oTempXsitem.Xs.xsje.value = dd.nValue
                nTotal = 0
                nSls = nSls - nSumXsje
            End If
            oCxState = New XsCxState

            oCxState.Guid = dd.sGudi
            oCxState.XsSet = Me
            oCxState.Critical = oCx
            oCxState.UseSl = dd.Usesl
            oCxState.dJumpCx = dd.dJumpCx
            '赠送对整单都有效果
            For Each xsitem As CxXsPartner In oCxXsPartner
                oCxState.partner.Add(xsitem.Xsitem)
            Next
            oTempXsitem.AddCxState(oCxState, dd.dJumpCx)
            SetCxMState(sLx, sMode, dd.dJustShow, dd.sJustShowText, oTempXsitem, dd.Usesl, _
                        nSumXsje, 0, 0, 0, nSls, 0, nTotal, nNotMoneyCx, False, "", "NOCHANGE", oCxState, 0, 0)
        Next

        oCxXsPartner.Clear()
        oCxXsPartner = Nothing
    End Sub
#End Region


#Region "全部减免金额"

    ''' <summary>
    ''' Spreads one total amount for the current row's product over the qualifying rows. Each row's
    ''' share is in proportion to its line amount.
    ''' </summary>
    Private Sub AllDownJe(ByVal oCx As Critical, ByVal oCx0SelectEd As List(Of seaPosTableInfo.Cx0Selected), ByVal oCx1SelectEd As List(Of seaPosTableInfo.Cx1Selected), ByVal sLx As String, ByVal sMode As String)
        Dim oCxState As XsCxState
        Dim nTotal As Decimal, nSumXsje As Decimal
        Dim nJg As Decimal

        Dim oOnceSpno As String = Me.NowXs.Xs.spno.value
        Dim nTotalZk As Decimal, nEndJe As Decimal, nTempKnockMney As Decimal

        nTotalZk = 0
        nEndJe = 0
        nTempKnockMney = 0


        nTotalZk = oCx.GetSpnoCxJg(NowXs.Xs.spno.value)
        ' -9999 from GetSpnoCxJg means no amount is set for this product, so nothing is applied.
        If nTotalZk = -9999 Then Exit Sub

        Dim noMoney As Decimal = 0
        Dim oAddzk As List(Of CxXsPartner) = New List(Of CxXsPartner)
        Dim sGuid As String = System.Guid.NewGuid.ToString
        Dim tempmonty As Decimal

        Dim nZkCurentRow As Integer = 0
        Dim oAddCxstated As AddCxStateReturn = Nothing
        Dim nAllCx0selected As Decimal = 0
        ' Returns the sum of xsje over the rows it added, which is used below as the denominator
        ' for each share.
        nAllCx0selected = AddPartnerByCx0(oAddzk, oCx, oCx0SelectEd, sGuid)
        For Each oParter As CxXsPartner In oAddzk
            Dim xsItem As XsItemInfo = oParter.Xsitem
            Dim nTotalXsje As Decimal = xsItem.Xs.xsdj.value, nSlS = oParter.Usesl
            nTotal = xsItem.Xs.xsdj.value

            nSumXsje = xsItem.Xs.xsje.value
            Dim nAddedZk As Decimal = xsItem.Xs.zkje.value
            nJg = 0
            ' Every row but the last gets its share rounded to one decimal. The last row takes
            ' whatever remains, so the shares add up exactly to the total. For example, a total of
            ' 10 over rows of 30 and 70 gives 3.0, and the last row gets 10 − 3 = 7.
            If nZkCurentRow = oAddzk.Count - 1 Then
                tempmonty = nTotalZk + noMoney
            Else
                tempmonty = Math.Round((xsItem.Xs.xsje.value / nAllCx0selected) * nTotalZk, 1)
                noMoney += (0 - tempmonty)
            End If

            nZkCurentRow += 1
            ' The share already covers the row's whole line amount, so the rows add up to nTotalZk.
            nTempKnockMney = nSumXsje + tempmonty
            xsItem.Xs.xsje.value = nTempKnockMney


            oCxState = New XsCxState

            oCxState.Guid = oParter.sGudi
            oCxState.XsSet = Me
            oCxState.Critical = oCx
            oCxState.UseSl = oParter.Usesl

            ' Every state lists all participating rows as partners and gives them this call's
            ' GUID.
            For Each partner As CxXsPartner In oAddzk
                partner.sGudi = sGuid
                oCxState.partner.Add(partner.Xsitem)
            Next
            xsItem.AddCxState(oCxState, False)
            SetCxMState(sLx, sMode, oParter.dJustShow, oParter.sJustShowText, xsItem, oParter.Usesl, _
                 nSumXsje, 0, 0, 0, tempmonty, 0, nTotal, nTotalXsje, False, "", "NOCHANGE", oCxState, 0, 0)
        Next

        oAddzk.Clear()
        oAddzk = Nothing

    End Sub
#End Region

    ''' <summary>
    ''' Picks the sales rows that satisfy the selected promotion conditions and records how many
    ''' units each contributes. It charges those units to the matching selected line through nUsesl.
    ''' It returns the summed line amounts of the rows it takes.
    ''' </summary>
    Private Function AddPartnerByCx0(ByVal oPartner As List(Of CxXsPartner), ByVal oCx As Critical, ByVal oCx0SelectEd As List(Of seaPosTableInfo.Cx0Selected), ByVal sGuid As String) As Decimal
        Dim nCx0partnerSl As Decimal, nSpnoCxSl As Decimal, nCanuseToCxsl As Decimal
        Dim nMaxSl As Integer
        Dim oCx0SelectedItem As seaPosTableInfo.Cx0Selected
        Dim nAllCx0selected As Decimal  '商品总计使用数量
        Dim nMoney As Decimal = 0
        Dim dOkCx As Boolean = False

        oCx0SelectedItem = Nothing
        nAllCx0selected = 0
        nCx0partnerSl = 0
        nSpnoCxSl = 0
        nCanuseToCxsl = 0
        ' The promotion multiple. It scales the per-product quantity that one match requires.
        nMaxSl = oCx.GetBs
        For Each oxsitem As XsItemInfo In XsItems
            '检查是否同种商品，能否发生关联
            If UCase(oCx.Cst0.isonce.value) = "Y" AndAlso dOkCx Then Exit For


            oCx0SelectedItem = CheckInCx0Selected(oxsitem.Xs.spno.value, oCx0SelectEd)
            If oCx0SelectedItem Is Nothing Then Continue For
            ' Units of this product needed per multiple.
            nCx0partnerSl = oCx.GetCst0SpnoCxsl(oxsitem.Xs.spno.value)
            If UCase(oCx.Cst0.isonce.value) = "Y" Then
                '1:已够数量，允许带出
                nSpnoCxSl = GetSpCanuseSl(oxsitem)
                ' isonce mode: the target is multiple × per-product quantity × selectspz. A row
                ' that reaches it is capped to the target less the units already selected, and
                ' ends the scan. A row below the target offers all of its units.
                If nSpnoCxSl >= nMaxSl * nCx0partnerSl * oCx.Cst0.selectspz.value Then
                    nSpnoCxSl = nMaxSl * nCx0partnerSl * oCx.Cst0.selectspz.value - nAllCx0selected
                    dOkCx = True
                End If
            Else
                '2:按照商品的使用数量计算
                nSpnoCxSl = GetSpCanuseSl(oxsitem) - GetPartnerUseSl(oxsitem.Xs.spno.value, oPartner)
                If nSpnoCxSl >= nMaxSl * nCx0partnerSl Then
                    nSpnoCxSl = nMaxSl * nCx0partnerSl
                    dOkCx = True
                End If
            End If

            ' The selected line's remaining capacity limits the units further. Continuing the
            ' example, a line with nSl 10 and nUsesl 7 lets only 3 of the 6 through.
            nCanuseToCxsl = oCx0SelectedItem.nSl - oCx0SelectedItem.nUsesl
            If nSpnoCxSl >= nCanuseToCxsl Then
                nCx0partnerSl = nCanuseToCxsl
            Else
                If nCanuseToCxsl <= 0 Then
                    nCx0partnerSl = 0
                Else
                    nCx0partnerSl = nSpnoCxSl
                End If
            End If

            ' Rows left with no units are not added and do not count toward the returned amount.
            If nCx0partnerSl > 0 Then
                'ok，生成一个解耦的伙伴对象
                Dim oCxXsitem As CxXsPartner = New CxXsPartner
                oCxXsitem.sGudi = sGuid
                oCxXsitem.Usesl = nCx0partnerSl
                oCxXsitem.Xsitem = oxsitem
                oCxXsitem.dJustShow = False
                oCxXsitem.sJustShowText = ""
                oPartner.Add(oCxXsitem)
                oCx0SelectedItem.nUsesl = oCx0SelectedItem.nUsesl + nCx0partnerSl
                nAllCx0selected = nAllCx0selected + nCx0partnerSl '累加这个选中促销商品数量，下次增加这个值，
                ' The whole line amount is added, not only the part for the units used.
                nMoney = nMoney + oxsitem.Xs.xsje.value
            End If
        Next
        AddPartnerByCx0 = nMoney '添加商品的金额合计
    End Function




#Region "自降"

    ''' <summary>
    ''' Self-set promotion price. Each gathered row is repriced at the price set for its product and
    ''' keeps its quantity.
    ''' </summary>
    Private Sub SelfDownSale(ByVal oCx As Critical, ByVal sLx As String, ByVal sMode As String)

        Dim oCxXsPartner As List(Of CxXsPartner)
        Dim nTotalZk As Decimal = 0
        Dim sGuid As String
        Dim nCurrentSpno As String = NowXs.Xs.spno.value
        Dim oCxState As XsCxState

        oCxXsPartner = New List(Of CxXsPartner)
        sGuid = System.Guid.NewGuid.ToString
        ' Fills the partner list with the rows of this promotion under one new GUID.
        AddParent(oCxXsPartner, oCx, sGuid, False, False, "")
        For Each xitem As CxXsPartner In oCxXsPartner
            Dim oTempXsitem As XsItemInfo = xitem.Xsitem
            nTotalZk = oCx.GetSpnoCxJg(oTempXsitem.Xs.spno.value)
            ' A negative price means none is set for the product, so the row's lsj value is used
            ' as the price instead.
            If nTotalZk < 0 Then
                nTotalZk = oTempXsitem.Xs.lsj.value
            End If
            Dim nJg As Decimal = nTotalZk
            Dim nSlS As Decimal = xitem.Usesl
            Dim nTotalXsje As Decimal = oTempXsitem.Xs.xsdj.value
            Dim nSumXsje As Decimal = oTempXsitem.Xs.xsje.value
            Dim nAddedZk As Decimal = oTempXsitem.Xs.zkje.value
            '折扣=（活动价-原单价）*使用数量
            Dim nZk As Decimal = (nJg - nTotalXsje) * nSlS
            oTempXsitem.Xs.xsje.value = nSumXsje + nZk


            oCxState = New XsCxState

            oCxState.Guid = xitem.sGudi
            oCxState.XsSet = Me
            oCxState.Critical = oCx
            oCxState.UseSl = xitem.Usesl

            ' Each state lists every participating row, including its own, as a partner.
            For Each partner As CxXsPartner In oCxXsPartner
                oCxState.partner.Add(partner.Xsitem)
            Next
            oTempXsitem.AddCxState(oCxState, False)

            SetCxMState(sLx, sMode, xitem.dJustShow, xitem.sJustShowText, oTempXsitem, xitem.Usesl, _
                        nSumXsje, 0, 0, 0, nZk, 0, nTotalXsje, nJg, False, "", "NOCHANGE", oCxState, 0, 0)

        Next


        oCxXsPartner.Clear()
        oCxXsPartner = Nothing
    End Sub

#End Region

End Class
