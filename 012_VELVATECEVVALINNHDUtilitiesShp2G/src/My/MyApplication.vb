Imports ESRI.ArcGIS
Imports ESRI.ArcGIS.esriSystem

Namespace My
    Partial Friend Class MyApplication

        ''' <summary>
        ''' Shared by startup and shutdown so the same initializer that checked out the license
        ''' releases it.
        ''' </summary>
        Private m_AOLicenseInitializer As New LicenseInitializer()

        Private Sub MyApplication_Startup(sender As Object, e As ApplicationServices.StartupEventArgs) Handles Me.Startup
            'ESRI License Initializer generated code.
            'Do not make any call to ArcObjects after ShutDownApplication()
            If (Not m_AOLicenseInitializer.InitializeApplication(New esriLicenseProductCode() {esriLicenseProductCode.esriLicenseProductCodeArcView, esriLicenseProductCode.esriLicenseProductCodeArcEditor, esriLicenseProductCode.esriLicenseProductCodeArcInfo}, _
                                                                 New esriLicenseExtensionCode() {})) Then
                MsgBox(m_AOLicenseInitializer.LicenseMessage() & vbCrLf & vbCrLf & "This application could not initialize with the correct ArcGIS license and will shutdown.")
                ' Releases ArcObjects before startup is cancelled; no ArcObjects call may follow.
                m_AOLicenseInitializer.ShutdownApplication()
                ' Cancelling startup means the main conversion window is never created, so the
                ' application closes after the message.
                e.Cancel = True
            End If
            'End ESRI License Initializer generated code.
        End Sub

        Private Sub MyApplication_Shutdown(sender As Object, e As EventArgs) Handles Me.Shutdown
            'ESRI License Initializer generated code.
            m_AOLicenseInitializer.ShutdownApplication()
            'End ESRI License Initializer generated code.
        End Sub
    End Class
End Namespace
