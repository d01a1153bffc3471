' Handles three jobs for the current sale session: price overrides and gifts on the current item,
' reports, and saving or loading the whole sale. Most cashier actions read the shared input buffer
' XsUse.Text, clear it and report back through XsUse.DisplayText, and each one guards with NoXs
' and NowXs first. A file save writes each section into one INI-style file, and LoadFromFile
' clears the session, reads those sections back in dependency order and redraws through
' ReShowFromMemory. SaveToMdb writes the same items, payments and cash discounts into a DataTable
' instead. WriteCx and LoadCx round-trip the whole object as XML.
Imports System.Xml.Serialization
Imports MicrocodeShared
Imports MicrocodeShared.MicrocodeStrIoClass
Imports System.IO
Imports XsClass.XsClassTools
Imports seaPosTableInfo

Partial Public Class XsSetInfo
    Implements IDisposable

#Region "指定特价开始"
    ''' <summary>
    ''' Returns False when there are no items or no current item. A missing ifzdjg flag (Nothing)
    ''' allows the override, and only a value present and not "Y" blocks it and shows the message.
    ''' </summary>
    Private Function checkCanZdjg() As Boolean
        If NoXs() Then Return False
        If NowXs Is Nothing Then Return False
        If NowXs.Sc0.ifzdjg.value Is Nothing Then Return True
        If NowXs.Sc0.ifzdjg.value <> "Y" Then
            RaiseEvent ShowVipFormFix("指定价格限制", "此商品不允许指定价格", "", False)
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Same rule as checkCanZdjg but reads the ifzdje flag. Nothing allows the action, and any
    ''' value other than "Y" blocks it with a message.
    ''' </summary>
    Private Function checkCanZdJe() As Boolean
        If NoXs() Then Return False
        If NowXs Is Nothing Then Return False
        If NowXs.Sc0.ifzdje.value Is Nothing Then Return True
        If NowXs.Sc0.ifzdje.value <> "Y" Then
            RaiseEvent ShowVipFormFix("指定金额", "系统中不允许此商品指定金额!!", "", False)
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Takes the price typed into the input buffer, validates it and applies it to the current item
    ''' as a DPZDJG state through JsDp in "CHANGE" mode.
    ''' </summary>
    Public Sub ZdJg()
        If NoXs() Then Exit Sub
        If checkCanZdjg() = False Then Exit Sub
        If XsUse.Text.Trim = "" Then
            XsUse.DisplayText = "请输入需要指定的价格!"
            XsUse.InitRow()
            Exit Sub
        End If
        Dim sPrice As String = ""
        sPrice = XsUse.Text
        ' The buffer is cleared before validation, so a rejected entry must be typed again.
        XsUse.Text = ""
        If IsNumeric(sPrice) = False Then
            XsUse.DisplayText = "您输入的信息不是有效的数字->" & sPrice
            Exit Sub
        End If
        ' Val reads the numeric text, so "12.5" gives 12.5, while "0" and "-3" stop here.
        If Val(sPrice) <= 0 Then
            XsUse.DisplayText = "所指定的价格不能是【0】或负数!"
            Exit Sub
        End If
        ' A price equal to the item's current unit price xsdj is treated as no change and nothing
        ' is applied.
        If Val(sPrice) = NowXs.Xs.xsdj.value Then
            XsUse.DisplayText = "所指定的价格和原价格一样!"
            Exit Sub
        End If
        '毛利检测
        If XsUse.Para.isLite = False Then
            ' The margin check runs only in the full version and only for products with ifjczk
            ' "Y". For example, with jhj 8 and mlldq 3, a price of 10 gives 2, which is under 3,
            ' so it is blocked, while 11 gives 3 and passes.
            If NowXs.Sc0.ifjczk.value = "Y" Then
                If Val(sPrice) - NowXs.Sc0.jhj.value < NowXs.Sc0.mlldq.value Then
                    RaiseEvent ShowVipFormFix("毛利检测", "指定价格的毛利小于系统中指定的数值!!(" + NowXs.Sc0.spno.value + " " + NowXs.Sc0.longmc.value + ")", "", False)
                    Exit Sub
                End If
            End If
        End If
        JsDp(XsItemState.DPZDJG, "", Val(sPrice), NowXs, Nothing, True, Nothing, "CHANGE")
    End Sub
    ''' <summary>
    ''' Recomputes the item's discount amount zkje as the sum of every state value, formatted with
    ''' two decimals. For example, states of -1.5 and -0.25 give -1.75.
    ''' </summary>
    Private Sub SetXsValue(ByVal oXsItem As XsItemInfo)
        Dim oState As M_SaleStateItem
        Dim jzje As Decimal
        jzje = 0
        With oXsItem.Xs
            For Each oState In oXsItem.State.M_State
                jzje += oState.Value
            Next
            .zkje.value = Format(jzje, "######0.00")
        End With
    End Sub
    ''' <summary>
    ''' With ifOnly False it returns 0 without looking at the states. Otherwise it sums the values
    ''' of states whose Id matches, so two states of -2 and -3 give -5.
    ''' </summary>
    Private Function GetStateValue(ByVal sId As XsItemState, ByVal oXsItem As XsItemInfo, Optional ByVal ifOnly As Boolean = True) As Decimal
        If ifOnly = False Then Return 0
        Dim iRet As Decimal
        Dim oState As M_SaleStateItem
        iRet = 0
        For Each oState In oXsItem.State.M_State
            If oState.Id = sId Then iRet += oState.Value
        Next
        Return iRet
    End Function
    ''' <summary>
    ''' Re-applies percentage discounts when one sits before a price override. zkl holds the first
    ''' DPBFBZK index and zdjg the last DPZDJG index, and 999 marks "not found".
    ''' </summary>
    Private Sub MoveBfb(ByVal oXsItem As XsItemInfo)
        Dim zkl As Short = 999
        Dim zdjg As Short = 999
        Dim M_State As IList(Of M_SaleStateItem) = New List(Of M_SaleStateItem)
        Dim i As Integer
        Dim ostate As M_SaleStateItem
        For i = 0 To oXsItem.State.M_State.Count - 1
            If oXsItem.State.M_State(i).Id = XsItemState.DPBFBZK Then
                If i < zkl Then zkl = i
                ostate = New M_SaleStateItem(XsItemState.DPBFBZK)
                ostate.CopyToMe(oXsItem.State.M_State(i))
                M_State.Add(ostate)
            End If
            If oXsItem.State.M_State(i).Id = XsItemState.DPZDJG Then zdjg = i
        Next
        ' Nothing is re-applied when there is no percentage discount or when the first one comes
        ' after the last override. When discounts exist but no override does, zkl is below 999, so
        ' the re-apply branch runs.
        If zkl >= zdjg Then
            M_State.Clear()
            M_State = Nothing
        Else
            ' Copies were taken in the loop above because the originals are removed here. zkje is
            ' recalculated after each removal so the later DpBfbZk calls start from the reduced
            ' total.
            For Each ostate In M_State
                oXsItem.State.DeleteMState(ostate.Id, "CHANGE")
                SetXsValue(oXsItem)
            Next
            ' Each saved rate is applied again through DpBfbZk, which takes no item argument.
            For Each ostate In M_State
                DpBfbZk(ostate.ZKL, "")
            Next
        End If
    End Sub
