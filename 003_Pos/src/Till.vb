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
        Sale.EscPrint = Device("Printer", sSetup)
        Sale.EscDisPlay = Device("Display", sSetup)
        Sale.EscOpenBox = Device("Drawer", sSetup)
        Sale.getPlatBySpxx = AddressOf Scale.Scale.GetPlatBySpxx
    End Sub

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
