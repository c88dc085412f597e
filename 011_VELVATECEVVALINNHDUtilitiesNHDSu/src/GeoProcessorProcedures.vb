' Runs ArcGIS geoprocessing tools through one shared Geoprocessor. CopyGDB builds a Data
' Management Copy tool and passes it to RunTool. RunTool sets the overwrite and no-map-output
' options, executes the tool, and on failure throws a new exception carrying the geoprocessor's
' error messages. CopyGDB shows any error in a message box and then rethrows it to its caller.
Imports System.Runtime.InteropServices
Imports System.IO
Imports ESRI.ArcGIS.DataSourcesGDB
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geoprocessing
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geoprocessor
Imports ESRI.ArcGIS.DataManagementTools
Imports System.Runtime.InteropServices.Marshal
Imports ESRI.ArcGIS.Geometry
Imports Microsoft.Win32

Public Class GeoProcessorProcedures

    ''' <summary>
    ''' Every call shares this one Geoprocessor, so options set on it stay in place from one run to
    ''' the next until they are set or reset again.
    ''' </summary>
    Private Shared gp As New Geoprocessor()

    Private Shared Sub ReturnMessages(ByVal gp As Geoprocessor)
        Dim sMsg As String = ""
        If gp.MessageCount > 0 Then
            For Count As Integer = 0 To gp.MessageCount - 1
                sMsg += gp.GetMessage(Count)
            Next
        End If
    End Sub


    ''' <summary>
    ''' Severity 2 selects only error messages, leaving out informational and warning messages.
    ''' </summary>
    Private Shared Function ReturnErrors(ByVal gp As Geoprocessor) As String
        '' Return geoprocessing error messages (if any).  
        Return gp.GetMessages(2)
    End Function


#Region "Copy"
    Public Shared Sub CopyGDB(ByVal sourceGDB As Object, ByVal destinationGDB As Object)
        Try
            RunTool(New Copy(sourceGDB, destinationGDB), Nothing)
        Catch ex As Exception
            MessageBox.Show("Error in " & System.Reflection.MethodInfo.GetCurrentMethod.Name & ":" & vbNewLine & ex.Message)
            Throw ex
        End Try
    End Sub
#End Region


    Public Enum GeodatabaseType
        [file]
        personal
    End Enum
    Public Shared gdbType As GeodatabaseType

#Region "Run the tool"
    Private Shared Sub RunTool(ByVal process As ESRI.ArcGIS.Geoprocessor.IGPProcess, ByVal TC As ITrackCancel)
        '' Set the overwrite output option to true.
        gp.OverwriteOutput = True
        gp.AddOutputsToMap = False


        '' Run the tool
        Try
            gp.Execute(process, Nothing) '' TrackCancel object
            ReturnMessages(gp)
        Catch ex As Exception
            ' The new exception combines the caught message with the tool's error text; the caught
            ' exception is not attached as an inner exception.
            Throw New System.Exception(ex.Message & vbNewLine & ReturnErrors(gp))
        Finally
            ' Runs after success and after failure, so environment settings used by one tool do
            ' not carry into the next call.
            gp.ResetEnvironments()
        End Try
    End Sub

#End Region


End Class