#End Region

#Region "报表开始"


    ''' <summary>
    ''' Besides reporting an empty sale, it also clears the input buffer, so any typed text is lost
    ''' when there are no items.
    ''' </summary>
    Public Function NoXs() As Boolean
        If XsItems.Count <= 0 Then
            XsUse.Text = ""
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Hands the typed text to E_DoReports listeners and clears the buffer first; an empty buffer
    ''' does nothing.
    ''' </summary>
    Public Sub DoReports()
        If XsUse.Text = "" Then Exit Sub
        Dim sText As String = XsUse.Text
        XsUse.Text = ""
        RaiseEvent E_DoReports(sText)
    End Sub
#End Region

#Region "文件开始"
    ''' <summary>
    ''' The existing file is deleted first so keys from an earlier save cannot survive into the new
    ''' one, and the folder is created if it is missing. Any exception is logged and shown and
    ''' returns False, possibly leaving a partly written file.
    ''' </summary>
    Public Function SaveToFile(ByVal sFile As String) As Boolean
        Dim oFi As New IO.FileInfo(sFile)
        Try
            If IO.Directory.Exists(oFi.DirectoryName) = False Then
                IO.Directory.CreateDirectory(oFi.DirectoryName)
            End If
            If IO.File.Exists(sFile) Then Kill(sFile)
            SaveToFile(sFile, "PARA")
            XsUse.SaveToFile(sFile, "PARA")
            Critical.SaveToFile(sFile)
            SaveXsItemsToFile(sFile)
            GlobalSaleToFile(sFile, "ALL")
            SaveXjzkToFile(sFile)
            SaveXsfkToFile(sFile)

            SaveUseTableToFile(sFile)
            SaveSaleCardToFile(sFile)
            Return True
        Catch ex As Exception
            WriteError(ex, "")
            MsgBox(ex.Message)
            Return False
        Finally
            oFi = Nothing
        End Try

    End Function
    ''' <summary>
    ''' Appends items, payments and cash discounts to the given table and always returns True.
    ''' </summary>
    Public Function SaveToMdb(ByVal dTableRun As DataTable) As Boolean
        SaveXsItemsToMdb(dTableRun)
        SaveXsfkToMdb(dTableRun)
        SaveXjzkToMdb(dTableRun)
        Return True

    End Function
    Private Sub GlobalSaleToFile(ByVal sFile As String, ByVal sMode As String)
        _GlobalSale.SaveToFile(sFile, sMode)
    End Sub
    ''' <summary>
    ''' Renumbers every item's xh as a four-digit sequence before writing. Item 7 gives "0007", and
    ''' Right keeps the last four digits, so 12345 gives "2345".
    ''' </summary>
    Private Sub SaveXsItemsToFile(ByVal sFile As String)
        Dim i As Integer = 1
        For Each oitem As XsItemInfo In XsItems
            oitem.Xs.xh.value = Right("0000" & i.ToString, 4)
            oitem.SaveToFile(sFile)
            i += 1
        Next
    End Sub
    Private Sub SaveXsItemsToMdb(ByVal dRuntable As DataTable)
        Dim i As Integer = 1
        For Each oitem As XsItemInfo In XsItems
            oitem.Xs.xh.value = Right("0000" & i.ToString, 4)
            oitem.SaveToMdb(dRuntable)
            i += 1
        Next
    End Sub
    ''' <summary>
    ''' Returns the product record for spno as a save string, or an error text that the caller then
    ''' stores in its place. Single quotes are doubled, so A'1 becomes A''1. When Scno is "ALL_" in
    ''' any case, zsp0 is read instead of sc0. The row limit uses LIMIT for SQLite and TOP 1
    ''' otherwise.
    ''' </summary>
    Private Function SaveSc0InfoToFile(ByVal sSpno As String) As String
        Dim sRet As String = ""
        Dim oSc0 As sc0Info = New sc0Info
        Dim dTable As DataTable
        Dim sSafeSpno As String = Replace(sSpno, "'", "''")
        Acc.SetMode(IAccSqliteInterFace.E_SetMode.Sqlite)
        If Acc.meType = DbFactory.DbFactory.DbType.Sqlite Then
            If UCase(XsUse.Para.Scno.Value) = "ALL_" Then
                dTable = Acc.GetDataTable("select  * from zsp0 where spno='" & sSafeSpno & "' limit 0,1", "Table")
            Else
                dTable = Acc.GetDataTable("select  * from sc0 where  spno='" & sSafeSpno & "' limit 0,1", "Table")
            End If
        Else
            If UCase(XsUse.Para.Scno.Value) = "ALL_" Then
                dTable = Acc.GetDataTable("select top 1 * from zsp0 where  spno='" & sSafeSpno & "'", "Table")
            Else
                dTable = Acc.GetDataTable("select top 1 * from sc0 where  spno='" & sSafeSpno & "'", "Table")
            End If
        End If
        If dTable Is Nothing Then Return "数据问题!没有发现商品,可能被删除！！"
        If dTable.Rows.Count <= 0 Then Return "没有发现商品,可能被删除！！"
        oSc0.Convert(dTable.Rows(0))
        sRet = GetSaveString(oSc0, "*")
        oSc0 = Nothing
        Return sRet
    End Function

    ''' <summary>
    ''' The zero-based position i is passed to each item and used as its key in the file.
    ''' </summary>
    Private Sub SaveXjzkToFile(ByVal sFile As String)

        Dim i As Integer = 0
        For Each oitem As XjZkItemInfo In XjZkItems
            oitem.SaveToFile(sFile, i)
            i += 1
        Next
    End Sub
    Private Sub SaveXjzkToMdb(ByVal dRunTable As DataTable)
        Dim i As Integer = 0
        For Each oitem As XjZkItemInfo In XjZkItems
            oitem.SaveToMdb(dRunTable)
            i += 1
        Next
    End Sub
    ''' <summary>
    ''' Writes the sale card list with zero-based positions, the same way as the cash discount
    ''' writer.
    ''' </summary>
    Private Sub SaveSaleCardToFile(ByVal sFile As String)
        Dim i As Integer = 0
        For Each oitem As XsCardItemInfo In SaleCardItems
            oitem.SaveToFile(sFile, i)
            i += 1
        Next
    End Sub
    Private Sub SaveJzCardToFile(ByVal sFile As String)
        Dim i As Integer = 0
        For Each oitem As XsCardItemInfo In JzCardItems
            oitem.SaveToFile(sFile, i)
            i += 1
        Next
    End Sub
    Private Sub SaveXsfkToFile(ByVal sFile As String)
        Dim i As Integer = 0
        For Each oitem As XsfkItemInfo In XsFkItems
            oitem.SaveToFile(sFile, i)
            i += 1
        Next
    End Sub
    Private Sub SaveXsfkToMdb(ByVal dRunTable As DataTable)
        Dim i As Integer = 0
        For Each oitem As XsfkItemInfo In XsFkItems
            oitem.SaveToMdb(dRunTable)
            i += 1
        Next
    End Sub
    ''' <summary>
    ''' Stamps every item with the session's current ny and lsh values and sets wl to "G".
    ''' </summary>
    Public Sub SyncHfSj()
        For Each xsItem As XsItemInfo In XsItems
            xsItem.Xs.ny.value = XsUse.Ny
            xsItem.Xs.lsh.value = XsUse.Lsh
            xsItem.Xs.wl.value = "G"
        Next
    End Sub
    ''' <summary>
    ''' A missing file only shows a message, and the session is left as it was. Items load before
    ''' cards, the global sale and cash discounts because GlobalSale receives XsItems and each cash
    ''' discount receives _GlobalSale.
    ''' </summary>
    Public Sub LoadFromFile(ByVal sFile As String, ByVal sLoadMode As String)
        If IO.File.Exists(sFile) = False Then
            MsgBox("需要读入的文件->" & sFile & " 没有被发现!!")
            Exit Sub
        End If
        ClearMe(True, True)
        LoadCriticalsFromFile(sFile)
        LoadXsItemsFromFile(sFile)
        LoadCardFromFile(sFile)
        LoadGlobalSaleSFromFile(sFile)
        LoadXjFromFile(sFile)
        LoadXsFkFromFile(sFile)
        LoadUseTableFromFile(sFile)
        ReShowFromMemory(sLoadMode)

    End Sub
    ''' <summary>
    ''' 从内存中重新刷新界面数据
    ''' </summary>
    ''' <param name="sLoadMode"></param>
    ''' <remarks></remarks>
    Private Sub ReShowFromMemory(ByVal sLoadMode As String)
        ' The begin calls come before the event and the end calls after it, nested in reverse, so
        ' ELoadXsItemAll listeners rebuild the display inside one change block.
        BeginChange("CHANGE")
        AllStateBeginChange("CHANGE")
        AllStateBeginDelete("CHANGE")
        RaiseEvent ELoadXsItemAll(sLoadMode)
        AllStateEndChange("CHANGE")
        AllStateEndDelete("CHANGE")
        EndChange("CHANGE")
    End Sub
    ''' <summary>
    ''' Works in two passes. Every item is first created with Index set to its position in the
    ''' section, and only then are parents linked, so a parent can refer to any item in the section,
    ''' including a later one.
    ''' </summary>
    Private Sub LoadXsItemsFromFile(ByVal sFile As String)
        Dim i As Integer = 0
        Dim oitem As XsItemInfo = Nothing
        Dim oParent As XsItemInfo = Nothing
        Dim sKey As String = ""
        Dim sSeg As String = "Xsitems"
        Dim j As Integer = 0
        i = Ini.NumKeys(sFile, sSeg)
        If i <= 0 Then Exit Sub
        For j = 0 To i - 1
            sKey = Ini.GetKey(sFile, sSeg, j)
            oitem = New XsItemInfo
            oitem.Index = j
            oitem.LoadFromFile(sFile, sSeg, sKey, Me)
            XsItems.Add(oitem)
        Next
        For Each oitem In XsItems
            oitem.LoadParentFromFile(sFile)
        Next
    End Sub
    ''' <summary>
    ''' Every key in the section is fed to the same Critical object.
    ''' </summary>
    Private Sub LoadCriticalsFromFile(ByVal sFile As String)
        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim sKey As String = ""
        Dim sSeg As String = "Criticals"
        i = Ini.NumKeys(sFile, sSeg)
        If i <= 0 Then Exit Sub
        For j = 0 To i - 1
            sKey = Ini.GetKey(sFile, sSeg, j)
            Critical.LoadFromFile(sFile, sSeg, sKey)
        Next
    End Sub

    ''' <summary>
    ''' Each key is loaded with the XsItems list passed in, so it must run after
    ''' LoadXsItemsFromFile.
    ''' </summary>
    Private Sub LoadGlobalSaleSFromFile(ByVal sFile As String)
        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim sKey As String = ""
        Dim sSeg As String = "GlobalSaleS"
        i = Ini.NumKeys(sFile, sSeg)
        If i <= 0 Then Exit Sub
        For j = 0 To i - 1
            sKey = Ini.GetKey(sFile, sSeg, j)
            GlobalSale.LoadFromFile(sFile, sSeg, sKey, XsItems)
        Next
    End Sub
    Private Sub LoadCardFromFile(ByVal sFile As String)
        Dim i As Integer = 0
        Dim oitem As XsCardItemInfo = Nothing
        Dim sKey As String = ""
        Dim sSeg As String = "CardItems"
        Dim j As Integer = 0
        i = Ini.NumKeys(sFile, sSeg)
        If i <= 0 Then Exit Sub
        For j = 0 To i - 1
            sKey = Ini.GetKey(sFile, sSeg, j)
            oitem = New XsCardItemInfo
            oitem.LoadFromfile(sFile, sSeg, sKey)
            SaleCardItems.Add(oitem)
        Next

    End Sub

    Private Sub LoadXjFromFile(ByVal sFile As String)
        Dim i As Integer = 0
        Dim oitem As XjZkItemInfo = Nothing
        Dim sKey As String = ""
        Dim sSeg As String = "XjZkItems"
        Dim j As Integer = 0
        i = Ini.NumKeys(sFile, sSeg)
        If i <= 0 Then Exit Sub
        For j = 0 To i - 1
            sKey = Ini.GetKey(sFile, sSeg, j)
            oitem = New XjZkItemInfo
            oitem.LoadFromFile(sFile, sSeg, sKey, _GlobalSale)
            XjZkItems.Add(oitem)
        Next
    End Sub
    Private Sub LoadXsFkFromFile(ByVal sFile As String)
        Dim i As Integer = 0
        Dim oitem As XsfkItemInfo = Nothing
        Dim sKey As String = ""
        Dim sSeg As String = "XsfkItems"
        Dim j As Integer = 0
        i = Ini.NumKeys(sFile, sSeg)
        If i <= 0 Then Exit Sub
        For j = 0 To i - 1
            sKey = Ini.GetKey(sFile, sSeg, j)
            oitem = New XsfkItemInfo
            oitem.LoadFromfile(sFile, sSeg, sKey)
            XsFkItems.Add(oitem)
        Next
    End Sub
    ''' <summary>
    ''' Each row is flattened to "column=value" pairs joined by commas, with the trailing comma
    ''' trimmed, and stored as Rows_0, Rows_1 and so on. The product record goes under Sc0Infos
    ''' keyed by spno, so repeated spno rows share one entry.
    ''' </summary>
    Private Sub SaveUseTableToFile(ByVal sFile As String)
        Dim dRow As DataRow
        Dim dColumn As DataColumn
        Dim sText As String = ""
        Dim i As Integer = 0
        For Each dRow In _UseTable.Rows
            sText = ""
            For Each dColumn In _UseTable.Columns
                sText += dColumn.ColumnName & "=" & dRow(dColumn).ToString & ","
            Next
            If sText.Length > 0 Then sText = Mid(sText, 1, sText.Length - 1)
            GetS.WIni(sFile, "UseTable", "Rows_" & i.ToString, sText)
            sText = SaveSc0InfoToFile(dRow("spno"))
            GetS.WIni(sFile, "Sc0Infos", dRow("spno"), sText)
            i += 1
        Next
    End Sub
    ''' <summary>
    ''' Each saved row string is parsed back into UseTable by SetRowValueFromString.
    ''' </summary>
    Private Sub LoadUseTableFromFile(ByVal sFile As String)

        Dim i As Integer = 0
        Dim sKey As String = ""
        Dim sSeg As String = "UseTable"
        Dim j As Integer = 0
        i = Ini.NumKeys(sFile, sSeg)
        If i <= 0 Then Exit Sub
        For j = 0 To i - 1
            sKey = Ini.GetKey(sFile, sSeg, j)
            SetRowValueFromString(sFile, sSeg, sKey, UseTable)
        Next
    End Sub
