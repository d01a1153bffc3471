''' <summary>
''' 属性表对象
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public Class SkyCodeInfo
    ''' <summary>
    ''' Edit state, per its remark add or update; it starts empty, and the parameterless constructor
    ''' keeps it that way.
    ''' </summary>
    Private _skyState As String = ""  '状态sword  add,update
    Private _Sc As String   '市场
    Private _Skj As String
    Private _SkyId As String
    Private _Skymc As String
    Private _Password As String
    Private _ChgDate As String
    Private _SkyPic As Image
    Private _Ms As String

    Public Property skyState() As String
        Get
            Return _skyState
        End Get
        Set(ByVal value As String)
            _skyState = value
        End Set
    End Property

    ''' <summary>
    ''' Sc, Skj, ChgDate, SkyPic and Ms have no setters, so within this class only the
    ''' eight-argument constructor assigns them.
    ''' </summary>
    Public ReadOnly Property Sc() As String
        Get
            Return _Sc
        End Get
    End Property
    Public ReadOnly Property Skj() As String
        Get
            Return _Skj
        End Get
    End Property
    Public Property SkyId() As String
        Get
            Return _SkyId
        End Get
        Set(ByVal value As String)
            _SkyId = value
        End Set
    End Property
    Public Property Skymc() As String
        Get
            Return _Skymc
        End Get
        Set(ByVal value As String)
            _Skymc = value
        End Set
    End Property
    Public Property Password() As String
        Get
            Return _Password
        End Get
        Set(ByVal value As String)
            _Password = value
        End Set
    End Property
    Public ReadOnly Property ChgDate() As String
        Get
            Return _ChgDate
        End Get
    End Property
    ''' <summary>
    ''' Neither constructor assigns _SkyPic, so through them this returns Nothing.
    ''' </summary>
    Public ReadOnly Property SkyPic() As Image
        Get
            Return _SkyPic
        End Get
    End Property
    Public ReadOnly Property Ms() As String
        Get
            Return _Ms
        End Get
    End Property
    ''' <summary>
    ''' Each argument is copied into its field; sSkyState comes last, after sMs, not first like its
    ''' field.
    ''' </summary>
    Public Sub New(ByVal sSc As String, _
                   ByVal sSkj As String, _
                   ByVal sSkyId As String, _
                   ByVal sSkyMc As String, _
                   ByVal sPassword As String, _
                   ByVal sChgDate As String, _
                   ByVal sMs As String, _
                   ByVal sSkyState As String)
        _Sc = sSc
        _Skj = sSkj
        _SkyId = sSkyId
        _Skymc = sSkyMc
        _Password = sPassword
        _ChgDate = sChgDate
        _Ms = sMs
        _skyState = sSkyState
    End Sub
    ''' <summary>
    ''' Leaves every field except _skyState as Nothing, so every read-only property returns Nothing.
    ''' </summary>
    Public Sub New()
    End Sub
End Class
