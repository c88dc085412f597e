Namespace My
    ''' <summary>
    ''' What the add-in build generates from Config.esriaddinx: the buttons reach the host's
    ''' application through My.ArcMap.Application.
    ''' </summary>
    Friend NotInheritable Class ArcMap
        Friend Shared ReadOnly Property Application() As ESRI.ArcGIS.Framework.IApplication
            Get
                Return ESRI.ArcGIS.ArcMapUI.MxApplication.Current
            End Get
        End Property
    End Class
End Namespace
