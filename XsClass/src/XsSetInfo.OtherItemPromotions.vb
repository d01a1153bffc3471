' Applies "other item" price-cut promotions to the items of this sale set. OtherDownSaleV2 and
' OtherDownSale first build a temporary list of CxXsPartner entries: items from the Cst1 side that
' get the cut, and items from the Cst0 side that are only shown. Each entry then has its xsje
' changed by (cx price − xsdj) × used quantity, gets an XsCxState linked to every partner item,
' and is passed to SetCxMState. The Check* helpers find the first entry in a selection list whose
' sSpno matches case-insensitively, with different rules on remaining quantity.
Imports seaPosTableInfo
Imports CxCritical
Imports DbFactory
Partial Public Class XsSetInfo
   Implements IDisposable

#Region "买赠新实现 v2 "  '2015-04-22

   ''' <summary>
   ''' The ordering matters here. MakeCanUseSl is only called after AddXsCxState1 reports dOk, using
   ''' the nUseBs that call counted. AddXsCxFromCanSelected therefore sees quantities already
   ''' limited by how many cut units were taken. All entries share one sGuid because dUseOneGuid is
   ''' True.
   ''' </summary>
   Private Sub OtherDownSaleV2(ByVal oCx As Critical, ByVal oCx0SelectEd As List(Of Cx0Selected), ByVal oCx1SelectEd As List(Of Cx1Selected), ByVal sLx As String, ByVal sMode As String)

      Dim nTotalCxSj As Decimal = 0
      Dim oTmpPartner As New List(Of CxXsPartner)
      Dim oUseCx1 As Cx1Selected
      Dim sGuid As String = System.Guid.NewGuid().ToString
      Dim Ack_Cx1 As AddCxStateReturn = Nothing
      Dim sJustShowText As String = ""
      Dim nTotalSpCxjg As Decimal = 0
      oUseCx1 = Nothing
      Dim nTmpTotalCxSj As Decimal = 0

      Dim nTotalZkje As Decimal = 0
      Dim nTotalXsje As Decimal = 0
      Dim nXh As Short = 0
      ' If no Cst1 item can be taken, dOk stays False and oTmpPartner stays empty, so the loop
      ' below changes nothing.
      Ack_Cx1 = AddXsCxState1(oTmpPartner, oCx, oCx1SelectEd, sGuid)
      If Ack_Cx1.dOk Then
         oCx.MakeCanUseSl(Ack_Cx1.nUseBs, oCx0SelectEd)
         AddXsCxFromCanSelected(oTmpPartner, oCx, oCx0SelectEd, sGuid, True, True, Ack_Cx1)
      End If
      Ack_Cx1 = Nothing


      For Each oXsPartner As CxXsPartner In oTmpPartner
         Dim oSelectedXsItem As XsItemInfo = oXsPartner.Xsitem
         Dim nCxRate As Decimal = 0
         Dim nSpCxJg As Decimal = 0
         Dim nSpSl As Decimal = 0
         Dim nSpXsdj As Decimal = CDec(oSelectedXsItem.Xs.xsdj.value)
         Dim nSpXsje As Decimal = CDec(oSelectedXsItem.Xs.xsje.value)
         Dim nSpZkje As Decimal = CDec(oSelectedXsItem.Xs.zkje.value)

         Dim nSpCx As Decimal = 0
         ' Just-show entries use xsdj as their cx price and a quantity of 0, so nSpCx is 0 and
         ' xsje is left unchanged.
         If oXsPartner.dJustShow Then
            nSpSl = 0
            nSpCxJg = nSpXsdj
         Else
            nSpCxJg = oCx.GetSpnoCxJg(oXsPartner.Xsitem.Xs.spno.value)
            nSpSl = oXsPartner.Usesl
         End If
         nTmpTotalCxSj = nSpCxJg

         nTotalSpCxjg += nSpCxJg * 0


         ' Example: cx price 8, xsdj 10, Usesl 2 gives nSpCx = −4, so an xsje of 20 becomes 16.
         nSpCx = (nSpCxJg - nSpXsdj) * nSpSl


         oSelectedXsItem.Xs.xsje.value = nSpXsje + nSpCx


         Dim oCxState As New XsCxState
         oCxState.Guid = oXsPartner.sGudi
         oCxState.XsSet = Me
         oCxState.Critical = oCx
         oCxState.UseSl = oXsPartner.Usesl
         ' Every state lists the items of all partners in this pass, so each item is linked to the
         ' whole group that took the promotion together.
         For Each oItem As CxXsPartner In oTmpPartner
            oCxState.partner.Add(oItem.Xsitem)
         Next
         oSelectedXsItem.AddCxState(oCxState, False)
         ' Passes the original xsje, the change nSpCx, the original xsdj and the cx price. The
         ' item's xsje field has already been updated above.
         Me.SetCxMState(sLx, sMode, oXsPartner.dJustShow, oXsPartner.sJustShowText, oSelectedXsItem, oXsPartner.Usesl, nSpXsje, 0, 0, 0, nSpCx, 0, nSpXsdj, nSpCxJg, False, "", "NOCHANGE", oCxState, 0, 0)
      Next
      oTmpPartner.Clear()
      oTmpPartner = Nothing

   End Sub
   '把已经选择可使用的计算在不参与的商品里面
   Private Sub AddXsCxFromCanSelected(ByRef oPartner As List(Of CxXsPartner), ByVal oCx As Critical, ByVal oCx0SelectEd As List(Of Cx0Selected), ByVal sGuid As String, ByVal dUseOneGuid As Boolean, dJustShow As Boolean, ByVal oReturn As AddCxStateReturn)
      ' Takes from each Cx0 selection only the part it still has left, limited by what the item
      ' can still use. All entries carry the oReturn text and the given dJustShow flag.
      If oReturn Is Nothing Then Exit Sub
      Dim nTotalCxSj As Decimal = 0
      Dim nTmpSpcxsl As Decimal = 0
      Dim nSpCxsl As Decimal = 0
      Dim oSelectedCx0 As Cx0Selected = Nothing
      Dim nTmpUsedSl As Decimal = 0
      Dim nTmpCanUseSl As Decimal = 0
      Dim dReAdd As Boolean = False
      Dim nTmpUseBs As Decimal = 0
      For Each oXsItem As XsItemInfo In Me.XsItems
         oSelectedCx0 = Me.CheckInCx0Selected(oXsItem.Xs.spno.value, oCx0SelectEd)
         If Not oSelectedCx0 Is Nothing Then

            nTmpSpcxsl = Me.GetAllCanuseSl(oXsItem.Xs.spno.value)

            nSpCxsl = oSelectedCx0.nCxsl
            nTmpCanUseSl = Me.GetSpCanuseSl(oXsItem)

            ' Example: nSl 5 and nUsesl 2 leave 3. If the item can still use 4, it takes 3; if it
            ' can use 2, it takes 2.
            If nTmpCanUseSl >= (oSelectedCx0.nSl - oSelectedCx0.nUsesl) Then
               nSpCxsl = (oSelectedCx0.nSl - oSelectedCx0.nUsesl)
            Else
               nSpCxsl = nTmpCanUseSl
            End If

            If nSpCxsl > 0 Then

               Dim oTmpSelectSpCx As Cx0Selected = oSelectedCx0
               ' Counts the taken quantity against the matched selection so that later lookups see
               ' less remaining.
               oTmpSelectSpCx.nUsesl += nSpCxsl
               Dim oSpXsPartner As New CxXsPartner
               oSpXsPartner.sGudi = sGuid
               oSpXsPartner.Usesl = nSpCxsl
               oSpXsPartner.Xsitem = oXsItem
               oSpXsPartner.dJustShow = dJustShow
               oSpXsPartner.sJustShowText = oReturn.sJustShowText
               oPartner.Add(oSpXsPartner)
               nTotalCxSj = nTotalCxSj + nSpCxsl
               ' The GUID only changes when each group gets its own one. Otherwise every entry
               ' keeps the sGuid passed in.
               If Not dUseOneGuid Then
                  If (nTotalCxSj Mod nSpCxsl) = 0 Then
                     Dim nGuid As New Guid
                     nGuid = Guid.NewGuid
                     sGuid = nGuid.ToString

                  End If
               End If

            End If

         End If
      Next
   End Sub
   '把完全可用计算在不参与的商品里面
   Private Sub AddXsCxState0(ByRef oPartner As List(Of CxXsPartner), ByVal oCx As Critical, ByVal oCx0SelectEd As List(Of Cx0Selected), ByVal sGuid As String, ByVal dUseOneGuid As Boolean, dJustShow As Boolean, ByVal oReturn As AddCxStateReturn)
      ' Works like AddXsCxFromCanSelected, but the quantity is capped by the number of units
      ' counted in oReturn.nUseBs rather than only by what is left in the selection.
      If oReturn Is Nothing Then Exit Sub

      Dim nTotalCxSj As Decimal = 0
      Dim nTmpSpcxsl As Decimal = 0
      Dim nSpCxsl As Decimal = 0
      Dim oSelectedCx0 As Cx0Selected = Nothing
      Dim nTmpUsedSl As Decimal = 0
      Dim nTmpCanUseSl As Decimal = 0
      Dim dReAdd As Boolean = False
      Dim nTmpUseBs As Decimal = 0

      For Each oXsItem As XsItemInfo In Me.XsItems
         ' In once mode (isonce "Y"), the loop stops at the item after the one that reached the
         ' full cap.
         If UCase(oCx.Cst0.isonce.value) = "Y" AndAlso dReAdd Then Exit For
         oSelectedCx0 = Me.CheckInCx0Selected(oXsItem.Xs.spno.value, oCx0SelectEd)
         If Not oSelectedCx0 Is Nothing Then

            nSpCxsl = oCx.GetCst0SpnoCxsl(oXsItem.Xs.spno.value)
            If UCase(oCx.Cst0.isonce.value) = "Y" Then
               nTmpCanUseSl = Me.GetSpCanuseSl(oXsItem)
               ' Once mode caps the total over all items at nUseBs × per-item cx quantity ×
               ' selectspz. Example: 2 × 1 × 3 = 6. If the item can use at least 6 and 2 were
               ' already taken, it may take 4, and dReAdd ends the loop afterwards.
               If nTmpCanUseSl >= ((oReturn.nUseBs * nSpCxsl) * oCx.Cst0.selectspz.value) Then
                  nTmpCanUseSl = (oReturn.nUseBs * nSpCxsl) * oCx.Cst0.selectspz.value - nTmpUsedSl
                  dReAdd = True
               End If
            Else
               ' Outside once mode, quantity already placed in oPartner for the same spno is
               ' subtracted first. The cap is then nUseBs × cx quantity for this item alone.
               nTmpCanUseSl = Me.GetSpCanuseSl(oXsItem) - GetPartnerUseSl(oXsItem.Xs.spno.value, oPartner)
               If nTmpCanUseSl >= (oReturn.nUseBs * nSpCxsl) Then
                  nTmpCanUseSl = oReturn.nUseBs * nSpCxsl
                  dReAdd = True
               End If
            End If

            ' The final quantity is the smaller of the capped amount and what remains in the
            ' selection, and 0 when nothing remains.
            nTmpSpcxsl = oSelectedCx0.nSl - oSelectedCx0.nUsesl
            If nTmpCanUseSl >= nTmpSpcxsl Then
               nSpCxsl = nTmpSpcxsl
            Else
               If nTmpSpcxsl <= 0 Then
                  nSpCxsl = 0
               Else
                  nSpCxsl = nTmpCanUseSl


               End If


            End If
            If nSpCxsl > 0 Then

               Dim oTmpSelectSpCx As Cx0Selected = oSelectedCx0
               oTmpSelectSpCx.nUsesl += nSpCxsl
               nTmpUsedSl += nSpCxsl
               Dim oSpXsPartner As New CxXsPartner
               oSpXsPartner.sGudi = sGuid
               oSpXsPartner.Usesl = nSpCxsl
               oSpXsPartner.Xsitem = oXsItem
               oSpXsPartner.dJustShow = dJustShow
               oSpXsPartner.sJustShowText = oReturn.sJustShowText
               oPartner.Add(oSpXsPartner)
               nTotalCxSj = nTotalCxSj + nSpCxsl
               If Not dUseOneGuid Then
                  If (nTotalCxSj Mod nSpCxsl) = 0 Then
                     Dim nGuid As New Guid
                     nGuid = Guid.NewGuid
                     sGuid = nGuid.ToString

                  End If
               End If

            End If

         End If
      Next


   End Sub
   ''' <summary>
   ''' Walks the items and takes cut quantities from matching Cx1 selections. It counts how many
   ''' whole units were filled in nUseBs, and sets dOk when at least one item was taken.
   ''' </summary>
   Private Function AddXsCxState1(ByRef oPartner As List(Of CxXsPartner), ByVal oCx As Critical, ByVal oCx1SelectEd As List(Of Cx1Selected), ByVal sGuid As String) As AddCxStateReturn
      Dim oReturn As New AddCxStateReturn


      Dim nSpCanuseSl As Decimal = 0
      Dim nSpCxsl As Decimal = 0
      Dim oSelectedCx As Cx1Selected = Nothing
      Dim nTmpCanUseSl As Decimal = 0
      Dim sJustShowText As String = ""
      Dim sCxMode As String = oCx.GetCxMode("MODE")
      ' Only the three listed mode strings set a suffix. Any other mode leaves sJustShowText
      ' empty.
      Select Case UCase(sCxMode)
         Case "本身降价"
            sJustShowText = "已经降价"
         Case "其他降价"
            sJustShowText = "已经降价"
         Case "赠送其他"
            sJustShowText = "已经赠送"
      End Select
      For Each oXsItem As XsItemInfo In Me.XsItems
         nSpCanuseSl = Me.GetSpCanuseSl(oXsItem)
         ' Items with nothing left to use are skipped before any selection is looked up.
         If nSpCanuseSl <= 0 Then Continue For

         oSelectedCx = Me.CheckInCx1Selected(oXsItem.Xs.spno.value, oCx1SelectEd)
         If Not oSelectedCx Is Nothing Then
            nSpCxsl = oCx.GetCst1SpnoCxsl(oXsItem.Xs.spno.value)
            nTmpCanUseSl = oSelectedCx.nSl - oSelectedCx.nUsesl
            ' Example with 3 remaining in the selection: if the item can use 5, it takes 3. If it
            ' can use 2, it takes 2 only when 2 reaches the per-item cx quantity, and otherwise
            ' takes 0.
            If nSpCanuseSl >= nTmpCanUseSl Then
               nSpCxsl = nTmpCanUseSl
            Else
               If nSpCanuseSl >= nSpCxsl Then
                  nSpCxsl = nSpCanuseSl
               Else
                  nSpCxsl = 0
               End If
               If nTmpCanUseSl <= 0 Then nSpCxsl = 0
            End If

            If nSpCxsl > 0 Then

               Dim oTmpSelectZs As Cx1Selected = oSelectedCx
               oTmpSelectZs.nUsesl += nSpCxsl
               ' Stores on the selection what the item still has free after this take.
               oSelectedCx.nCanuseSl = nSpCanuseSl - nSpCxsl
               Dim oSpXsPartner As New CxXsPartner
               oSpXsPartner.sGudi = sGuid
               oSpXsPartner.nValue = oSelectedCx.nMoney
               oSpXsPartner.Usesl = nSpCxsl
               oSpXsPartner.Xsitem = oXsItem

               oPartner.Add(oSpXsPartner)

               ' Overwritten on each match, so the returned text names the last item taken.
               oReturn.sJustShowText = "【" + oXsItem.Xs.spno.value + " " + oXsItem.Xs.mc.value + "】" + sJustShowText
               ' Whole units only. Example: 3 taken with nCxsl 2 adds Int(1.5) = 1.
               oReturn.nUseBs = oReturn.nUseBs + Int(nSpCxsl / oSelectedCx.nCxsl)
               oReturn.dOk = True

            End If


         End If

      Next
      Return oReturn
   End Function
