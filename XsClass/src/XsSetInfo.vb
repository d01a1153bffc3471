' Serves the sales object's lookup and output work: finding a past sale by serial number, opening
' the cash drawer, and filling FastReport-style print tables from the current sale. SeekLsh pads
' the typed number, reads that sale's item and payment rows from the AccXs database and hands the
' result to listeners through the LshSeekForm event. OpenBox picks a drawer route from the print
' settings: ESC data, a named printer, or a batch file that copies a flag file to a port.
' MakeFRX_Data routes each table of a print DataSet by its name prefix to fillers that use the
' XsItems, XsFkItems and SaleCardItems lists and reflection over XsUse and its Para.
Imports System.Reflection
Imports ProcInfoClass.ProcItem
Imports VipTableInfo
Imports smartOneLight
Imports seaPosTableInfo
Imports ICCard_APP
Imports Esc_Print
Imports Esc_Print._PrintClass
Imports System.Xml.Serialization

<Serializable()>
Partial Public Class XsSetInfo
    Implements IDisposable
    ''' <summary>
    ''' ANSI (A-suffixed) kernel32 INI-file calls; because strings go ByVal, lpReturnedString must
    ''' be a preallocated buffer of at least nSize characters for the API to write into.
    ''' </summary>
    Private Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    Private Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
    Public Event LshSeekForm As LshSeekFormEventHandler
    Public oId As String
    Public Event SetGlobalCxValue As SetGlobalCxValueEventHandler
    Public Event ShowSeekICVip As ShowSeekICVipEventHandler
    Public Function SeekLsh() As LshSeekClass
        ' Val of non-numeric or empty text is 0, so blank or junk input is rejected here along
        ' with zero and negatives.
        If Val(Me.XsUse.Text) <= 0.0# Then
            Me.XsUse.DisplayText = "流水号输入错误!!"
            Return Nothing
        End If

        ' Only earlier sales can be looked up: a number equal to or above the current serial is
        ' refused, e.g. current 120 with input 120 fails while 119 passes.
        If Val(Me.XsUse.Text) >= Val(Me.XsUse.Lsh) Then
            Me.XsUse.DisplayText = "大于或等于当前流水号!"
            Return Nothing
        End If

        ' The padded form is what the xs and xsfk rows store, so it is used in both queries; the
        ' input box is cleared only after both checks pass.
        Dim sLsh As String = Me.getLsh(Me.XsUse.Text)
        Me.XsUse.Text = ""
        Dim oEndInfo As New LshSeekClass
        Dim tmp As String = ""
        Dim dtab As DataTable = Nothing
        Dim sSql As String = ""
        Try
            oEndInfo.Lsh = sLsh
            ' The mode is set before Open so the connection targets the sales store; Finally
            ' closes it even when a query throws.
            Me.AccXs.SetMode(IAccSqliteInterFace.E_SetMode.Xs)
            Me.AccXs.Open()
            ' Filters by period, shop, terminal, cashier and serial so only one sale's rows come
            ' back; each value goes through SqlText because it is placed inside quotes.
            tmp = "select bz,spno,longmc,tm,xssl,xsdj,zkje,xsje,onlyid,ctime from xs  where ny='{0}' and sc='{1}' and jqh='{2}' and sky='{3}' and lsh='{4}'"
            tmp = String.Format(tmp, SqlText(Me.XsUse.Ny), SqlText(Me.XsUse.Sc), SqlText(Me.XsUse.Jqh), SqlText(Me.XsUse.Sky), SqlText(sLsh))

            dtab = Me.AccXs.GetDataTable(tmp, "Table")
            For Each drow As DataRow In dtab.Rows
                ' Overwritten on every row, so the sale keeps the ctime of the last row read.
                oEndInfo.ctime = drow.Item("ctime")
                Dim XsShow As New XsShow
                XsShow.Covert(Me.XsUse.Ny, drow, Me.AccXs)
                oEndInfo.XsItems.Add(XsShow)
            Next

            tmp = "select fkfs,fkid,fkje from xsfk  where ny='{0}' and sc='{1}' and jqh='{2}' and sky='{3}' and lsh='{4}'"
            tmp = String.Format(tmp, SqlText(Me.XsUse.Ny), SqlText(Me.XsUse.Sc), SqlText(Me.XsUse.Jqh), SqlText(Me.XsUse.Sky), SqlText(sLsh))

            dtab = Me.AccXs.GetDataTable(tmp, "Table")
            Dim fkfs, fkid As String
            Dim fkje As Decimal
            For Each drow As DataRow In dtab.Rows
                fkfs = drow.Item("fkfs")
                fkid = drow.Item("fkid")
                fkje = drow.Item("fkje")

                ' Each payment becomes one display string of method, id and amount, e.g. method,
                ' id and 50 give "method id 付款金额:50".
                Dim sFkStr As String = fkfs & " " & fkid & " 付款金额:" & fkje.ToString
                oEndInfo.XsFkshow.Add(sFkStr)
            Next

            ' Listeners receive the filled LshSeekClass here; the function itself returns Nothing
            ' on every path, so callers must rely on the event.
            RaiseEvent LshSeekForm(oEndInfo)
        Catch ex As Exception
            WriteError(ex, "")
            MsgBox(ex.Message)
        Finally
            Me.AccXs.Close()
        End Try
        Return Nothing
    End Function


    Private Function getLsh(ByVal sLsh As String) As String
        ' Val of an empty or non-numeric setting gives 0, which the next line raises to 6; a
        ' setting of 8 stays 8.
        Dim nLen As Short = Val(Me.XsUse.Para.LshWs.Value)
        If nLen <= 6 Then nLen = 6

        ' Passes the serial, the pad character "0" and the width to AutoBh.
        Return MicrocodeShared.MicrocodeStrIoClass.GetS.AutoBh(sLsh, "0", nLen)
    End Function

    ''' <summary>
    ''' Doubles each single quote so a value can sit inside a quoted SQL literal, e.g. O'Neil
    ''' becomes O''Neil; Nothing yields an empty string.
    ''' </summary>
    Private Shared Function SqlText(ByVal oValue As Object) As String
        If oValue Is Nothing Then Return ""
        Return oValue.ToString().Replace("'", "''")
    End Function


    Private Sub WriteOpenBoxBatFile(ByVal sBatName As String, ByVal sCommand() As String)
        Dim oSW As System.IO.StreamWriter = Nothing
        Dim sCmd As String

        ' The file is deleted first because the writer opens in append mode; without this each
        ' call would add another command line to the old batch.
        If My.Computer.FileSystem.FileExists(sBatName) = True Then My.Computer.FileSystem.DeleteFile(sBatName)
        Try
            ' Encoding.Default writes in the system ANSI code page, the form cmd.exe reads batch
            ' files in.
            oSW = New System.IO.StreamWriter(sBatName, True, System.Text.Encoding.Default)

            For Each sCmd In sCommand
                oSW.WriteLine(sCmd)
            Next

            ' Setting oSW to Nothing after disposing keeps Finally from closing it again; if
            ' WriteLine throws, Finally still releases the file.
            oSW.Dispose()
            oSW = Nothing

        Catch ex As Exception
            WriteError(ex, "")
        Finally
            If oSW Is Nothing = False Then
                oSW.Close()
                oSW.Dispose()
                oSW = Nothing
            End If
        End Try
    End Sub



    ''' <summary>
    ''' Returns "NO" only when a manual open is refused; every other path returns "", including when
    ''' the drawer is disabled or no EscPrint is set.
    ''' </summary>
    Public Function OpenBox(Optional ByVal dOpenBy_O As Boolean = False) As String
        If Me.XsUse.isTrue(Me.XsUse.Para.Open.Value) = False Then Return ""
        ' dOpenBy_O marks a manual request; with MustJzOpenBox set, the drawer may open only
        ' during checkout, so the user is told and nothing is sent.
        If dOpenBy_O = True Then
            If Me.XsUse.isTrue(Me.XsUse.Para.MustJzOpenBox.Value) = True Then
                Me.ShowFormFix("开钱箱", "系统设置为【只能结账时开钱箱】!!", "Show", False)
                Return "NO"
            End If
        End If

        If Me.EscPrint Is Nothing = True Then Return ""
        Dim sBoxPort As String = ""
        Dim sPrintName As String = ""

        sBoxPort = Me.EscPrint.PrintData.getOpenBoxPort()
        ' No port set: a printer name routes the open command through that printer, and with no
        ' name the OpenBox ESC sequence goes through EscOpenBox.
        If sBoxPort.Trim = "" Then
            sPrintName = Me.EscPrint.PrintData.getPrintName
            If sPrintName.Trim = "" Then
                Me.EscOpenBox.PrintData.PrintData(Esc_Print._RowAttach.OpenBox)
            Else
                Me.EscOpenBox.PrintData.OpenBoxByPrintName(sPrintName)
            End If
        Else
            Dim sBatName As String = AppDomain.CurrentDomain.SetupInformation.ApplicationBase + "OpenBox12.Bat"
            Dim sOpenBoxFlagFile As String = AppDomain.CurrentDomain.SetupInformation.ApplicationBase + "Open.12"
            ' The port route is used only when the Open.12 file exists in the application folder;
            ' without it the ESC command is sent as if no port were set.
            If My.Computer.FileSystem.FileExists(sOpenBoxFlagFile) = True Then
                Dim sSafePort As String = sBoxPort
                ' Removes & | < > ^ " % and line breaks from the port text so it stays a single
                ' redirect target inside the batch line.
                For Each cBad As Char In "&|<>^""%" & vbCr & vbLf
                    sSafePort = sSafePort.Replace(CStr(cBad), "")
                Next
                ' The batch line types Open.12 into the port, so the file's bytes are what reach
                ' the drawer.
                Me.WriteOpenBoxBatFile(sBatName, New String() {"Type  open.12>" & sSafePort})

                Dim oP As New System.Diagnostics.Process()
                Dim oPsi As New System.Diagnostics.ProcessStartInfo()
                oPsi.WindowStyle = ProcessWindowStyle.Hidden
                oPsi.FileName = sBatName
                oP.StartInfo = oPsi
                oP.Start()
                ' Blocks until the hidden batch finishes, so OpenBox returns only after the copy
                ' to the port has run.
                oP.WaitForExit()
                oP.Dispose()
            Else
                Me.EscOpenBox.PrintData.PrintData(Esc_Print._RowAttach.OpenBox)
            End If

        End If
        Return ""
    End Function

    ''' <summary>
    ''' "ALL" or "全部" matches without looking at any line; otherwise an index outside 0..Count-1 or
    ''' an empty list gives False before InList is consulted with a comma separator.
    ''' </summary>
    Public Function CheckAidSendHave_ForOne(ByVal nIndex As Integer, ByVal sSend As String) As Boolean
        If sSend = "ALL" Or sSend = "全部" Then Return True
        If nIndex < 0 Then Return False
        If Me.XsItems.Count <= 0 Then Return False
        If nIndex >= Me.XsItems.Count Then Return False
        If smartOneLight.StringHelper.InList(sSend, Me.XsItems(nIndex).Sc0.flno2.value, ",") = True Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Fills every table in oFrx.dPrintData in place and returns True; False only when the object
    ''' or its DataSet is missing.
    ''' </summary>
    Public Function MakeFRX_Data(oFrx As Esc_Print.FRX_Class, sSend As String) As Boolean
        If oFrx Is Nothing = True Then Return False
        If oFrx.dPrintData Is Nothing = True Then Return False

        Dim sName As String = ""
        Dim sAttach As String = ""
        For Each dTab As DataTable In oFrx.dPrintData.Tables
            ' Table names are read as kind_attach, e.g. "Table_XS" goes to the line filler with
            ' "XS" and "Para_xsuse" to the field filler with "xsuse"; the kind comparison ignores
            ' case.
            sName = dTab.TableName.Split("_")(0)
            sAttach = dTab.TableName.Split("_")(1)
            If UCase(sName) = UCase("Table") Then
                Me.Make_XsTable_ToFRX(dTab, sAttach, sSend)
            End If
            If UCase(sName) = UCase("Para") Then
                Me.Make_XsPara_ToFRX(dTab, sAttach)
            End If
            ' FixPara tables are filled by the same routine as Para tables.
            If UCase(sName) = UCase("FixPara") Then
                Me.Make_XsPara_ToFRX(dTab, sAttach)
            End If
        Next
        Return True
    End Function


    ''' <summary>
    ''' Rebuilds the table as at most one row, each column filled by the same-named property of
    ''' XsUse or of XsUse.Para as chosen by sName.
    ''' </summary>
    Private Sub Make_FixPara_ToFRX(dtab As DataTable, sName As String)
        If dtab Is Nothing = True Then Return
        dtab.Rows.Clear()

        Dim dNewRow As DataRow = dtab.NewRow
        Dim nBool As Boolean = False
        ' nBool is reset per column but set again whenever sName matches, so after the loop it is
        ' True only when sName is xsuse or Para and the table has columns.
        For Each dCol As DataColumn In dtab.Columns
            nBool = False

            If UCase(sName) = UCase("xsuse") Then
                addXsUse_PropertyInfo(Me.XsUse, dCol.ColumnName, dNewRow)
                nBool = True
            End If
            If UCase(sName) = UCase("Para") Then
                addPara_PropertyInfo(Me.XsUse.Para, dCol.ColumnName, dNewRow)
                nBool = True
            End If
        Next
        If nBool = True Then
            dtab.Rows.Add(dNewRow)
        End If

        dtab.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Same single-row fill as above, but existing rows are cleared inside the loop and only when
    ''' sName matches, so a table for an unknown name keeps its rows.
    ''' </summary>
    Private Sub Make_XsPara_ToFRX(dtab As DataTable, sName As String)
        If dtab Is Nothing = True Then Return

        Dim dNewRow As DataRow = dtab.NewRow
        Dim nBool As Boolean = False
        For Each dCol As DataColumn In dtab.Columns
            nBool = False

            If UCase(sName) = UCase("xsuse") Then
                ' Clearing here does not touch dNewRow, which is detached until it is added after
                ' the loop.
                dtab.Rows.Clear()
                addXsUse_PropertyInfo(Me.XsUse, dCol.ColumnName, dNewRow)
                nBool = True
            End If
            If UCase(sName) = UCase("Para") Then
                dtab.Rows.Clear()
                addPara_PropertyInfo(Me.XsUse.Para, dCol.ColumnName, dNewRow)
                nBool = True
            End If
        Next
        If nBool = True Then
            dtab.Rows.Add(dNewRow)
        End If

        dtab.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Looks up a public instance property whose name matches the column, ignoring case; a column
    ''' with no such property is left unset. The property must hold a ParaItem, whose Value is
    ''' written as text with DBNull written as "".
    ''' </summary>
    Private Sub addPara_PropertyInfo(oObject As Object, sName As String, ByRef dNewRow As DataRow)
        Dim x As PropertyInfo = oObject.GetType().GetProperty(sName, BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase)
        If x Is Nothing = True Then Return
        Dim oItem As ParaInfoClass.ParaItem = x.GetValue(oObject, Nothing)
        If IsDBNull(oItem.Value) = True Then
            dNewRow.Item(sName) = ""
        Else
            dNewRow.Item(sName) = oItem.Value.ToString
        End If
    End Sub

    ''' <summary>
    ''' Same case-insensitive lookup against XsUse, but the property value is taken as a String and
    ''' written directly.
    ''' </summary>
    Private Sub addXsUse_PropertyInfo(oObject As Object, sName As String, ByRef dNewRow As DataRow)
        Dim t As String = ""
        Dim sTmp As String = ""
        Dim x As PropertyInfo = oObject.GetType().GetProperty(sName, BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase)
        If x Is Nothing = True Then Return
        Dim oItem As String = x.GetValue(oObject, Nothing)
        If IsDBNull(oItem) = True Then
            dNewRow.Item(sName) = ""
        Else
            dNewRow.Item(sName) = oItem
        End If
    End Sub

    ''' <summary>
    ''' Clears the table and refills it from the list picked by sName: XS lines, XSFK payments or
    ''' Card sales; any other name leaves it empty.
    ''' </summary>
    Private Sub Make_XsTable_ToFRX(dtab As DataTable, sName As String, sSend As String)
        If dtab Is Nothing = True Then Return
        dtab.Rows.Clear()
        Dim nRowID As Integer = 0
        If UCase(sName) = UCase("XS") Then
            nRowID = 0
            For Each xsItem As XsItemInfo In Me.XsItems
                ' "ALL"/"全部" includes every line. Otherwise whether a line is included rests on
                ' InList alone.
                If sSend <> "ALL" AndAlso sSend <> "全部" AndAlso smartOneLight.StringHelper.InList(sSend, xsItem.Sc0.flno2.value, ",") = False Then Continue For
                ' Numbering counts only included lines, e.g. three lines with the second filtered
                ' out get {ROWID} 1 and 2.
                nRowID = nRowID + 1
                Dim dnewRow As DataRow = dtab.NewRow
                ' Each item's Xs record writes its own fields into the new row.
                xsItem.Xs.Convert(xsItem.Xs, dnewRow)
                If dtab.Columns.Contains("{ROWID}") = True Then dnewRow.Item("{ROWID}") = nRowID.ToString

                dtab.Rows.Add(dnewRow)
            Next
        End If
        ' Reset after the XS block so payment and card rows also number from 1.
        nRowID = 0
        If UCase(sName) = UCase("XSFK") Then
            For Each XsFkItem As XsfkItemInfo In Me.XsFkItems
                nRowID = nRowID + 1
                Dim dNewRow As DataRow = dtab.NewRow
                XsFkItem.Xsfk.Convert(XsFkItem.Xsfk, dNewRow)

                If dtab.Columns.Contains("{ROWID}") = True Then dNewRow.Item("{ROWID}") = nRowID.ToString
                dtab.Rows.Add(dNewRow)
            Next
        End If
        If UCase(sName) = UCase("Card") Then
            For Each CardItem As XsCardItemInfo In Me.SaleCardItems
                nRowID = nRowID + 1
                Dim dNewRow As DataRow = dtab.NewRow
                CardItem.Card.Convert(CardItem.Card, dNewRow)
                If dtab.Columns.Contains("{ROWID}") = True Then dNewRow.Item("{ROWID}") = nRowID.ToString

                dtab.Rows.Add(dNewRow)
            Next
        End If


        dtab.AcceptChanges()
    End Sub

    ''' <summary>
    ''' True for "ALL"/"全部", or as soon as any sale line passes InList against sSend; an empty line
    ''' list gives False.
    ''' </summary>
    Public Function CheckAidSendHave(ByVal sSend As String) As Boolean
        If sSend = "ALL" Or sSend = "全部" Then Return True

        For Each oItem As XsItemInfo In Me.XsItems
            If smartOneLight.StringHelper.InList(sSend, oItem.Sc0.flno2.value, ",") = True Then Return True
        Next
        Return False
    End Function

    Public Xs_IC_Card As ICCard_APP.ICProperty
    Public PrintAidList As PrintList

    Public DebugTTT As Stopwatch

    Public P_spnoLen As Integer

    Public Event ShowMust As ShowMustEventHandler

    Private _JzError As String

    ''' <summary>
    ''' XmlIgnore keeps the database handles out of XML serialization of this object.
    ''' </summary>
    <XmlIgnore>
    Public Acc As DbFactory.DbFactory
    ''' <summary>
    ''' Connection used by SeekLsh, switched to the Xs mode before each open.
    ''' </summary>
    <XmlIgnore>
    Public AccXs As DbFactory.DbFactory
    Public sMode As String

    Public P_NowJzMode As String

    Private _UseTable As DataTable
    Private _SaleCardItems As List(Of XsCardItemInfo)
    Private _JzCardItems As List(Of XsCardItemInfo)

    Private _XsItems As List(Of XsItemInfo)
    Private _XsFkItems As List(Of XsfkItemInfo)
    Private _XjZkItems As List(Of XjZkItemInfo)
    Private _XsCardItems As List(Of XsCardItemInfo)

    Private _Critical As CxCritical.Criticals
    Private _GlobalSale As GlobalSaleS

    Private _NowXs As XsItemInfo
    Private _NowXsFk As XsfkItemInfo
    Private _NowKey As ProcInfoClass.ProcItem
    Private _SonKey As ProcInfoClass.ProcItem

    <XmlIgnore>
    Public XsUse As XsUseInfo
    <XmlIgnore>
    Public OffSet As DataSet

    Public Event E_DoReports As E_DoReportsEventHandler
    Public Event XsItemAdded As XsItemAddedEventHandler
    Public Event _ClearMe As _ClearMeEventHandler
    Public Event XsFkItemAdded As XsFkItemAddedEventHandler
    Public Event EDeleteAllXsFk As EDeleteAllXsFkEventHandler
    Public Event XsItemDeleted As XsItemDeletedEventHandler
    Public Event XsOtherItemDeleted As XsOtherItemDeletedEventHandler
    Public Event XsFkItemDeleted As XsFkItemDeletedEventHandler
    Public Event XsToXsfk As XsToXsfkEventHandler
    Public Event XsFkToXs As XsFkToXsEventHandler

    Public Event EBeginChange As EBeginChangeEventHandler
    Public Event EEndChange As EEndChangeEventHandler
    Public Event FBeginChange As FBeginChangeEventHandler
    Public Event FEndChange As FEndChangeEventHandler
    Public Event EClearXj As EClearXjEventHandler
    Public Event EFkFsChange As EFkFsChangeEventHandler
    Public Event EJzOk As EJzOkEventHandler

    Public Event XsModeChanged As XsModeChangedEventHandler

    Public Event RightModeChanged As RightModeChangedEventHandler

    Public Event EShowXjZk As EShowXjZkEventHandler
    Public Event EHideXjZk As EHideXjZkEventHandler
    Public Event EXjZkBeginChange As EXjZkBeginChangeEventHandler
    Public Event EXjZkEndChange As EXjZkEndChangeEventHandler
    Public Event EXjZkBeginDeleteed As EXjZkBeginDeleteedEventHandler
    Public Event EXjZkEndDeleteed As EXjZkEndDeleteedEventHandler
    Public Event EAllStateBeginChange As EAllStateBeginChangeEventHandler
    Public Event EAllStateEndChange As EAllStateEndChangeEventHandler
    Public Event EAllStateBeginDelete As EAllStateBeginDeleteEventHandler
    Public Event EAllStateEndDelete As EAllStateEndDeleteEventHandler
    Public Event ESpeed As ESpeedEventHandler

#Region "促销"
    Public Event ECxAdded As ECxAddedEventHandler
    Public Event ECxShowEnd As ECxShowEndEventHandler
    Public Event ECxDeleted As ECxDeletedEventHandler
    Public Event ECxChanged As ECxChangedEventHandler
    Public Event ECxClear As ECxClearEventHandler
    Public Event ECxHaved As ECxHavedEventHandler
    Public Event ECxMakeCxslAfter As ECxMakeCxslAfterEventHandler
    Public Const nMaxKey As Int16 = 1000
    Public Event ECxStart As ECxStartEventHandler

#End Region

    Public Event ELoadXsItemAll As ELoadXsItemAllEventHandler

    Private _XsHj As Decimal
    Private _OldXsHj As Decimal
    Private _XsZkHj As Decimal
    Private _SkJe As Decimal
    Private _Xjzk As Decimal
    Private _NoZkXs As Decimal
    Private _XsMode As UiMode
    Private _mRightMode As _RightMode

    <XmlIgnore>
    Public GetPassword As D_GetPassWord
    <XmlIgnore>
    Public GetCardId As D_GetCardId
    Public XjOk As Boolean


    ''' <summary>
    ''' EscPrint's settings choose the drawer route in OpenBox, while the open command itself is
    ''' sent through EscOpenBox.
    ''' </summary>
    Public EscPrint As PrintClass
    Public EscDisPlay As PrintClass
    Public EscOpenBox As PrintClass
    Private Dtimer As System.Timers.Timer

    Public Event JzError As JzErrorEventHandler

    Private _HaveVipJz As Boolean

    ''' <summary>
    ''' Starts True, so until code sets it otherwise the flag reads as success.
    ''' </summary>
    Private _isDelOk As Boolean = True
    <XmlIgnore>
    Public getPlatBySpxx As D_getPlatformValueBySpxx

    Public Event ShowVipForm As ShowVipFormEventHandler
    Public Event ShowVipFormFix As ShowVipFormFixEventHandler
    <XmlIgnore>
    Public D_ShowVipJfDh As DD_ShowVipJfDh

    Public Event ShowSeekVip As ShowSeekVipEventHandler

    Public cstTimeTab As DataTable
    Public spCxGroupTab As DataTable
    Public notifyAccept_WTab As DataTable


End Class
