' A sale-subtotal list item built on GroupTools.iGroupItem. Its labels show the sale amount, any
' discount, and a loyalty-points hint. MakeJsJf loads the accumulated spend (_Jfje) and points
' (_Jfds), either from "amount:points" strings or from an ICProperty. MakeJsJf does not redraw, so
' ShowXx and ShowJfTs read whatever values were loaded last. Item mouse events from the base class
' are re-raised as ClickItem and DbClickItem.
Imports ICCard_App

Public Class SaleXj : Inherits GroupTools.iGroupItem
    '定义一个鼠标点击事件
    Public Event ClickItem(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

    '定义一个双击鼠标事件
    Public Event DbClickItem(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

    Dim _Xsje As Decimal = 0
    '定义一个通用的积分提示函数
    Public Sub ShowJfTs(ByVal sMode As String, ByVal nJe As Decimal, ByVal nJf As Decimal)
        ' Hiding the label first means every early exit below leaves no hint showing.
        labJfTs.Visible = False
        If nJe = 0 Or nJf = 0 Then Exit Sub '除0错误		

        ' When the accumulated amount equals one unit, or its unit count equals the current
        ' points, no hint is shown.
        If _Jfje / nJe = 1 Then
            Return
        End If

        If _Jfje / nJe = _Jfds Then
            Return
        End If

        Dim nJf1 As Decimal
        Dim nJe1 As Decimal

        nJf1 = nJf + _Jfds
        ' Example: nJe=10, nJf=1, _Jfje=25, _Jfds=2. Then nJf1=3 and nJe1=3*10/1-25=5, so the hint
        ' reads "spend 5.00 more to earn 3.00 points".
        nJe1 = ((nJf + _Jfds) * nJe / nJf) - _Jfje

        If nJe1 <= 0 Then Exit Sub
        Dim sMode1 As String = ""

        If UCase(sMode) = "ICVIP" Then
            sMode1 = "IC"
        Else
            sMode1 = "VIP"
        End If

        labJfTs.Text = sMode1 & " 您再消费" & Format(nJe1, "######0.00") & "元,就可以积" & Format(nJf1, "######0.00") & "分了"
        labJfTs.Visible = True
    End Sub
    Dim _Jfje As Decimal = 0
    Dim _Jfds As Decimal = 0

    Public Property Jfje() As Decimal
        Get
            Return _Jfje
        End Get
        Set(ByVal value As Decimal)
            _Jfje = value
        End Set
    End Property

    Public Property Jfds() As Decimal
        Get
            Return _Jfds
        End Get
        Set(ByVal value As Decimal)
            _Jfds = value
        End Set
    End Property

    Public Sub MakeJsJf(ByVal aList As List(Of String))
		Dim saList() As String
		Dim sJe As String
		Dim sJf As String
		Dim sLine As String

        If aList Is Nothing Then
            _Jfje = 0
            _Jfds = 0
        Else
            ' Each entry must contain a colon. Val converts each side, and the results are added
            ' to the current totals rather than replacing them.
            For Each sLine In aList
				
				saList = sLine.Split(":")
				sJe = saList(0)
				sJf = saList(1)
				
                _Jfje += Val(sJe)
                _Jfds += Val(sJf)

            Next
        End If
    End Sub
    ''' <summary>
    ''' 根据控件类计算积分
    ''' </summary>
    Public Sub MakeJsJf(ByVal oIC As ICProperty)
        If oIC Is Nothing Then
            _Jfje = 0
            _Jfds = 0
        Else
            _Jfje = oIC.JfXfJe
            _Jfds = oIC.JfDs
        End If
    End Sub

    '定义现金金额，计算小计的时候需要用到
    Dim _Zkje As Decimal = 0
    Public Property XsJe() As Decimal
        Get
            ' Rounds through a string, to four places for the amount here and to two places for
            ' the discount.
            Return CDec(Format(_Xsje, "######0.0000"))
        End Get
        Set(ByVal value As Decimal)
            _Xsje = value
            ShowXx()
        End Set
    End Property

    '定义折扣金额，计算小计的时候需要用到
    Public Property Zkje() As Decimal
        Get
            Return CDec(Format(_Zkje, "######0.00"))
        End Get
        Set(ByVal value As Decimal)
            _Zkje = value
            ShowXx()

        End Set
    End Property

    Public Sub ShowXx()
        If _Zkje = 0 Then
            labXj.Text = "小计: " & XsJe.ToString & " 元"
        Else
            ' The discount is shown negated, so Zkje=5 displays as "优惠:-5".
            labXj.Text = "(优惠:" & (0 - Zkje).ToString & "元后) 应收款: " & XsJe.ToString & " 元"
        End If
        ' The points suffix only appears when points are nonzero.
        If _Jfds <> 0 Then
            labXj.Text &= String.Format("[积分:{0}]", _Jfds.ToString)
        End If


    End Sub

    ''' <summary>
    ''' The base event's index argument is dropped when the event is re-raised.
    ''' </summary>
    Private Sub SaleXj_ItemClick(ByVal sender As Object, ByVal index As Integer, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.ItemClick
        RaiseEvent ClickItem(sender, e)
    End Sub

    Private Sub SaleXj_ItemDoubleClick(ByVal sender As Object, ByVal index As Integer, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.ItemDoubleClick
        RaiseEvent DbClickItem(sender, e)
    End Sub

End Class
