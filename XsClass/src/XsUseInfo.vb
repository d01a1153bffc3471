' Keeps the running state of the current transaction. That state covers the sequence number and
' date read from and written to a Sale.Ini one folder above the application base, the entered
' quantity, member balances and flags, and several payment reference strings. Quantity,
' member-mode and message changes are announced through events rather than returned, so the UI
' follows them by subscribing. Record file names are built from Sc, Ny, Skj, Sky and Lsh, then
' split back apart to form folder paths. SetJzOk closes a transaction by advancing the number,
' resetting member state, issuing a new GUID and persisting the number. JzOk stores a new date and
' writes the stored number back to 1.
Imports System.IO

<Serializable()> Public Class XsUseInfo

    Public _CancKey As Integer = 0
    Dim _VipMode As Boolean = False
    Dim _SeekLsh As String = ""
    Dim _XpLen As String = "32"
    Dim _Lsh As String = "123"
    ''' <summary>
    ''' Defaults to today in yyyy-MM-dd until LoadSale reads the stored date; NyMonth depends on
    ''' this layout.
    ''' </summary>
    Dim _Ny As String = Format(Date.Now, "yyyy-MM-dd")
    Dim _FpFirst As String = "0"
    Dim _FpNow As String = "0"
    Dim _FpLast As String = "0"
    Dim _Text As String = ""
    Dim _Displaytext As String = ""
    Dim _Xssl As Decimal = 1D
    Dim _Tsxx As String = ""
    ''' <summary>
    ''' Has no initializer, so NowKey must be assigned before Sky, SkyMc or SaveToFile read its
    ''' members.
    ''' </summary>
    Dim _NowSky As SkyCodeInfo
    Dim _Dcsm2 As String = "晴天"
    Dim _Bzbz2 As String = "男"
    Dim _Dcsm1 As String = ""
    ''' <summary>
    ''' Created when the object is built and replaced on each SetJzOk, giving each transaction its
    ''' own id.
    ''' </summary>
    Dim _GuidString As String = Guid.NewGuid.ToString
    ''' <summary>
    ''' GetFullPath collapses the "..", so this resolves to Sale.Ini in the folder above the
    ''' application base. GetUseFile declares a local with the same name, which hides this field
    ''' inside that method.
    ''' </summary>
    Dim sSaleFile As String = IO.Path.GetFullPath(AppDomain.CurrentDomain.SetupInformation.ApplicationBase & "..\Sale.Ini")

    ''' <summary>
    ''' Supplies the settings read by Lsh, Skj, Sc, GetXsFile, isPrint and others; it must be
    ''' assigned before any of them is used.
    ''' </summary>
    Public Para As ParaInfoClass.ParaInfo

    Public Delegate Sub XsslChangedEventHandler(ByVal nSl As Decimal)
    Public Event XsslChanged As XsslChangedEventHandler
    Public Delegate Sub VipModeChangedEventHandler(ByVal dMode As Boolean)
    Public Event VipModeChanged As VipModeChangedEventHandler

    Public Delegate Sub E_Show_ICCardInfoEventHandler(ByVal oIC As ICCard_APP.ICProperty)
    Public Event E_Show_ICCardInfo As E_Show_ICCardInfoEventHandler

    Dim _isVip As Boolean = False
    Dim _IC_Card_Mode As Boolean = False

    Dim _VipSycsQ As Decimal = 0D
    Dim _VipSyjeQ As Decimal = 0D
    Dim _VipJfQ As Decimal = 0D

    Dim _VipNowJf As Decimal = 0D
    Dim _VipAllJf As Decimal = 0D

    Dim _VipSyje As Decimal = 0D
    Dim _VipSycs As Decimal = 0D

    Dim _haveVip As String = ""
    Dim _VipCash As String = ""


    Dim _AliPay_OD As String = ""
    Dim _AliPay_TD As String = ""
    Dim _AliPay_UD As String = ""
    Dim _AliPay_BackOnlyid As String = ""

    ''' <summary>
    ''' Only forwards the card to subscribers; with no handlers attached, nothing happens.
    ''' </summary>
    Public Sub show_ICCardInfo(ByVal oIC As ICCard_APP.ICProperty)
        RaiseEvent E_Show_ICCardInfo(oIC)
    End Sub

    Public Property isVip As Boolean
        Get
            Return _isVip
        End Get
        Set(ByVal value As Boolean)
            _isVip = value
        End Set
    End Property


    ''' <summary>
    ''' The check ignores case and matches only Y, 1, YES, TRUE and T. For example, "yes" gives
    ''' True, while "N", "0" and an empty string give False.
    ''' </summary>
    Public Function isTrue(ByVal sValue As String) As Boolean
        If UCase(sValue) = "Y" Then
            Return True
        End If
        If UCase(sValue) = "1" Then
            Return True
        End If
        If UCase(sValue) = "YES" Then
            Return True
        End If
        If UCase(sValue) = "TRUE" Then
            Return True
        End If
        If UCase(sValue) = "T" Then
            Return True
        End If
        Return False
    End Function


    ''' <summary>
    ''' Every assignment sets the marker text in _haveVip and raises VipModeChanged, even when the
    ''' value is unchanged.
    ''' </summary>
    Public Property VipMode As Boolean
        Get
            Return _VipMode
        End Get
        Set(ByVal value As Boolean)
            _VipMode = value
            If value Then
                _haveVip = "刷卡"
            Else
                _haveVip = "没刷卡"
            End If
            RaiseEvent VipModeChanged(value)
        End Set
    End Property
    Public Property IC_Card_Mode As Boolean
        Get
            Return _IC_Card_Mode
        End Get
        Set(ByVal value As Boolean)
            _IC_Card_Mode = value
        End Set
    End Property

    Public Property XpLen As String
        Get
            Return _XpLen
        End Get
        Set(value As String)
            _XpLen = value
        End Set
    End Property

    Public Property SeekLsh As String
        Get
            Return _SeekLsh
        End Get
        Set(ByVal value As String)
            _SeekLsh = value
        End Set
    End Property


    Public Property Dcsm1 As String
        Get
            Return _Dcsm1
        End Get
        Set(value As String)
            _Dcsm1 = value
        End Set
    End Property
    Public Property Bzbz2 As String
        Get
            Return _Bzbz2
        End Get
        Set(value As String)
            _Bzbz2 = value
        End Set
    End Property
    Public Property Dcsm2 As String
        Get
            Return _Dcsm2
        End Get
        Set(value As String)
            _Dcsm2 = value
        End Set
    End Property
    Public Property VipSycsQ As Decimal
        Get
            Return _VipSycsQ
        End Get
        Set(ByVal value As Decimal)
            _VipSycsQ = value
        End Set
    End Property

    Public Property VipSyjeQ As Decimal
        Get
            Return _VipSyjeQ
        End Get
        Set(ByVal value As Decimal)
            _VipSyjeQ = value
        End Set
    End Property

    Public Property VipJfQ As Decimal
        Get
            Return _VipJfQ
        End Get
        Set(ByVal value As Decimal)
            _VipJfQ = value
        End Set
    End Property

    Public Property VipNowJf As Decimal
        Get
            Return _VipNowJf
        End Get
        Set(ByVal value As Decimal)
            _VipNowJf = value
        End Set
    End Property

    Public Property VipAllJf As Decimal
        Get
            Return _VipAllJf
        End Get
        Set(ByVal value As Decimal)
            _VipAllJf = value
        End Set
    End Property

    Public Property VipSyje As Decimal
        Get
            Return _VipSyje
        End Get
        Set(ByVal value As Decimal)
            _VipSyje = value
        End Set
    End Property

    Public Property VipSycs As Decimal
        Get
            Return _VipSycs
        End Get
        Set(ByVal value As Decimal)
            _VipSycs = value
        End Set
    End Property
    Public Property haveVip As String
        Get
            Return _haveVip
        End Get
        Set(ByVal value As String)
            _haveVip = value
        End Set
    End Property

    Public Property VipCash As String
        Get
            Return _VipCash
        End Get
        Set(ByVal value As String)
            _VipCash = value
        End Set
    End Property

    Public ReadOnly Property Skj() As String
        Get
            Return Para.Skjno.Value
        End Get
    End Property
    Public ReadOnly Property Jqh() As String
        Get
            Return Para.Skjno.Value
        End Get
    End Property
    Public ReadOnly Property Sky() As String
        Get
            Return _NowSky.SkyId
        End Get
    End Property

    Public ReadOnly Property SkyMc() As String
        Get
            Return _NowSky.Skymc
        End Get
    End Property

    Public ReadOnly Property Sc() As String
        Get
            Return Para.Scno.Value
        End Get
    End Property

    Public ReadOnly Property Fph() As String
        Get
            Return _FpNow
        End Get
    End Property

    Public ReadOnly Property Guidstring() As String
        Get
            Return _GuidString
        End Get
    End Property

    Public Property AliPay_OD() As String
        Get
            Return _AliPay_OD
        End Get
        Set(value As String)
            _AliPay_OD = value
        End Set
    End Property
    Public Property AliPay_TD() As String
        Get
            Return _AliPay_TD
        End Get
        Set(value As String)
            _AliPay_TD = value
        End Set
    End Property

    Public Property AliPay_UD() As String
        Get
            Return _AliPay_UD
        End Get
        Set(value As String)
            _AliPay_UD = value
        End Set
    End Property

    Public Property AliPay_BackOnlyid() As String
        Get
            Return _AliPay_BackOnlyid
        End Get
        Set(value As String)
            _AliPay_BackOnlyid = value
        End Set
    End Property

    Public Function GetXsFile() As String()
        Dim sFile As String
        ' Underscores separate the parts, so GetPathFromName can split them back out. Index 1 is
        ' Sc, 2 is Ny, 3 is Skj and 4 is Sky. A part that itself contains "_" would shift those
        ' indexes.
        Dim sFileName As String = "N_" & Sc & "_" & Ny & "_" & Skj & "_" & Sky & "_" & Lsh
        Dim sPath As String = ""
        Dim xsfileList As New List(Of String)
        sFile = ""

        ' Returns three candidate names in a fixed order: data, shared, back. The data and back
        ' folders use the Sc\Ny\Skj\Sky layout, while the shared folder uses only Sc\Skj.
        sPath = GetPathFromName(Para.XsDataPath, sFileName, "BACK", True, True)
        sFile = GetUseFile(sPath, sFileName)
        xsfileList.Add(sFile)

        sPath = GetPathFromName(Para.XsSharedPath, sFileName, "SHARED", True, True)
        sFile = GetUseFile(sPath, sFileName)
        xsfileList.Add(sFile)
        sPath = GetPathFromName(Para.XsBackPath, sFileName, "BACK", True, True)
        sFile = GetUseFile(sPath, sFileName)
        xsfileList.Add(sFile)
        Return xsfileList.ToArray()
    End Function

    ''' <summary>
    ''' The path is relative unless dGetFull is set. CreateDirectory builds every missing level and
    ''' does not complain when the folder already exists. A name with fewer than five parts raises
    ''' an index error, which the Catch logs before returning "", the same result as an empty name.
    ''' </summary>
    Private Function GetPathFromName(ByVal sDataPath As String, ByVal sName As String, Optional ByVal sMode As String = "SHARED", Optional ByVal dGetFull As Boolean = False, Optional ByVal dCreateDir As Boolean = True) As String
        Dim ss() As String
        Dim sPath As String
        If sName = "" Then
            Return ""
        End If
        ss = sName.Split("_"c)

        Try
            If sMode = "BACK" Then
                sPath = ss(1) & "\" & ss(2) & "\" & ss(3) & "\" & ss(4) & "\"
            Else
                sPath = ss(1) & "\" & ss(3) & "\"
            End If

            If dGetFull Then
                sPath = sDataPath & "\" & sPath
            End If
            If dCreateDir Then
                My.Computer.FileSystem.CreateDirectory(sPath)
            End If

            Return sPath

        Catch ex As Exception
            XsSetInfo.WriteError(ex, "")
            Return ""
        End Try

    End Function


    Public Function isPrint() As Boolean
        Return isTrue(Para.Print.Value)
    End Function
    Public Function isDisplay() As Boolean
        Return isTrue(Para.Ifshow.Value)
    End Function
    Public Function isOpenBox() As Boolean
        Return isTrue(Para.Open.Value)
    End Function


    ''' <summary>
    ''' Returns the first free name in the sequence id.Ini, id[1].Ini … id[N].Ini, where N is
    ''' XsFileRepeatNum. For example, with N = 3, if id.Ini and id[1].Ini exist it returns
    ''' id[2].Ini. If every candidate exists it falls back to Max.Ini in the same folder, and when N
    ''' is 0 only id.Ini is tried.
    ''' </summary>
    Private Function GetUseFile(ByVal sPath As String, ByVal sId As String) As String
        Dim sFile As String
        Dim sSaleFile As String = sPath & "\" & sId & ".Ini"
        Dim i As Integer
        If Not IO.File.Exists(sSaleFile) Then
            Return sSaleFile
        End If
        For i = 1 To CInt(Para.XsFileRepeatNum.Value)
            sFile = sPath & "\" & sId & "[" & i.ToString & "].Ini"
            If Not IO.File.Exists(sFile) Then
                Return sFile
            End If
        Next

        Return sPath & "\Max.Ini"
    End Function

    Public Sub SaveToFile(ByVal sFile As String, ByVal sSection As String)

        SaveOtherToFile(sFile, sSection)

    End Sub

    ''' <summary>
    ''' Writes the identifying values and an IfSend flag of "N" into the given section. Lsh goes
    ''' through its getter, so the formatted value is stored, and Sky requires NowKey to be set.
    ''' </summary>
    Private Sub SaveOtherToFile(ByVal sFile As String, ByVal sSection As String)
        MicrocodeShared.MicrocodeStrIoClass.GetS.WIni(sFile, sSection, "Sc", Para.Scno.Value)
        MicrocodeShared.MicrocodeStrIoClass.GetS.WIni(sFile, sSection, "Ny", Ny)
        MicrocodeShared.MicrocodeStrIoClass.GetS.WIni(sFile, sSection, "Skj", Para.Skjno.Value)
        MicrocodeShared.MicrocodeStrIoClass.GetS.WIni(sFile, sSection, "Sky", NowKey.SkyId)
        MicrocodeShared.MicrocodeStrIoClass.GetS.WIni(sFile, sSection, "Lsh", Lsh)
        MicrocodeShared.MicrocodeStrIoClass.GetS.WIni(sFile, sSection, "FpFirst", FpFirst)
        MicrocodeShared.MicrocodeStrIoClass.GetS.WIni(sFile, sSection, "FpNow", FpNow)
        MicrocodeShared.MicrocodeStrIoClass.GetS.WIni(sFile, sSection, "FpLast", FpLast)
        MicrocodeShared.MicrocodeStrIoClass.GetS.WIni(sFile, sSection, "IfSend", "N")
    End Sub

    Public Property NowKey As SkyCodeInfo
        Get
            Return _NowSky
        End Get
        Set(ByVal value As SkyCodeInfo)
            _NowSky = value
        End Set
    End Property

    Public Property Tsxx As String
        Get
            Return _Tsxx
        End Get
        Set(ByVal value As String)
            _Tsxx = value
        End Set
    End Property

    Public Enum ShowMode As Integer
        Sr = 0
        Ts = 1
        SystemTs = 2
    End Enum

    Dim _ShowMode As ShowMode = ShowMode.Sr

    Public Event DisplayTextChanged(ByVal sText As String, ByVal oMode As XsUseInfo.ShowMode)
    Public Event DebugShow(ByVal sText As String, ByVal oMode As ShowMode)
    ''' <summary>
    ''' XsslChanged fires only on a real change and before the new value is stored, so handlers that
    ''' read Xssl during the event still see the old quantity. Text is cleared on every assignment.
    ''' </summary>
    Public Property Xssl As Decimal
        Get
            Return _Xssl
        End Get
        Set(ByVal value As Decimal)
            If value <> _Xssl Then
                RaiseEvent XsslChanged(value)
            End If

            _Xssl = value
            Text = ""
        End Set
    End Property

    ''' <summary>
    ''' Changes the quantity silently, with no XsslChanged event and without clearing Text, unlike
    ''' the Xssl setter.
    ''' </summary>
    Public Sub SetAutoSl(ByVal nSl As Decimal)
        _Xssl = nSl
    End Sub

    ''' <summary>
    ''' Parses the typed Text. Non-numeric input and values of zero or less reset the quantity to 1
    ''' and clear Text. The accepted range is above 0 up to 99999. For example, "2.5" is accepted as
    ''' 2.5, while "150000" ends up as 1. XsslChanged is raised on every path, even if the quantity
    ''' did not change.
    ''' </summary>
    Public Sub SetXssl()
        If Not IsNumeric(Text) Then
            Text = ""
            DisplayText = "数量输入错误!!!设置为原数量:1.00"
            _Xssl = 1D
            RaiseEvent XsslChanged(1D)
            Return
        End If
        If Val(Text) <= 0 Then
            Text = ""
            DisplayText = "设置为原数量:1.00"
            _Xssl = 1D
            RaiseEvent XsslChanged(1D)
            Return
        End If
        ' Anything above 99999 is first mapped to 100000 so that the next check catches it and
        ' resets the quantity to 1.
        _Xssl = If(Val(Text) > 99999, 100000D, CDec(Val(Text)))

        If _Xssl > 99999 Then
            DisplayText = "销售数量不能大于99999!!重新设置为1.00"
            _Xssl = 1D
            RaiseEvent XsslChanged(1D)
            Return
        End If
        DisplayText = "设置数量:" & _Xssl.ToString
        RaiseEvent XsslChanged(_Xssl)
    End Sub

    ''' <summary>
    ''' Raises the event even when the quantity is already 1, so listeners always refresh for a new
    ''' line.
    ''' </summary>
    Public Sub InitRow()
        _Xssl = 1D
        RaiseEvent XsslChanged(_Xssl)
    End Sub

    ''' <summary>
    ''' Clears balances and isVip, then switches member mode off through the property, which raises
    ''' VipModeChanged and updates _haveVip. InitIC_Vip clears the same amounts but sets the card
    ''' flag directly, without any event.
    ''' </summary>
    Public Sub InitVip()
        InitVIpJe()
        VipMode = False
    End Sub
    Public Sub InitIC_Vip()
        InitVIpJe()
        IC_Card_Mode = False
    End Sub

    ''' <summary>
    ''' Leaves _haveVip and _VipCash as they were; only the amount fields and isVip are reset.
    ''' </summary>
    Public Sub InitVIpJe()
        _VipAllJf = 0D
        _VipJfQ = 0D
        _VipNowJf = 0D
        _VipSycs = 0D
        _VipSycsQ = 0D
        _VipSyjeQ = 0D
        _VipSyje = 0D
        isVip = False

    End Sub

    Public _Vip_Jz_Ok As Boolean = False
    Public _IC_JZ_OK As Boolean = False
    ''' <summary>
    ''' Ordering matters here. The number is advanced before SaveLsh writes it, and the GUID is
    ''' replaced so the next transaction gets a new id. The two completion flags are cleared last.
    ''' </summary>
    Public Sub SetJzOk()
        ' Val reads the formatted number from the getter, so the stored _Lsh becomes a plain count
        ' such as "124" and is formatted again on each read.
        Lsh = (Val(Lsh) + 1).ToString
        InitVip()
        _GuidString = Guid.NewGuid.ToString
        SaveLsh()
        _Vip_Jz_Ok = False
        _IC_JZ_OK = False
    End Sub
    Public Property Text As String
        Get
            Return _Text
        End Get
        Set(ByVal value As String)
            _Text = value
        End Set
    End Property

    Public Property DisplayText As String
        Get
            Return _Displaytext
        End Get
        Set(ByVal value As String)
            _Displaytext = value
            RaiseEvent DisplayTextChanged(value, ShowMode.Ts)
        End Set
    End Property


    Dim _DebugText As String
    Public Property DebugText As String
        Get
            Return _DebugText
        End Get
        Set(ByVal value As String)
            _DebugText = value
            RaiseEvent DebugShow(value, ShowMode.Ts)
        End Set
    End Property

    ''' <summary>
    ''' Formats _Lsh through AutoBh with "0" and a width taken from LshWs.
    ''' </summary>
    Public Property Lsh As String
        Get
            ' A width that is empty, non-numeric or 6 and under becomes 6. A value outside the
            ' Short range raises OverflowException here.
            Dim Wsg As Short = CShort(Val(Para.LshWs.Value))
            If Wsg <= 6 Then
                Wsg = 6
            End If

            Return MicrocodeShared.MicrocodeStrIoClass.GetS.AutoBh(_Lsh, "0", Wsg)
        End Get
        Set(ByVal value As String)

            _Lsh = value

        End Set
    End Property
    Public Property Ny As String
        Get
            Return _Ny
        End Get
        Set(ByVal value As String)
            _Ny = value
        End Set
    End Property
    ''' <summary>
    ''' Takes the first seven characters, which is the yyyy-MM part when Ny keeps its default
    ''' layout.
    ''' </summary>
    Public ReadOnly Property NyMonth As String
        Get
            Return Mid(Ny, 1, 7)
        End Get
    End Property


    Public Property FpFirst As String
        Get
            Return _FpFirst
        End Get
        Set(ByVal value As String)
            _FpFirst = value
        End Set
    End Property

    Public Property FpNow As String
        Get
            Return _FpNow
        End Get
        Set(ByVal value As String)
            _FpNow = value
        End Set
    End Property
    Public Property FpLast As String
        Get
            Return _FpLast
        End Get
        Set(ByVal value As String)
            _FpLast = value
        End Set
    End Property

    ''' <summary>
    ''' Reads the date, number and line length, falling back to today, "1" and "32". Val normalizes
    ''' the stored values, so "12abc" becomes "12" and non-numeric text becomes "0". No events are
    ''' raised.
    ''' </summary>
    Public Sub LoadSale()
        _Ny = MicrocodeShared.MicrocodeStrIoClass.GetS.RIni(sSaleFile, "PosPara", "jzrq", Format(Date.Now, "yyyy-MM-dd"))
        _Lsh = Val(MicrocodeShared.MicrocodeStrIoClass.GetS.RIni(sSaleFile, "PosPara", "lsh", "1")).ToString
        _XpLen = Val(MicrocodeShared.MicrocodeStrIoClass.GetS.RIni(sSaleFile, "PosPara", "XpLen", "32")).ToString
    End Sub

    Public Sub SaveLsh()
        MicrocodeShared.MicrocodeStrIoClass.GetS.WIni(sSaleFile, "PosPara", "lsh", _Lsh)
    End Sub

    ''' <summary>
    ''' Writes the new date and resets the stored number to "1", then updates Ny. The in-memory _Lsh
    ''' is left as it is. If the first write throws, Ny stays unchanged and a message box is shown.
    ''' If only the second write throws, the new date is already on disk.
    ''' </summary>
    Public Sub JzOk(ByVal sNy As String)
        Try
            MicrocodeShared.MicrocodeStrIoClass.GetS.WIni(sSaleFile, "PosPara", "jzrq", sNy)
            MicrocodeShared.MicrocodeStrIoClass.GetS.WIni(sSaleFile, "PosPara", "lsh", "1")
            Ny = sNy
        Catch ex As Exception
            MsgBox("结账失败!!请重试")
        End Try
    End Sub


End Class
