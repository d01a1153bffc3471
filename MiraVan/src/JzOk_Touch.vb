''' <summary>
''' Stores a sale amount, a received amount and a payment method text, and builds two-decimal "元"
''' strings from them. Showxx copies the method and the three strings into the labels, reading the
''' fields at call time, so the properties should be set before it runs.
''' </summary>
Public Class JzOk_Touch

    Private _Xsje As Decimal = 0
    Private _Skje As Decimal = 0

    Private _Image As Bitmap = Nothing
    ''' <summary>
    ''' Payment method text that Showxx shows until Skfs is set.
    ''' </summary>
    Private _SkFs As String = "现金结账"

    Public Enum _DrawMode As Integer
        ''' <summary>
        ''' 走正常的绘图过程
        ''' </summary>
        Jz = 0
        ''' <summary>
        ''' 不显示任何信息
        ''' </summary>
        [Null]
    End Enum
    ''' <summary>
    ''' 使用的绘图模式
    ''' </summary>
    Public Drawmode As _DrawMode = _DrawMode.Null

    Public Property Skfs() As String
        Get
            Return _SkFs
        End Get
        Set(ByVal value As String)
            _SkFs = value
        End Set
    End Property
    ''' <summary>
    ''' 销售金额
    ''' </summary>
    Public Property Xsje() As Decimal
        Get
            Return _Xsje
        End Get
        Set(ByVal value As Decimal)
            _Xsje = value
        End Set
    End Property
    ''' <summary>
    ''' 获取销售金额的描述信息
    ''' </summary>
    Public Function XsjeString() As String
        ' The format "######0.00" always keeps one integer digit and two decimals, so 5 becomes
        ' "5.00".
        Return "销售:" & Format(_Xsje, "######0.00") & " 元"
    End Function
    ''' <summary>
    ''' 获取收取金额的描述信息
    ''' </summary>
    Public Function SkjeString() As String
        Return "收取:" & Format(_Skje, "######0.00") & " 元"
    End Function

    ''' <summary>
    ''' Same body as ZqjeString, so both return the same text.
    ''' </summary>
    Public Function ZqjeStringTowScreen() As String
        Dim _zqje As Decimal = _Xsje - _Skje
        Dim _str As String = ""

        If _zqje < 0 Then
            _zqje = 0 - _zqje
        End If

        _str = "找钱:" & Format(_zqje, "######0.00") & " 元"

        If _zqje = 0 Then
            _str = "付款正好不用找钱"
        End If

        Return _str
    End Function
    ''' <summary>
    ''' 获取找钱金额的描述信息
    ''' </summary>
    Public Function ZqjeString() As String
        Dim _zqje As Decimal = _Xsje - _Skje
        Dim _str As String = ""

        ' The absolute difference is shown, so sale 12.5 with 20 received gives "找钱:7.50 元", and
        ' an underpayment also shows as a positive amount.
        If _zqje < 0 Then
            _zqje = 0 - _zqje
        End If

        _str = "找钱:" & Format(_zqje, "######0.00") & " 元"

        ' An exact payment replaces the amount with the no-change message.
        If _zqje = 0 Then
            _str = "付款正好不用找钱"
        End If

        Return _str
    End Function
    ''' <summary>
    '''收取金额
    ''' </summary>
    Public Property Skje() As Decimal
        Get
            Return _Skje
        End Get
        Set(ByVal value As Decimal)
            _Skje = value
        End Set
    End Property

    ''' <summary>
    ''' Call this again after any property changes, because the labels are not updated on their own.
    ''' </summary>
    Public Sub Showxx()
        labFk.Text = Skfs
        labXsje.Text = XsjeString()
        labFkje.Text = SkjeString()
        labZqje.Text = ZqjeString()
    End Sub

End Class
