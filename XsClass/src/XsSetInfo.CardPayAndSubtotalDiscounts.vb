' Turns member-card service entries into payment rows and manages whole-sale subtotal discounts
' for the current sale. Each card entry passes a type check, a duplicate check against XsFkItems
' and an amount calculation. Each accepted entry becomes its own single-entry card copy, which
' MakeOneVipJz appends as a payment inside an XsFkBeginChange/XsFkEndChange pair. Package use
' (JzVipLy) also requires the card and group to match the first element of _SaleCardItems, and the
' amount is capped by getTcJe's total of the matching sale lines. Subtotal commands read and
' validate XsUse.Text, then pass a state, sign and value to AddXjZk, which rewrites an entry of
' the same kind or appends a new one; RemoveXjZk drops the last one, and user feedback goes
' through XsUse.DisplayText.
Imports DbBase
Imports XsClass.XsUseInfo
Imports System.Data.SqlClient
Imports seaElsTableInfo
Imports seaSkTableInfo
Imports XsClass.DbHelperSQL
Imports seaSyncTableInfo
Imports seaPosTableInfo
Partial Public Class XsSetInfo
    Implements IDisposable



#Region "卡集計"

#Region "1.0 內部处理函数"

    ''' <summary>
    ''' Applies package-type card entries (领用, 计次, 套餐) as payments. An entry whose key has no match
    ''' in the reference card, or whose type is anything else, is skipped without a message.
    ''' </summary>
    Private Sub JzVipLy(oCard As XsCardItemInfo)
        '检查是否可以集套餐,保证同一个支付方式不重复
        If CheckLyVipisCard(oCard) = False Then
            Exit Sub
        End If

        Dim oCanSetJzYwlist As VipTableInfo.Yw_ListsInfo = Nothing
        Dim sSystemPayType As String = ""
        Dim nJzJe As Decimal = 0
        Dim nTcJe As Decimal = 0
        Dim oZsListInfo As VipTableInfo.Yw_ListsInfo = Nothing

        Dim bCanJz As Boolean = False
        For Each oItem In oCard.Yw_lists
            sSystemPayType = GetVipType(oItem)
            oZsListInfo = GetOldYwlist(oItem)
            If oZsListInfo Is Nothing = False Then
                Select Case UCase(sSystemPayType)
                    ''集计次的优惠券
                    Case "领用", "计次", "套餐"
                        bCanJz = True
                        ' The package amount is the sum of xsje over sale lines bound to this
                        ' entry's id and valuemain; with no such lines it is 0.
                        nTcJe = getTcJe(oZsListInfo.id.value, oZsListInfo.valuemain.value) '得到套餐使用的金额

                        ' Only a card with Q_Z "Z" is checked for remaining uses and a positive
                        ' package amount; any other card goes straight to the duplicate check.
                        ' Both checks run, so when both fail the second message is the one left
                        ' showing.
                        If oCard.Q_Z = "Z" Then
                            If oCard.Card.sycs.value < 1 Then
                                XsUse.DisplayText = "卡中的领用次数不足!"
                                bCanJz = False
                            End If

                            If nTcJe <= 0 Then
                                XsUse.DisplayText = "没有领用的商品!"
                                bCanJz = False
                            End If

                        End If


                        If bCanJz = True Then
                            '将支付转换为卡内存在的支付方式时,同一支付方式只集一次
                            If VipInXsfk(oCard.Card.id.value, oItem.type.value, oItem.id.value) = False Then

                                ' The amount is the stored entry's je1, capped by the package
                                ' total: je1 of 50 with lines summing 30 gives 30, while je1 of 20
                                ' gives 20.
                                nJzJe = oZsListInfo.je1.value
                                ''集的金额不能大于卡里所剩金额
                                If nTcJe < nJzJe Then nJzJe = nTcJe
                                If (nJzJe <> -999999) Then
                                    ' Each entry gets its own card copy holding only that cloned
                                    ' entry, because MakeOneVipJz and VipInXsfk read the payment
                                    ' type and id from Yw_lists(0).
                                    Dim oNewCard As New XsCardItemInfo
                                    oNewCard.Q_Z = oCard.Q_Z
                                    oNewCard.Card = oCard.Card.clone
                                    oNewCard.Yw_Group = oCard.Yw_Group.clone
                                    oNewCard.AddJzYw_List(oItem.clone)

                                    MakeOneVipJz(oNewCard, nJzJe)
                                End If
                            Else
                                XsUse.DisplayText = "相同的支付方式:" + oItem.type.value + "(" + oCard.Card.id.value + ")"
                            End If

                        End If
                    Case Else
                End Select
            End If

        Next
    End Sub
    ''' <summary>
    ''' 检查新加入的优惠券有没有在旧数据中确定不能叠加
    ''' </summary>
    ''' <param name="oNewYwList"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetOldYwlist(oNewYwList As VipTableInfo.Yw_ListsInfo) As VipTableInfo.Yw_ListsInfo
        ' The key is pid, id and valuemain joined with no separator and compared ignoring case,
        ' e.g. "A", "12", "5" gives "A125". Only the first element of _SaleCardItems is searched,
        ' and the first match is returned.
        Dim sNewVal As String = "", sOldVal As String = ""
        sNewVal = oNewYwList.pid.value
        sNewVal += oNewYwList.id.value
        sNewVal += oNewYwList.valuemain.value

        For Each oItem In _SaleCardItems(0).Yw_lists

            sOldVal = oItem.pid.value
            sOldVal += oItem.id.value
            sOldVal += oItem.valuemain.value

            If UCase(sNewVal) = UCase(sOldVal) Then
                Return oItem
            End If
        Next


        Return Nothing
    End Function


    ''' <summary>
    ''' 集套餐的时候检查套餐使用是否正确
    ''' </summary>
    ''' <param name="oCard"></param>
    ''' <returns></returns>
    ''' <remarks>检查只有码相同才可以集，码不相同时提示.</remarks>
    Private Function CheckLyVipisCard(oCard As XsCardItemInfo) As Boolean
        ' Index 0 of _SaleCardItems is the reference card for package use; with none present
        ' nothing can be applied.
        If _SaleCardItems.Count <= 0 Then
            Return False
        End If

        '1.0 卡号不一样时
        If oCard.Card.id.value <> _SaleCardItems(0).Card.id.value Then
            Return False
        End If

        '1.1 支付组不一样时
        If oCard.Yw_Group.id.value <> _SaleCardItems(0).Yw_Group.id.value Then
            Return False
        End If

        Dim bResult As Boolean = False
        Dim sOldVal As String = "", sNewVal As String = ""
        ' Returns True as soon as any entry of the incoming card shares its pid+id+valuemain key
        ' with any entry of the reference card, using the same key build as GetOldYwlist.
        For Each oItem In oCard.Yw_lists
            sOldVal = oItem.pid.value
            sOldVal += oItem.id.value
            sOldVal += oItem.valuemain.value

            For Each oOldItem In _SaleCardItems(0).Yw_lists
                sNewVal = oOldItem.pid.value
                sNewVal += oOldItem.id.value
                sNewVal += oOldItem.valuemain.value

                If UCase(sOldVal) = UCase(sNewVal) Then
                    Return True
                End If
            Next
        Next

        XsUse.DisplayText = "领用套餐的验证码不一致!"

        Return False
    End Function

    ''' <summary>
    ''' Applies value-type card entries as payments. Each entry is gated by ifCanUseVip, skipped
    ''' when the same card, type and id already pay, and dropped when getVipJzje returns the -999999
    ''' marker.
    ''' </summary>
    Private Sub JzVip(oCard As XsCardItemInfo)
        Dim nJzJe As Decimal = 0

        Dim oNewCard As XsCardItemInfo = Nothing

        For Each oItem In oCard.Yw_lists
            If ifCanUseVip() Then
                '将支付转换为卡内存在的支付方式时,同一支付方式只集一次
                If VipInXsfk(oCard.Card.id.value, oItem.type.value, oItem.id.value) = False Then
                    nJzJe = getVipJzje(oCard, oItem)
                    If (nJzJe <> -999999) Then
                        oNewCard = New XsCardItemInfo
                        oNewCard.Q_Z = oCard.Q_Z
                        oNewCard.Card = oCard.Card.clone
                        oNewCard.Yw_Group = oCard.Yw_Group.clone
                        oNewCard.AddJzYw_List(oItem.clone)

                        MakeOneVipJz(oNewCard, nJzJe)
                    End If
                Else
                    XsUse.DisplayText = "相同的支付方式:" + oItem.type.value + "(" + oCard.Card.id.value + ")"
                End If

            End If

        Next

    End Sub

    ''' <summary>
    ''' Appends one payment row for a single-entry card copy: fkid "VIP", fkfs the entry type, vip
    ''' the card id and fkxx the group name. The card copy stays on the item so later VipInXsfk
    ''' calls can detect duplicates; XsFkItemAdded fires before XsFkEndChange.
    ''' </summary>
    Private Sub MakeOneVipJz(oVip As XsCardItemInfo, nJe As Decimal)
        Dim oJzBaseInfo As New seaPosTableInfo.xsfkInfo
        Dim oJzInfo As New XsfkItemInfo

        '1.0 付款明细
        XsFkBeginChange("CHANGE")

        oJzBaseInfo.fkid.value = "VIP"
        oJzBaseInfo.fkfs.value = oVip.Yw_lists(0).type.value
        oJzBaseInfo.vip.value = oVip.Card.id.value
        oJzBaseInfo.fkxx.value = oVip.Yw_Group.name.value
        ' Val turns the decimal into its string form and then into a Double before it is stored.
        oJzBaseInfo.fkje.value = Val(nJe)
        oJzInfo.Vip = oVip
        SetXsFkInfo(oJzBaseInfo)
        oJzInfo.Xsfk = oJzBaseInfo
        XsFkItems.Add(oJzInfo)
        RaiseEvent XsFkItemAdded(oJzInfo)
        XsFkEndChange("CHANGE")

        XsUse.DisplayText = "添加支付->" + oVip.Yw_lists(0).type.value
    End Sub
    ''' <summary>
    ''' 计算集卡的时候可以集的金额,
    ''' </summary>
    ''' <param name="oVip"></param>
    ''' <param name="oYwlist"></param>
    ''' <returns></returns>
    ''' <remarks>如果不能集的时候返回的nJe=-999999;</remarks>
    Private Function getVipJzje(oVip As XsCardItemInfo, oYwlist As VipTableInfo.Yw_ListsInfo) As Decimal
        Dim sYwType As String = ""
        sYwType = GetVipType(oYwlist)
        ' For cash-style types the result is the smaller of getVipCe() and the card balance: a
        ' balance of 30 with 50 gives 30, and a balance of 80 gives 50. A negative getVipCe()
        ' value is passed back unchanged. A balance of zero or less yields the -999999 marker with
        ' a message.
        Dim nJe As Decimal = getVipCe()
        Select Case UCase(sYwType)
            '1 添加现金卡金额
            Case "支付", "现金卡"
                If nJe < 0 Then
                    Return nJe
                End If
                If oVip.Card.syje.value <= 0 Then
                    XsUse.DisplayText = sYwType + ":" + oVip.Card.mid.value + "卡内没钱啦!"
                    Return -999999
                End If


                If oVip.Card.syje.value < nJe Then
                    Return oVip.Card.syje.value
                Else
                    Return nJe
                End If
            Case "代金"

                ' A voucher pays its face value parsed from valuemain; Val gives 0 for non-numeric
                ' text.
                Return Val(oYwlist.valuemain.value)
            Case Else

        End Select
        Return -999999

    End Function


    ''' <summary>
    ''' 检查相同卡号相同服务列表是不是叠加的支付方式,不是就返回FALSE，如果是的话,就返回TURE
    ''' </summary>
    ''' <param name="sCardId">卡号</param>
    ''' <param name="sType">支付方式</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function VipInXsfk(sCardId As String, sType As String, sLyYwId As String) As Boolean

        ' Compares the card id, and the type and id of the first entry of each card-backed
        ' payment, all ignoring case. Payments without a card are skipped.
        For Each oXsFkItem In XsFkItems
            If Not oXsFkItem.Vip Is Nothing Then
                If UCase(oXsFkItem.Vip.Card.id.value) = UCase(sCardId) And UCase(oXsFkItem.Vip.Yw_lists(0).type.value) = UCase(sType) And UCase(oXsFkItem.Vip.Yw_lists(0).id.value) = UCase(sLyYwId) Then
                    Return True
                End If
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' 检查相同卡号相同服务列表是不是叠加的支付方式,不是就返回FALSE，如果是的话,就返回TURE
    ''' </summary>
    ''' <param name="sCardId">卡号</param>
    ''' <param name="sType">支付方式</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function VipInXsfk(sCardId As String, sType As String) As Boolean

        ' Looser overload: card id and type alone decide a match, so any entry id of that type
        ' counts.
        For Each oXsFkItem In XsFkItems
            If Not oXsFkItem.Vip Is Nothing Then
                If UCase(oXsFkItem.Vip.Card.id.value) = UCase(sCardId) And UCase(oXsFkItem.Vip.Yw_lists(0).type.value) = UCase(sType) Then
                    Return True
                End If
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' 总领用金额
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getTcJe(sYwListId As String, Tcid As String) As Decimal
        ' Unlike the key checks above, these id comparisons are case-sensitive string equality.
        Dim nJe As Decimal = 0
        For Each oXsitem In XsItems
            If Not oXsitem.NowLyclass Is Nothing Then
                If (oXsitem.NowLyclass.YwListId = sYwListId) And (oXsitem.NowLyclass.TcId = Tcid) Then
                    nJe += oXsitem.Xs.xsje.value
                End If
            End If
        Next
        Return nJe
    End Function


#End Region

#Region "1.0 取消总折扣"
    ''' <summary>
    ''' 取消总折扣
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub RemoveXjZk()

        ' Removes only the most recent subtotal discount, so repeated calls undo them
        ' last-in-first-out.
        If XjZkItems.Count <= 0 Then
            XsUse.DisplayText = "没有可取消的总状态!!"
            Exit Sub
        End If

        BeginChange("CHANGE")
        XjZkBeginChange()
        Dim sNewJebase As XjZkItemInfo = XjZkItems(XjZkItems.Count - 1)

        ' The delete event is raised while the item is still in the list; XjZkEndChange then
        ' receives it with "DELETED".
        RaiseEvent EXjZkBeginDeleteed(sNewJebase, "DELETE")

        XjZkItems.Remove(sNewJebase)
        XjZkEndChange("DELETED", sNewJebase)
        EndChange("CHANGE")
    End Sub
    ''' <summary>
    ''' 小计去零
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub XjQl()
        If NoXs() = True Then
            Exit Sub
        End If
        ' With dIsOnly True, a second 去零 rewrites the existing entry instead of adding another.
        AddXjZk(XsItemState.XJQL, "", "", True)
    End Sub


#End Region
#Region "1.0 小计金额折扣"
    ''' <summary>
    ''' 小计金额的折扣
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub XJJEZK()
        Dim sValue As String = ""
        If NoXs() = True Then
            Exit Sub
        End If

        If XsUse.Text.Trim = "" Then
            XsUse.DisplayText = "请输入需要优惠的金额!"
            Exit Sub
        End If
        sValue = XsUse.Text
        ' The input is cleared before validation, so a rejected value must be typed again.
        XsUse.Text = ""
        If Not IsNumeric(sValue) Then
            XsUse.DisplayText = "您输入的信息不是有效的数字->" & sValue
            Exit Sub
        End If

        '1.0 输入的金额为0时
        If Val(sValue) = 0 Then
            XsUse.DisplayText = "优惠为0"
            Exit Sub
        End If

        '1.1 折扣大于总金额时
        If Math.Abs(Val(sValue)) > Hjje(XsSetInfo.HjMode.XS) Then
            XsUse.DisplayText = "优惠金额超出销售金额->" & sValue
            Exit Sub
        End If

        Dim nValue As Decimal = 0

        nValue = Val(sValue)

        '1.2 加号打折时
        If Mid(sValue, 1, 1) <> "+" Then
            If nValue > 0 Then
                nValue = -nValue
            End If
        End If
        ' sFh is passed empty here, so the unit label AddXjZk builds reads 减 whatever the sign of
        ' the value.
        AddXjZk(XsItemState.XJJEZK, "", nValue, True)
    End Sub
#End Region

#Region "1.2 折扣率折扣"
    Public Sub XjBfbZk()
        Dim sValue As String = ""
        If NoXs() = True Then
            Exit Sub
        End If

        If XsUse.Text.Trim = "" Then
            XsUse.DisplayText = "请输入需要优惠的折扣率!"
            Exit Sub
        End If

        sValue = XsUse.Text
        XsUse.Text = ""
        If Not IsNumeric(sValue) Then
            XsUse.DisplayText = "您输入的信息不是有效的数字->" & sValue
            Exit Sub
        End If

        If Val(sValue) = 0 Then
            XsUse.DisplayText = "【0】无效优惠"
            Exit Sub
        End If

        Dim nValue As Decimal = 0

        nValue = Val(sValue)

        '1.0 加号打折时
        If nValue < 0 Then
            nValue = -nValue
        End If

        AddXjZk(XsItemState.XJBFBZK, Mid(sValue, 1, 1), nValue, True)
    End Sub
#End Region
    ''' <summary>
    ''' Fills the header fields shared by every subtotal-discount row from the current session;
    ''' unless dChangeXjOk is False, it also clears XjOk.
    ''' </summary>
    Public Sub SetXjInfo(ByRef oXsInfo As xsInfo, Optional dChangeXjOk As Boolean = True)

        If dChangeXjOk = True Then
            XjOk = False
        End If

        oXsInfo.bz.value = "XJZK"
        ' Dashes are removed from Ny, then ym keeps the first six characters and yy the first
        ' four.
        oXsInfo.ym.value = Mid(Replace(XsUse.Ny, "-", ""), 1, 6)
        oXsInfo.yy.value = Mid(Replace(XsUse.Ny, "-", ""), 1, 4)
        oXsInfo.ny.value = XsUse.Ny
        oXsInfo.jqh.value = XsUse.Para.Skjno.Value
        oXsInfo.sky.value = XsUse.NowKey.SkyId
        oXsInfo.lsh.value = XsUse.Lsh
        oXsInfo.sc.value = XsUse.Para.Scno.Value
        oXsInfo.ctime.value = Format(Date.Now, "HH:mm:ss")
        oXsInfo.fph.value = XsUse.FpNow
        oXsInfo.onlyid.value = MicrocodeShared.MicrocodeStrIoClass.GetS.GetUniqueId
    End Sub
#Region "公共函数"
    ''' <summary>
    ''' 添加总折扣
    ''' </summary>
    ''' <param name="sZkId">总折扣类型</param>
    ''' <param name="sFh">加减符号</param>
    ''' <param name="nValue">金额或者百分比</param>
    ''' <param name="dIsOnly">替换相同优惠</param>
    ''' <remarks></remarks>
    Private Sub AddXjZk(ByVal sZkId As XsItemState, ByVal sFh As String, ByVal nValue As String, dIsOnly As Boolean)
        ' sUnit is 加 only when sFh is exactly "+", otherwise 减. nValue arrives as text, so Val
        ' converts it back when xsdj is set.
        Dim sUnit As String = IIf(sFh = "+", "加", "减"), oZkBase As XjZkItemInfo

        ' Both begin calls are closed by their matching end calls on the replace path and on the
        ' add path alike.
        BeginChange("CHANGE")
        XjZkBeginChange()

        '1.0 替换相同优惠
        If dIsOnly = True Then
            ' An entry is the same kind when its spno equals the enum name, which is what the add
            ' path writes into spno.
            For Each sInfo As XjZkItemInfo In XjZkItems
                If UCase(sInfo.XjZk.spno.value) = UCase(sZkId.ToString) Then
                    ' On a match, xsdj is overwritten and zkje cleared, so the amount is worked out
                    ' again from the new rate, and the method leaves at once. mc, longmc and dw keep
                    ' their earlier text.
                    sInfo.XjZk.xsdj.value = Val(nValue)
                    sInfo.XjZk.zkje.value = 0
                    XjZkEndChange("CHG", sInfo)
                    EndChange("CHANGE")
                    Exit Sub
                End If
            Next
        End If

        '2.0 新增
        oZkBase = New XjZkItemInfo
        ' Called with its default argument, SetXjInfo also clears XjOk.
        SetXjInfo(oZkBase.XjZk)
        oZkBase.XjZk.spno.value = sZkId.ToString
        Select Case sZkId
            Case XsItemState.XJBFBZK
                oZkBase.XjZk.mc.value = "小计折扣"
                oZkBase.XjZk.longmc.value = "小计折扣" & sUnit & "(" & nValue.ToString & ")"
                oZkBase.XjZk.xsdj.value = Val(nValue)
                oZkBase.XjZk.dw.value = sUnit
            ' 去零 stores no xsdj value; only its labels and spgg are set.
            Case XsItemState.XJQL
                oZkBase.XjZk.longmc.value = "小计去零"
                oZkBase.XjZk.spgg.value = "完全去分"
                oZkBase.XjZk.mc.value = "(去分)"
            Case XsItemState.XJJEZK
                oZkBase.XjZk.mc.value = "小计金额折扣"
                oZkBase.XjZk.longmc.value = "小计金额折扣" & sUnit & "(" & nValue.ToString & ")"
                oZkBase.XjZk.xsdj.value = Val(nValue)
                oZkBase.XjZk.dw.value = sUnit
        End Select

        ' The new entry goes to the end of the list, which is where RemoveXjZk takes from.
        XjZkItems.Add(oZkBase)
        XjZkEndChange("ADD", oZkBase)
        EndChange("CHANGE")
    End Sub


#End Region
#End Region
End Class