#End Region
#Region "上传用 WebDevelopmentServices"
    ''' <summary>
    ''' Serializes the whole object as XML using the "MyObj" namespace mapped to an empty prefix.
    ''' Errors are logged and shown rather than rethrown, and the Finally block closes the writer on
    ''' every path.
    ''' </summary>
    Public Sub WriteCx(ByVal sFile As String)
        Dim [nameSpace] As New XmlSerializerNamespaces
        Dim settings As New Xml.XmlWriterSettings
        Dim writer As StreamWriter = Nothing

        Try
            writer = New StreamWriter(sFile)
            Dim formatter As New XmlSerializer(GetType(XsSetInfo), "MyObj")

            [nameSpace].Add("", "MyObj")
            formatter.Serialize(writer, Me, [nameSpace])

            writer.Close()
            writer.Dispose()
        Catch ex As Exception
            WriteError(ex, "")
            MsgBox(ex.Message)
        Finally
            If writer IsNot Nothing Then
                writer.Close()
                writer.Dispose()
            End If

        End Try
    End Sub
    ''' <summary>
    ''' Returns a new deserialized instance and leaves the current one unchanged. On any error it
    ''' logs, shows the message and returns Nothing.
    ''' </summary>
    Public Function LoadCx(ByVal sFile As String) As XsSetInfo
        Dim oInfo As XsSetInfo
        Try
            Using fs As New FileStream(sFile, FileMode.Open)
                Dim formatter As New XmlSerializer(GetType(XsSetInfo), "MyObj")
                oInfo = DirectCast(formatter.Deserialize(fs), XsSetInfo)
            End Using
        Catch ex As Exception
            WriteError(ex, "")
            MsgBox(ex.Message)
            Return Nothing
        End Try

        Return oInfo
    End Function
#End Region
    ''' <summary>
    ''' Turns the current item into a gift. This needs a positive quantity, the gift password, no
    ''' existing discount or promotion states, and an ifzs flag of exactly "Y". Unlike checkCanZdjg,
    ''' a missing flag blocks here.
    ''' </summary>
    Public Sub ZsSp()
        If NoXs() Then
            XsUse.DisplayText = "赠送操作错误!!无销售!!"
            Exit Sub
        End If
        If NowXs Is Nothing Then
            XsUse.DisplayText = "赠送销售数据指针指向错误!!"
            Exit Sub
        End If
        If NowXs.Xs.xssl.value <= 0 Then
            XsUse.DisplayText = "销售数量为负数或0,因此不能进行【赠送】!"
            Exit Sub
        End If
        If GetPasswordIfOk(XsUse.Para.zsPassword.Value, "请输入【赠送】密码") = False Then
            XsUse.DisplayText = "密码输入错误!!"
            Exit Sub
        End If
        If NowXs.State.M_State.Count > 0 Then
            RaiseEvent ShowVipFormFix("赠送检测", "此商品已经进行了其他折扣或促销，不能赠送!", "", False)
            XsUse.DisplayText = "此商品已经进行了其他折扣或促销，不能赠送!"
            Exit Sub
        End If
        If NowXs.Sc0.ifzs.value <> "Y" Then
            RaiseEvent ShowVipFormFix("赠送检测", "此商品在系统中不允许赠送", "", False)
            Exit Sub
        End If
        BeginChange("CHANGE")
        ' The state blocks begin in "NOCHANGE" mode but end in "CHANGE", inside one outer change
        ' block.
        AllStateBeginChange("NOCHANGE")
        AllStateBeginDelete("NOCHANGE")
        ' The full sale amount moves into the discount, so an amount of 25 becomes a discount of
        ' -25 with an amount of 0, and both cost fields are zeroed.
        NowXs.Xs.zkje.value = 0 - NowXs.Xs.xsje.value
        NowXs.Xs.xsje.value = 0
        NowXs.Xs.bz.value = "赠送"
        NowXs.Xs.jhj.value = 0
        NowXs.Xs.pjjhj.value = 0
        If NowXs.State.M_State.Count > 0 Then
            NowXs.State.StateChangedAll("NOCHANGE")
        End If

        AllStateEndChange("CHANGE")
        AllStateEndDelete("CHANGE")
        EndChange("CHANGE")

    End Sub
End Class
