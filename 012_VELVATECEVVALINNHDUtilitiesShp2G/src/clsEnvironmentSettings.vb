' Holds an enum of environment setting keys and a wrapper that presents a raw window handle as an
' IWin32Window, so a handle can be passed where Windows Forms expects an owner window.
Imports ESRI.ArcGIS.esriSystem
Imports VELVATEC.EVVALIN.NHDUtilities.Utilities
Imports System.Windows.Forms


Public Enum eusgs_EnvSettings
    None
    NHD_LOAD_LOGS
    NHD_SHPEXPORT_OUTPUT
End Enum

Public NotInheritable Class Win32Window
    Implements IWin32Window

    Public Sub New()
        _pHandle = IntPtr.Zero
    End Sub

    ' Only call this constructor if your call 
    ' is not on a form (AcceleratedToolbar for ArcMap)
    Public Sub New(ByVal iHandle As Integer)
        _pHandle = New IntPtr(iHandle)
    End Sub

    Public Sub New(ByVal pHandle As IntPtr)
        _pHandle = pHandle
    End Sub

    Private ReadOnly _pHandle As IntPtr

    Public ReadOnly Property Handle() As IntPtr Implements IWin32Window.Handle
        Get
            Return _pHandle
        End Get
    End Property

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim bRet As Boolean = False

        ' The type test runs first so DirectCast cannot throw for other objects, and equality
        ' rests on the handle alone.
        If obj IsNot Nothing AndAlso TypeOf obj Is Win32Window Then
            If DirectCast(obj, Win32Window).Handle.Equals(_pHandle) Then
                bRet = True
            End If
        End If

        Return bRet
    End Function

    ''' <summary>
    ''' Hashes the same handle that Equals compares, so equal wrappers hash alike in dictionaries
    ''' and sets.
    ''' </summary>
    Public Overrides Function GetHashCode() As Integer
        Return _pHandle.GetHashCode()
    End Function
End Class
