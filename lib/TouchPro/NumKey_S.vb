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

    Public Event CrEnter(ByVal sKeyString As String)
    Public Event AfterPress(ByVal sKeyString As String)

    ''' <summary>Display/target; a control that has no parent yet is placed at the top of the pad.</summary>
    Public Property ObjMe As Object
        Get
            Return _ObjMe
        End Get
        Set(ByVal value As Object)
            _ObjMe = value
            Dim oControl As Control = TryCast(value, Control)
            If oControl IsNot Nothing AndAlso oControl.Parent Is Nothing Then Controls.Add(oControl)
        End Set
    End Property

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        If _Keys IsNot Nothing Then Exit Sub
        Dim oDisp As Control = TryCast(_ObjMe, Control)
        Dim nTop As Integer = If(oDisp IsNot Nothing AndAlso oDisp.Parent Is Me, oDisp.Bottom, 0)
        _Keys = KeyPad.Build(Me, {"7 8 9 清", "4 5 6 Esc", "1 2 3 Cr", "0 . Enter Enter"}, nTop,
                             If(theme = E_theme.theme1, Color.DarkGreen, Color.Black))
        For Each oKey As MicroLabel In _Keys
            AddHandler oKey.MouseUpOver, AddressOf KeyPress_
        Next
    End Sub

    Private Sub KeyPress_(ByVal oItem As MicroLabel)
        Dim oTarget As Control
        RaiseEvent CrEnter(oItem.Text)
        If IsSendKey Then
            oTarget = KeyPad.Focused(Me)
            If oTarget IsNot Nothing Then KeyPad.SendCaption(oTarget, oItem.Text)
        End If
        RaiseEvent AfterPress(oItem.Text)
    End Sub
End Class
