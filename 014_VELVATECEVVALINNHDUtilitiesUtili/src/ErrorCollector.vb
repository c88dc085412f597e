Imports System.Collections.Generic
Imports System.Runtime.InteropServices

''' <summary>
''' Tracks Errors, Warnings, and Fatals
''' </summary>
<ComVisible(False)> _
Public Class ErrorCollector
    Implements IErrorCollector, IErrorCollectorFiller

#Region "Private Variables"
    Private _bLogEvents As Boolean = False
    ''' <summary>
    ''' Every Add puts an item in its own category list and in this list, so Count equals the three
    ''' lists combined.
    ''' </summary>
    Private ReadOnly _pList_AllExceptions As List(Of ProjectException)
    Private ReadOnly _pList_Errors As New List(Of ProjectException)
    Private ReadOnly _pList_Fatals As New List(Of ProjectException)
    Private ReadOnly _pList_Warnings As New List(Of ProjectException)
#End Region

#Region "Constructor"
    Public Sub New()
        _pList_AllExceptions = New List(Of ProjectException)
    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' Gets the count of errors
    ''' </summary>
    Public ReadOnly Property Count As Integer Implements IErrorCollector.Count
        Get
            ' Counts only items that went through the Add methods.
            Return AllExceptions.Count
        End Get
    End Property

    ''' <summary>
    ''' Gets the list of errors
    ''' </summary>
    Public ReadOnly Property Errors As List(Of ProjectException) Implements IErrorCollector.Errors
        Get
            ' Returns the live list; adding to it directly skips AllExceptions and therefore
            ' Count.
            Return _pList_Errors
        End Get
    End Property

    ''' <summary>
    ''' Gets the list of fatals(highest error level)
    ''' </summary>
    Public ReadOnly Property Fatals As List(Of ProjectException) Implements IErrorCollector.Fatals
        Get
            Return _pList_Fatals
        End Get
    End Property

    ''' <summary>
    ''' Logs exception events using the ApplicationLog class
    ''' </summary>
    Public Property LogEvents As Boolean Implements IErrorCollector.LogEvents
        Get
            ' Only stored here; nothing in this class logs.
            Return _bLogEvents
        End Get
        Set(value As Boolean)
            _bLogEvents = value
        End Set
    End Property

    ''' <summary>
    ''' Gets the list of warnings(lowest error level)
    ''' </summary>
    Public ReadOnly Property Warnings As List(Of ProjectException) Implements IErrorCollector.Warnings
        Get
            Return _pList_Warnings
        End Get
    End Property

    Public ReadOnly Property AllExceptions As List(Of ProjectException) Implements IErrorCollector.AllExceptions
        Get
            Return _pList_AllExceptions
        End Get
    End Property

#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Adds an error to the collection
    ''' </summary>
    ''' <param name="ex">A common ProjectException object</param>
    Public Overloads Sub AddError(ex As ProjectException) Implements IErrorCollectorFiller.AddError
        _pList_Errors.Add(ex)
        _pList_AllExceptions.Add(ex)
    End Sub

    ''' <summary>
    ''' Adds a fatal error to the collection
    ''' </summary>
    ''' <param name="ex">A common ProjectException object</param>
    Public Overloads Sub AddFatal(ex As ProjectException) Implements IErrorCollectorFiller.AddFatal
        _pList_Fatals.Add(ex)
        _pList_AllExceptions.Add(ex)
    End Sub

    ''' <summary>
    ''' Adds a warnings to the collection
    ''' </summary>
    ''' <param name="ex">A common ProjectException object</param>
    Public Overloads Sub AddWarning(ex As ProjectException) Implements IErrorCollectorFiller.AddWarning
        _pList_Warnings.Add(ex)
        _pList_AllExceptions.Add(ex)
    End Sub

    ''' <summary>
    ''' Clones a new ErrorCollector and populates with a new copy of exceptions
    ''' </summary>
    ''' <returns>A new ErrorCollector (IErrorCollector Interface)</returns>
    Public Function Clone() As IErrorCollector Implements IErrorCollector.Clone
        ' Shallow copy: the new collector holds the same ProjectException instances. Its
        ' AllExceptions order becomes errors, then fatals, then warnings, not the original order
        ' of adding.
        Dim pErrorCollectorFiller As IErrorCollectorFiller = New ErrorCollector()
        For Each exceptionError As ProjectException In Errors
            pErrorCollectorFiller.AddError(exceptionError)
        Next

        For Each exceptionFatal As ProjectException In Fatals
            pErrorCollectorFiller.AddFatal(exceptionFatal)
        Next

        For Each exceptionWarning As ProjectException In Warnings
            pErrorCollectorFiller.AddWarning(exceptionWarning)
        Next

        Return CType(pErrorCollectorFiller, IErrorCollector)
    End Function

    ''' <summary>
    ''' Clears the ErrorCollection of all errors, warnings, and fatals
    ''' </summary>
    Public Sub Clear() Implements IErrorCollector.Clear
        ' All four lists must be cleared together, or Count and the category lists disagree.
        _pList_AllExceptions.Clear()
        _pList_Errors.Clear()
        _pList_Fatals.Clear()
        _pList_Warnings.Clear()
    End Sub

#End Region
End Class
