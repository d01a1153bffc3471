' Shows a sale position counter and a subtotal on two labels of this control. Setting Xsje stores
' the amount and calls ShowXsje, which first rewrites the position text from the group's selected
' item and item count, then the subtotal text. ShowDh repeatedly passes a grow-then-shrink offset
' sequence to ShowXsje. Clicking either label raises MouseClickOne carrying the control width and
' a direction word.
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Drawing.Drawing2D
Imports System.Timers
Imports GroupTools

Public Class SaleTotal
    ''' <summary>
    ''' Group whose selected item and item count feed the position label.
    ''' </summary>
    Public WithEvents oIsale As IGroupI
    Public Event MouseClickOne(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal sMode As String)
    Private _Xsje As Decimal = 0
    Public Property XjOk() As Boolean = True
    Public Property ShowXj() As String = "Y"
    Public Property Xsje() As Decimal
        Get
            ' Formats to two decimals and converts back on read, so a stored 3.456 reads as 3.46.
            Return Format(_Xsje, "#########0.00")
        End Get
        Set(ByVal value As Decimal)
            _Xsje = value
            ' Every assignment immediately refreshes both labels.
            ShowXsje()
        End Set
    End Property
    Public iSpeed As Short = 10
    Private Sub ShowTs()
        Dim iSel As Integer = 0
        Try
            Dim oItem As iGroupItem = oIsale.SelectItem
            If Not (oItem Is Nothing) Then
                ' Index is zero-based, hence the +1; with no selection the label reads e.g.
                ' "销售:0/5".
                iSel = oItem.Index + 1
            End If

            Dim s As String = String.Format("销售:{0}/{1}", iSel.ToString, oIsale.Items.Count)
            labXs.Text = s
        Catch ex As Exception
            WriteError(ex, "")
        Finally

        End Try
    End Sub
    Public Sub ShowXsje(Optional ByVal xAdd As Short = 0, Optional ByVal yAdd As Short = 0, Optional ByVal wAdd As Short = 0, Optional ByVal hAdd As Short = 0)
        Dim sValue As String = "小计:" & Xsje.ToString
        Try
            Call ShowTs()
            ' The subtotal is blanked only when ShowXj is "Y" and XjOk is False; any other ShowXj
            ' value always shows it.
            If ShowXj = "Y" Then
                If XjOk = False Then
                    sValue = ""
                End If
            End If
            labXj.Text = sValue
        Catch ex As Exception
            WriteError(ex, "")
        End Try
    End Sub
    Private Sub ShowDh(ByVal iT As Short)
        Dim xAdd As Short = 0
        Dim yAdd As Short = 0
        Dim wAdd As Short = 0
        Dim hAdd As Short = 0
        ' Each loop runs iSpeed+1 steps: with iSpeed 10, offsets reach -22,-22,+44,+44, and the
        ' second loop returns them to zero.
        For i = 0 To iSpeed
            xAdd = xAdd - 2
            yAdd = yAdd - 2
            wAdd = wAdd + 4
            hAdd = hAdd + 4
            If iT = 1 Then
                Call ShowXsje(xAdd, yAdd, wAdd, hAdd)
            End If

        Next
        For i = 0 To iSpeed
            xAdd = xAdd + 2
            yAdd = yAdd + 2
            wAdd = wAdd - 4
            hAdd = hAdd - 4
            If iT = 1 Then
                Call ShowXsje(xAdd, yAdd, wAdd, hAdd)
            End If
        Next
        If iT = 1 Then
            Call ShowXsje()
        End If

    End Sub



    Private Sub SaleTotal_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    Private Sub ShowTimer(ByVal sender As System.Object, ByVal e As System.Timers.ElapsedEventArgs)
        Call ShowDh(1)
    End Sub

    Private Sub SaleTotal_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

    End Sub

    Private Sub labXs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles labXs.Click
        ' The position label reports "DOWN", the subtotal label "UP", both at 0,0.
        RaiseEvent MouseClickOne(0, 0, Me.Width, "DOWN")
    End Sub

    Private Sub labXj_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles labXj.Click
        RaiseEvent MouseClickOne(0, 0, Me.Width, "UP")
    End Sub

End Class
