' Handles returns and the saving of a finished sale. SpTh turns the current line into a return by
' negating its quantity, discount, amount and every attached state entry, after checks on mode,
' quantity, password and member state. WriteXs stamps every sale and payment item, then fills one
' DataTable through SaveToMdb, SaveXsStateToMdb and saveICDataToMdb. It runs that table against
' the NY store, and also against the shared store unless the database is SQLite. The rest are INI
' helpers for a change counter, quantity helpers that work out how much of an item its CxList
' entries leave free, and routines that rewrite or drop those entries.
Imports seaPosTableInfo
Imports System.Data.SqlClient
Imports IniGale.GalIniClass
Imports Esc_Print
Imports System.Data
Imports MicrocodeShared
Imports MicrocodeShared.MicrocodeStrIoClass
Imports XsClass.XsClassTools

Partial Public Class XsSetInfo
    Implements IDisposable

    ''' <summary>
    ''' Each failed check sets DisplayText and returns with the line untouched. The negation only
    ''' runs inside matching Begin and End calls, with the Begin calls made before any field
    ''' changes.
    ''' </summary>
    Public Sub SpTh()
        If NoXs() Then
            XsUse.DisplayText = "退货操作错误!!无销售!!"
            Return
        End If
        If NowXs Is Nothing Then
            XsUse.DisplayText = "当前销售数据指针指向错误!!"
            Return
        End If
        ' A line that was already returned has a negative quantity, so this check also stops the
        ' same line from being returned twice.
        If NowXs.Xs.xssl.value <= 0 Then
            XsUse.DisplayText = "销售数量为负数或0,因此不能进行退货!"
            Return
        End If
        If Not XsMode = UiMode.SaleMode Then
            XsUse.DisplayText = "结账模式不允许退货!"
            Return
        End If
        ' The password message set inside GetPasswordIfOk is overwritten here by the general one,
        ' so the user only sees this text.
        If Not Me.GetPasswordIfOk(XsUse.Para.Thpassword.Value, "请输入退货密码") Then
            XsUse.DisplayText = "密码输入错误!!"
            Return
        End If
        If XsUse.VipMode Then
            If Not VipThCanUse() Then
                XsUse.DisplayText = "有会员业务不允许退货!!"
                RaiseEvent ShowVipFormFix("退货检测", "有会员业务不允许退货!!", "", False)
                Return
            End If
        End If
        BeginChange("CHANGE")
        AllStateBeginChange("NOCHANGE")
        AllStateBeginDelete("NOCHANGE")
        ' Example: a line with xssl 2, zkje 4 and xsje 30 becomes -2, -4 and -30.
        NowXs.Xs.xssl.value = 0 - NowXs.Xs.xssl.value
        NowXs.Xs.zkje.value = 0 - NowXs.Xs.zkje.value
        NowXs.Xs.xsje.value = 0 - NowXs.Xs.xsje.value
        NowXs.Xs.bz.value = "退货"
        ' SetXsValue is called once for each state entry, with the whole line. A line with no
        ' state entries never reaches SetXsValue.
        For Each oState As M_SaleStateItem In NowXs.State.M_State
            oState.oldJe = 0 - oState.oldJe
            oState.Value = 0 - oState.Value
            SetXsValue(NowXs)
        Next
        If NowXs.State.M_State.Count > 0 Then
            NowXs.State.StateChangedAll("NOCHANGE")
        End If
        AllStateEndChange("CHANGE")
        AllStateEndDelete("CHANGE")
        EndChange("CHANGE")
    End Sub
    ''' <summary>
    ''' An empty expected password returns True without prompting. With no GetPassword handler the
    ''' expected value is used as the input, so the check passes. "NO_PASS" from the handler counts
    ''' as a cancel, and any other mismatch returns False.
    ''' </summary>
    Private Function GetPasswordIfOk(ByVal sChePass As String, ByVal sTitle As String) As Boolean
        Dim sPass As String = ""
        If sChePass <> "" Then
            If Not GetPassword Is Nothing Then
                sPass = GetPassword(sTitle)
            Else
                sPass = sChePass
            End If
            If sPass = "NO_PASS" Then
                XsUse.DisplayText = "取消输入密码!"
                Return False
            End If
            If sPass <> sChePass Then
                XsUse.DisplayText = "输入的密码不正确"
                Return False
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' The value is passed unchanged to GetS.WIni; sTempValue plays no part in what is written.
    ''' </summary>
    Private Sub WIni(ByVal filename As String, ByVal Section As String, ByVal key As String, ByVal Value As String)
        Dim sTempValue As String = New String(Chr(32), 2048)
        sTempValue = Value & Chr(0)
        GetS.WIni(filename, Section, key, Value)
    End Sub
    Private Function RIni(ByVal filename As String, ByVal Section As String, ByVal key As String, ByVal idefault As String) As String
        Dim StrSection As String
        Dim sTempValue As String = New String(Chr(32), 2048)
        Dim n As Long
        sTempValue = GetS.RIni(filename, Section, key, idefault) & Chr(0)
        ' The INI helper's text gets Chr(0) appended; only the part before it is kept
        ' and trimmed.
        n = InStr(sTempValue, Chr(0))
        ' Example: if the helper returns "abc ", the padded text is "abc " plus Chr(0). n is 5,
        ' Mid keeps "abc " and Trim gives "abc".
        StrSection = Trim(Mid(sTempValue, 1, CInt(n - 1)))
        Return StrSection
    End Function
    ''' <summary>
    ''' The stored Count/Xs value defaults to "0", and CType throws if it is not numeric. Example:
    ''' stored 5 plus nShowCount 3 writes 8 and sets Send/canSend to True. With nShowCount 0,
    ''' nothing is written and canSend is left as it was.
    ''' </summary>
    Public Sub WriteCount(ByVal nShowCount As Integer)
        Dim nCount As Integer = 0  '用于保存计数的文件节点
        nCount = CType(RIni(XsUse.Para.WcfSetupPath & "\DataChanged.Ini", "Count", "Xs", "0"), Integer)
        nCount = nCount + nShowCount
        If nShowCount <> 0 Then
            WIni(XsUse.Para.WcfSetupPath & "\DataChanged.Ini", "Count", "Xs", nCount.ToString)
            WIni(XsUse.Para.WcfSetupPath & "\DataChanged.Ini", "Send", "canSend", "True")
        End If
    End Sub
    Public Sub setCanSend()
        WIni(XsUse.Para.WcfSetupPath & "\DataChanged.Ini", "Send", "canSend", "True")
    End Sub

    ''' <summary>
    ''' Example: xsgz/count missing gives 3, and a stored 0 or a negative value gives 1, so the
    ''' result is never below 1.
    ''' </summary>
    Public Function getGzCount() As Int16
        Dim nRes As Int16 = 3
        nRes = MicrocodeStrIoClass.GetS.RIni(XsUse.Para.WcfSetupPath & "\parasetup.Ini", "xsgz", "count", 3)
        If nRes <= 0 Then
            nRes = 1
        End If
        Return nRes
    End Function

    ''' <summary>
    ''' Every public property of oState is written by its own name into o as a string through
    ''' SetItemValue. When WriteXsState calls this twice, XsUse properties overwrite same-named
    ''' values taken from the state.
    ''' </summary>
    Private Sub ConvertState(ByVal oState As Object, ByRef o As Object)
        Dim oProp As System.Reflection.PropertyInfo
        Dim oProps() As System.Reflection.PropertyInfo = oState.GetType.GetProperties
        Dim o1 As Object
        '记录所有状态
        For Each oProp In oProps
            o1 = oProp.GetValue(oState, Nothing)
            SetItemValue(o, oProp.Name, Convert.ToString(o1))
        Next
    End Sub
    '写到本地数据库
    Public Function WriteXs() As Boolean
        _JzError = ""
        Dim bTran As Boolean
        If Val(XsUse.Para.XlMode.Value) <> 0 Then
            Return True
        End If
        bTran = False
        For Each oXsItem As XsItemInfo In XsItems
            oXsItem.Xs.chgdate.value = Format(Date.Now, "yyyy-MM-dd")
            oXsItem.Xs.chgtime.value = Format(Date.Now, "HH:mm:ss")
            ' Ny with its dashes removed gives ym as the first six characters and yy as the first
            ' four.
            oXsItem.Xs.ym.value = Mid(Replace(XsUse.Ny, "-", ""), 1, 6)
            oXsItem.Xs.yy.value = Mid(Replace(XsUse.Ny, "-", ""), 1, 4)
            ' The first sale card supplies the member id. An IC card, when present, overrides it
            ' and marks vipsx "I".
            If _SaleCardItems.Count > 0 Then
                oXsItem.Xs.vip.value = _SaleCardItems(0).Card.id.value
            Else
                oXsItem.Xs.vip.value = ""
            End If
            If Not Xs_IC_Card Is Nothing Then
                oXsItem.Xs.vip.value = Xs_IC_Card.vipInfo.vipId
                oXsItem.Xs.vipsx.value = "I"
            End If
        Next
        For Each oXsFk As XsfkItemInfo In XsFkItems
            oXsFk.Xsfk.chgdate.value = Format(Date.Now, "yyyy-MM-dd")
            oXsFk.Xsfk.chgtime.value = Format(Date.Now, "HH:mm:ss")
            oXsFk.Xsfk.ym.value = Mid(Replace(XsUse.Ny, "-", ""), 1, 6)
            oXsFk.Xsfk.yy.value = Mid(Replace(XsUse.Ny, "-", ""), 1, 4)
            oXsFk.Xsfk.lsh.value = XsUse.Lsh
        Next
        'AccXS 是销售数据库
        Dim dTable As DataTable = Acc.CreateRunSqlTable
        ' Any exception while building the SQL table aborts the save with False, before either
        ' store is touched.
        Try
            SaveToMdb(dTable)
            SaveXsStateToMdb(dTable)
            saveICDataToMdb(dTable)
        Catch ex As Exception
            WriteError(ex, "")
            smartOneLight.Tools.ShowErr(ex, "")
            Return False
        End Try
        ' An empty table means nothing was generated, which is treated as failure.
        If dTable.Rows.Count <= 0 Then
            Return False
        End If
        Dim isInNy As Boolean = True
        Try
            AccXs.SetMode(IAccSqliteInterFace.E_SetMode.NY)
            bTran = AccXs.RunSqlMore(dTable)
            ' A false result from the NY run marks the save as failed but still goes on to the
            ' shared step; only an exception stops here.
            If Not bTran Then
                isInNy = False
            End If
        Catch ex As Exception
            WriteError(ex, "写XsNY出现问题")
            MsgBox(ex.Message)
            isInNy = False
            ShowFormFix("XsNy Error:", "写入本地缓存【XsNy】出现问题,终止结账!!", "", False)
            Return isInNy
        End Try


        Try
            ' bTran is reset to True so that skipping the shared run on SQLite does not reuse the
            ' NY result. A failure already recorded in isInNy is still carried through.
            bTran = True
            If Not AccXs.meType = DbFactory.DbFactory.DbType.SQLITE Then
                AccXs.SetMode(IAccSqliteInterFace.E_SetMode.shared)
                bTran = AccXs.RunSqlMore(dTable)
            End If
            If Not bTran Then
                isInNy = False
            End If
        Catch ex As Exception
            WriteError(ex, "")
            MsgBox(ex.Message)
            isInNy = False
            ShowFormFix("XsShared Error:", "写入本地同步引擎【XsShared】出现问题,终止结账!!", "", False)
            Return isInNy
        End Try
        ' True only when the NY run succeeded and the shared run either succeeded or was skipped.
        Return isInNy
    End Function
    ''' <summary>
    ''' 保存销售状态文件
    ''' 此时已经生成销售编号 
    ''' </summary>
    ''' <param name="sFile"></param>
    ''' <remarks></remarks>
    Private Sub SaveXsStateToFile(ByVal sFile As String)
        ' n counts entries across all items as the position in the file, while i restarts at 0 for
        ' each item. Example: i 7 gives Indexid "0007". Every entry gets a fresh Guid on every
        ' save.
        Dim n As Integer = 0
        Dim i As Integer = 0
        For Each oXsItem As XsItemInfo In XsItems
            i = 0
            For Each oState As M_SaleStateItem In oXsItem.State.M_State
                oState.ParentOnlyid = oXsItem.Xs.onlyid.value
                oState.Ny = oXsItem.Xs.ny.value
                oState.Skj = oXsItem.Xs.jqh.value
                oState.Sc = oXsItem.Xs.sc.value
                oState.Sky = oXsItem.Xs.sky.value
                oState.Indexid = Microsoft.VisualBasic.Right("0000" & i.ToString, 4)
                oState.OnlyId = Guid.NewGuid.ToString
                oState.ChgDate = oXsItem.Xs.chgdate.value
                oState.ChgTime = oXsItem.Xs.chgtime.value
                oState.ChgMode = "N"
                oState.SaveToFileAll(sFile, n)
                '保存到本地文件
                n = n + 1
                i = i + 1
            Next
        Next
    End Sub
    ''' <summary>
    '''保存销售状态到本地数据库
    ''' </summary> 
    ''' <remarks></remarks>
    Private Sub SaveXsStateToMdb(ByVal dTableRun As DataTable)
        ' Works like SaveXsStateToFile but also copies the member id and the lsh value, then
        ' appends rows to the caller's table. It must run after WriteXs has set Xs.vip, because
        ' other2 is taken from that field.
        Dim n As Integer = 0
        Dim i As Integer = 0
        For Each oXsItem As XsItemInfo In XsItems
            i = 0
            For Each oState As M_SaleStateItem In oXsItem.State.M_State
                oState.ParentOnlyid = oXsItem.Xs.onlyid.value
                oState.other2 = oXsItem.Xs.vip.value
                oState.Ny = oXsItem.Xs.ny.value
                oState.Skj = oXsItem.Xs.jqh.value
                oState.Sc = oXsItem.Xs.sc.value
                oState.Sky = oXsItem.Xs.sky.value
                oState.lsh = XsUse.Lsh
                oState.Indexid = Microsoft.VisualBasic.Right("0000" & i.ToString, 4)
                oState.OnlyId = Guid.NewGuid.ToString
                oState.ChgDate = oXsItem.Xs.chgdate.value
                oState.ChgTime = oXsItem.Xs.chgtime.value
                oState.ChgMode = "N"
                oState.SaveToMdbAll(dTableRun)
                n = n + 1
                i = i + 1
            Next
        Next
    End Sub
    ''' <summary>
    ''' 记录销售状态 
    ''' </summary>
    ''' <param name="sFile">文件</param>
    ''' <param name="sXsId">销售编号</param>
    ''' <param name="sDate">日期</param>
    ''' <param name="sTime">时间</param>
    ''' <param name="sParentOnlyid"></param>
    ''' <remarks></remarks>
    Private Sub WriteXsState(ByVal sFile As String, ByVal sXsId As String, ByVal oXsItemInfo As XsItemInfo, ByVal sDate As String, ByVal sTime As String, ByVal sParentOnlyid As String)
        ' Entries are numbered from 1 as keys sXsId_M_StateN in section M_State. The value is
        ' built by GetSaveString from the configured field list, after ConvertState has filled it
        ' from the state and from XsUse.
        If oXsItemInfo.State.M_State.Count <= 0 Then
            Return
        End If
        Dim oStateInfo As New seaPosTableInfo.xsstateInfo
        Dim nIndex As Integer = 1
        Dim sPath As String = ""
        Dim sFlag As String = "M"
        For Each oState As M_SaleStateItem In oXsItemInfo.State.M_State
            ConvertState(oState, oStateInfo)
            ConvertState(XsUse, oStateInfo)
            oStateInfo.indexid.value = nIndex
            oStateInfo.cxmode.value = oState.CxMode
            oStateInfo.cxlx.value = oState.CxLx
            oStateInfo.chgdate.value = sDate
            oStateInfo.chgtime.value = sTime
            oStateInfo.onlyid.value = MicrocodeStrIoClass.GetS.GetUniqueId()
            oStateInfo.parentonlyid.value = sParentOnlyid
            sPath = GetSaveString(oStateInfo, XsUse.Para.XsStateMFiledList.Value)
            MicrocodeStrIoClass.GetS.WIni(sFile, sFlag & "_State", sXsId & "_" & sFlag & "_State" & nIndex.ToString, sPath)
            nIndex = nIndex + 1
        Next
    End Sub
    ''' <summary>
    ''' 保存到文件 
    ''' </summary>
    ''' <param name="sFile"></param>
    ''' <remarks></remarks>
    Private Sub SaveToFile(ByVal sFile As String, ByVal sScetion As String)
        Dim sChgDate As String = Format(Date.Now, "yyyy-MM-dd")
        Dim sChgTime As String = Format(Date.Now, "HH:mm:ss")
        ' JsXsHj runs first so that the Hjje totals written below reflect the current items.
        JsXsHj()
        MicrocodeStrIoClass.GetS.WIni(sFile, sScetion, "XsJe", Hjje(HjMode.XS).ToString)
        MicrocodeStrIoClass.GetS.WIni(sFile, sScetion, "ZkJe", Hjje(HjMode.ZK).ToString)
        MicrocodeStrIoClass.GetS.WIni(sFile, sScetion, "SkJe", Hjje(HjMode.SK).ToString)
        MicrocodeStrIoClass.GetS.WIni(sFile, sScetion, "XsCount", _XsItems.Count.ToString)
        MicrocodeStrIoClass.GetS.WIni(sFile, sScetion, "XsFkCount", _XsFkItems.Count.ToString)
        MicrocodeStrIoClass.GetS.WIni(sFile, sScetion, "XsCardCount", _XsCardItems.Count.ToString)
        MicrocodeStrIoClass.GetS.WIni(sFile, sScetion, "ChgDate", sChgDate)
        MicrocodeStrIoClass.GetS.WIni(sFile, sScetion, "ChgTime", sChgTime)
    End Sub
    ''' <summary>
    ''' Example: xssl 5 with CxList UseSl values 2 and 1 leaves 2; the result can go negative if the
    ''' entries use more than the quantity.
    ''' </summary>
    Public Function GetSpCanuseSl(ByVal oXsitem As XsItemInfo) As Decimal
        Dim nSy As Decimal = oXsitem.Xs.xssl.value
        For Each oCx As XsCxState In oXsitem.CxList
            nSy = nSy - oCx.UseSl
        Next
        Return nSy
    End Function
    ''' <summary>
    ''' 取所有方案可以重复的数量
    ''' </summary>
    ''' <param name="sId">方案ID</param>
    ''' <returns>返回当前可以重复的数量</returns>
    ''' <remarks></remarks>
    Private Function GetSpAllRepeatSl(ByVal sId As String, ByVal sSpno As String) As Decimal
        Dim nAllSl As Decimal = 0      '取所有的可以重复的数据
        For Each oXsItem As XsItemInfo In XsItems
            If UCase(oXsItem.Xs.spno.value) = UCase(sSpno) Then
                nAllSl = nAllSl + GetSpCanuseRepeatSl(sId, oXsItem)
            End If
        Next
        Return nAllSl
    End Function
    ''' <summary>
    ''' The quantity counts only items whose spno matches, using a case-sensitive comparison.
    ''' Promotion usage is adjusted for those matching items only.
    ''' </summary>
    Private Function GetSpCanuseRepeatSl_N_DownPrice(ByVal sId As String, ByVal sSpno As String) As Decimal
        Dim nAllSl As Decimal = 0

        For Each oXsItem As XsItemInfo In XsItems
            If oXsItem.Xs.spno.value = sSpno Then
                nAllSl = nAllSl + oXsItem.Xs.xssl.value
            For Each oCx As XsCxState In oXsItem.CxList
                nAllSl = nAllSl - oCx.UseSl
                ' Within matching items, the same rule as GetSpCanuseRepeatSl is applied directly
                ' rather than through that function.
                If oCx.RepeatSl <> 0 Then
                    If UCase(oCx.Critical.GetCxMode("MODE")) = UCase(sId) Then
                        nAllSl = nAllSl + oCx.UseSl
                    End If
                End If
            Next
            End If
        Next
        Return nAllSl
    End Function
    ''' <summary>
    ''' Every entry's UseSl is taken off, then given back when the entry has a nonzero RepeatSl and
    ''' its MODE equals sId. Example: xssl 6, a matching repeatable entry using 2 and another entry
    ''' using 3 gives 6-2+2-3 = 3.
    ''' </summary>
    Private Function GetSpCanuseRepeatSl(ByVal sId As String, ByVal oXsitem As XsItemInfo) As Decimal
        Dim nSy As Decimal = 0      '取所有的可以重复的数据 
        nSy = oXsitem.Xs.xssl.value
        For Each oCx As XsCxState In oXsitem.CxList
            nSy = nSy - oCx.UseSl
            If oCx.RepeatSl <> 0 Then
                If UCase(oCx.Critical.GetCxMode("MODE")) = UCase(sId) Then
                    nSy = nSy + oCx.UseSl
                End If
            End If
        Next
        Return nSy
    End Function
    ''' <summary>
    ''' Entries of scheme sId whose XpointSl differs from nMaxSl have their UseSl given back, and
    ''' their XpointSl is summed into nRXpointSl. Entries already at nMaxSl stay deducted. Example:
    ''' xssl 4, a matching entry with UseSl 1 and XpointSl 2 against a max of 3 returns 4 with
    ''' nRXpointSl 2.
    ''' </summary>
    Private Function GetSpNoMaxSl(ByVal sId As String, ByVal oXsitem As XsItemInfo, ByVal nMaxSl As Decimal, ByRef nRXpointSl As Decimal) As Decimal
        Dim nSy As Decimal = oXsitem.Xs.xssl.value
        Dim cSl As Decimal = 0   '当前重复数量
        '分情况
        For Each oCx As XsCxState In oXsitem.CxList
            nSy = nSy - oCx.UseSl
            If UCase(oCx.Critical.GetCxMode("MODE")) = UCase(sId) Then
                If oCx.XpointSl <> nMaxSl Then
                    nSy = nSy + oCx.UseSl
                    cSl = cSl + oCx.XpointSl
                End If
            End If
        Next
        nRXpointSl = cSl
        Return nSy

    End Function

    ''' <summary>
    ''' 取当前商品可以降价的数量
    ''' </summary>
    ''' <param name="sId">活动ID</param>
    ''' <param name="oXsitem">商品项</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetSlDownJe(ByVal sId As String, ByVal oXsitem As XsItemInfo) As Decimal
        ' Unlike GetSpCanuseRepeatSl, every entry of scheme sId is given back whatever its
        ' RepeatSl, so only other schemes reduce the quantity.
        Dim nSy As Decimal = oXsitem.Xs.xssl.value
        Dim cSl As Decimal = 0   '当前重复数量
        '分情况
        For Each oCx As XsCxState In oXsitem.CxList
            nSy = nSy - oCx.UseSl
            If UCase(oCx.Critical.GetCxMode("MODE")) = UCase(sId) Then
                nSy = nSy + oCx.UseSl
            End If
        Next
        Return nSy
    End Function
    ''' <summary>
    ''' 从原来的点位数量写到新的数量
    ''' </summary>
    ''' <param name="sId">方案ID</param>
    ''' <param name="oXsitem">销售数量</param>
    ''' <param name="nOldPointSl">原来的点位数量</param>
    ''' <param name="nSetPointsl">修改后的点位数量</param>
    ''' <remarks></remarks>
    Public Sub SetMeXpointSl(ByVal sId As String, ByVal oXsitem As XsItemInfo, ByVal nOldPointSl As Decimal, ByVal nSetPointsl As Decimal, ByVal sGuid As String)
        ' Only entries of scheme sId whose XpointSl equals nOldPointSl are moved to nSetPointsl
        ' and tagged with sGuid; the others keep their values.
        For Each oCx As XsCxState In oXsitem.CxList
            If UCase(oCx.Critical.GetCxMode("MODE")) = UCase(sId) Then
                If oCx.XpointSl = nOldPointSl Then
                    oCx.XpointSl = nSetPointsl
                    oCx.Guid = sGuid
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Same matching and update rule as SetMeXpointSl.
    ''' </summary>
    Public Sub SetMeNXpointSl(ByVal sId As String, ByVal oXsitem As XsItemInfo, ByVal nOldPointSl As Decimal, ByVal nSetPointsl As Decimal, ByVal sGuid As String)
        For Each oCx As XsCxState In oXsitem.CxList
            If UCase(oCx.Critical.GetCxMode("MODE")) = UCase(sId) Then
                If oCx.XpointSl = nOldPointSl Then
                    oCx.XpointSl = nSetPointsl
                    oCx.Guid = sGuid
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' 删除所有指定方案的状态 
    ''' </summary>
    ''' <param name="sId"></param>
    ''' <param name="oItem"></param>
    ''' <remarks></remarks>
    Public Sub RemoveAllCxState(ByVal sId As String, ByVal oItem As XsItemInfo)
        Dim n As Integer = 0
        ' The loop runs backwards so that deleting entry n does not shift entries still to be
        ' visited. For each match, the Cx state is removed and ReSetDelState runs before
        ' DeleteMState, while entry n is still in the list.
        For n = oItem.State.M_State.Count - 1 To 0 Step -1
            If UCase(oItem.State.M_State(n).CxMode) = UCase(sId) Then
                oItem.RemoveCxState(oItem.State.M_State(n).CxState)
                ReSetDelState(oItem, oItem.State.M_State(n))
                oItem.State.DeleteMState(oItem.State.M_State(n), "NOCHANGE")
            End If
        Next
    End Sub
End Class
