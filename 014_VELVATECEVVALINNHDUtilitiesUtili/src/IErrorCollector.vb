' Defines the read side of an error collector: lists of ProjectException by severity, a copy, a
' reset and a logging switch.
Imports System
Imports System.Collections.Generic
Imports System.Runtime.InteropServices

<ComVisible(False)> _
Public Interface IErrorCollector

#Region " Properties "

  ReadOnly Property Count() As Integer

  ReadOnly Property Errors() As List(Of ProjectException)

  ReadOnly Property Fatals() As List(Of ProjectException)

  ReadOnly Property Warnings() As List(Of ProjectException)

  ReadOnly Property AllExceptions() As List(Of ProjectException)

  ''' <summary>
  ''' When this is False, SessionHandler's error, fatal and warning routines only collect and do not
  ''' write to the log.
  ''' </summary>
  Property LogEvents() As Boolean

#End Region

#Region " Methods "

  Function Clone() As IErrorCollector


  Sub Clear()

#End Region

End Interface ' IErrorCollector
