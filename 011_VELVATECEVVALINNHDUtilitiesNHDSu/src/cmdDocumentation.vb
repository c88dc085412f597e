' An add-in button that opens the HTML user guide from the add-in's folder with the program
' Windows associates with it, or warns when the file is missing. It is disabled while busy.
Imports System.Windows.Forms

Public Class cmdDocumentation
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
        ' The guide is looked for in a Doc subfolder under the application's directory.
        Dim fullHelpPath As String = My.Application.Info.DirectoryPath & "\Doc\NHD_PGDB_Subset_by_Poly_Guide.html"
        Try
            ' Checking first gives a plain warning instead of an exception from Process.Start.
            If System.IO.File.Exists(fullHelpPath) Then
                System.Diagnostics.Process.Start(fullHelpPath)
            Else
                MessageBox.Show("Could not find " & fullHelpPath, "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch ex As System.Exception
            ErrorMessage.ShowError(ex)
        End Try

    End Sub

    Protected Overrides Sub OnUpdate()
        Me.Enabled = Not My.Settings.busy
        Me.Checked = False
    End Sub

End Class
