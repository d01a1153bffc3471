' This form collects a member card number, a phone number or an employee card id in one text box,
' stores it in _Id and closes. The MMM property picks the use: "SEEK" sets up a member lookup on a
' random background colour, and "KQ" sets up employee card reading. In member card mode, the
' prefix and suffix characters in Para (CardQxy, CardHxy) frame a card read. Text that does not
' start with the prefix is wiped, a trailing suffix closes the form at once, and GetId strips both
' characters. A System.Timers.Timer started in Load clears the box whenever no key press arrived
' during an interval, and an optional IC card dialog can supply the id during Load. Callers must
' set Para, and call LoadColor before setting MMM to "SEEK".
Imports System
Imports System.Threading
Imports ParaInfoClass
Public Class frmScanVip
    ''' <summary>
    ''' Timer interval in milliseconds. It is read only in Load, so it must be set before the form
    ''' is shown.
    ''' </summary>
    Public _CheckTime As Int16 = 50
    ''' <summary>
    ''' The result read by the caller after the form closes. Cancel leaves it empty, and a KQ read
    ''' of the wrong length also gives an empty string.
    ''' </summary>
    Public _Id As String = ""
    Public Para As ParaInfo = Nothing
    Public _MMM As String = ""
    Private Enum Enum_Mode
        CARD = 0
        TEL = 1
    End Enum
    Private _mode As Enum_Mode = Enum_Mode.CARD
    ''' <summary>
    ''' An extra cancel key compared with KeyCode alongside Escape. It is also passed on to the IC
    ''' card dialog.
    ''' </summary>
    Public _CancKey As Integer = 0
    Private _colorList As New List(Of System.Drawing.Color) '色板加载
    Private Sub textClear()
        Me.textId.Text = ""
    End Sub
    Public Property MMM() As String '界面参数设置
        Get
            Return _MMM
        End Get
        Set(ByVal value As String)
            _MMM = value
            Me.pic_Kq.Image = My.Resources.Resources.contact
            ' UCase makes the match case-insensitive, so "seek" behaves like "SEEK".
            If UCase(value) = "SEEK" Then
                Dim number As Int16 = 0
                Dim obj As New Random '产生一个Seed（随机数种子）
                ' LoadColor must run before MMM is set to "SEEK". With an empty list, Item(0)
                ' throws.
                number = obj.Next(_colorList.Count) '产生随机数
                obj = Nothing
                Me.BackColor = _colorList.Item(number)
                Me.labTitle.Text = "(会员查询)请刷卡..."
                Me.pic_Kq.Image = My.Resources.Resources.contact
            End If
            If UCase(value) = "KQ" Then
                Me.labTitle.Text = "请刷员工卡..."
                Me.labD.Visible = False
                Me.labNote.Visible = False
                Me.BackColor = Color.White
                Me.pic_Kq.Image = My.Resources.Resources.clock
            End If
        End Set
    End Property
    ''' <summary>
    ''' Setting Mode refreshes the labels and picture through setMode. Writing _mode directly, as
    ''' buttquit_Click does, skips that refresh.
    ''' </summary>
    Private Property Mode() As Enum_Mode
        Get
            Return _mode
        End Get
        Set(ByVal value As Enum_Mode)
            _mode = value
            setMode()
        End Set
    End Property
    ''' <summary>
    ''' Lets the caller tell, after the form closes, whether _Id holds a card number ("VIP") or a
    ''' phone number ("TEL").
    ''' </summary>
    Public Function GetSeekMode() As String
        Select Case _mode
            Case Enum_Mode.CARD
                Return "VIP"
            Case Enum_Mode.TEL
                Return "TEL"
            Case Else
                Return ""
        End Select
    End Function
    Private Sub setMode()
        If _mode = Enum_Mode.CARD Then
            Me.labTitle.Text = "请刷卡..."
            Me.labD.Text = "按:F9键切换到【电话】模式"
            Me.labNote.Visible = True
            Me.pic_Kq.Image = My.Resources.contact
        End If
        If _mode = Enum_Mode.TEL Then
            Me.labTitle.Text = "请输入电话号码."
            Me.labD.Text = "按:F12键切换到【刷卡】模式"
            Me.labNote.Visible = False
            Me.pic_Kq.Image = My.Resources.phone
        End If
    End Sub
    Private Sub frmScanVip_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If timer IsNot Nothing Then
            timer.Stop()
        End If
    End Sub
    Private Sub frmScanVip_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Cancel and Enter are checked before the KQ early exit, so they work in employee mode as
        ' well.
        If e.KeyCode = Keys.Escape Or e.KeyCode = _CancKey Then '退出
            buttquit_Click(Nothing, Nothing)
        End If
        If e.KeyCode = Keys.Enter Then '确认
            EnteYes()
        End If
        ' In employee mode, F9 and F12 do not switch modes.
        If Me.MMM = "KQ" Then '员工卡查找
            Exit Sub
        End If
        If e.KeyCode = Keys.F9 Then
            Me.Mode = Enum_Mode.TEL
            e.Handled = True '取消事件的默认操作
            Me.textId.Text = ""
        End If
        If e.KeyCode = Keys.F12 Then
            Me.Mode = Enum_Mode.CARD
            e.Handled = True '取消事件的默认操作
            Me.textId.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' In member card mode with a suffix configured, Enter does nothing. Such reads can only finish
    ''' through the suffix check in textId_TextChanged.
    ''' </summary>
    Private Sub EnteYes()
        If UCase(Me.MMM) = "KQ" Then
            timer.Stop()
            timer.Dispose()
            _Id = GetId()
            Me.Close()
            Exit Sub
        End If
        If Para.CardHxy.Value.Trim = "" Or Me.Mode = Enum_Mode.TEL Then
            timer.Stop()
            timer.Dispose()
            _Id = GetId()
            Me.Close()
        End If
    End Sub
    Private Function GetId() As String
        Dim ss As String
        If UCase(Me.MMM) = "KQ" Then
            ' Val returns 0 for non-numeric text, so a missing or invalid setting falls through to
            ' the default length of 9.
            Dim ws As Integer = Val(Para.kqCardWs.Value)
            If ws = -1 Then
                Return Me.textId.Text.Trim
            Else
                ' For example, a ws of 0 becomes 9, and an 8-character id "12345678" then returns
                ' "".
                ws = IIf(ws <= 0, 9, ws)
                If Me.textId.Text.Trim.Length <> ws Then Return ""
                Return Me.textId.Text.Trim
            End If
        Else
            ss = ""
            ' The untrimmed text is used here. With prefix ";" and suffix "?", the text ";123?"
            ' becomes "123?" and then "123".
            ss = textId.Text
            If Para.CardQxy.Value.Trim <> "" AndAlso ss.Length > 0 Then
                ' Mid from position 2 drops the first character. A one-character string becomes
                ' "".
                ss = Strings.Mid(ss, 2, ss.Length - 1)
            End If
            If Para.CardHxy.Value.Trim <> "" AndAlso ss.Length > 0 Then
                ss = Strings.Mid(ss, 1, ss.Length - 1)
            End If
            If ss.Trim = "" Then Return ss
            Return ss
        End If
    End Function
    '退出
    Private Sub buttquit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttquit.Click
        ' _mode is reset directly, so the next showing of this instance starts in card mode
        ' without its labels being refreshed.
        _Id = ""
        _mode = Enum_Mode.CARD
        timer.Stop()
        Me.Close()
    End Sub
    '判断首字母是否符合
    Private Function CheckFirstXy() As Boolean
        If UCase(Me.MMM) = "KQ" Then Return True
        If Me.Mode = Enum_Mode.TEL Then Return True
        If Para.CardQxy.Value.Trim = "" Then Return True
        If Me.textId.Text.Trim = "" Then Return True
        If Strings.Mid(Me.textId.Text, 1, 1) = Para.CardQxy.Value Then Return True
        Return False
    End Function
    '判断末字母是否符合
    Private Function CheckLastXy() As Boolean
        If UCase(Me.MMM) = "KQ" Then Return False
        If Me.Mode = Enum_Mode.TEL Then Return False
        If Para.CardHxy.Value.Trim = "" Then Return False
        If Me.textId.Text.Trim = "" Then Return False
        If Strings.Mid(Me.textId.Text, Me.textId.Text.Length, 1) = Para.CardHxy.Value Then Return True
        Return False
    End Function
    ''' <summary>
    ''' Set by key presses on the UI thread, then read and reset by the timer callback on another
    ''' thread.
    ''' </summary>
    Private dkey As Boolean = False
    Private Sub textId_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles textId.KeyPress
        dkey = True
    End Sub
    Private Sub textId_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles textId.TextChanged
        If CheckFirstXy() = False Then
            ' Clearing the text raises TextChanged again. On that second pass the text is empty,
            ' so CheckFirstXy returns True and the clearing stops.
            Me.textId.Text = ""
        End If
        ' A complete framed read closes the form at once, with no Enter needed.
        If CheckLastXy() Then
            _Id = GetId()
            Me.Close()
        End If
    End Sub

    Private Sub frmScanVip_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Once the suffix is present, further key presses reaching the form are marked handled.
        If CheckLastXy() Then e.Handled = True
    End Sub

    Private Sub buttYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttYes.Click
        EnteYes()
    End Sub
    Public Sub LoadColor() '色板加载
        _colorList.Add(Color.Blue)
        _colorList.Add(Color.Orange)
        _colorList.Add(Color.Green)
        _colorList.Add(Color.DarkOrange)
        _colorList.Add(Color.DarkOrchid)
        _colorList.Add(Color.OrangeRed)
        _colorList.Add(Color.Orchid)
        _colorList.Add(Color.Yellow)
        _colorList.Add(Color.SkyBlue)
        _colorList.Add(Color.LightCoral)
        _colorList.Add(Color.Brown)
        _colorList.Add(Color.SteelBlue)
        _colorList.Add(Color.DarkSeaGreen)
        _colorList.Add(Color.DarkMagenta)
        _colorList.Add(Color.SpringGreen)
        _colorList.Add(Color.Lime)
        _colorList.Add(Color.SlateGray)
        _colorList.Add(Color.RoyalBlue)
        _colorList.Add(Color.Tan)
        _colorList.Add(Color.Teal)
        _colorList.Add(Color.SeaShell)
        _colorList.Add(Color.Turquoise)
        _colorList.Add(Color.Thistle)
        _colorList.Add(Color.AliceBlue)
        _colorList.Add(Color.Sienna)
        _colorList.Add(Color.Honeydew)
    End Sub
    Public Sub New()

        ' 此调用对于 Windows 窗体设计器是必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。

    End Sub
    Private Sub frmScanVip_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        timer = New System.Timers.Timer
        timer.Interval = _CheckTime
        ' RemoveHandler before AddHandler leaves exactly one subscription of speed on the new
        ' timer.
        RemoveHandler timer.Elapsed, AddressOf speed
        AddHandler timer.Elapsed, AddressOf speed
        timer.Stop()
        StartCheckScan()
    End Sub
    Private Sub StartCheckScan()
        If UCase(Me.MMM) = "KQ" Then
            ' The timer starts only when the matching scan-mode flag is set. Otherwise typed text
            ' is never auto-cleared.
            If Para.kqScanMode.Value Then timer.Start()
        Else
            If Para.vipScanMode.Value Then timer.Start()
            ' The IC dialog is modal and opens during Load. A successful read is accepted at
            ' once.
            If Para.isTrue(Para.ICVipId.Value) Then
                Dim IC As New ICCard_APP.ICProperty
                '开始扫描IC卡
                If GetICVipId(IC) Then
                    timer.Stop()
                    timer.Dispose()
                    _Id = IC.vipInfo.vipId.Trim
                    Me.Close()
                End If
            End If
        End If
    End Sub
    Private Function checkICCard_StateOk(ByVal oIc As ICCard_APP.ICProperty) As String
        ' Passed to the IC dialog as its state check callback, and it accepts every card.
        Return "OK"
    End Function
    '检查IC卡里是否存在会员卡
    Private Function GetICVipId(ByVal oIc As ICCard_APP.ICProperty) As Boolean
        ' The modal dialog fills oIc through TempIC_Property. The function returns True only when
        ' the dialog returns OK. Exceptions are logged and treated as a failed read, and the
        ' dialog is disposed in every case.
        Dim frm As New ICCard_APP.frmScanICCard(AddressOf checkICCard_StateOk)
        Try
            frm.ICType = System.Enum.Parse(GetType(ICCard_APP.E_ICType), Para.ICCardType.Value)
            frm._CancKey = _CancKey
            frm.IC_Work_Type = ICCard_APP.frmScanICCard.E_ICWorkType.Read_Vip_Id_Info
            frm.ICMaker.TempIC_Property = oIc
            frm.sPassword = Para.ICCardPassword.Value
            ' For example, a port setting of "com3" becomes "COM3", then "3", then 3.
            frm.nPort = Val(Replace(UCase(Para.ICCardPort.Value), "COM", ""))
            frm.CompanyID = Para.ICCardQyId.Value
            frm.ShowDialog()
            If Not frm.DialogResult = Windows.Forms.DialogResult.OK Then
                Return False
            End If
            oIc.is_Sub_OK = True
            Return True
        Catch ex As Exception
            UiTools.WriteError(ex, "")
            Return False
        Finally
            If frm IsNot Nothing Then
                frm.Dispose()
            End If
        End Try
    End Function
    Dim timer As System.Timers.Timer
    ''' <summary>
    ''' No SynchronizingObject is set, so this runs off the UI thread. The timer is stopped while
    ''' the callback runs so that ticks do not overlap, and in TEL mode the callback returns before
    ''' stopping it.
    ''' </summary>
    Private Sub speed(ByVal send As Object, ByVal e As System.Timers.ElapsedEventArgs)
        If Mode = Enum_Mode.TEL Then Exit Sub
        timer.Stop()
        '假如录入框不是KEYPRESS模式则清空
        If dkey = False Then
            ' Invoke marshals the clearing onto the UI thread. Any exception, such as one raised
            ' while the form is closing, is swallowed so the timer keeps going.
            If Me.d_textClear IsNot Nothing Then
                Try
                    Me.Invoke(Me.d_textClear)
                Catch ex As Exception
                End Try
            End If
        Else
            dkey = False
        End If
        timer.Start()
    End Sub
    Public Delegate Sub DD_textClear()
    ''' <summary>
    ''' The delegate that speed hands to Invoke to clear the text box on the UI thread.
    ''' </summary>
    Public d_textClear As New DD_textClear(AddressOf textClear) '委托．清空录入框

    Private Sub frmScanVip_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LocationChanged
    End Sub
End Class
