''' <summary>
''' Pairs an arbitrary key object with a value object and a Guid, so the pair can sit in a list and
''' display as its key. The Guid is read-only and is set only by the three-argument constructor.
''' </summary>
Public Class KeyValuePair
    Private ReadOnly _pGUID As Guid
    Private _pKey As Object = Nothing
    Private _pValue As Object = Nothing

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(pKey As Object, pValue As Object)
        _pKey = pKey
        _pValue = pValue
    End Sub

    Public Sub New(pKey As Object, pValue As Object, pGUID As Guid)
        _pKey = pKey
        _pValue = pValue
        _pGUID = pGUID
    End Sub


    Public Property Key() As Object
        Get
            Return _pKey
        End Get
        Set(Value As Object)
            _pKey = Value
        End Set
    End Property

    Public Property Value() As Object
        Get
            Return _pValue
        End Get
        Set(Value As Object)
            _pValue = Value
        End Set
    End Property

    Public ReadOnly Property GUID() As Guid
        Get
            Return _pGUID
        End Get
    End Property


    ''' <summary>
    ''' Needs a non-Nothing key, because it calls Key.ToString directly.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Key.ToString
    End Function
End Class
