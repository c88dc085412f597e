' Severity enums for logging; SetLoggingLevel looks up log4net levels by LogLevelFormal names.
Imports System

Public Enum ForceExeption
  None = 0
  [Throw] = 1
  NoThrow = 2
End Enum

Public Enum LogLevel
  Debug = 2
  Information = 3
  Warning = 4
  [Error] = 5
  Fatal = 6
End Enum

Public Enum LogLevelFormal
  ALL = 1
  DEBUG = 2
  INFO = 3
  WARN = 4
  [ERROR] = 5
  FATAL = 6
  OFF = 7
End Enum
