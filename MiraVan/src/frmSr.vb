''' <summary>
''' Input prompt: the caller sets _show, _isPassword and _isNumeric, calls setValue, then reads
''' _Value and _Canc once the form closes. Enter or labOk go through SrOk, which checks numeric
''' input before storing the text. Escape, _canckey or Label3 go through CancSr, which restores the
''' cancel marker.
''' </summary>
Public Class frmSr
    Public _show As String = ""
    Public _canckey As Integer = 0
    Public _Canc As Boolean = False
    ''' <summary>
    ''' Marker meaning no input was accepted; it stays here until SrOk succeeds.
    ''' </summary>
    Public _Value As String = "@_CANC_@"
    Public _isPassword As Boolean = False
    Public _isNumeric As Boolean = False

    ''' <summary>
    ''' Call before each showing, because the same instance would otherwise keep the text and result
    ''' from its previous use.
    ''' </summary>
    Sub setValue()
        Me.labMS.Text = Me._show
        Me.textValue.Text = ""
        Me._Value = "@_CANC_@"
        Me._Canc = False
        If Me._isPassword Then
            Me.textValue.PasswordChar = "*"
        Else
            Me.textValue.PasswordChar = ""
        End If
    End Sub
    Sub SrOk()
        ' _Value is only set once the text is accepted, so closing the form later without CancSr
        ' still returns the cancel marker. Empty text also fails IsNumeric.
        If Me._isNumeric AndAlso Not (IsNumeric(Me.textValue.Text)) Then
            MsgBox("请输入有效的数字!!")
            Me.textValue.Focus()
            Me.textValue.SelectAll()
            Exit Sub
        End If
        _Value = Me.textValue.Text
        Me._Canc = False
        Me.Close()
    End Sub
    Sub CancSr()
        Me._Value = "@_CANC_@"
        Me._Canc = True
        Me.Close()
    End Sub

    Private Sub textValue_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles textValue.KeyDown
        ' _canckey is compared with KeyCode, so it holds a Keys value that cancels as Escape does.
        If e.KeyCode = Keys.Escape Or e.KeyCode = Me._canckey Then
            CancSr()
        End If
        If e.KeyCode = Keys.Enter Then
            SrOk()
        End If
    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
        CancSr()
    End Sub

    Private Sub labOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles labOk.Click
        SrOk()
    End Sub

    Private Sub frmSr_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.NumKey1.ObjMe = Me.textValue
    End Sub
End Class
