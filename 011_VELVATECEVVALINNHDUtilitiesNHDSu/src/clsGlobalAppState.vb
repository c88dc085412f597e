' Holds the database path chosen for the application and derives the database name from it, with
' "< unset >" marking both as not chosen. DatabaseName is refreshed only when the DatabasePath
' getter runs, so read DatabasePath before DatabaseName.
Option Strict On
<System.Runtime.InteropServices.ProgId("clsGlobalAppState_NET.clsGlobalAppState")> _
Public Class clsGlobalAppState
    Private m_DatabaseName As String
    Private m_DatabasePath As String

    Private Const c_sModuleFileName As String = "clsGlobalAppState.cls"

    Public Sub Class_Initialize_Renamed()
        m_DatabaseName = "< unset >"
        m_DatabasePath = "< unset >"
    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
    Public Sub Class_Terminate_Renamed()

    End Sub
    Public ReadOnly Property DatabaseName() As String

        Get
            DatabaseName = m_DatabaseName
        End Get
    End Property
    Public Property DatabasePath() As String

        Get
            DatabasePath = m_DatabasePath
            If DatabasePath = "< unset >" Then
                m_DatabaseName = "< unset >"
            Else
                ' For example, a path ending in "\data\Sub.mdb" gives the name "Sub.mdb".
                m_DatabaseName = System.IO.Path.GetFileName(m_DatabasePath)
            End If

        End Get
        Set(ByVal Value As String)
            m_DatabasePath = Value

        End Set
    End Property

End Class
