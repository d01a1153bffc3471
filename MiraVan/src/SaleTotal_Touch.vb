''' <summary>
''' Shows a touch sale summary with two labels: one gives the selected item's position over the item
''' count of oIsale, and the other gives a "小计:" subtotal built from Xsje. Setting Xsje and every
''' Paint both call ShowXsje, which refreshes both labels, so the text follows the value and the
''' current selection. Clicking the position label raises MouseClickOne with "DOWN", and clicking
''' the subtotal label raises it with "UP", each passing the control's width.
''' </summary>
Public Class SaleTotal_Touch
    Public WithEvents oIsale As GroupTools.IGroupI

#Region "事件"
    Public Event MouseClickOne(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal sMode As String)

#End Region

#Region "变量"
    Private _Xsje As Decimal = 0.0
    Private _ShowXj As String = "Y"
    Private _XjOk As Boolean = True

    Public Property XjOk() As Boolean
        Get
            Return _XjOk
        End Get
        Set(ByVal value As Boolean)
            _XjOk = value
        End Set
    End Property

    Public Property ShowXj() As String
        Get
            Return _ShowXj
        End Get
        Set(ByVal value As String)
            _ShowXj = value
        End Set
    End Property

    Public Property Xsje() As Decimal
        Get
            ' Rounds through a two-decimal string and back, so a stored 5 reads as 5.00 and the
            ' label shows "小计:5.00".
            Return CDec(Format(_Xsje, "#########0.00"))
        End Get
        Set(ByVal value As Decimal)
            _Xsje = value
            ' Refreshes the labels at once, so the text always reflects the last assigned amount.
            Me.ShowXsje(0, 0, 0, 0)
        End Set
    End Property
    Public iSpeed As Int16 = 10 '动画次数

#End Region

#Region "内部方法"

    Private Sub ShowTs()
        Dim iPos As Integer = 0
        Try
            Dim item As GroupTools.iGroupItem = oIsale.SelectItem
            If Not item Is Nothing Then
                ' Adds one to Index; with no selection iPos stays 0, giving for example "共销售:0/5".
                iPos = CInt(item.Index + 1)
            End If
            Dim sCon As String = String.Format("共销售:{0}/{1}", iPos.ToString(), oIsale.Items.Count)
            labXs.Text = sCon
        Catch ex As Exception
            ' Any failure, such as oIsale being Nothing, is logged and labXs keeps its previous
            ' text.
            UiTools.WriteError(ex, "")
        Finally


        End Try
     
    End Sub

    Public Sub ShowXsje(ByVal xAdd As Int16, ByVal yAdd As Int16, ByVal wAdd As Int16, ByVal hAdd As Int16) '价格
        Dim ss As String = "小计:" & Me.Xsje.ToString()
        ShowTs()

        ' The subtotal is blanked only when ShowXj is "Y" and XjOk is False; any other ShowXj
        ' value always shows it.
        If Me.ShowXj = "Y" Then
            If Not XjOk Then ss = ""
        End If

        labXj.Text = ss
    End Sub
    Private Sub ShowDh(ByVal iT As Int16)
        Dim hspeed As Int16 = 0
        Dim wspeed As Int16 = 0
        Dim vspeed As Int16 = 0
        Dim vwspeed As Int16 = 0

        ' Each loop runs iSpeed+1 times (11 by default): the first moves the offsets to
        ' -22/-22/+44/+44, and the second steps them back to zero.
        For i As Integer = 0 To Me.iSpeed
            hspeed = hspeed - 2
            wspeed = wspeed - 2
            vspeed = vspeed + 4
            vwspeed = vwspeed + 4
            If iT = 1 Then '总体
                ShowXsje(hspeed, wspeed, vspeed, vwspeed)
            Else ''商品
            End If

        Next

        For i As Integer = 0 To Me.iSpeed
            hspeed = hspeed + 2
            wspeed = wspeed + 2
            vspeed = vspeed - 4
            vwspeed = vwspeed - 4

            If iT = 1 Then '总体
                ShowXsje(hspeed, wspeed, vspeed, vwspeed)
            Else ''商品
            End If
        Next

        If iT = 1 Then '总体
            ShowXsje(0, 0, 0, 0)
        Else ''商品
        End If
    End Sub
#End Region

#Region "事件"
    Private Sub SaleTotal_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
    ''' <summary>
    ''' Matches the System.Timers Elapsed signature and passes 1 to take the subtotal branch of
    ''' ShowDh.
    ''' </summary>
    Private Sub ShowTimer(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs)
        Me.ShowDh(1) '价格
    End Sub

    Private Sub SaleTotal_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Me.ShowXsje(0, 0, 0, 0) '价格
    End Sub

    Private Sub labXs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles labXs.Click
        RaiseEvent MouseClickOne(0, 0, Me.Width, "DOWN")

    End Sub

    Private Sub labXj_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles labXj.Click
        RaiseEvent MouseClickOne(0, 0, Me.Width, "UP")
    End Sub

#End Region
End Class
