' Applies whole-order promotions to the sale set. AddGlobalItem and DelGlobalItem keep one
' placeholder XjZk line per GlobalSaleItem, matched by its CstA0 guid. StartCx takes the chosen
' promotions, finds each GlobalSaleItem by id, and AddCxState sends it down one of three paths by
' mode: a gift line (AddZsCx), discount values written onto the XjZk line (MakeZkCx), or lower
' prices on the qualifying sale lines (ChangeJg, GetCxJg, GetJgVer, AddCxJg). Each path records
' its change through SetCxMState. The partner functions at the end build CxXsPartner lists for
' gift promotions, capped by what each selection entry still has left.
Imports System.Xml.Serialization
Imports seaPosTableInfo

Partial Class XsSetInfo
    Implements IDisposable

    Public Sub BeginGlobalChange(sMode As String) '  '开始XS集合改变,必须要配对LIST.beginchange/Endchange配对使用

        BeginChange(sMode)

    End Sub
    Public Sub EndGlobalChange(sMode As String)

        EndChange(sMode)

    End Sub


    ''' <summary>
    ''' Adds a placeholder XjZk line with spno set to GloBalSale and zero amounts, between
    ''' XjZkBeginChange and XjZkEndChange("ADD"). For the "支付方式" mode, longmc is the spz text alone;
    ''' for any other mode it is "mode(spz)". mc shows the threshold je with two decimals, for
    ''' example je 100 gives "(够100.00)促销". MakeZkCx later finds this line by guid, so a discount
    ''' chosen for an item that was never added here is dropped.
    ''' </summary>
    Public Sub AddGlobalItem(oGlobalSaleItem As GlobalSaleItem)
        '添加一笔整单促出和的详细
        XjZkBeginChange()
        Dim sTjje As String

        Dim oXjZkItem As New XjZkItemInfo
        ' SetXjInfo fills the base fields first, and the assignments below overwrite the fields
        ' they name.
        SetXjInfo(oXjZkItem.XjZk, False)
        oXjZkItem.XjZk.spno.value = XsItemState.GloBalSale

        sTjje = ""
        sTjje = oGlobalSaleItem.CstA0.spz.value

        If oGlobalSaleItem.CstA0.cxmode.value = "支付方式" Then
            '支付方式促销
            oXjZkItem.XjZk.longmc.value = sTjje
        Else
            oXjZkItem.XjZk.longmc.value = oGlobalSaleItem.CstA0.cxmode.value + "(" + sTjje + ")"
        End If

        oXjZkItem.XjZk.mc.value = "(够" & Format(oGlobalSaleItem.CstA0.je.value, "###0.00") & ")促销"
        ' The amounts start at zero. MakeZkCx fills them in only after the promotion is actually
        ' chosen.
        oXjZkItem.XjZk.zkje.value = 0
        oXjZkItem.XjZk.xsje.value = 0
        oXjZkItem.oGlobalSale = oGlobalSaleItem
        Me.XjZkItems.Add(oXjZkItem)
        XjZkEndChange("ADD", oXjZkItem)

    End Sub
    ''' <summary>
    ''' Matches the first XjZk line that is not deleted and whose attached GlobalSaleItem has the
    ''' same CstA0 guid. Lines with a null oGlobalSale, CstA0 or guid are skipped rather than
    ''' failing.
    ''' </summary>
    Public Sub DelGlobalItem(oGlobalSaleItem As GlobalSaleItem)
        Dim oFind = From c In XjZkItems Where Not c.oGlobalSale Is Nothing AndAlso
                       Not c.oGlobalSale.CstA0 Is Nothing AndAlso
                       Not c.oGlobalSale.CstA0.guid Is Nothing AndAlso
                       c.oGlobalSale.CstA0.guid.value = oGlobalSaleItem.CstA0.guid.value
                     Where Not c.dDeleted

        ' When no line matches, it returns before XjZkBeginChange, so no change pair is left open
        ' and no event is raised.
        If oFind.Count <= 0 Then
            Exit Sub
        End If
        Dim oCstXjZkOld As XjZkItemInfo = oFind(0)
        XjZkBeginChange()

        ' Handlers get EXjZkBeginDeleteed while the line is still in XjZkItems.
        ' XjZkEndChange("DELETED") then runs after it is removed.
        RaiseEvent EXjZkBeginDeleteed(oCstXjZkOld, "DELETE")
        XjZkItems.Remove(oCstXjZkOld)
        XjZkEndChange("DELETED", oCstXjZkOld)
    End Sub
    ''' <summary>
    ''' A null list returns before any Begin call, so the Begin/End pairs below always run together.
    ''' The three Begin calls open in this order and close in reverse, so listeners see the whole
    ''' selection as one change.
    ''' </summary>
    Public Sub StartCx(oCxList As List(Of CanSelectInfo)) '传入成功选择的促销信息,用于执行促销

        Dim sJustType As String = ""
        Dim oGSaleItem As GlobalSaleItem = Nothing
        If oCxList Is Nothing Then Exit Sub
        BeginChange("CHANGE")
        AllStateBeginChange("NOCHANGE")
        AllStateBeginDelete("NOCHANGE")
        ' Emptying ZsItem first means it holds only the gift lines added by this run of AddZsCx.
        _GlobalSale.ZsItem.Clear()

        For Each oCItem As CanSelectInfo In oCxList
            sJustType = oCItem.GlobalId
            ' A selection whose id matches no global sale item is skipped without notice.
            Dim oFind = From c In _GlobalSale.Items Where c.CstA0.id.value = sJustType
            If oFind.Count > 0 Then
                oGSaleItem = oFind(0)
                AddCxState(oGSaleItem, oCItem)
            End If
        Next
        AllStateEndChange("CHANGE")
        AllStateEndDelete("CHANGE")
        EndChange("CHANGE")


    End Sub

    ''' <summary>
    ''' GlobalType is split on ":". For example, "改变价格:会员价" gives mode 改变价格 and type 会员价, which is
    ''' passed to ChangeJg. Without exactly one colon, the whole string becomes the mode and the
    ''' type is empty, so ChangeJg returns at once. A mode matching none of the cases does nothing.
    ''' </summary>
    Private Sub AddCxState(oGItem As GlobalSaleItem, oCanCx As CanSelectInfo)
        If oGItem Is Nothing Then Exit Sub
        Dim sUseCxMode As String
        Dim sUseCxType As String
        sUseCxMode = ""
        sUseCxType = ""

        Dim sPart() As String = oCanCx.GlobalType.Split(":")
        If sPart.Length = 2 Then
            sUseCxMode = sPart(0)
            sUseCxType = sPart(1)
        Else
            sUseCxMode = oCanCx.GlobalType
            sUseCxType = ""
        End If

        Select Case UCase(sUseCxMode)
            Case "赠送"
                AddZsCx(oCanCx)
            Case "折扣", "金额优惠"
                MakeZkCx(oGItem, oCanCx.nMoney, sUseCxMode, oCanCx.Tjje, oCanCx.useTjje)
            Case "改变价格"
                ChangeJg(oGItem, sUseCxType)
        End Select

    End Sub
    ''' <summary>
    ''' Puts the gift's spno and quantity into XsUse and adds the line through AddSp, then relies on
    ''' NowXs being that new line. A quantity of zero or less adds nothing. Its xsje is replaced by
    ''' nMoney * nCxsl; for example, nMoney 2 and nCxsl 3 give 6. The state records the old amount
    ''' and the difference 6 - oldJe. Exceptions are logged and shown, not rethrown, so StartCx
    ''' carries on with the next selection.
    ''' </summary>
    Private Sub AddZsCx(oCanCx As CanSelectInfo)
        If oCanCx Is Nothing Then Exit Sub
        If oCanCx.nCxsl <= 0 Then Exit Sub
        Dim oldJe As Decimal
        Try

            XsUse.Text = oCanCx.sSpno
            XsUse.SetAutoSl(oCanCx.nCxsl)

            AddSp("赠送", False, True, Nothing, Nothing, False)
            If NowXs Is Nothing Then Exit Sub
            oldJe = NowXs.Xs.xsje.value
            NowXs.Xs.xsje.value = oCanCx.nMoney * oCanCx.nCxsl
            '*********************************************************************
            '对于是整单促销的修改其状态
            SetCxMState("赠送", "GLOBAL", False, "", NowXs, 0, oldJe, 0, 0, 0, oCanCx.nMoney * oCanCx.nCxsl - oldJe, 0, 0, 0, False, "", "NOCHANGE")
            '**********************************************************************
            _GlobalSale.ZsItem.Add(NowXs)

        Catch ex As Exception
            WriteError(ex, "")
            MsgBox(ex.Message)
        End Try


    End Sub
    ''' <summary>
    ''' Writes the chosen discount onto the XjZk line that AddGlobalItem created for the same CstA0
    ''' guid. If there is no such line, it returns before XjZkBeginChange. Otherwise the edit is
    ''' closed with XjZkEndChange("CHG").
    ''' </summary>
    Private Sub MakeZkCx(oGItem As GlobalSaleItem, nJeZk As Decimal, sCxBz As String, nTjje As Decimal, sUseTjje As String)
        '整单促销折如XJZK

        Dim oFind = From c In XjZkItems Where Not c.oGlobalSale Is Nothing AndAlso
                       Not c.oGlobalSale.CstA0 Is Nothing AndAlso
                       Not c.oGlobalSale.CstA0.guid Is Nothing AndAlso
                       c.oGlobalSale.CstA0.guid.value = oGItem.CstA0.guid.value
                       Where Not c.dDeleted
        If oFind.Count <= 0 Then
            Exit Sub
        End If
        XjZkBeginChange()

        Dim oCstXjZkOld As XjZkItemInfo = oFind(0)


        ' A fixed-amount discount goes into both zkje and xsje, negative as it lowers the total. Any
        ' other discount keeps its rate in xsdj and its condition amount in dcje1.
        If UCase(sCxBz) = "金额优惠" Then
            oCstXjZkOld.XjZk.zkje.value = -nJeZk
            oCstXjZkOld.XjZk.xsje.value = -nJeZk
        Else
            oCstXjZkOld.XjZk.xsdj.value = nJeZk
            oCstXjZkOld.XjZk.spgg.value = sCxBz
            oCstXjZkOld.XjZk.zksm.value = oGItem.CstA0.cxmode.value
            oCstXjZkOld.XjZk.dcje1.value = nTjje
            oCstXjZkOld.XjZk.dcsm1.value = sUseTjje
        End If
        XjZkEndChange("CHG", oCstXjZkOld)

    End Sub
    ''' <summary>
    ''' Only lines in oXsList with a positive xsje are considered. The old unit price is xsje /
    ''' xssl; for example, 30 / 3 gives 10. The promotion price is applied only when it is above
    ''' zero and below that old price. A 0 from GetCxJg, or a higher price, leaves the line
    ''' unchanged, so this path never raises a price.
    ''' </summary>
    Private Sub ChangeJg(oGitem As GlobalSaleItem, sJgBz As String)
        If oGitem Is Nothing Then Exit Sub
        If sJgBz.Trim = "" Then Exit Sub
        '#1 找出本次整单促销所涉及的XS明细
        Dim oldLsj As Decimal
        Dim newGetJg As Decimal

        Dim oFind = From c As XsItemInfo In oGitem.oXsList Where c.Xs.xsje.value > 0
        '只对正数的生效
        If oFind.Count <= 0 Then Exit Sub
        oldLsj = 0
        newGetJg = 0
        For Each oXsItem As XsItemInfo In oFind
            oldLsj = oXsItem.Xs.xsje.value / oXsItem.Xs.xssl.value
            newGetJg = GetCxJg(oXsItem, sJgBz)
            If newGetJg > 0 AndAlso oldLsj > newGetJg Then
                AddCxJg(oXsItem, newGetJg, oldLsj, sJgBz)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Changes the amount by (new - old) * xssl. For example, a new price of 8, an old price of 10
    ''' and xssl 3 give -6, taking xsje from 30 to 24. The state records the old xsje 30, the value
    ''' -6, the old price 10 and the new price 8. Errors from recording the state are logged and
    ''' shown, and the changed xsje stays.
    ''' </summary>
    Private Sub AddCxJg(oXsItem As XsItemInfo, nNewJg As Decimal, nOldJg As String, sJgBz As String)
        '修改单价,但是小计是增加的,总金额是减少的
        Dim xssl As Decimal = oXsItem.Xs.xssl.value
        Dim oldJg As Decimal = CDec(nOldJg)

        Dim xsje As Decimal = oXsItem.Xs.xsje.value
        Dim xszke As Decimal = oXsItem.Xs.zkje.value
        Dim newXsje As Decimal = 0
        newXsje = (nNewJg - oldJg) * xssl
        oXsItem.Xs.xsje.value = xsje + newXsje

        Try
            SetCxMState(sJgBz, "GLOBAL", False, "", oXsItem, 0, xsje, 0, 0, 0, newXsje, 0, oldJg, nNewJg, False, "", "NOCHANGE")
        Catch ex As Exception
            WriteError(ex, "")
            MsgBox(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' sJgBz is split on "=". For "价格版本=X", version X is looked up through GetJgVer. For 批发价, 会员价
    ''' and 配送价, the matching Sc0 field is returned only when it is above zero. Every other case
    ''' returns 0, which ChangeJg treats as no change. A null item also returns 0, the function's
    ''' default.
    ''' </summary>
    Private Function GetCxJg(oXsItem As XsItemInfo, sJgBz As String) As Decimal
        If oXsItem Is Nothing Then Exit Function
        Dim nValue As Decimal = 0
        Dim sPart() As String
        Dim sCxMode As String
        Dim sCxType As String
        sCxMode = ""
        sCxType = ""
        sPart = sJgBz.Split("=")
        If sPart.Length = 2 Then
            sCxMode = sPart(0)
            sCxType = sPart(1)
        Else
            sCxMode = sJgBz
            sCxType = ""
        End If

        Select Case UCase(sCxMode)
            Case "批发价"
                If oXsItem.Sc0.pfj.value > 0 Then
                    nValue = oXsItem.Sc0.pfj.value
                End If
            Case "会员价"
                If oXsItem.Sc0.hyj.value > 0 Then
                    nValue = oXsItem.Sc0.hyj.value
                End If
            Case "配送价"
                If oXsItem.Sc0.psj.value > 0 Then
                    nValue = oXsItem.Sc0.psj.value
                End If
            Case "价格版本"
                nValue = GetJgVer(oXsItem.Xs.spno.value, sCxType)

        End Select
        GetCxJg = nValue
    End Function
    ''' <summary>
    ''' Returns lsj from the first row of OffSet's JgVer table whose SPNO and ID both match. It
    ''' returns 0 when the id is blank, the table is absent, no row matches, lsj is DBNull, or an
    ''' error occurs; errors are logged and shown.
    ''' </summary>
    Private Function GetJgVer(sSpno As String, sJgVerId As String) As Decimal
        Try
            If sJgVerId.Trim = "" Then Return 0
            If CheckTableHave("JgVer") = False Then
                Return 0
            End If
            Dim oFind = From c In OffSet.Tables("JgVer").Rows Where c("SPNO") = sSpno AndAlso
                                                        c("ID") = sJgVerId
            If oFind.Count <= 0 Then
                Return 0
            End If
            Return IIf(IsDBNull(oFind(0)("lsj")), 0, oFind(0)("lsj"))
        Catch ex As Exception
            WriteError(ex, "")
            MsgBox(ex.Message)
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Builds an M_SaleStateItem of kind GloBalSale when sCxMode is "GLOBAL", and of kind Cx
    ''' otherwise. It hands the item to the line's State.Set_MState with the ShowYhInfo setting,
    ''' then recalculates the line with SetXsValue. The string Set_MState returns, such as "CHG", is
    ''' passed back to the caller.
    ''' </summary>
    Private Function SetCxMState(sCxLx As String, sCxMode As String, dJustShow As Boolean, sJustShowText As String,
                            oXsItem As XsItemInfo, nUseSl As Decimal, oJe As Decimal, nJe As Decimal, oSl As Decimal, nSl As Decimal,
                             nValue As Decimal, nZk As Decimal, oLsj As Decimal, nLsj As Decimal, dIfOnLy As Boolean,
                             sMs As String, sMode As String, Optional oCxState As XsCxState = Nothing, Optional nXpointSl As Decimal = 0,
                             Optional nXpointIndex As Integer = 0) As String
        '返回定义那个状态添加的 ADD,DELETE
        Dim sNewState As String = "ADD" '定义解释更新的状态

        Dim oNewSaleState As M_SaleStateItem = Nothing
        If sCxMode = "GLOBAL" Then
            oNewSaleState = New M_SaleStateItem(XsItemState.GloBalSale)
        Else
            oNewSaleState = New M_SaleStateItem(XsItemState.Cx)
        End If
        oNewSaleState.IfOnly = dIfOnLy
        oNewSaleState.CxJustShow = dJustShow
        oNewSaleState.CxjustShowText = sJustShowText
        oNewSaleState.oldJe = oJe
        oNewSaleState.newJe = nJe
        oNewSaleState.oldSl = oSl
        oNewSaleState.newSl = nSl
        oNewSaleState.oldLsj = oLsj
        oNewSaleState.Value = nValue
        oNewSaleState.ZKL = nZk
        oNewSaleState.XpointSl = nXpointSl
        oNewSaleState.XpointIndex = nXpointIndex
        oNewSaleState.AddMoney = 0

        ' Only the "赠送" mode stores nLsj as AddMoney with newLsj set to 0. Every other mode stores
        ' nLsj as newLsj. This file's own global calls pass "GLOBAL", so they take the else
        ' branch.
        If sCxMode = "赠送" Then
            oNewSaleState.AddMoney = nLsj
            oNewSaleState.newLsj = 0
        Else
            oNewSaleState.newLsj = nLsj
        End If
        oNewSaleState.UseSl = nUseSl
        oNewSaleState.CxMode = sCxMode
        oNewSaleState.CxLx = sCxLx
        oNewSaleState.Ms = sMs
        oNewSaleState.CxState = oCxState
        sNewState = oXsItem.State.Set_MState(oNewSaleState, sMode, Me.XsUse.Para.ShowYhInfo.Value)

        '更新STATE记忆
        If UCase(sNewState) = "CHG" Then
            oNewSaleState = Nothing
        End If
        SetXsValue(oXsItem)


        SetCxMState = sNewState
    End Function
    '**********************************************************************************************************************
    '增加促销处理
    '初始化一条XS明细
    Private Function GetPartnerUseSl(sSpno As String, oParts As List(Of CxXsPartner)) As Decimal
        Dim nValue As Decimal = 0
        For Each oPartner As XsSetInfo.CxXsPartner In oParts
            If UCase(oPartner.Xsitem.Xs.spno.value) = UCase(sSpno) Then
                nValue = nValue + oPartner.Usesl
            End If
        Next
        Return nValue
    End Function
    ''' <summary>
    ''' For each partner, the new unit price is its nValue. Unless the partner is just-show, xsje
    ''' moves by (nValue - xsdj) * Usesl; for example, xsdj 5, nValue 0 and Usesl 2 give -10. A
    ''' just-show partner keeps its xsje and records a change of 0. Each line gets its own XsCxState
    ''' carrying the guid, the critical and every partner line, including itself. That state is
    ''' attached before SetCxMState records the change.
    ''' </summary>
    Private Sub ZsMeAddState0(ByRef _Partner As List(Of CxXsPartner), oCx As CxCritical.Critical, sLx As String, sMode As String)
        For Each oCxPartner As CxXsPartner In _Partner


            '************************************************************************************************************************************
            '对赠送自身的商品
            Dim oXsItem As XsItemInfo = oCxPartner.Xsitem
            Dim nOldUseSl As Decimal = 0
            Dim nOldJg As Decimal = oXsItem.Xs.xsdj.value
            Dim nOldJe As Decimal = oXsItem.Xs.xsje.value
            Dim nOldZk As Decimal = oXsItem.Xs.zkje.value
            Dim nNewZk As Decimal = 0
            Dim nNewJe As Decimal = 0
            Dim nNewJg As Decimal = oCxPartner.nValue

            Dim nNewZsSl As Decimal = 0
            If oCxPartner.dJustShow = True Then
                nNewZk = 0
                oXsItem.Xs.xsje.value = nOldJe
            Else
                nNewZk = (oCxPartner.nValue - nOldJg) * oCxPartner.Usesl
                oXsItem.Xs.xsje.value = nOldJe + nNewZk
                nNewJe = oCxPartner.nValue
            End If
            '创建一个Cxstate
            Dim oCxState As New XsCxState
            oCxState.Guid = oCxPartner.sGudi
            oCxState.XsSet = Me
            oCxState.Critical = oCx
            oCxState.UseSl = oCxPartner.Usesl
            For Each oXsParther As CxXsPartner In _Partner
                oCxState.partner.Add(oXsParther.Xsitem)
            Next
            oXsItem.AddCxState(oCxState, False)

            SetCxMState(sLx, sMode, oCxPartner.dJustShow, oCxPartner.sJustShowText, oXsItem, oCxPartner.Usesl, nOldJe, 0, 0, 0, nNewZk, 0, nOldJg, nNewJe, False, "", "NOCHANGE", oCxState)
        Next

    End Sub
    ''' <summary>
    ''' For each sale line whose spno is in the selection, the quantity taken is the smaller of the
    ''' selection's remainder (nSl - nUsesl) and GetSpCanuseSl. For example, nSl 5, nUsesl 3 and a
    ''' usable 4 give 2. nUsesl is raised right away, so later lines with the same spno can only
    ''' take what remains. Lines that can take nothing add no partner.
    ''' </summary>
    Private Sub ZsMeAddXsCxFromCanSelected(ByRef oPartner As List(Of CxXsPartner), oCx As CxCritical.Critical, oCx0SelectEd As List(Of Cx0Selected), sGuid As String,
                                          dUseOneGuid As Boolean, dJustShow As Boolean, sJustShowText As String)
        'POINT ON ZSME,SPNO LAST CAN USE
        'THISSL AUTO SET
        'THE USE PART CANT MORE LESS
        'SO THE USE PART USESL NOT CORRECT,THEN LESS,
        'BUT CORRECT  USESL WILL SURELY USE
        'FOR CL NOW,SURELY CORRECT THE BEGIN,THEN WHEN UI CAN MORE IS CORRECT,
        Dim oSelected As Cx0Selected = Nothing
        Dim nThisSl As Decimal = 0
        Dim nZb As Decimal = 0
        Dim nXpointSl As Decimal = 0
        Dim nAllUseSl As Decimal = 0 '变更价格所使用的点数量
        Dim nPointSl As Decimal = 0
        Dim nCxTsl As Decimal = 0
        Dim dOk As Boolean = False
        Dim nNeedUse As Decimal = 0
        For Each oXsItem As XsItemInfo In XsItems
            oSelected = CheckInCx0Selected(oXsItem.Xs.spno.value, oCx0SelectEd)
            If Not oSelected Is Nothing Then

                '这里始终计算最普通的数据
                nNeedUse = GetAllCanuseSl(oXsItem.Xs.spno.value)
                nCxTsl = oSelected.nCxsl
                nZb = nCxTsl
                nThisSl = GetSpCanuseSl(oXsItem)
                '********************************************
                '扩点处理时候需要，主要是在促销点数赠送时候需要拆分
                If nThisSl >= (oSelected.nSl - oSelected.nUsesl) Then '比较大小
                    nCxTsl = (oSelected.nSl - oSelected.nUsesl)
                Else
                    nCxTsl = nThisSl
                End If


                '*********************************************************
                '能使用的商品量监听于点促则定好了
                If nCxTsl > 0 Then
                    oSelected.nUsesl = oSelected.nUsesl + nCxTsl

                    Dim oPart As New CxXsPartner
                    oPart.dUse = False
                    oPart.sGudi = sGuid
                    oPart.Usesl = nCxTsl
                    oPart.Xsitem = oXsItem
                    oPart.dJustShow = dJustShow
                    ' The text is the quantity taken divided by the selection's nCxsl; for
                    ' example, 4 taken with nCxsl 2 shows "可赠送:2".
                    oPart.sJustShowText = "可赠送:" & (nCxTsl / nZb).ToString
                    oPartner.Add(oPart)
                    nAllUseSl = nAllUseSl + nCxTsl
                    If dUseOneGuid = False Then '如果要分开跟催不同的guid,那么一个商品和按待来自独立的GUID
                        ' nAllUseSl adds the quantity used. When the running total is a multiple of
                        ' this line's quantity used, the lines after this one get a new
                        ' guid. sGuid is ByVal, so the caller's value is unchanged.
                        If nAllUseSl Mod nCxTsl = 0 Then
                            sGuid = Guid.NewGuid.ToString
                        End If
                    End If
                End If
            End If

        Next
    End Sub


    ''' <summary>
    ''' Does the same for Cx1Selected entries. The quantity taken is the remainder nKxsl when the
    ''' line can cover it, otherwise the line's usable quantity, or 0 when nothing remains. Each
    ''' partner gets nMoney as its nValue. The return sets dOk when any partner was added and sums
    ''' Int(taken / nCxsl) into nUseBs; for example, 5 taken with nCxsl 2 adds 2. sJustShowText ends
    ''' up describing the last line added.
    ''' </summary>
    Private Function ZsMeAddXsCxState1(ByRef oPartner As List(Of CxXsPartner), oCx As CxCritical.Critical, oCx1SelectEd As List(Of Cx1Selected), sGuid As String) As AddCxStateReturn
        '用于第一种，赠送自身的 类型
        '*************************
        Dim nZcsl As Decimal = 0
        Dim nThisSl As Decimal = 0
        Dim oCxSelected1 As Cx1Selected = Nothing
        Dim nCanZsl As Decimal = 0
        Dim oReturn As New AddCxStateReturn
        Dim nKxsl As Decimal = 0
        Dim sCxMode As String = ""

        Dim sJustType As String = ""
        sCxMode = oCx.GetCxMode("MODE")

        ' Only the 赠送本身 mode adds "已经赠送" to the show text; any other mode leaves it empty.
        Select Case UCase(sCxMode)
            Case "赠送本身" '只用于第一种促销,赠送本身
                sJustType = "已经赠送"
        End Select
        For Each oXsItem In XsItems
            nThisSl = GetSpCanuseSl(oXsItem)
            oCxSelected1 = CheckInCx1SelectedZsMe(oXsItem.Xs.spno.value, oCx1SelectEd, nThisSl)

            If Not oCxSelected1 Is Nothing Then

                nZcsl = oCx.GetCst1SpnoCxsl(oXsItem.Xs.spno.value)
                nCanZsl = GetSpCanuseSl(oXsItem)
                nKxsl = oCxSelected1.nSl - oCxSelected1.nUsesl
                If nCanZsl >= nKxsl Then
                    nZcsl = nKxsl
                Else
                    nZcsl = If(nKxsl <= 0, 0, nCanZsl)
                End If
                If nZcsl > 0 Then
                    ' Raising nUsesl before the next line is read keeps the total taken for one
                    ' selection within its nSl.
                    oCxSelected1.nUsesl = oCxSelected1.nUsesl + nZcsl
                    Dim oPart As New CxXsPartner
                    oPart.sGudi = sGuid
                    oPart.nValue = oCxSelected1.nMoney
                    oPart.Usesl = nZcsl
                    oPart.Xsitem = oXsItem
                    oPartner.Add(oPart)

                    oReturn.sJustShowText = "【" + oXsItem.Xs.spno.value + " " + oXsItem.Xs.mc.value + "】" + sJustType '这个提示文字来自CXXSPARTNER.SJUSTSHOWtext
                    oReturn.nUseBs = oReturn.nUseBs + Int(nZcsl / oCxSelected1.nCxsl)
                    oReturn.dOk = True

                End If
            End If
        Next
        Return oReturn
    End Function



End Class