#End Region
#Region "其它降价"
   ''' <summary>
   ''' Picks the first Cst1 item whose cx quantity fits within what it can still use, then stops
   ''' looking. If one is found, the Cst0 items are added as just-show entries for a single unit
   ''' (nUseBs 1).
   ''' </summary>
   Private Sub OtherDownSale(ByVal oCx As Critical, ByVal sLx As String, ByVal sMode As String)
      Dim nTotalCxSj As Decimal = 0
      Dim oTmpPartner As New List(Of CxXsPartner)
      Dim dOk As Boolean = False
      Dim sText As String = ""
      Dim nTmpCanUseSl As Decimal = 0
      Dim sGuid As String = System.Guid.NewGuid().ToString
      For Each oXsItem As XsItemInfo In Me.XsItems
         If oCx.SpInCst1(oXsItem.Xs.spno.value) Then
            nTotalCxSj = oCx.GetCst1SpnoCxsl(oXsItem.Xs.spno.value)
            nTmpCanUseSl = Me.GetSpCanuseSl(oXsItem)
            If nTotalCxSj <= nTmpCanUseSl Then
               ' This entry does not set dJustShow or sJustShowText. The entries added by
               ' AddParentOther get dJustShow True and the text built here.
               Dim oTmpPartnerItem As New CxXsPartner
               oTmpPartnerItem.sGudi = sGuid
               oTmpPartnerItem.Usesl = nTotalCxSj
               oTmpPartnerItem.Xsitem = oXsItem
               oTmpPartner.Add(oTmpPartnerItem)
               sText = oXsItem.Xs.spno.value + " " + oXsItem.Xs.mc.value + " 已进行降价"
               dOk = True
               Exit For
            End If
         End If
      Next
      ' With no fitting Cst1 item, the list stays empty, no Cst0 entries are added, and no price
      ' is changed.
      If dOk Then
         AddParentOther(oTmpPartner, oCx, sGuid, True, True, sText, 1)
      End If

      For Each oPartnerItem As CxXsPartner In oTmpPartner
         Dim nCxJg As Decimal = 0
         Dim nCxSl As Decimal = 0
         Dim nXsdj As Decimal = CDec(oPartnerItem.Xsitem.Xs.xsdj.value)
         Dim nXsje As Decimal = CDec(oPartnerItem.Xsitem.Xs.xsje.value)
         Dim nZkje As Decimal = CDec(oPartnerItem.Xsitem.Xs.zkje.value)
         Dim nCx As Decimal = 0
         If oPartnerItem.dJustShow Then
            nCxSl = 0
            nCxJg = nXsdj
         Else
            nCxJg = oCx.GetSpnoCxJg(oPartnerItem.Xsitem.Xs.spno.value)
            nCxSl = oPartnerItem.Usesl
         End If
         ' Same calculation as in OtherDownSaleV2. Example: cx price 8, xsdj 10, quantity 3 gives
         ' −6 on xsje.
         nCx = ((nCxJg - nXsdj) * nCxSl)
         oPartnerItem.Xsitem.Xs.xsje.value = nXsje + nCx
         Dim oCxState As New XsCxState
         oCxState.Guid = oPartnerItem.sGudi
         oCxState.XsSet = Me
         oCxState.Critical = oCx
         oCxState.UseSl = oPartnerItem.Usesl
         For Each oItem As CxXsPartner In oTmpPartner
            oCxState.partner.Add(oItem.Xsitem)
         Next
         oPartnerItem.Xsitem.AddCxState(oCxState, False)
         Me.SetCxMState(sLx, sMode, oPartnerItem.dJustShow, oPartnerItem.sJustShowText, oPartnerItem.Xsitem, oPartnerItem.Usesl, nXsje, 0, 0, 0, nCx, 0, nXsdj, nCxJg, False, "", "NOCHANGE", oCxState, 0, 0)
      Next

      oTmpPartner.Clear()
      oTmpPartner = Nothing


   End Sub


   ''' <summary>
   ''' Adds Cst0 items as partners and trims the remainder that does not fill a whole cx quantity.
   ''' The total comes from the can-use quantity of NowXs's spno.
   ''' </summary>
   Private Sub AddParent(ByRef oPartner As List(Of CxXsPartner), ByVal oCx As Critical, ByVal sGuid As String, ByVal dUseOneGuid As Boolean, ByVal dJustShow As Boolean, ByVal sJustShowText As String)

      Dim nTmpTotalSl As Decimal = GetAllCanuseSl(NowXs.Xs.spno.value)
      Dim nDiv As Decimal = 0
      Dim nTmpNum As Decimal = nTmpTotalSl
      Dim nCxsl As Decimal = 0
      Dim nUseCxSl As Decimal = 0
      Dim dReAdd As Boolean = False
      Dim nFirstUseSl As Decimal = 0
      Dim dFirst As Boolean = True

      For Each oXsItem As XsItemInfo In Me.XsItems
         If oCx.SpInCst0(oXsItem.Xs.spno.value) Then

            nUseCxSl = GetSpCanuseSl(oXsItem)


            nCxsl = oCx.GetCst0SpnoCxsl(oXsItem.Xs.spno.value)
            ' Items with a cx quantity of 0 are skipped, which also keeps the Mod operations from
            ' dividing by zero.
            If Not nCxsl = 0 Then

               ' Example: total 7, cx quantity 3 gives nDiv 1. An item that can use 7 drops
               ' nTmpNum to 0, which is below 1, so it takes 6.
               nDiv = nTmpTotalSl Mod nCxsl
               nTmpNum = nTmpNum - nUseCxSl
               If nTmpNum < nDiv Then
                  nUseCxSl = nUseCxSl - nDiv
               End If

               If nUseCxSl > 0 Then

                  Dim oSpXsPartner As New CxXsPartner
                  oSpXsPartner.sGudi = sGuid
                  oSpXsPartner.Usesl = nUseCxSl
                  oSpXsPartner.Xsitem = oXsItem
                  oSpXsPartner.dJustShow = dJustShow
                  oSpXsPartner.sJustShowText = sJustShowText
                  oPartner.Add(oSpXsPartner)
                  nFirstUseSl = nFirstUseSl + nUseCxSl
                  If Not dUseOneGuid Then
                     ' A new GUID starts each time the running quantity reaches a multiple of the
                     ' cx quantity, unless one GUID is shared.
                     If (nFirstUseSl Mod nCxsl) = 0 Then
                        Dim nGuid As New Guid
                        nGuid = Guid.NewGuid
                        sGuid = nGuid.ToString

                     End If
                  End If


               End If
            End If

         End If

      Next
   End Sub
   ''' <summary>
   ''' Adds each Cst0 item with quantity capped at nUseBs × cx quantity × selectspz, sharing sGuid
   ''' unless dUseOneGuid is False.
   ''' </summary>
   Private Sub AddParentOther(ByRef oPartner As List(Of CxXsPartner), ByVal oCx As Critical, ByVal sGuid As String, ByVal dUseOneGuid As Boolean, ByVal dJustShow As Boolean, ByVal sJustShowText As String, ByVal nUseBs As Short)


      Dim nUseCxSl As Decimal = 0
      Dim nCxsl As Decimal = 0
      Dim dReAdd As Boolean = False
      Dim nFirstUseSl As Decimal = 0

      For Each oXsItem As XsItemInfo In Me.XsItems
         If oCx.SpInCst0(oXsItem.Xs.spno.value) Then

            nUseCxSl = GetSpCanuseSl(oXsItem)
            nCxsl = oCx.GetCst0SpnoCxsl(oXsItem.Xs.spno.value)
            ' Example: nUseBs 1, cx quantity 2, selectspz 3 gives a cap of 6. An item that can use
            ' 10 is held to 6.
            If nUseCxSl > ((nUseBs * nCxsl) * oCx.Cst0.selectspz.value) Then
               nUseCxSl = (nUseBs * nCxsl) * oCx.Cst0.selectspz.value
            End If

            ' Usesl ends as the larger of the capped quantity and the cx quantity whenever the
            ' capped quantity is positive. Example: capped 6 gives 6; capped 1 gives 2.
            If nUseCxSl > nCxsl Then
               nCxsl = nUseCxSl
            End If

            ' With nothing usable, the cx quantity is zeroed so the item is not added.
            If nUseCxSl <= 0 Then nCxsl = 0
            If nCxsl > 0 Then

               Dim oSpXsPartner As New CxXsPartner
               oSpXsPartner.sGudi = sGuid
               oSpXsPartner.Usesl = nCxsl
               oSpXsPartner.Xsitem = oXsItem
               oSpXsPartner.dJustShow = dJustShow
               oSpXsPartner.sJustShowText = sJustShowText
               oPartner.Add(oSpXsPartner)
               nFirstUseSl = nFirstUseSl + nUseCxSl
               If Not dUseOneGuid Then
                  If (nFirstUseSl Mod nCxsl) = 0 Then
                     Dim nGuid As New Guid
                     nGuid = Guid.NewGuid
                     sGuid = nGuid.ToString

                  End If
               End If


            End If

         End If

      Next
   End Sub
#End Region

   ''' <summary>
   ''' Returns the first case-insensitive sSpno match regardless of its remaining quantity, or
   ''' Nothing if none matches.
   ''' </summary>
   Private Function CheckInCx1SelectedNosl(ByVal sSpno As String, ByVal oCx1SelectEd As List(Of Cx1Selected)) As Cx1Selected
      For Each oItem As Cx1Selected In oCx1SelectEd
         If UCase(oItem.sSpno) = UCase(sSpno) Then
            Return oItem
         End If
      Next
      Return Nothing
   End Function
   ''' <summary>
   ''' Matches only entries with nSl − nUsesl above 0. An exhausted entry is passed over, so a later
   ''' entry for the same spno can be found.
   ''' </summary>
   Private Function CheckInCx1Selected(ByVal sSpno As String, ByVal oCx1SelectEd As List(Of Cx1Selected)) As Cx1Selected
      For Each oItem As Cx1Selected In oCx1SelectEd
         If UCase(oItem.sSpno) = UCase(sSpno) Then
            If (oItem.nSl - oItem.nUsesl) > 0 Then
               Return oItem
            End If
         End If
      Next
      Return Nothing
   End Function
   ''' <summary>
   ''' Matches only when nCanuseSl covers the entry's whole nSl and nSl is not 0.
   ''' </summary>
   Private Function CheckInCx1SelectedZsMe(ByVal sSpno As String, ByVal oCx1SelectEd As List(Of Cx1Selected), ByVal nCanuseSl As Decimal) As Cx1Selected
      For Each oItem As Cx1Selected In oCx1SelectEd
         If UCase(oItem.sSpno) = UCase(sSpno) Then
            If nCanuseSl >= oItem.nSl And Not oItem.nSl = 0 Then
               Return oItem
            End If
         End If
      Next
      Return Nothing
   End Function
   ''' <summary>
   ''' Matches only entries that still have part of nSl unused, returning the first such entry.
   ''' </summary>
   Private Function CheckInCx0Selected(ByVal sSpno As String, ByVal oCx0SelectEd As List(Of Cx0Selected)) As Cx0Selected
      For Each oItem As Cx0Selected In oCx0SelectEd
         If UCase(oItem.sSpno) = UCase(sSpno) Then
            If (oItem.nSl - oItem.nUsesl) > 0 Then Return oItem
         End If
      Next
      Return Nothing
   End Function
   '检查商品是否在赠送栏位
   Private Function CheckSpInZs(ByVal sSpno As String, ByVal oZsList As List(Of Cx1Selected)) As Cx1Selected
      ' A missing list is treated as no match rather than being looped over.
      If oZsList Is Nothing Then Return Nothing
      For Each oItem As Cx1Selected In oZsList
         If UCase(oItem.sSpno) = UCase(sSpno) Then
            If (oItem.nSl - oItem.nUsesl) > 0 Then Return oItem
         End If
      Next
      Return Nothing

   End Function

End Class
