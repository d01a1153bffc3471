' Holds the per-tile state that SaleXjItem inherits: position, size, descriptive fields and
' drop-shadow settings. Each is a property over a private field, with no checks. SaleXjZk.SetXy
' writes x and y, AddItems writes Width, Height and the effect settings, and SaleXjItem reads
' position and size when it draws.
Imports XsClass
Public Class SaleXjZkBase
    Private _Index As Integer = 0
    Private _x As Integer = 0
    Private _y As Integer = 0
    ''' <summary>
    ''' Width and Height start at 0 and must be set before SaleXjItem.DrawMe creates a Bitmap of
    ''' this size.
    ''' </summary>
    Private _Width As Integer = 0
    Private _Height As Integer = 0
    Private _Image As Bitmap = Nothing
    Private _Ms As String = ""
    Private _Value As Decimal = 0

    ''' <summary>
    ''' The bitmap properties keep whatever reference they are given, including the Nothing that
    ''' SaleXjZk passes.
    ''' </summary>
    Private _SelectEffectBitmap As Bitmap = Nothing

    Private _EffectBitmap As Bitmap = Nothing
    ''' <summary>
    ''' SaleXjZk.AddItems replaces these defaults of 4 and 7 with 3 and 3.
    ''' </summary>
    Private _EffectOffSet As Int16 = 4
    Private _EffectBlur As Int16 = 7

    Public Property SelectEffectBitmap() As Bitmap
        Get
            Return _SelectEffectBitmap
        End Get
        Set(ByVal value As Bitmap)
            _SelectEffectBitmap = value
        End Set
    End Property

    Public Property EffectOffSet() As Int16
        Get
            Return _EffectOffSet
        End Get
        Set(ByVal value As Int16)
            _EffectOffSet = value
        End Set
    End Property

    Public Property EffectBlur() As Int16
        Get
            Return _EffectBlur
        End Get
        Set(ByVal value As Int16)
            _EffectBlur = value
        End Set
    End Property

    Public Property EffectBitMap() As Bitmap
        Get
            Return _EffectBitmap
        End Get
        Set(ByVal value As Bitmap)
            _EffectBitmap = value
        End Set
    End Property


    Public Property Index() As Integer
        Get
            Return _Index
        End Get
        Set(ByVal value As Integer)
            _Index = value
        End Set
    End Property

    ''' <summary>
    ''' x and y are the tile's top-left corner, in pixels, on the parent panel's canvas.
    ''' </summary>
    Public Property x() As Integer
        Get
            Return _x
        End Get
        Set(ByVal value As Integer)
            _x = value
        End Set
    End Property

    Public Property y() As Integer
        Get
            Return _y
        End Get
        Set(ByVal value As Integer)
            _y = value
        End Set
    End Property

    Public Property Width() As Integer
        Get
            Return _Width
        End Get
        Set(ByVal value As Integer)
            _Width = value
        End Set
    End Property

    Public Property Height() As Integer
        Get
            Return _Height
        End Get
        Set(ByVal value As Integer)
            _Height = value
        End Set
    End Property

    Public Property Image() As Bitmap
        Get
            Return _Image
        End Get
        Set(ByVal value As Bitmap)
            _Image = value
        End Set
    End Property

    Public Property Ms() As String
        Get
            Return _Ms
        End Get
        Set(ByVal value As String)
            _Ms = value
        End Set
    End Property

    Public Property Value() As Decimal
        Get
            Return _Value
        End Get
        Set(ByVal value As Decimal)
            _Value = value
        End Set
    End Property


End Class
