' An empty class with no state; constructing it runs only the empty initializer.
Option Strict On

<System.Runtime.InteropServices.ProgId("clsSettingsFile_NET.clsSettingsFile")> _
Public Class clsSettingsFile


    Public Sub Class_Initialize_Renamed()

    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
    Public Sub Class_Terminate_Renamed()
    End Sub

End Class
