Option Strict On
Option Explicit On

Imports System.Runtime.InteropServices
''' <summary>
''' Carries a title and description instead of a base message; Message, InnerException and the
''' severity are all served from this class's own fields.
''' </summary>
Public Class ProjectException
    Inherits ApplicationException
    ''' <summary>
    ''' Nothing in this class sets these flags. They stay False until a caller marks the exception
    ''' as shown or logged.
    ''' </summary>
    Private _bAlerted As Boolean = False
    Private _bIsLogged As Boolean = False
    Private _pException_Inner As Exception = Nothing
    ''' <summary>
    ''' Without a level argument, an exception counts as an error.
    ''' </summary>
    Private _pLogLevel_Exception As LogLevel = LogLevel.Error
    'contains text unique for title and description, message is shared
    Private _sDescription As String = ""
    Private _sTitle As String = ""

    ''' <summary>
    ''' Combines both texts. For example, title "Load failed" and description "file missing" give
    ''' "Load failed (file missing)". The base message is never set, so this is the only message
    ''' text.
    ''' </summary>
    Public Overloads Overrides ReadOnly Property Message As String
        Get
            Return String.Format("{0} ({1})", Title, Description)
        End Get
    End Property


    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(logLevel As LogLevel)
        Me.New()
        _pLogLevel_Exception = logLevel
    End Sub

    ''' <summary>
    ''' Initialize a new instance of ProjectException with a primary and secondary context
    ''' </summary>
    ''' <param name="logLevel">LogLevel Enumeration of Error Warning Fatal</param>
    ''' <param name="sErrorTitle">A brief text to convey the error in a title manner</param>
    ''' <param name="sErrorDescription">A thorough description of the error </param>
    ''' <param name="innerException">a reference of a System Exception object to further narrow the error context this was created for other errors</param>
    Public Sub New(logLevel As LogLevel, sErrorTitle As String, sErrorDescription As String, Optional innerException As Exception = Nothing)
        MyBase.New(Nothing, innerException)
        _pLogLevel_Exception = logLevel
        _sTitle = sErrorTitle
        _sDescription = sErrorDescription
        If innerException IsNot Nothing Then _pException_Inner = innerException
    End Sub

    ''' <summary>
    ''' Gets or sets whether the exception has been alerted to user (MessageBox, Alert Control)
    ''' </summary>
    Public Property Alerted() As Boolean
        Get
            Return _bAlerted
        End Get
        Set(Value As Boolean)
            _bAlerted = Value
        End Set
    End Property

    Public Property IsLogged() As Boolean
        Get
            Return _bIsLogged
        End Get
        Set(Value As Boolean)
            _bIsLogged = Value
        End Set
    End Property

    Public Shadows Property Description() As String
        Get
            Return _sDescription
        End Get
        Set(Value As String)
            _sDescription = Value
        End Set
    End Property

    ''' <summary>
    ''' Maps levels both ways: Warning to ApplicationWarning, Error to ApplicationError, Fatal to
    ''' ApplicationException. Any other level reads as ApplicationError, and setting an unlisted
    ''' severity leaves the level unchanged.
    ''' </summary>
    Public Shadows Property ErrorSeverity() As ErrorMessage.eusgs_ErrorSeverity
        Get
            Dim pErrorSeverity As ErrorMessage.eusgs_ErrorSeverity = ErrorMessage.eusgs_ErrorSeverity.ApplicationError
            Select Case _pLogLevel_Exception
                Case LogLevel.Warning
                    pErrorSeverity = ErrorMessage.eusgs_ErrorSeverity.ApplicationWarning
                Case LogLevel.Error
                    pErrorSeverity = ErrorMessage.eusgs_ErrorSeverity.ApplicationError
                Case LogLevel.Fatal
                    pErrorSeverity = ErrorMessage.eusgs_ErrorSeverity.ApplicationException
            End Select
            Return pErrorSeverity
        End Get
        Set(value As ErrorMessage.eusgs_ErrorSeverity)
            Select Case value
                Case ErrorMessage.eusgs_ErrorSeverity.ApplicationWarning
                    _pLogLevel_Exception = LogLevel.Warning
                Case ErrorMessage.eusgs_ErrorSeverity.ApplicationError
                    _pLogLevel_Exception = LogLevel.Error
                Case ErrorMessage.eusgs_ErrorSeverity.ApplicationException
                    _pLogLevel_Exception = LogLevel.Fatal
            End Select
        End Set
    End Property

    Public Property LogLevel() As LogLevel
        Get
            Return _pLogLevel_Exception
        End Get
        Set(value As LogLevel)
            _pLogLevel_Exception = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets an error title which is the equivalent of a message for a shared message inflected by multiple exceptions
    ''' </summary>
    Public Property Title As String
        Get
            Return _sTitle
        End Get
        Set(value As String)
            _sTitle = value
        End Set
    End Property

    ''' <summary>
    ''' Shadows rather than overrides, so code holding this object as Exception reads the base
    ''' property. That property holds the inner exception passed to the constructor.
    ''' </summary>
    Public Shadows Property InnerException As Exception
        Get
            Return _pException_Inner
        End Get
        Set(value As Exception)
            _pException_Inner = value
        End Set
    End Property

End Class
