' An add-in button that forgets the chosen geodatabase by setting the shared path back to "< unset
' >" and clears the layers of the ArcMap document. It is enabled only when a path is set and no
' work is busy.
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Desktop.AddIns
Imports System.Windows.Forms

Public Class cmdReset
    Inherits ESRI.ArcGIS.Desktop.AddIns.Button

    Private _application As ESRI.ArcGIS.Framework.IApplication = Nothing
    Public Sub New()
        Try
            _application = My.ArcMap.Application
        Catch exx As System.Exception
            MessageBox.Show(exx.Message & vbCrLf & exx.StackTrace)
            Exit Sub
        End Try
    End Sub

    Protected Overrides Sub OnClick()
        Try
            Dim pArcMap As IMxDocument = CType(_application.Document, IMxDocument)
            ' The other buttons compare against this exact text, so the subset button disables
            ' itself on its next update.
            NHDAppState.DatabasePath = "< unset >"
            ArcMapClearLayers(pArcMap)

        Catch ex As Exception
            ErrorMessage.ShowError(ex)
        End Try
    End Sub

    Protected Overrides Sub OnUpdate()
        Me.Checked = False
        If My.Settings.busy Then
            Me.Enabled = False
            Exit Sub
        End If
        If NHDAppState.DatabasePath = "< unset >" Then
            Me.Enabled = False
        Else
            Me.Enabled = True
        End If
    End Sub
End Class
