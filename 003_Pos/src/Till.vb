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
        Dim sSetup = IO.Path.Combine(sBase, "Setup") & "\"
        Dim sSaleIni = IO.Path.GetFullPath(AppDomain.CurrentDomain.BaseDirectory & "..\Sale.Ini")
        If Not IO.File.Exists(sSaleIni) Then IO.File.Copy(sSetup & "Sale.Ini", sSaleIni)
        Para = New ParaInfo(sSetup & "Para.Ini")
        Kpro = New ProcInfo(sSetup & "ProcInfo.Ini")
        Dim sGoods = GetS.RIni(sSetup & "Para.Ini", "Store", "Goods", "goods.db")
        Dim sSales = GetS.RIni(sSetup & "Para.Ini", "Store", "Sales", "sales.db")
        Dim sOutbox = GetS.RIni(sSetup & "Para.Ini", "Store", "Outbox", "outbox.db")
        Acc = New DbFactory.DbFactory(sBase, sGoods, sSales, sOutbox, sSetup & "Schema.sql")
        AccXs = New DbFactory.DbFactory(sBase, sGoods, sSales, sOutbox, sSetup & "Schema.sql")
        Sale.XsUse = New XsUseInfo
        Sale.XsUse.Para = Para
        Sale.XsUse.NowKey = New SkyCodeInfo With {.SkyId = GetS.RIni(sSetup & "Para.Ini", "Store", "Sky", "01"), .Skymc = GetS.RIni(sSetup & "Para.Ini", "Store", "SkyMc", "")}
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
        AddHandler Sale.XsItemAdded, Sub(o)
                                         Sale.NowXs = o
                                         o.Index = Sale.XsItems.IndexOf(o)
                                     End Sub
        AddHandler Sale.XsFkItemAdded, Sub(o) Sale.NowXsfk = o
        AddHandler Sale.XsItemDeleted, Sub(s) FollowDelete()
        AddHandler Sale.XsOtherItemDeleted, Sub(o, s) FollowDelete()
        AddHandler Sale.EJzOk, AddressOf CountSale
    End Sub

    ''' <summary>A finished sale counts itself for the sync: DataChanged.Ini [Count] Xs, and [Send] canSend.</summary>
    Private Sub CountSale(ByVal sMode As String)
        Sale.WriteCount(1)
    End Sub

    Private Sub FollowDelete()
        Sale.XsItems.ForEach(Sub(x) x.Index = Sale.XsItems.IndexOf(x))
        If Not Sale.XsItems.Contains(Sale.NowXs) Then Sale.NowXs = Sale.XsItems.LastOrDefault
    End Sub

    ''' <summary>
    ''' Runs the function of the function-key table with this id, as its key does. Typed input is
    ''' in Sale.XsUse.Text. Returns False for an id that is not the engine's (the screen's own).
    ''' </summary>
    Public Function Run(ByVal sId As String) As Boolean
        Dim X = Sale
        Select Case UCase(sId)
            Case "XSBZ" : X.XsUse.SetXssl()
            Case "QXXS" : X.DeleteSp("")
            Case "XSTH" : X.SpTh()
            Case "ZKDP_DJE" : X.DpJeZk()
            Case "ZKDP_BFB" : X.DpBfbZk(0)
            Case "ZKQT_ZDJG" : X.ZdJg()
            Case "ZKQT_ZDJE" : X.DpZdJe()
            Case "ZKQT_ZDJESL" : X.DpZdJeChgXssl()
            Case "ZKQT_PFJ" : X.ZdPfJg()
            Case "ZKQT_ZS" : X.ZsSp()
            Case "XJ"
                X.JZMore()
                ' The whole-order promotions are worked out when checkout begins.
                If X.XsMode = XsSetInfo.UiMode.JzMode Then X.GlobalSale.GlobalJz()
            Case "ZKXJ_JE" : X.XJJEZK()
            Case "ZKXJ_BFB" : X.XjBfbZk()
            Case "ZKXJ_XJ0" : X.XjQl()
            Case "ZKXJ_CANCXJ" : X.RemoveXjZk()
            Case "XJJZ", "ZPJZ" : X.JzFs(UCase(sId))
            Case "XYKJZ" : X.JzFs("XYK")
            Case "JZOWN1", "JZOWN2", "JZOWN3" : X.JzFs("USER" & Right(sId, 1))
            Case "VOUJZ" : X.JzFs("VOU")
            Case "SFJZ" : X.JzFs("3PAY")
            Case "SCFK" : X.DeleteXsfk("")
            Case "SCQBFK" : X.DeleteAllXsfk("")
            Case "JZOK" : X.JzOk()
            Case "HY_SK", "HYKJZ" : X.ScanVip(If(X.XsMode = XsSetInfo.UiMode.JzMode, "JZ", "XS"))
            Case "HY_CX" : X.SeekVip()
            Case "HY_JH" : X.active_KarGo()
            Case "IC_XS" : X.ICCard_Sale()
            Case "IC_JZ" : X.ICCard_Sale_Jz()
            Case "IC_CX" : X.SeekICVip()
            Case "IC_SJ" : X.OtherM1_Update()
            Case "IC_SJ4442" : X.Old4442_Update()
            Case "QT_OPENBOX" : X.OpenBox(True)
            Case "QT_LSH" : X.SeekLsh()
            Case "QT_GD"
                ' No more than getGzCount() sales are held at once.
                Dim sDir As String = X.XsUse.Para.XsDataPath
                Dim nHeld As Integer = 0
                If IO.Directory.Exists(sDir) Then nHeld = IO.Directory.GetFiles(sDir, "*.Ini", IO.SearchOption.AllDirectories).Length
                If X.XsItems.Count > 0 AndAlso nHeld >= X.getGzCount() Then
                    X.XsUse.DisplayText = "挂单已经有【" & nHeld & "】单,不能再挂单!!请先取单"
                ElseIf X.XsItems.Count > 0 AndAlso X.SaveToFile(X.XsUse.GetXsFile()(0)) Then
                    X.ClearMe(True, True)
                End If
            Case "QT_QD"
                Dim sDir = X.XsUse.Para.XsDataPath
                Dim sFiles = If(IO.Directory.Exists(sDir), IO.Directory.GetFiles(sDir, "*.Ini", IO.SearchOption.AllDirectories), New String() {})
                If sFiles.Length = 0 Then
                    X.XsUse.DisplayText = "没有挂单!"
                Else
                    Dim sFile = sFiles.OrderBy(Function(f) IO.File.GetLastWriteTime(f)).Last
                    X.LoadFromFile(sFile, "QD")
                    ' The recalled lines take the serial of the sale they now belong to.
                    X.SyncHfSj()
                    IO.File.Delete(sFile)
                End If
            Case "QT_RJ"
                X.XsUse.JzOk(If(X.XsUse.Text = "", Format(Date.Now, "yyyy-MM-dd"), X.XsUse.Text))
                ' The session takes the new date and serial from Sale.Ini.
                X.XsUse.LoadSale()
            Case "QT_BB" : X.DoReports()
            Case "QT_DC" : X.WriteCx(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, X.oId & ".xml"))
            Case Else : Return False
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
