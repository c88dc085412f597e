' Holds one coast flow item, keyed by an integer OID that is fixed at construction, plus from and
' to perm IDs and five status flags. The class only stores the values callers assign and derives
' nothing except the combined FromTo key.
Imports log4net
Imports VELVATEC.EVVALIN.NHDUtilities.Utilities

Public Class CoastFlowItem

#Region "VARIABLES"

  ''' <summary>
  ''' All five flags start False, so a new item is none of these until a caller sets them.
  ''' </summary>
  Private _bIsCircular As Boolean = False
  Private _bProcess As Boolean = False
  Private _bIsStart As Boolean = False
  Private _bIsEnd As Boolean = False
  Private _bIsCoastFlowRecord As Boolean = False
  ''' <summary>
  ''' Because it is ReadOnly and assigned only in the constructor, the OID cannot change after
  ''' construction.
  ''' </summary>
  Private ReadOnly _iOID As Integer
  Private _sFrom As String
  Private _sTo As String


#End Region


  Sub New(ByVal iOID As Integer)
    _iOID = iOID

  End Sub

#Region "PROPERTIES"
  Public ReadOnly Property OID As Integer
    Get
      Return _iOID
    End Get
  End Property

  Public Property IsProcess As Boolean
    Get
      Return _bProcess
    End Get
    Set(ByVal value As Boolean)
      _bProcess = value
    End Set
  End Property

  Public Property IsCircular As Boolean
    Get
      Return _bIsCircular
    End Get
    Set(ByVal value As Boolean)
      _bIsCircular = value
    End Set
  End Property

  Public Property IsCoastFlowRecord As Boolean
    Get
      Return _bIsCoastFlowRecord
    End Get
    Set(ByVal value As Boolean)
      _bIsCoastFlowRecord = value
    End Set
  End Property

  Public Property IsStart As Boolean
    Get
      Return _bIsStart
    End Get
    Set(ByVal value As Boolean)
      _bIsStart = value
    End Set
  End Property

  Public Property IsEnd As Boolean
    Get
      Return _bIsEnd
    End Get
    Set(ByVal value As Boolean)
      _bIsEnd = value
    End Set
  End Property

  Public Property FromPermID As String
    Get
      Return _sFrom
    End Get
    Set(ByVal value As String)
      _sFrom = value
    End Set
  End Property

  Public Property ToPermID As String
    Get
      Return _sTo
    End Get
    Set(ByVal value As String)
      _sTo = value
    End Set
  End Property

  Public ReadOnly Property FromTo As String
    Get
      ' Joins the two IDs with an underscore, so "A" and "B" give "A_B". A Nothing ID formats as
      ' empty, so an item with neither ID set gives "_".
      Return String.Format("{0}_{1}", _sFrom, _sTo)
    End Get
  End Property
#End Region

End Class
