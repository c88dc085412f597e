Imports ESRI.ArcGIS.Geodatabase
Imports VELVATEC.EVVALIN.NHDUtilities.Utilities

Namespace Global.VELVATEC.EVVALIN.NHDUtilities.XmlUtilities

    Public Class XmlHelper

        ''' <summary>
        ''' Creates the file geodatabase sName_Gdb in sPath_Dir and imports the schema of the XML
        ''' workspace document sPath_XmlSchema into it.
        ''' </summary>
        Public Shared Function CreateFileGdbFromXMLSchema(ByVal sPath_XmlSchema As String, ByVal sPath_Dir As String, ByVal sName_Gdb As String) As IWorkspace
            Dim pWorkspace As IWorkspace = UtilityHelper.CreateFileGdbWorkspace(sPath_Dir, sName_Gdb)
            UtilityHelper.ImportSchema(pWorkspace, sPath_XmlSchema)
            Return pWorkspace
        End Function

    End Class

End Namespace
