Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Xml
Imports log4net
Imports log4net.Appender
Imports log4net.Core
Imports log4net.Layout
Imports log4net.Repository
Imports log4net.Repository.Hierarchy

''' <summary>
''' Shared helpers that set up log4net appenders, change log levels, turn exception chains into text
''' and show error dialogs.
''' </summary>
Public Class SessionHandler

#Region "Class Member Variables"

  ''' <summary>
  ''' Used when no log file name is given; it also sets the appender names, e.g. "NhdUtilities
  ''' Rolling Log".
  ''' </summary>
  Private Const _sDEFAULTLOGNAME As String = "NhdUtilities.log"
  Private Shared _FilePath_Log As String
  ''' <summary>
  ''' Set only by GetLogger; it is never reset, including by CloseSession.
  ''' </summary>
  Private Shared _bLog4NetConfigured As Boolean = False

#End Region

#Region "Properties"

  Public Shared ReadOnly Property Log4NetConfigured As Boolean
    Get
      Return _bLog4NetConfigured
    End Get
  End Property

  Public Shared Property FilePath_Log As String
    Get
      Return _FilePath_Log
    End Get
    Set(value As String)
      _FilePath_Log = value
    End Set
  End Property

#End Region

  ''' <summary>
  ''' Closes every appender on the logger, then detaches them. The logger writes nowhere until
  ''' GetLogger adds appenders again. pLog must not be Nothing and must wrap a log4net Logger, or
  ''' the cast throws.
  ''' </summary>
  Public Shared Sub CloseSession(pLog As ILog)
    'get the underlying ILogger instance on our ILog instance
    Dim hLogger As Logger = DirectCast(pLog.Logger, Logger)
    ' GetLogger puts the session's appenders on Root: close those then.
    If hLogger.Appenders.Count = 0 Then hLogger = hLogger.Hierarchy.Root

    'get all Appenders attached to this ILogger/Logger
    Dim enumAppender As log4net.Appender.AppenderCollection.IAppenderCollectionEnumerator = hLogger.Appenders.GetEnumerator()

    'iterate each Appender...
    Do While enumAppender.MoveNext()
      'attempt to explicitly close the underlying Appenders to release 
      'any locks that might be held on external resources (such as the file 
      'system if using a RollingFileAppender) 
      enumAppender.Current.Close()
    Loop

    ' Detaching comes after closing so each appender first releases its file lock.
    hLogger.RemoveAllAppenders()
  End Sub

  ''' <summary>
  ''' Does nothing when pLog is Nothing or debug output is off.
  ''' </summary>
  Public Shared Sub [Debug](sMessage As String, pLog As ILog)
    If pLog Is Nothing Then Exit Sub
    If pLog.IsDebugEnabled Then pLog.Debug(sMessage)
  End Sub

  ''' <summary>
  ''' Reads a log4net XML file and returns the folder three levels above the file of the appender
  ''' "RollingLogFileAppender". For example, "C:\A\B\NHD Update Log\NHD Update Log.txt" gives
  ''' "C:\A".
  ''' </summary>
  Public Shared Function ExtractLogRepositoryPath(sConfigFilePath As String, sDefaultRepositoryPath As String) As String
    Dim sReturnPath As String = String.Empty
    Dim pStartElement As XmlNode
    Dim pXMLDoc As Xml.XmlDocument = Nothing
    Dim pXMLNode As Xml.XmlNode
    Dim pXMLNodeList As XmlNodeList
    Try
      pXMLDoc = New Xml.XmlDocument
      pXMLDoc.Load(sConfigFilePath)
      pXMLNodeList = pXMLDoc.GetElementsByTagName("appender")
      If Not pXMLNodeList Is Nothing Then
        If pXMLNodeList.Count > 0 Then
          For Each pXMLNode In pXMLNodeList
            ' An appender element without a name or type attribute throws here. The error ends in
            ' the Catch and comes back as a Fatal ProjectException.
            Dim sName As String = pXMLNode.Attributes("name").Value
            Dim sType As String = pXMLNode.Attributes("type").Value

            If sName.Equals("RollingLogFileAppender") AndAlso sType.Equals("log4net.Appender.RollingFileAppender") Then
              pStartElement = pXMLNode.SelectSingleNode("./file")
              If Not pStartElement Is Nothing Then
                sReturnPath = pStartElement.Attributes("value").Value
                ' The first matching appender that has a file child wins.
                Exit For
              End If
            End If
          Next pXMLNode
        End If
      End If

      'Get last resort default value.
      If String.IsNullOrEmpty(sReturnPath) Then sReturnPath = sDefaultRepositoryPath

      'Convert from filepath to directory path of referenced folder.
      sReturnPath = Path.GetDirectoryName(Path.GetDirectoryName(Path.GetDirectoryName(sReturnPath)))
    Catch ex As Exception
      Throw New ProjectException(LogLevel.Fatal, _
                                  "Configuration Status Error", _
                                  "Unable to extract correctly formatted path to the NHD Update log file from the application folder Log4Net XML file.  The referenced path must at least be two levels deep and should include the local path '..\NHD Update Log\NHD Update Log.txt'.", _
                                  ex)
    Finally
      If Not pXMLDoc Is Nothing Then COMHelper.DisposeObject(pXMLDoc)
    End Try
    Return sReturnPath
  End Function

  ''' <summary>
  ''' Returns a log for pType and sets pLevel on Root, where the session's appenders sit, and on the
  ''' whole default repository. The threshold affects every logger in that repository.
  ''' </summary>
  Public Shared Function GetLogger(pType As Type, _
                                   pLevel As log4net.Core.Level, _
                                   Optional sFileName_Log As String = "") As ILog

    Dim vbLog As ILog
    Dim vbHierarchy As Hierarchy
    Dim vbLogger As Logger

    'This sets the threshold of appenders and repositories and hierarchies
    vbHierarchy = LogManager.GetRepository
    ' Matches an existing logger by the type's full name.
    vbLogger = vbHierarchy.GetCurrentLoggers.FirstOrDefault(Function(x) x.Name.Equals(pType.ToString))

    If vbLogger Is Nothing Then
      vbLog = LogManager.GetLogger(pType)
    Else
      vbLog = New LogImpl(vbLogger)
    End If
    ' The session's appenders sit on Root, so every logger that passes events up to Root shares them.
    vbLogger = vbHierarchy.Root

    ' A file name other than the open session's starts a new session: the earlier file is closed.
    ' An empty name joins the open session.
    If Not String.IsNullOrEmpty(sFileName_Log) AndAlso vbLogger.GetAppender(GetRollingFileAppenderName(sFileName_Log)) Is Nothing Then CloseSession(vbLog)
    If vbLogger.Appenders Is Nothing OrElse vbLogger.Appenders.Count.Equals(0) Then
      Dim sAppender As String = GetRollingFileAppenderName(sFileName_Log)

      If vbLogger.GetAppender(sAppender) Is Nothing Then
        Dim vbRollingLogFileAppender As RollingFileAppender = InitRollingFileAppender(sFileName_Log)
        vbLogger.AddAppender(vbRollingLogFileAppender)
      End If

      sAppender = GetMemoryAppenderName(sFileName_Log)
      If vbLogger.GetAppender(sAppender) Is Nothing Then
        Dim vbMemoryAppender As MemoryAppender = InitMemoryAppender(sFileName_Log)
        vbLogger.AddAppender(vbMemoryAppender)
      End If
    End If

    vbLogger.Repository.Configured = True
    ' Raising this threshold silences all loggers in the repository, not only this one.
    vbHierarchy.Threshold = pLevel
    vbLogger.Level = pLevel

    vbHierarchy.Configured = True
    _bLog4NetConfigured = True
    Return vbLog
  End Function

  ''' <summary>
  ''' Returns the folder of the executing assembly with its trailing backslash. For example,
  ''' "C:\Tools\NhdUtil.dll" (20 chars) minus "NhdUtil.dll" (11) keeps 9 chars: "C:\Tools\".
  ''' </summary>
  Public Shared Function GetSystemReflectionLocation() As String
    Dim sLocation As String = System.Reflection.Assembly.GetExecutingAssembly.Location
    Dim sNames() As String = Split(sLocation, "\")
    Dim iPosition As Integer = sNames.Length
    iPosition = sNames(iPosition - 1).Length
    iPosition = sLocation.Length - iPosition
    GetSystemReflectionLocation = Left(sLocation, iPosition)
  End Function

  Public Shared Sub Log(sTitle As String, _
                        sMessage As String, _
                        pLogLevel As LogLevel, _
                        Optional pLog As ILog = Nothing, _
                        Optional e As System.Exception = Nothing)
    ' GetMessage never returns an empty string, so this overload always reaches the level checks.
    Call Log(GetMessage(sTitle, sMessage), pLogLevel, pLog, e)
  End Sub

  Public Shared Sub Log(sMessage As String, _
                        pLogLevel As LogLevel, _
                        pLog As ILog, _
                        Optional e As System.Exception = Nothing)
    ' An empty message is dropped. sMessage must not be Nothing.
    If sMessage.Length.Equals(0) Then Exit Sub
    If pLog Is Nothing Then Exit Sub

    ' Each level is checked before any wrapper exception is built. Debug and Information ignore e.
    Select Case pLogLevel
      Case LogLevel.Debug
        Call Debug(sMessage, pLog)

      Case LogLevel.Error
        If Not pLog.IsErrorEnabled Then Exit Sub
        If e Is Nothing Then
          pLog.Error(sMessage)
        Else
          ' The wrapper puts the caller's message at the top of the chain that LogError writes.
          Dim exc As New System.Exception(sMessage, e)
          Call LogError(exc, pLog)
        End If

      Case LogLevel.Fatal
        If Not pLog.IsFatalEnabled Then Exit Sub
        If e Is Nothing Then
          pLog.Fatal(sMessage)
        Else
          Dim exc As New System.Exception(sMessage, e)
          Call LogFatal(exc, pLog)
        End If

      Case LogLevel.Information
        Call LogInfo(sMessage, pLog)

      Case LogLevel.Warning
        If Not pLog.IsWarnEnabled Then Exit Sub
        If e Is Nothing Then
          pLog.Warn(sMessage)
        Else
          Dim exc As New System.Exception(sMessage, e)
          Call LogWarn(exc, pLog)
        End If
    End Select
  End Sub

  'Application Activity
  Public Shared Sub LogInfo(sMessage As String, pLog As ILog)
    If pLog Is Nothing Then Exit Sub
    If pLog.IsInfoEnabled = True Then pLog.Info(sMessage)
  End Sub

  ''' <summary>
  ''' Builds numbered text, one entry per exception down the chain. Example: outer "A", inner "B"
  ''' gives "(1) A", a blank line, then "(2) B". bFirstError is ByRef so only the first entry skips
  ''' the blank-line separator.
  ''' </summary>
  Public Shared Function LogStackError(ex As System.Exception, Optional ByRef bFirstError As Boolean = True, Optional iIndex As Integer = 0) As String
    Dim sMsg As String = ""

    'Add to formatted string of nested error messages and acquire next message.
    iIndex += 1
    ' An exception with no message, stack trace or description ends the walk, and its inner
    ' exceptions are not reached.
    If Not ex Is Nothing AndAlso _
       (Not String.IsNullOrEmpty(ex.Message) OrElse _
       Not String.IsNullOrEmpty(ex.StackTrace) OrElse _
       (TypeOf (ex) Is ProjectException AndAlso (Not String.IsNullOrEmpty(DirectCast(ex, ProjectException).Description) OrElse Not String.IsNullOrEmpty(DirectCast(ex, ProjectException).StackTrace)))) Then
      If Not bFirstError Then sMsg &= String.Format("{0}{0}", Environment.NewLine)
      sMsg &= String.Format("({0}) ", iIndex.ToString)
      bFirstError = False

      If TypeOf (ex) Is ProjectException Then
        Dim exProject As ProjectException = DirectCast(ex, ProjectException)

        'Record ProjectException message elements.
        If Not String.IsNullOrEmpty(exProject.Title) Then
          sMsg &= exProject.Title
          If Not String.IsNullOrEmpty(exProject.Description) Then sMsg &= " --> "
        End If
        If Not String.IsNullOrEmpty(exProject.Description) Then sMsg &= exProject.Description

        'Recurse for inner exception for the source exception.
        If Not exProject.InnerException Is Nothing Then sMsg &= LogStackError(exProject.InnerException, bFirstError, iIndex)
        ' A ProjectException contributes its title and description, not Message.
        Return sMsg
      End If

      'Log Exception text to logging file.
      If Not String.IsNullOrEmpty(ex.Message) Then sMsg &= ex.Message

      'Recurse for inner exception for the source exception.
      If Not ex.InnerException Is Nothing Then sMsg &= LogStackError(ex.InnerException, bFirstError, iIndex)
    End If
    Return sMsg
  End Function

  ''' <summary>
  ''' Same walk as LogStackError, but without numbers and with stack traces. Each entry after the
  ''' first starts with "Inner Exception: ".
  ''' </summary>
  Public Shared Function LogStackTrace(ex As System.Exception, Optional ByRef bFirstError As Boolean = True) As String
    Dim sMsg As String = ""

    'Add to formatted string of nested error messages and acquire next message.
    If Not ex Is Nothing AndAlso _
       (Not String.IsNullOrEmpty(ex.Message) OrElse _
       Not String.IsNullOrEmpty(ex.StackTrace) OrElse _
       (TypeOf (ex) Is ProjectException AndAlso (Not String.IsNullOrEmpty(DirectCast(ex, ProjectException).Description) OrElse Not String.IsNullOrEmpty(DirectCast(ex, ProjectException).StackTrace)))) Then
      If Not bFirstError Then sMsg &= Environment.NewLine & Environment.NewLine & "Inner Exception: "
      bFirstError = False

      If TypeOf (ex) Is ProjectException Then
        Dim exProject As ProjectException = DirectCast(ex, ProjectException)

        'Record ProjectException message elements.
        If Not String.IsNullOrEmpty(exProject.Title) Then
          sMsg &= exProject.Title
          If Not String.IsNullOrEmpty(exProject.Description) Then sMsg &= " --> "
        End If
        If Not String.IsNullOrEmpty(exProject.Description) Then sMsg &= exProject.Description
        If Not String.IsNullOrEmpty(exProject.StackTrace) Then sMsg &= Environment.NewLine & Environment.NewLine & "   Stack Trace:" & Environment.NewLine & ex.StackTrace

        'Recurse for inner exception for the source exception.
        If Not exProject.InnerException Is Nothing Then sMsg &= LogStackTrace(exProject.InnerException, bFirstError)
        Return sMsg
      End If

      'Log Exception text to logging file.
      If Not String.IsNullOrEmpty(ex.Message) Then sMsg &= ex.Message
      If Not String.IsNullOrEmpty(ex.StackTrace) Then sMsg &= Environment.NewLine & Environment.NewLine & "   Stack Trace:" & Environment.NewLine & ex.StackTrace

      'Recurse for inner exception for the source exception.
      If Not ex.InnerException Is Nothing Then sMsg &= LogStackTrace(ex.InnerException, bFirstError)
    End If
    Return sMsg
  End Function

  ''' <summary>
  ''' Sets one level on every repository threshold, every existing logger and the default Root.
  ''' Loggers created later inherit it from Root.
  ''' </summary>
  Public Shared Sub SetLoggingLevel(pLogLevel As LogLevelFormal)
    Try
      'Handle Hierarchy and LoggerRepositorySkeleton for Each ILoggerRepository (Including Root.
      Dim lstLoggerRepository As List(Of ILoggerRepository) = LogManager.GetAllRepositories.ToList
      Dim vbHierarchy As Hierarchy
      Dim lstLoggers As List(Of ILogger)
      For Each pLoggerRepository As ILoggerRepository In lstLoggerRepository
        'Set LoggerRepositorySkeleton Threshold (ILoggerRepository Interface)
        pLoggerRepository.Threshold = pLoggerRepository.LevelMap.Item(pLogLevel.ToString)

        'Configure Each Object of List of Loggers In Respository (ILogger Interface)
        vbHierarchy = DirectCast(pLoggerRepository, Hierarchy)
        lstLoggers = vbHierarchy.GetCurrentLoggers.ToList
        For Each pLogger In lstLoggers
          DirectCast(pLogger, Logger).Level = vbHierarchy.LevelMap.Item(pLogLevel.ToString)
        Next pLogger
        vbHierarchy.RaiseConfigurationChanged(New System.EventArgs)
      Next pLoggerRepository

      'Configure Hiearchy as Root.
      vbHierarchy = DirectCast(LogManager.GetRepository, Hierarchy)
      vbHierarchy.Root.Level = vbHierarchy.LevelMap.Item(pLogLevel.ToString)
      vbHierarchy.RaiseConfigurationChanged(New System.EventArgs)

    Catch ex As Exception
      Throw New ApplicationException("Unable to reset active logging level.", ex)
    End Try
  End Sub

  ''' <summary>
  ''' A ProjectException is shown only once because Alerted is set. Other exceptions are shown every
  ''' time. bForceDisplay shows it regardless.
  ''' </summary>
  Public Shared Sub ShowErrorDialog(owner As System.Windows.Forms.IWin32Window, _
                                    sTitle As String, _
                                    ex As System.Exception, _
                                    Optional bForceDisplay As Boolean = False)
    Dim bDisplay As Boolean = True
    Dim pWindowOwner As Win32Window

    'Check for ProjectException usage in request.
    If Not ex Is Nothing AndAlso TypeOf (ex) Is ProjectException Then
      With DirectCast(ex, ProjectException)
        bDisplay = Not .Alerted
        If Not .Alerted Then .Alerted = True
      End With
    End If

    'If needed (force display or else this is not an already reported project exception,
    'Then show error trace report.
    If bForceDisplay OrElse bDisplay Then
      Dim frm As New Dialog_ErrorReport

      'Set Owner as needed for Win32 Display use.
      If Not owner Is Nothing AndAlso TypeOf (owner) Is Win32Window Then
        'Cast as Win32Window
        pWindowOwner = DirectCast(owner, Win32Window)
      ElseIf Not owner Is Nothing Then
        'Attemp to spoof Win32 Window Handle
        pWindowOwner = New Win32Window(owner.Handle)
      Else
        ' With no owner, a zero handle is passed as the owner.
        pWindowOwner = New Win32Window(0)
      End If

      'Display Dialog
      Call frm.Show(pWindowOwner, sTitle, ex)
    End If
  End Sub

  ''' <summary>
  ''' A ProjectException is logged once, because IsLogged is set, and at its own LogLevel. Other
  ''' exceptions are logged as Error. The dialog is not forced.
  ''' </summary>
  Public Shared Sub ShowErrorDialogAndLog(owner As System.Windows.Forms.IWin32Window, _
                                          sTitle As String, _
                                          ex As System.Exception, _
                                          pLog As ILog)

    Dim bLog As Boolean = True
    Dim pLogLevel As LogLevel = LogLevel.Error

    'Check for ProjectException usage in request.
    If Not ex Is Nothing AndAlso TypeOf (ex) Is ProjectException Then
      With DirectCast(ex, ProjectException)
        bLog = Not .IsLogged
        If Not .IsLogged Then .IsLogged = True
      End With
      pLogLevel = DirectCast(ex, ProjectException).LogLevel
    End If

    'If needed (force display or else this is not an already reported project exception,
    'Then log error.
    If bLog Then
      ' pLog is required only when something is to be logged. ex must not be Nothing here.
      If pLog Is Nothing Then Throw New ArgumentNullException("pLog", "Logging Object Undefined!")
      Call Log(sTitle, ex.Message, pLogLevel, pLog, ex)
    End If

    'Show error dialog.
    Call ShowErrorDialog(owner, sTitle, ex, False)
  End Sub

  ''' <summary>
  ''' Unlike ShowErrorDialog, a missing owner is passed on as Nothing.
  ''' </summary>
  Public Shared Sub ShowErrorMessages(owner As System.Windows.Forms.IWin32Window, _
                                      pErrorCollector As IErrorCollector, _
                                      sHelpPortalAddress As String, _
                                      Optional sTitle As String = "Error Report")
    Dim pWindowOwner As Win32Window = Nothing

    'Set Owner as needed for Win32 Display use.
    If TypeOf (owner) Is Win32Window Then
      'Cast as Win32Window
      pWindowOwner = DirectCast(owner, Win32Window)
    ElseIf Not owner Is Nothing Then
      'Attemp to spoof Win32 Window Handle
      pWindowOwner = New Win32Window(owner.Handle)
    End If

    'Display Dialog
    Dim frm As New Dialog_ErrorListReport
    Call frm.Show(pWindowOwner, pErrorCollector, sHelpPortalAddress, sTitle)
  End Sub

#Region "Private Routines"

  ''' <summary>
  ''' UserLogPath names an environment variable whose value is the log folder. When it is unset,
  ''' CommonApplicationData\VELVATEC\NHD\NHD Utilities is used. The folder is created if needed and
  ''' must be writable, or an IOException is thrown.
  ''' </summary>
  Private Shared Function GetLogDirectory() As String
    GetLogDirectory = Environ(My.MySettings.Default.UserLogPath)
    If String.IsNullOrEmpty(GetLogDirectory) Then
      'Then default to the common application data folder.
      GetLogDirectory = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
      If String.IsNullOrEmpty(GetLogDirectory) Then _
        Throw New System.IO.IOException(String.Format("Unable to acquire write access to application directory path '{0}'", GetLogDirectory))
      GetLogDirectory = System.IO.Path.Combine(GetLogDirectory, "VELVATEC")
      GetLogDirectory = System.IO.Path.Combine(GetLogDirectory, "NHD")
      GetLogDirectory = System.IO.Path.Combine(GetLogDirectory, "NHD Utilities")
    End If

    'Ensure existence and write access to path.
    If Not Directory.Exists(GetLogDirectory) Then Directory.CreateDirectory(GetLogDirectory)
    If Not IOHelper.HasDirectoryWriteAccess(GetLogDirectory) Then _
    Throw New IOException(String.Format("Unable to acquire write access to application logging path '{0}'", GetLogDirectory))
  End Function

  ''' <summary>
  ''' Drops the extension, so "NhdUtilities.log" gives "NhdUtilities Memory Log".
  ''' </summary>
  Private Shared Function GetMemoryAppenderName(Optional sFileName_Log As String = "")
    If String.IsNullOrEmpty(sFileName_Log) Then sFileName_Log = _sDEFAULTLOGNAME
    Dim sFileName_LogShort As String = System.IO.Path.GetFileNameWithoutExtension(sFileName_Log)
    Return String.Format("{0} Memory Log", sFileName_LogShort)
  End Function

  Private Shared Function GetRollingFileAppenderName(Optional sFileName_Log As String = "")
    If String.IsNullOrEmpty(sFileName_Log) Then sFileName_Log = _sDEFAULTLOGNAME
    Dim sFileName_LogShort As String = System.IO.Path.GetFileNameWithoutExtension(sFileName_Log)
    Return String.Format("{0} Rolling Log", sFileName_LogShort)
  End Function

  Private Shared Function InitMemoryAppender(Optional sFileName_Log As String = "") As MemoryAppender
    If String.IsNullOrEmpty(sFileName_Log) Then sFileName_Log = _sDEFAULTLOGNAME
    Dim sAppender As String = GetMemoryAppenderName(sFileName_Log)
    Dim vbMemoryAppender As New MemoryAppender
    With vbMemoryAppender
      .Name = sAppender
      .ActivateOptions()
    End With
    Return vbMemoryAppender
  End Function

  ''' <summary>
  ''' Builds a file appender that rolls by date and by size. It appends to an existing file.
  ''' </summary>
  Private Shared Function InitRollingFileAppender(Optional sFileName_Log As String = "") As RollingFileAppender
    If String.IsNullOrEmpty(sFileName_Log) Then sFileName_Log = _sDEFAULTLOGNAME
    Dim sLogFolder As String = GetLogDirectory()
    Dim sAppender As String = GetRollingFileAppenderName(sFileName_Log)

    Dim vbPatternLayout As PatternLayout = New PatternLayout
    With vbPatternLayout
      .ConversionPattern = "%date [%-5level] (%logger) - %message%newline"
      ' The header holds Now, so it records when this appender was built.
      .ActivateOptions()
      .Header = String.Format("~~~~~~~~~~~~~~~~~~~~~~~~~~~ Session Date: {0} ~~~~~~~~~~~~~~~~~~~~~~~~~~~{1}", Now, Environment.NewLine)
      .Footer = String.Format("~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~ End Session ~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~{0}", Environment.NewLine)
    End With

    'Configure Logging Information as Needed.
    Dim vbRollingFileAppender As New RollingFileAppender
    With vbRollingFileAppender
      .Name = sAppender
      .AppendToFile = True
      ' An absolute sFileName_Log replaces the log folder entirely.
      .File = Path.Combine(sLogFolder, sFileName_Log)
      .Layout = vbPatternLayout
      .RollingStyle = RollingFileAppender.RollingMode.Composite
      ' About 10 MB per file before rolling.
      .MaxFileSize = 10000000
      ' -1 keeps every size backup.
      .MaxSizeRollBackups = -1
      ' A positive count direction gives each new backup the next higher number instead of
      ' renaming older ones.
      .CountDirection = 1

      'Assign computed parameters to setup object properties
      SessionHandler.FilePath_Log = vbRollingFileAppender.File
      .ActivateOptions()
    End With
    Return vbRollingFileAppender
  End Function

  ''' <summary>
  ''' Returns the full chain with stack traces, or "Unknown System Error" when e is Nothing.
  ''' </summary>
  Private Shared Function GetErrorString(e As System.Exception) As String
    'Compose error string for a logging.
    Dim sErrorMessage As String = "Unknown System Error"
    If e IsNot Nothing Then
      Dim ex As System.Exception = e
      Dim bError As Boolean = True
      sErrorMessage = LogStackTrace(ex, bError)
    End If
    Return sErrorMessage
  End Function

#End Region

  ''' <summary>
  ''' For example, ("Load", "failed") gives "Load: failed", ("", "failed") gives "failed", and two
  ''' empty strings give "Unknown Message". Neither argument may be Nothing.
  ''' </summary>
  Private Shared Function GetMessage(sTitle As String, sMessage As String) As String
    Dim sReturnMessage As String = "Unknown Message"
    If sTitle.Length > 0 AndAlso sMessage.Length > 0 Then
      sReturnMessage = sTitle & ": " & sMessage
    ElseIf sTitle.Length + sMessage.Length > 0 Then
      sReturnMessage = sTitle & sMessage
    End If
    Return sReturnMessage
  End Function

  ''' <summary>
  ''' Log calls this without a collector, so only the log is written in that case.
  ''' </summary>
  Private Shared Sub LogError(e As System.Exception, pLog As ILog, Optional pErrorCollector As IErrorCollector = Nothing)
    '  e is the exception that has occurred (cannot be NOTHING)
    '  pLog is the Log object used to write to the log file (can be NOTHING if there will be no file logging)
    '  pErrorCollector is the error collector that will also receive the error (not needed with Instance Tables).

    'Add exception instance to error collector if defined.
    If Not pErrorCollector Is Nothing Then
      ' The collector must also implement IErrorCollectorFiller, or this conversion fails.
      Dim pErrorCollectorFiller As IErrorCollectorFiller = pErrorCollector
      If TypeOf e Is ProjectException Then
        pErrorCollectorFiller.AddError(DirectCast(e, ProjectException))
      Else
        ' A plain exception is wrapped with its message as the title.
        pErrorCollectorFiller.AddError(New ProjectException(LogLevel.[Error], e.Message, String.Empty, e))
      End If
    End If

    ' A collector with LogEvents False keeps the event out of the log.
    If pErrorCollector Is Nothing OrElse pErrorCollector.LogEvents Then
      If Not pLog Is Nothing Then
        If pLog.IsErrorEnabled Then
          'Compose error string for a logging.
          Dim sErrorMessage As String = GetErrorString(e)

          'Log error to output log.
          If Not e Is Nothing AndAlso TypeOf e Is ProjectException Then
            ' A ProjectException is logged as text only. Other exceptions are also handed to
            ' log4net as the exception object.
            pLog.[Error](sErrorMessage)
          ElseIf e Is Nothing Then
            pLog.Error("Unknown System Error")
          Else
            pLog.Error(sErrorMessage, e)
          End If
        End If
      End If
    End If
  End Sub

  ''' <summary>
  ''' Same flow as LogError at Fatal level.
  ''' </summary>
  Private Shared Sub LogFatal(e As System.Exception, pLog As ILog, Optional pErrorCollector As IErrorCollector = Nothing)
    '  e is the exception that has occurred (cannot be NOTHING)
    '  pLog is the Log object used to write to the log file (can be NOTHING if there will be no file logging)
    '  pErrorCollector is the error collector that will also receive the error (not needed with Instance Tables).

    'Add exception instance to error collector if defined.
    If Not pErrorCollector Is Nothing Then
      Dim pErrorCollectorFiller As IErrorCollectorFiller = pErrorCollector
      If TypeOf e Is ProjectException Then
        pErrorCollectorFiller.AddFatal(DirectCast(e, ProjectException))
      Else
        pErrorCollectorFiller.AddFatal(New ProjectException(LogLevel.Fatal, e.Message, String.Empty, e))
      End If
    End If

    If pErrorCollector Is Nothing OrElse pErrorCollector.LogEvents Then
      If Not pLog Is Nothing Then
        If pLog.IsFatalEnabled Then
          'Compose error string for a logging.
          Dim sErrorMessage As String = GetErrorString(e)

          'Log error to output log.
          If Not e Is Nothing AndAlso TypeOf e Is ProjectException Then
            pLog.Fatal(sErrorMessage)
          ElseIf e Is Nothing Then
            pLog.Fatal("Unknown System Fatal Error")
          Else
            pLog.Fatal(sErrorMessage, e)
          End If
        End If
      End If
    End If
  End Sub

  ''' <summary>
  ''' Same flow as LogError at Warning level.
  ''' </summary>
  Private Shared Sub LogWarn(e As System.Exception, pLog As ILog, Optional pErrorCollector As IErrorCollector = Nothing)
    '  e is the exception that has occurred (cannot be NOTHING)
    '  pLog is the Log object used to write to the log file (can be NOTHING if there will be no file logging)
    '  pErrorCollector is the error collector that will also receive the error (not needed with Instance Tables).

    'Add exception instance to error collector if defined.
    If Not pErrorCollector Is Nothing Then
      Dim pErrorCollectorFiller As IErrorCollectorFiller = pErrorCollector
      If TypeOf e Is ProjectException Then
        pErrorCollectorFiller.AddWarning(DirectCast(e, ProjectException))
      Else
        pErrorCollectorFiller.AddWarning(New ProjectException(LogLevel.Warning, e.Message, String.Empty, e))
      End If
    End If

    If pErrorCollector Is Nothing OrElse pErrorCollector.LogEvents Then
      If Not pLog Is Nothing Then
        If pLog.IsWarnEnabled Then
          'Compose error string for a logging.
          Dim sErrorMessage As String = GetErrorString(e)

          'Log error to output log.
          If Not e Is Nothing AndAlso TypeOf e Is ProjectException Then
            pLog.Warn(sErrorMessage)
          ElseIf e Is Nothing Then
            pLog.Warn("Unknown System Warning")
          Else
            pLog.Warn(sErrorMessage, e)
          End If
        End If
      End If
    End If
  End Sub

End Class
