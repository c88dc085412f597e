''' <summary>
''' An add-in button that opens the web help topic for subset by polygon, owned by the ArcMap main
''' window; it is disabled while busy.
''' </summary>
Public Class cmdHelp
    Inherits ESRI.ArcGIS.Desktop.AddIns.Button

    Private _application As ESRI.ArcGIS.Framework.IApplication = Nothing

    Public Sub New()
        Try
            _application = My.ArcMap.Application
        Catch exx As System.Exception
            System.Windows.Forms.MessageBox.Show(exx.Message & vbCrLf & exx.StackTrace)
            Exit Sub
        End Try
    End Sub

    Protected Overrides Sub OnClick()
        ' The topic is passed as the enum member's name in text, not as its number.
        WebHelp.ShowHelp(New Win32Window(_application.hWnd), WebHelp.enhd_HelpTopic.FormatConfiguration_SubsetByPolygon.ToString(), False)
    End Sub

    Protected Overrides Sub OnUpdate()
        Me.Enabled = Not My.Settings.busy
        Me.Checked = False
    End Sub

End Class
