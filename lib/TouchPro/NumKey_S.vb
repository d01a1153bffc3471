''' <summary>
''' Small keypad of the quick panel. The control in ObjMe is shown at its top as the display; the
''' keys below it (0-9, '.', 清, Esc, Cr, Enter) raise CrEnter with the key caption, then, while
''' IsSendKey is True, type the key into the focused control of the window, then raise AfterPress.
''' </summary>
Public Class NumKey_S
    Inherits UserControl

    Public Enum E_theme
        theme0
        theme1
    End Enum

    Private _ObjMe As Object
    Private _Keys As List(Of MicroLabel)

    Public Property theme As E_theme
    Public Property IsSendKey As Boolean

    Public Event CrEnter(sKeyString As String)
    Public Event AfterPress(sKeyString As String)

    ''' <summary>Display/target; a control that has no parent yet is placed at the top of the pad.</summary>
    Public Property ObjMe As Object
        Get
            Return _ObjMe
        End Get
        Set(value As Object)
            _ObjMe = value
            Dim c = TryCast(value, Control)
            If c IsNot Nothing AndAlso c.Parent Is Nothing Then Controls.Add(c)
        End Set
    End Property

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        If _Keys IsNot Nothing Then Exit Sub
        Dim disp = TryCast(_ObjMe, Control)
        Dim top = If(disp IsNot Nothing AndAlso disp.Parent Is Me, disp.Bottom, 0)
        _Keys = KeyPad.Build(Me, {"7 8 9 清", "4 5 6 Esc", "1 2 3 Cr", "0 . Enter Enter"}, top,
                             If(theme = E_theme.theme1, Color.DarkGreen, Color.Black))
        For Each k In _Keys
            AddHandler k.MouseUpOver, AddressOf KeyPress_
        Next
    End Sub

    Private Sub KeyPress_(oItem As MicroLabel)
        RaiseEvent CrEnter(oItem.Text)
        If IsSendKey Then
            Dim target = KeyPad.Focused(Me)
            If target IsNot Nothing Then KeyPad.SendCaption(target, oItem.Text)
        End If
        RaiseEvent AfterPress(oItem.Text)
    End Sub
End Class
