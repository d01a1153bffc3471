' Holds a checkout's sale amount, amount received and payment method, and builds display strings
' from them. The change text uses the absolute difference of the two amounts. A zero difference
' gives a no-change message instead. Showxx copies the method and the three strings into labels,
' so the amounts and method must be set before it is called.
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports XsClass
Imports AccessShared


Public Class JzOk

#Region "变量"
    Private _Xsje As Decimal = 0
    Property Xsje() As Decimal
        Get
            Return _Xsje
        End Get
        Set(ByVal value As Decimal)
            _Xsje = value
        End Set

    End Property

    Function XsjeString() As String
        ' "######0.00" keeps two decimals and at least one integer digit, e.g. 12.5 gives
        ' "销售:12.50 元".
        Return "销售:" & Format(_Xsje, "######0.00") & " 元"
    End Function


    Function SkjeString() As String
        Return "收取:" & Format(_Skje, "######0.00") & " 元"
    End Function

    Function ZqjeStringTowScreen() As String
        Dim ssd As Decimal = (_Xsje - _Skje)
        Dim aa As String = ""
        If (ssd < 0) Then
            ' With a sale of 32.5 and 50 received, the difference -17.5 is negated and shown as
            ' 17.50.
            ssd = (0 - ssd)
        End If
        aa = "找钱:" & Format(ssd, "######0.00") & " 元"
        ' This test runs after the text is built, so it overwrites the formatted amount.
        If (ssd = 0) Then
            aa = "付款正好不用找钱"
        End If
        Return aa
    End Function


    ''' <summary>
    ''' Same result as ZqjeStringTowScreen; Showxx uses this one.
    ''' </summary>
    Function ZqjeString() As String
        Dim ssd As Decimal = (_Xsje - _Skje)
        Dim aa As String = ""
        If (ssd < 0) Then
            ssd = (0 - ssd)
        End If
        aa = "找钱:" & Format(ssd, "######0.00") & " 元"
        If (ssd = 0) Then
            aa = "付款正好不用找钱"
        End If
        Return aa
    End Function


    Private _Skje As Decimal = 0
    Property Skje() As Decimal
        Get
            Return _Skje
        End Get
        Set(ByVal value As Decimal)
            _Skje = value
        End Set
    End Property

    Private _Image As Bitmap = Nothing

    ''' <summary>
    ''' Stays 现金结账 until Skfs is assigned.
    ''' </summary>
    Private _SkFs As String = "现金结账"
    Property Skfs() As String
        Get
            Return _SkFs
        End Get
        Set(ByVal value As String)
            _SkFs = value
        End Set
    End Property

    ''' <summary>
    '''  Jz,商品结账 Null，无任何显示(测试用)
    ''' </summary>
    Enum _DrawMode
        Jz
        [Null]
    End Enum

    Public Drawmode As _DrawMode = _DrawMode.Null


    Sub Showxx()
        labFk.Text = Skfs
        labXsje.Text = XsjeString()
        labFkje.Text = SkjeString()
        labZqje.Text = ZqjeString()

    End Sub


#End Region

End Class
