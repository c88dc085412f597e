''' <summary>
''' Holds one error report as plain settable fields: the exception text, an optional description, a
''' severity from the nested enum and a help link. Both constructors set the description to an empty
''' string, and the help link stays Nothing until it is assigned.
''' </summary>
Public Class ErrorMessage

#Region "Private Variables"
    Private _pSeverity As eusgs_ErrorSeverity
    Private _sErrorDescription As String
    Private _sErrorException As String
    Private _sHelpContextLink As String
#End Region

#Region "Properties"
    Public Property ErrorDescription As String
        Get
            Return _sErrorDescription
        End Get
        Set(value As String)
            _sErrorDescription = value
        End Set
    End Property

    Public Property ErrorExceptionString As String
        Get
            Return _sErrorException
        End Get
        Set(value As String)
            _sErrorException = value
        End Set
    End Property

    Public Property Severity As eusgs_ErrorSeverity
        Get
            Return _pSeverity
        End Get
        Set(value As eusgs_ErrorSeverity)
            _pSeverity = value
        End Set
    End Property

    Public Property HelpContextLink As String
        Get
            Return _sHelpContextLink
        End Get
        Set(value As String)
            _sHelpContextLink = value
        End Set
    End Property
#End Region

#Region "Constructors"
    ''' <summary>
    ''' With no severity given, the message takes ApplicationException, the member that
    ''' ProjectException.ErrorSeverity pairs with LogLevel.Fatal.
    ''' </summary>
    Public Sub New(sErrorException As String)
        _sErrorDescription = ""
        _sErrorException = sErrorException
        _pSeverity = eusgs_ErrorSeverity.ApplicationException
    End Sub

    Public Sub New(sErrorException As String, pSeverity As eusgs_ErrorSeverity)
        _sErrorException = sErrorException
        _pSeverity = pSeverity
        _sErrorDescription = ""
    End Sub
#End Region

    ''' <summary>
    ''' ProjectException.ErrorSeverity maps the Warning, Error and Fatal log levels onto these three
    ''' members, in both directions.
    ''' </summary>
    Public Enum eusgs_ErrorSeverity As Integer
        ApplicationError = 0
        ApplicationWarning = 1
        ApplicationException = 2
    End Enum

End Class
