Imports ParaInfoClass
Imports ProcInfoClass
Imports Esc_Print
Imports MicrocodeShared.MicrocodeStrIoClass
Imports XsClass

''' <summary>
''' Builds the sale the way the engine expects: settings, cashier, receipt serial, the goods and
''' sales stores, and the receipt printer, customer display and cash drawer.
''' </summary>
Public Class Till
    Public Para As ParaInfo
    Public Kpro As ProcInfo
    Public Acc As DbFactory.DbFactory
    Public AccXs As DbFactory.DbFactory
    Public Sale As New XsSetInfo

    ''' <summary>sBase: the folder with Setup\ (the settings) and the store files.</summary>
    Public Sub New(ByVal sBase As String)
        Dim sSetup As String = IO.Path.Combine(sBase, "Setup") & "\"
        Dim sSaleIni As String = IO.Path.GetFullPath(AppDomain.CurrentDomain.BaseDirectory & "..\Sale.Ini")
        If Not IO.File.Exists(sSaleIni) Then IO.File.Copy(sSetup & "Sale.Ini", sSaleIni)
        Para = New ParaInfo(sSetup & "Para.Ini")
        Kpro = New ProcInfo(sSetup & "ProcInfo.Ini")
        Dim sGoods As String = GetS.RIni(sSetup & "Para.Ini", "Store", "Goods", "goods.db")
        Dim sSales As String = GetS.RIni(sSetup & "Para.Ini", "Store", "Sales", "sales.db")
        Dim sOutbox As String = GetS.RIni(sSetup & "Para.Ini", "Store", "Outbox", "outbox.db")
        Acc = New DbFactory.DbFactory(sBase, sGoods, sSales, sOutbox, sSetup & "Schema.sql")
        AccXs = New DbFactory.DbFactory(sBase, sGoods, sSales, sOutbox, sSetup & "Schema.sql")
        Sale.XsUse = New XsUseInfo
        Sale.XsUse.Para = Para
        Sale.XsUse.NowKey = New SkyCodeInfo
        Sale.XsUse.NowKey.SkyId = GetS.RIni(sSetup & "Para.Ini", "Store", "Sky", "01")
        Sale.XsUse.NowKey.Skymc = GetS.RIni(sSetup & "Para.Ini", "Store", "SkyMc", "")
        Sale.XsUse.LoadSale()
        Sale.SetAcc(Acc, AccXs)
        Sale.P_spnoLen = Val(GetS.RIni(sSetup & "Para.Ini", "Store", "SpnoLen", "8"))
        ' The time-slot prices and the whole-order promotions come from the goods store.
        Acc.SetMode(IAccSqliteInterFace.E_SetMode.销售)
        Sale.cstTimeTab = Acc.GetDataTable("select * from csttime", "csttime")
        Sale.spCxGroupTab = Acc.GetDataTable("select parentid, spno from spgroupmx", "spgroupmx")
        Sale.GlobalSale.SetDataTableV2(Acc.GetDataTable("select * from csta0", "csta0"), Acc.GetDataTable("select * from csta1", "csta1"))
        Sale.GlobalSale.SetCxSpGroupDataTableV2(Sale.spCxGroupTab)
        Sale.EscPrint = Device("Printer", sSetup)
        Sale.EscDisPlay = Device("Display", sSetup)
        Sale.EscOpenBox = Device("Drawer", sSetup)
        Sale.LoadPrintAidList(Sale.XsUse)
        Sale.getPlatBySpxx = AddressOf Scale.Scale.GetPlatBySpxx
        ' The line or payment just added is the one the next job works on; lines keep their
        ' place in the list as their index, as the screen numbers them.
        AddHandler Sale.XsItemAdded, AddressOf FollowAdd
        AddHandler Sale.XsFkItemAdded, AddressOf FollowFkAdd
        AddHandler Sale.XsItemDeleted, AddressOf FollowDelete
        AddHandler Sale.XsOtherItemDeleted, AddressOf FollowDelete
        AddHandler Sale.EJzOk, AddressOf CountSale
    End Sub

    ''' <summary>A finished sale counts itself for the sync: DataChanged.Ini [Count] Xs, and [Send] canSend.</summary>
    Private Sub CountSale(ByVal sMode As String)
        Sale.WriteCount(1)
    End Sub

    Friend Sub FollowAdd(ByVal oXsItem As XsItemInfo)
        Sale.NowXs = oXsItem
        oXsItem.Index = Sale.XsItems.IndexOf(oXsItem)
    End Sub

    Friend Sub FollowFkAdd(ByVal oXsFkItem As XsfkItemInfo)
        Sale.NowXsfk = oXsFkItem
    End Sub

    Private Sub FollowDelete()
        For Each oXsItem As XsItemInfo In Sale.XsItems
            oXsItem.Index = Sale.XsItems.IndexOf(oXsItem)
        Next
        If Not Sale.XsItems.Contains(Sale.NowXs) Then Sale.NowXs = Sale.XsItems.LastOrDefault
    End Sub

    ''' <summary>
    ''' Runs the function of the function-key table with this id, as its key does. Typed input is
    ''' in Sale.XsUse.Text. Returns False for an id that is not the engine's (the screen's own).
    ''' </summary>
    Public Function Run(ByVal sId As String) As Boolean
        Dim sDir As String = Sale.XsUse.Para.XsDataPath
        Select Case UCase(sId)
            Case "XSBZ"
                Sale.XsUse.SetXssl()
            Case "QXXS"
                Sale.DeleteSp("")
            Case "XSTH"
                Sale.SpTh()
            Case "ZKDP_DJE"
                Sale.DpJeZk()
            Case "ZKDP_BFB"
                Sale.DpBfbZk(0)
            Case "ZKQT_ZDJG"
                Sale.ZdJg()
            Case "ZKQT_ZDJE"
                Sale.DpZdJe()
            Case "ZKQT_ZDJESL"
                Sale.DpZdJeChgXssl()
            Case "ZKQT_PFJ"
                Sale.ZdPfJg()
            Case "ZKQT_ZS"
                Sale.ZsSp()
            Case "XJ"
                Sale.JZMore()
                ' The whole-order promotions are worked out when checkout begins.
                If Sale.XsMode = XsSetInfo.UiMode.JzMode Then Sale.GlobalSale.GlobalJz()
            Case "ZKXJ_JE"
                Sale.XJJEZK()
            Case "ZKXJ_BFB"
                Sale.XjBfbZk()
            Case "ZKXJ_XJ0"
                Sale.XjQl()
            Case "ZKXJ_CANCXJ"
                Sale.RemoveXjZk()
            Case "XJJZ", "ZPJZ"
                Sale.JzFs(UCase(sId))
            Case "XYKJZ"
                Sale.JzFs("XYK")
            Case "JZOWN1", "JZOWN2", "JZOWN3"
                Sale.JzFs("USER" & Right(sId, 1))
            Case "VOUJZ"
                Sale.JzFs("VOU")
            Case "SFJZ"
                Sale.JzFs("3PAY")
            Case "SCFK"
                Sale.DeleteXsfk("")
            Case "SCQBFK"
                Sale.DeleteAllXsfk("")
            Case "JZOK"
                Sale.JzOk()
            Case "HY_SK", "HYKJZ"
                Sale.ScanVip(If(Sale.XsMode = XsSetInfo.UiMode.JzMode, "JZ", "XS"))
            Case "HY_CX"
                Sale.SeekVip()
            Case "HY_JH"
                Sale.active_KarGo()
            Case "IC_XS"
                Sale.ICCard_Sale()
            Case "IC_JZ"
                Sale.ICCard_Sale_Jz()
            Case "IC_CX"
                Sale.SeekICVip()
            Case "IC_SJ"
                Sale.OtherM1_Update()
            Case "IC_SJ4442"
                Sale.Old4442_Update()
            Case "QT_OPENBOX"
                Sale.OpenBox(True)
            Case "QT_LSH"
                Sale.SeekLsh()
            Case "QT_GD"
                ' No more than getGzCount() sales are held at once.
                Dim nHeld As Integer = 0
                If IO.Directory.Exists(sDir) Then nHeld = IO.Directory.GetFiles(sDir, "*.Ini", IO.SearchOption.AllDirectories).Length
                If Sale.XsItems.Count > 0 AndAlso nHeld >= Sale.getGzCount() Then
                    Sale.XsUse.DisplayText = "挂单已经有【" & nHeld & "】单,不能再挂单!!请先取单"
                ElseIf Sale.XsItems.Count > 0 AndAlso Sale.SaveToFile(Sale.XsUse.GetXsFile()(0)) Then
                    Sale.ClearMe(True, True)
                End If
            Case "QT_QD"
                ' The sale held last comes back first.
                Dim sFile As String = ""
                If IO.Directory.Exists(sDir) Then
                    For Each sHeld As String In IO.Directory.GetFiles(sDir, "*.Ini", IO.SearchOption.AllDirectories)
                        If sFile = "" OrElse IO.File.GetLastWriteTime(sHeld) >= IO.File.GetLastWriteTime(sFile) Then sFile = sHeld
                    Next
                End If
                If sFile = "" Then
                    Sale.XsUse.DisplayText = "没有挂单!"
                Else
                    Sale.LoadFromFile(sFile, "QD")
                    ' The recalled lines take the serial of the sale they now belong to.
                    Sale.SyncHfSj()
                    IO.File.Delete(sFile)
                End If
            Case "QT_RJ"
                Sale.XsUse.JzOk(If(Sale.XsUse.Text = "", Format(Date.Now, "yyyy-MM-dd"), Sale.XsUse.Text))
                ' The session takes the new date and serial from Sale.Ini.
                Sale.XsUse.LoadSale()
            Case "QT_BB"
                Sale.DoReports()
            Case "QT_DC"
                Sale.WriteCx(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, Sale.oId & ".xml"))
            Case Else
                Return False
        End Select
        Return True
    End Function

    Private Function Device(ByVal sName As String, ByVal sSetup As String) As PrintClass
        Dim o As New PrintClass
        o.ReplFieldValue = AddressOf Sale.ReplFieldValue
        o.GetForNum = AddressOf Sale.GetForNum
        o.CheckAidSendHave = AddressOf Sale.CheckAidSendHave
        o.checkAidSendHave_ForOne = AddressOf Sale.CheckAidSendHave_ForOne
        o.MakeFRX_Data = AddressOf Sale.MakeFRX_Data
        o.LoadPrintAidFile(PrintClass.E_device.LPTCOMPUTER, sName, sSetup & "Receipt.txt", "", "", Para)
        Return o
    End Function
End Class
