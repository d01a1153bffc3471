' Renders one points-exchange entry from a DataRow and lets the caller add or remove redemptions
' of it. The caller sets dRow, which copies the row's columns into the public fields, and then
' calls SetValue, which fills the labels and decides whether the entry is usable from special spno
' values, oIc or dSetName, and the rq date window. SetRefresh then asks D_getInfo for the
' available points and enables or disables the item. AddDh and DelDh change the row's usesl and
' usejf columns in place and raise EE_AddDh with the signed quantity and points. Clicks on the
' control or any of its labels raise MeItemClick.
Imports ICCard_APP
Public Class VipDhItemV2
    Inherits GroupTools.iGroupItem
    Public oIc As ICProperty
    Public ServerNy As String = "'"
    Public ServerTime As String = ""
    Private _dRow As DataRow = Nothing
    Private _Metype As String = ""
    Public isDateOk As Boolean = False
    Public isOk As Boolean = True
    ''' <summary>
    ''' Raised by AddDh with (1, jg) and by DelDh with (-1, -jg), so a handler can add the arguments
    ''' to running totals.
    ''' </summary>
    Public Event EE_AddDh(ByVal nsl As Decimal, ByVal nUseJf As Decimal)
    ''' <summary>
    ''' Set by SetValue when the entry's business type is unavailable, so that SetRefresh skips the
    ''' points calculation and keeps the reason text in labuse.
    ''' </summary>
    Private _meSet As Boolean = False
    Public dSetName As String = ""
    Public spno As String = ""
    Public longmc As String = ""
    Public lsj As Decimal = 0
    Public jg As Decimal = 0
    Public dssl As Decimal = 0
    Public allDh As Decimal = 0
    Public memo As String = ""

    Public useSl As Decimal = 0
    Public useJf As Decimal = 0
    Public rq As String = ""
    Public Ny1 As String = ""
    Public Ny2 As String = ""

    ''' <summary>
    ''' The returned array must have at least two items, and item 1 is read with Val as the points
    ''' available; SetRefresh and AddDh both rely on this.
    ''' </summary>
    Public Delegate Function dd_GetInfo() As String()
    Public D_getInfo As dd_GetInfo = Nothing

    Private _Uleft As Integer = 0
    Private _Uwidth As Integer = 0

    Public Event MeItemClick(ByVal oItem As VipDhItemV2)
    Private _isSelected As Boolean = False
    ''' <summary>
    ''' Selected shows red; unselected shows gray when enabled and near-black when disabled, so the
    ''' colour also reflects the current Enabled state.
    ''' </summary>
    Public Property isSelected() As Boolean
        Get
            Return _isSelected
        End Get
        Set(value As Boolean)
            _isSelected = value
            If value Then
                Me.BackColor = Color.Red
            Else
                If Me.Enabled Then
                    Me.BackColor = Color.Gray
                Else
                    Me.BackColor = Color.FromArgb(10, 10, 10)
                End If

            End If
        End Set
    End Property
    ''' <summary>
    ''' Only copies the row into fields and shows the labels; SetValue must be called afterwards to
    ''' put those fields on screen. Passing Nothing hides the labels and resets everything through
    ''' clearValue.
    ''' </summary>
    Public WriteOnly Property dRow As DataRow
        Set(value As DataRow)
            If value Is Nothing Then
                Me.labRq.Visible = False
                Me.labuse.Visible = False
                Me.labCanDhsl.Visible = False
                clearValue()

                Exit Property
            Else
                Me.BackColor = Color.FromArgb(20, 20, 20)
                Me.labRq.Visible = True
                Me.labuse.Visible = True
                Me.labCanDhsl.Visible = True

                _dRow = value
                spno = value("spno").ToString
                longmc = value("longmc").ToString
                ' Format rounds to two decimals and returns a string, which is converted back to
                ' Decimal on assignment, so a value of 12.345 is stored as 12.35.
                lsj = Format(MicrocodeShared.MicrocodeStrIoClass.GetS.CNT(value("lsj")), "########.00")
                jg = Format(MicrocodeShared.MicrocodeStrIoClass.GetS.CNT(value("jg")), "########.00")
                dssl = Format(MicrocodeShared.MicrocodeStrIoClass.GetS.CNT(value("dssl")), "########.00")
                allDh = Format(MicrocodeShared.MicrocodeStrIoClass.GetS.CNT(value("otherje2")), "########.00")
                rq = value("other2").ToString()
                Ny1 = ""
                Ny2 = ""
                ' A non-blank rq must hold two parts separated by ';' (start;end), because index 1
                ' is read unconditionally.
                If Not rq.Trim = "" Then
                    Ny1 = rq.Split(";"c)(0)
                    Ny2 = rq.Split(";"c)(1)
                End If

                memo = MicrocodeShared.MicrocodeStrIoClass.GetS.CVT(value("onlyid"))
            End If
        End Set
    End Property
    Public Sub SetTestValue()
        spno = "12345678"
        longmc = "万达电影票 iMax"
        lsj = 380
        jg = 100
        dssl = 8988
        allDh = 12556
        memo = ""
        SetValue()
    End Sub
    ''' <summary>
    ''' Resets fields, labels and layout values to the empty state and marks the entry as not usable
    ''' (isOk and isDateOk False).
    ''' </summary>
    Public Sub clearValue()
        _meSet = False
        isOk = False
        isDateOk = False

        spno = ""
        longmc = ""
        lsj = 0
        jg = 0
        dssl = 0
        allDh = 0
        memo = ""

        useSl = 0
        useJf = 0
        rq = ""
        Ny1 = ""
        Ny2 = ""

        labSpno.Text = ""
        labLongmc.Text = "(------)"
        labUseJf.Text = "(无项目设置)"
        labKc.Text = ""
        labLsj.Text = ""
        labAllDh.Text = ""
        labuse.Text = ""
        labCanDhsl.Text = ""
        labRq.Text = ""

        labKc.BackColor = Color.Black
        labuse.BackColor = Color.FromArgb(64, 64, 64)
        Me.BackColor = Color.FromArgb(10, 10, 10)
        _Uleft = 0
        _Uwidth = 0

    End Sub
    ''' <summary>
    ''' Starts from usable and then clears isOk for an unavailable business type or a server time
    ''' outside the date window.
    ''' </summary>
    Public Sub SetValue()
        isOk = True
        isDateOk = True
        labSpno.Text = spno
        labLongmc.Text = longmc
        labUseJf.Text = "所需积分:" & jg.ToString

        Me.Pp.BackColor = Color.Black
        labSpno.BackColor = Color.Black
        _meSet = False
        ' This spno value marks the points-to-stored-value entry: jg points convert to one unit,
        ' and availability comes from oIc.VipGm.vipIf_Cash when oIc is set, or from a "J" in
        ' dSetName otherwise.
        If spno = "________" Then
            labSpno.BackColor = Color.Blue
            labLongmc.Text = "转换为储值"
            Pp.BackColor = Color.Brown
            Me.labKc.Visible = False
            labSpno.Width = Pp.Width
            labSpno.TextAlign = ContentAlignment.MiddleCenter
            labSpno.Text = "积分转【现金】"
            labUseJf.Text = "每" & jg.ToString & "分转换1元"
            _Uleft = Me.labCanDhsl.Left
            _Metype = "J"
            If oIc Is Nothing Then
                If Not dSetName.Contains(_Metype) Then
                    ' labuse.Text is set after SetEnabled(False) so that it replaces the "积分不足"
                    ' text that SetEnabled writes.
                    SetEnabled(False)
                    labuse.Text = "没有储值业务"
                    _meSet = True
                    isOk = False
                End If

            Else
                If Not oIc.VipGm.vipIf_Cash Then
                    SetEnabled(False)
                    labuse.Text = "没有储值业务"
                    _meSet = True
                    isOk = False
                End If
            End If
        End If
        ' This spno value marks the points-to-usage-count entry; with oIc set it is always
        ' disabled, and without oIc it depends on an "L" in dSetName.
        If spno = "========" Then
            labSpno.BackColor = Color.DarkBlue
            labLongmc.Text = "转换为次数领用"
            labSpno.Text = "积分转【领用】"
            Pp.BackColor = Color.DarkGreen
            Me.labKc.Visible = False
            labSpno.Width = Pp.Width
            labSpno.TextAlign = ContentAlignment.MiddleCenter
            labUseJf.Text = "每" & jg.ToString & "分转换1元"
            _Metype = "L"
            If oIc Is Nothing Then


                If Not dSetName.Contains(_Metype) Then
                    SetEnabled(False)
                    labuse.Text = "没有领用业务"
                    _meSet = True
                    isOk = False
                End If
            Else
                SetEnabled(False)
                labuse.Text = "没有领用业务"
                _meSet = True
                isOk = False
            End If

        End If
        labRq.Text = "无时间限制"

        ' The window is inclusive: a server moment equal to Ny1 or Ny2 still passes, and only
        ' earlier or later moments clear isOk and isDateOk.
        If Not rq.Trim = "" Then
            Dim dt1 As DateTime = DateTime.Parse(Ny1)
            Dim dt2 As DateTime = DateTime.Parse(Ny2)
            ' ServerNy and ServerTime are joined with a space and must together parse as one
            ' date-time, otherwise Parse throws.
            Dim dt3 As DateTime = DateTime.Parse(ServerNy & " " & ServerTime)
            labRq.Text = Ny1 & vbCrLf & Ny2
            If dt3 < dt1 Or dt3 > dt2 Then
                isOk = False
                isDateOk = False
            End If
        End If



        labKc.Text = "存:" & dssl.ToString
        labLsj.Text = "价值:(" & lsj.ToString & "元)"
        labAllDh.Text = "共被兑换:" & allDh.ToString

        _Uleft = Me.labCanDhsl.Left
        _Uwidth = Me.labCanDhsl.Width
        labKc.BackColor = Color.FromArgb(64, 64, 64)
        If Not isDateOk Then
            labAllDh.Text = "(兑换时间未到)"

        End If

    End Sub
    ''' <summary>
    ''' Must run after SetValue, because it reads _meSet and jg as SetValue left them.
    ''' </summary>
    Public Sub SetRefresh()
        If _meSet Then
            Me.labuse.Visible = True
            Me.labCanDhsl.Visible = False
            Exit Sub

        End If
        If spno.Trim = "" Then
            Exit Sub

        End If
        If D_getInfo Is Nothing Then
            Me.labCanDhsl.Text = "可兑:0"
        Else
            ' A jg of zero would divide by zero below, so the count is shown as "#N" instead.
            If jg = 0 Then
                Me.labCanDhsl.Text = "可兑:#N"
                Exit Sub
            End If
            Dim re() As String = D_getInfo()

            Dim UseJf As Decimal = Val(re(1))
            Dim iCnt As Integer

            ' CType rounds to the nearest integer, with halves going to even, rather than
            ' truncating: 250 points with jg 100 gives 2.5, which shows as 2, while 350 gives 3.5,
            ' which shows as 4.
            iCnt = CType(UseJf / jg, Integer)
            Me.labCanDhsl.Text = "可兑:" & iCnt.ToString
            Me.labuse.Text = "(" & _dRow("usesl").ToString & ")" & _dRow("usejf").ToString

            ' Once the row has a usesl above zero, SetEnabled1 is used, which keeps the item
            ' enabled with both labels visible whatever the points balance.
            If MicrocodeShared.MicrocodeStrIoClass.GetS.CNT(_dRow("usesl")) <= 0 Then
                If Val(re(1)) < jg Then
                    SetEnabled(False)
                Else
                    SetEnabled(True)
                End If
            Else
                If Val(re(1)) < jg Then

                    SetEnabled1(False)
                Else
                    SetEnabled1(True)
                End If
            End If

        End If
    End Sub
    Private Sub SetEnabled1(ByVal dTrue As Boolean)
        Me.Enabled = True
        Me.labCanDhsl.Visible = True


        Me.labuse.Visible = True
    End Sub
    ''' <summary>
    ''' Disabling also replaces labuse with the insufficient-points text and hides the count label;
    ''' enabling hides labuse.
    ''' </summary>
    Private Sub SetEnabled(ByVal dTrue As Boolean)


        If dTrue Then
            Me.labuse.Visible = False
            Me.Enabled = True
            Me.labCanDhsl.Visible = True
        Else
            Me.labuse.Visible = True
            Me.labuse.Text = "积分不足"
            Me.Enabled = False
            Me.BackColor = Color.FromArgb(64, 64, 64)
            Me.labCanDhsl.BackColor = Color.Black
            Me.labCanDhsl.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Checks the points again at click time rather than trusting the last SetRefresh.
    ''' AcceptChanges commits the edit, so the row stays in the Unchanged state.
    ''' </summary>
    Public Function AddDh() As Boolean
        If Me.Enabled = False Then Return False

        Dim re() As String = D_getInfo()
        If Val(re(1)) < jg Then
            MsgBox("对不起积分不足!不能兑换!!")
            Return False
        Else
            _dRow("usesl") += 1
            _dRow("usejf") += jg
            _dRow.Table.AcceptChanges()
            RaiseEvent EE_AddDh(1, jg)
            Return True
        End If

    End Function
    ''' <summary>
    ''' Refuses to go below zero redemptions; otherwise it reverses exactly one AddDh, both in the
    ''' row and through the event.
    ''' </summary>
    Public Function DelDh() As Boolean
        If Me.Enabled = False Then Return False
        If _dRow("usesl") <= 0 Then
            Return False
        End If
        _dRow("usesl") -= 1
        _dRow("usejf") -= jg
        _dRow.Table.AcceptChanges()
        RaiseEvent EE_AddDh(-1, -jg)
        Return True
    End Function
    ''' <summary>
    ''' Every label and the control itself route their clicks here, so a click anywhere on the entry
    ''' selects it as a whole.
    ''' </summary>
    Private Sub labCanDhsl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click, Pp.Click, labLongmc.Click, labAllDh.Click, labCanDhsl.Click, labKc.Click, labLsj.Click, labRq.Click, labSpno.Click, labuse.Click, labUseJf.Click
        RaiseEvent MeItemClick(Me)
    End Sub
End Class
