' Holds one external flowline that connects to a local one: the external permanent id, fixed at
' construction and used for duplicate checks, plus the local id and both feature types.
Namespace VELVATEC.EVVALIN.NHDUtilities.UpdateFlows.Classes
    Public Class OutsideHUCFlowline
        Private ReadOnly _sPermID_External As String

        Public Sub New(ByVal sPermID_External As String)
            Me._sPermID_External = sPermID_External
        End Sub

        Public ReadOnly Property PermID_External As String
            Get
                Return Me._sPermID_External
            End Get
        End Property

        Public Property FType_External As Integer
        Public Property FType_Internal As Integer
        Public Property PermID_Internal As String
    End Class
End Namespace
