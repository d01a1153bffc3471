' Removes things from the current sale: either the newest state on the selected line (a promotion
' or other adjustment), or the line itself. DeleteSp is the entry point. It checks a re-entry
' flag, handles an empty sale, asks for the cancel password, then wraps the change in
' BeginChange/EndChange. Promotion states go through RemoveCxState, which picks a helper by
' promotion mode. Each helper walks the partner items linked to that promotion, strips matching
' states and recalculates each item with SetXsValue. All of this works on the shared NowXs and
' XsItems, and the gift helpers also remove gift lines from XsItems.
Imports GlobalOrnamentsRetailManagement
Imports DbFactory
Imports ICCard_APP

Partial Public Class XsSetInfo
    Implements System.IDisposable

    ''' <summary>
    ''' Called when the sale is not empty but no line is selected. It writes the sale lines with
    ''' their states, the XjZkItems entries and the payments as three separate log entries, then
    ''' clears the whole sale with ClearMe(True, True).
    ''' </summary>
    Private Sub XsNowIsNothingError()
        smartOneLight.Tools.WriteError("Delete Sp NowXs isnot nothing !!", "Log")
        Dim sRet As String = ""
        sRet &= "XsItems.Count=" & XsItems.Count.ToString & vbCrLf
        For Each MItem As XsItemInfo In XsItems
            sRet += MItem.Xs.spno.Value + " " + MItem.Xs.longmc.Value + vbCrLf

            sRet &= "Xssl:" & MItem.Xs.xssl.Value.ToString & "Xszk:" & MItem.Xs.zkje.Value.ToString & vbCrLf

            For Each mState As M_SaleStateItem In MItem.State.M_State

                sRet &= mState.CxjustShowText.ToString & " " & mState.Ms.ToString & " " & mState.CxLx.ToString & " " & mState.CxMode.ToString & vbCrLf
            Next
        Next
        smartOneLight.Tools.WriteError(sRet, "Log")
        sRet = ""
        sRet &= "XjZkItems.count=" & XjZkItems.Count.ToString & vbCrLf
        For Each oo As XjZkItemInfo In XjZkItems
            sRet &= "Zkje:" & oo.XjZk.zkje.ToString & "Xsdj:" & oo.XjZk.xsdj.ToString
            sRet &= "MC:" & oo.XjZk.mc.ToString & "longmc:" & oo.XjZk.longmc.ToString & "Dw:" & oo.XjZk.dw.ToString
        Next
        smartOneLight.Tools.WriteError(sRet, "Log")
        sRet = ""
        sRet &= "XsFk.count=" & XsFkItems.Count.ToString & vbCrLf
        For Each Fk As XsfkItemInfo In XsFkItems
            sRet &= Fk.Xsfk.fkfs.ToString & " " & Fk.Xsfk.fkid.ToString & " " & Fk.Xsfk.fkje.ToString & " " & Fk.Xsfk.fkxx.ToString
        Next
        smartOneLight.Tools.WriteError(sRet, "Log")
        ClearMe(True, True)
    End Sub
    ''' <summary>
    ''' XsUse.Xssl is reset to 1 before the re-entry check, so it is reset even on a call that
    ''' returns straight away. _isDelOk is set False inside the Try and restored in Finally, so
    ''' early returns and exceptions cannot leave deletion locked.
    ''' </summary>
    Public Sub DeleteSp(sMode As String, Optional dDelSp As Boolean = True)
        XsUse.Xssl = 1
        If _isDelOk = False Then Return
        Const cstr_EnterDelPassWord As String = "输入取消销售的密码"
        Dim sResult As Boolean = False
        Try
            _isDelOk = False

            ' With nothing to cancel, one press drops member-card mode if it is active and clears
            ' the sale either way.
            If NoXs() Then
                Me.Xs_IC_Card = Nothing
                If XsUse.VipMode Then
                    XsUse.VipMode = False
                    Me.SaleCardItems.Clear()
                    XsUse.DisplayText = "取消会员卡信息!"
                Else
                    XsUse.DisplayText = "无商品可以取消!"
                End If

                ClearMe(True, True)
                Return
            End If

            ' A failed password returns before BeginChange, so no EndChange is owed on that path.
            sResult = GetPasswordIfOk(XsUse.Para.Scancel.Value, cstr_EnterDelPassWord)
            If sResult = False Then Return
            BeginChange(sMode)
            XjOk = False

            ' Reaching here with no selected line means the sale data is out of step, so it is
            ' dumped and cleared, and the change bracket is still closed.
            If NowXs Is Nothing Then
                XsNowIsNothingError()
                EndChange(sMode)
                Exit Sub
            End If
            ' States are cancelled one press at a time, newest first, and the line stays. Example:
            ' a line with two states needs two presses to lose both, and a third press removes the
            ' line.
            If NowXs.State.M_State.Count <> 0 Then
                Dim oLast As M_SaleStateItem = NowXs.State.M_State.Item(NowXs.State.M_State.Count - 1)
                NowXs.StateBeginAddEvent(sMode)
                XsUse.DisplayText = "取消状态:" & oLast.Ms
                ReSetDelState(NowXs, oLast)
                ' Promotion states can span several lines, so they go through RemoveCxState. Any
                ' other state is deleted only from this line.
                If oLast.Id = XsItemState.Cx Then
                    RemoveCxState(oLast)
                Else
                    NowXs.State.DeleteMState(oLast, sMode)
                End If
                SetXsValue(NowXs)
                NowXs.StateEndeddEvent(sMode)
                EndChange(sMode)
                Exit Sub
            End If
            If dDelSp Then
                XsUse.DisplayText = "取消:" + NowXs.Xs.spno.Value + " " + NowXs.Xs.longmc.Value
                DelUseSl(NowXs.Xs.spno.Value, NowXs.Xs.xssl.Value)
                ' The sold quantity is passed negated to reverse it, so a line with xssl 3 sends
                ' -3.
                _Critical.MakeCxSl(NowXs.Xs.spno.Value, 0 - NowXs.Xs.xssl.Value, UseTable, True)
                _GlobalSale.DelGlobal(NowXs)

                Me.XsItems.Remove(NowXs)

                ' Removing the last line clears the sale and also ends member-card mode.
                If XsItems.Count <= 0 Then
                    ClearMe(False, True)
                    If XsUse.VipMode Then
                        XsUse.VipMode = False
                        Me.SaleCardItems.Clear()
                    End If
                End If

            End If

            ' Raised whether or not dDelSp removed the line.
            RaiseEvent XsItemDeleted(sMode)
            EndChange("CHANGE")

        Catch err As Exception
            WriteError(err, "")
            MsgBox(err.Message & " 查找!!")
        Finally
            _isDelOk = True
        End Try
    End Sub
    Private Sub RemoveCxState(ByVal MState As M_SaleStateItem)
        Dim sCxMode As String = MState.CxMode
        ' The three modes in the first Case may be partial, so they are checked further. "够数全降价"
        ' is always removed from every partner. "赠送" is gift handling. Any other mode removes only
        ' the one promotion instance, matched by Guid.
        Select Case UCase(sCxMode)
            Case "第N个降价", "够数变金额", "本身降价"
                DeleteALLCxState(MState, sCxMode)
            Case "够数全降价"
                DeleteALLCxStateAll(MState, sCxMode)
            Case "赠送"
                DeleteCxStateZs(MState)
            Case Else
                DeleteOneCxState(MState)
        End Select
    End Sub
    ''' <summary>
    ''' Looks only at lines after NowXs. If any of them still reports this mode, the promotion is
    ''' removed from all partners; otherwise it is removed from NowXs alone. Example: NowXs at index
    ''' 2 of 5 checks indexes 3 and 4. A last-position NowXs checks nothing and takes the
    ''' single-line path.
    ''' </summary>
    Private Sub DeleteALLCxState(ByVal MState As M_SaleStateItem, ByVal sId As String)
        Dim i As Integer = XsItems.IndexOf(NowXs) + 1
        Dim bFind As Boolean = False
        Do While i <= XsItems.Count - 1
            If XsItems(i).GetXpointotherIfExists(sId) Then
                bFind = True
                Exit Do
            End If
            i += 1
        Loop
        If bFind Then
            DeleteALLCxStateAll(MState, sId)
        Else
            DeleteALLCxStateOne(MState, sId)
        End If
    End Sub
    ''' <summary>
    ''' Removes every state on NowXs whose mode matches sId, compared in upper case, not just
    ''' MState. MState only has to carry a CxState. The loop runs backwards so deletions do not
    ''' shift entries it has not visited yet.
    ''' </summary>
    Private Sub DeleteALLCxStateOne(ByVal MState As M_SaleStateItem, ByVal sId As String)
        Dim oCx As XsCxState = MState.CxState
        If oCx Is Nothing Then Return
        Dim oState As M_SaleStateItem = Nothing
        Dim oXs As XsItemInfo = NowXs
        Try
            For i As Integer = oXs.State.M_State.Count - 1 To 0 Step -1
                oState = oXs.State.M_State(i)
                If oState.CxState IsNot Nothing Then
                    If UCase(oState.CxMode) = UCase(sId) Then
                        ReSetDelState(oXs, oState)
                        oXs.RemoveCxState(oState.CxState)
                        oXs.State.DeleteMState(oState, "NOCHANGE")
                    End If
                End If
                ' This sits inside the loop, so the line is recalculated after every index, not
                ' once at the end.
                SetXsValue(oXs)
            Next
        Catch ex As Exception
            WriteError(ex, "")
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Removes states of this mode, not this particular instance, from every partner line of
    ''' MState's promotion, then recalculates each partner.
    ''' </summary>
    Private Sub DeleteALLCxStateAll(ByVal MState As M_SaleStateItem, ByVal sId As String)
        Dim oCx As XsCxState = MState.CxState
        If oCx Is Nothing Then Return
        Dim oState As M_SaleStateItem = Nothing
        Try
            For Each oXs As XsItemInfo In oCx.partner
                For i As Integer = oXs.State.M_State.Count - 1 To 0 Step -1
                    oState = oXs.State.M_State(i)
                    If oState.CxState IsNot Nothing Then
                        If UCase(oState.CxMode) = UCase(sId) Then
                            ReSetDelState(oXs, oState)
                            oXs.RemoveCxState(oState.CxState)
                            oXs.State.DeleteMState(oState, "NOCHANGE")
                        End If
                    End If
                Next
                SetXsValue(oXs)
            Next
        Catch ex As Exception
            WriteError(ex, "")
            MsgBox(ex.Message)
        End Try
    End Sub
    '删除单个促销项目
    Private Sub DeleteOneCxState(ByVal MState As M_SaleStateItem)
        Dim oCx As XsCxState = MState.CxState
        If oCx Is Nothing Then Return
        Dim oState As M_SaleStateItem = Nothing
        Try
            For Each oXs As XsItemInfo In oCx.partner
                For i As Integer = oXs.State.M_State.Count - 1 To 0 Step -1
                    oState = oXs.State.M_State(i)
                    If oState.CxState IsNot Nothing Then
                        If oState.CxState.Guid = oCx.Guid Then
                            ReSetDelState(oXs, oState)
                            oXs.RemoveCxState(oState.CxState)
                            oXs.State.DeleteMState(oState, "NOCHANGE")
                        End If
                    End If
                Next
                SetXsValue(oXs)
            Next
        Catch ex As Exception
            WriteError(ex, "")
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' If the selected line is the gift itself, only that line goes. Otherwise the promotion is
    ''' undone on all partners and every gift line is removed.
    ''' </summary>
    Private Sub DeleteCxStateZs(ByVal MState As M_SaleStateItem)
        If NowXs._isZs Then
            DeleteCxStateZsOne(MState)
        Else
            DeleteCxStateZsALL(MState)
        End If
    End Sub
    ''' <summary>
    ''' First strips this promotion's states from the gift line. It then unlinks the gift from the
    ''' partner lists held by the states of each partner, so later deletes no longer reach it.
    ''' Finally it reverses its quantity and removes it from the sale.
    ''' </summary>
    Private Sub DeleteCxStateZsOne(ByVal MState As M_SaleStateItem)
        Dim oCx As XsCxState = MState.CxState
        If oCx Is Nothing Then Return
        Dim oState As M_SaleStateItem = Nothing
        Dim oDelXs As XsItemInfo = Nothing
        Dim oXs As XsItemInfo = Nothing
        Try
            oXs = NowXs
            For i As Integer = oXs.State.M_State.Count - 1 To 0 Step -1
                oState = oXs.State.M_State(i)
                If oState.CxState IsNot Nothing Then
                    If oState.CxState.Guid = oCx.Guid Then
                        ReSetDelState(oXs, oState)
                        oXs.RemoveCxState(oState.CxState)
                        oXs.State.DeleteMState(oState, "NOCHANGE")
                    End If
                End If
                SetXsValue(oXs)
            Next
            For j As Integer = oCx.partner.Count - 1 To 0 Step -1
                For k As Integer = oCx.partner(j).State.M_State.Count - 1 To 0 Step -1
                    oState = oCx.partner(j).State.M_State(k)
                    If oState.CxState IsNot Nothing Then
                        If oState.CxState.partner IsNot Nothing Then oState.CxState.partner.Remove(oXs)
                    End If
                Next
            Next
            oDelXs = oXs
            ' Listeners are told before the line leaves XsItems, so they still see it in the list.
            RaiseEvent XsOtherItemDeleted(oDelXs, "NOCHANGE")
            DelUseSl(oDelXs.Xs.spno.Value, oDelXs.Xs.xssl.Value)
            XsItems.Remove(oDelXs)
        Catch ex As Exception
            WriteError(ex, "")
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Walks partners backwards because gift lines are also removed from the partner list with
    ''' RemoveAt(i). Removing at i leaves the lower, still unvisited indexes valid.
    ''' </summary>
    Private Sub DeleteCxStateZsALL(ByVal MState As M_SaleStateItem)
        Dim oCx As XsCxState = MState.CxState
        If oCx Is Nothing Then Return
        Dim oState As M_SaleStateItem = Nothing
        Dim oDelXs As XsItemInfo = Nothing
        Dim oXs As XsItemInfo = Nothing
        Try
            For i As Integer = oCx.partner.Count - 1 To 0 Step -1
                oXs = oCx.partner(i)
                For j As Integer = oXs.State.M_State.Count - 1 To 0 Step -1
                    oState = oXs.State.M_State(j)
                    If oState.CxState IsNot Nothing Then
                        If oState.CxState.Guid = oCx.Guid Then
                            ReSetDelState(oXs, oState)
                            oXs.RemoveCxState(oState.CxState)
                            oXs.State.DeleteMState(oState, "NOCHANGE")
                        End If
                    End If
                Next
                SetXsValue(oXs)
                ' Only gift lines are dropped from the sale. The other partners stay with their
                ' promotion removed and their values recalculated.
                If oXs._isZs Then
                    oDelXs = oXs
                    RaiseEvent XsOtherItemDeleted(oDelXs, "NOCHANGE")
                    DelUseSl(oDelXs.Xs.spno.Value, oDelXs.Xs.xssl.Value)
                    XsItems.Remove(oDelXs)
                    oCx.partner.RemoveAt(i)
                End If
            Next
        Catch ex As Exception
            WriteError(ex, "")
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' oSaveState with isNotList False lists states to keep, and every other state is reset. With
    ''' isNotList True it lists the states to reset. Both checks return before BeginChange, so
    ''' EndChange is never left unmatched.
    ''' </summary>
    Public Sub DeleteAllState(ByVal oXs As XsItemInfo, sMode As String, ByVal oSaveState() As XsItemState, ByVal isNotList As Boolean)
        If oXs.State.M_State.Count <= 0 Then Return
        If NoXs() Then Return
        BeginChange(sMode)
        XjOk = False
        For i As Integer = oXs.State.M_State.Count - 1 To 0 Step -1


            ' A state found in oSaveState flips the default. Example: isNotList False starts True,
            ' so a state in the list ends False and is kept.
            Dim bisAdd As Boolean = Not isNotList
            Dim oo As M_SaleStateItem = oXs.State.M_State(i)
            ' With no oSaveState, no state is reset here, and removal is left to the calls below.
            If Not oSaveState Is Nothing Then


                For Each MState As XsItemState In oSaveState
                    If MState = oo.Id Then
                        bisAdd = isNotList
                        Exit For
                    End If
                Next
                If bisAdd Then
                    ReSetDelState(oXs, oo)
                End If
            End If
        Next

        ' Both calls get the same list and flag, so they remove what the loop above selected.
        oXs.State.ClearMState(oSaveState, isNotList)
        oXs.State.DeleteAllMState(oSaveState, isNotList)

        SetXsValue(oXs)

        EndChange(sMode)
    End Sub
    ''' <summary>
    ''' Appends one line to a fixed file in the system default encoding, opening and closing the
    ''' file on each call.
    ''' </summary>
    Private Sub WFile(ByVal sString As String)
        Dim oSr As New System.IO.StreamWriter("c:\1.txt", True, System.Text.Encoding.Default)
        oSr.WriteLine(sString)
        oSr.Close()
        oSr = Nothing
    End Sub
End Class
