' The class 001 (GDB2Shp) creates: its ExportToShp is the module's ExportToShapefile.
Public Class NHDShapefileExport
    Public Function ExportToShp(ByVal sPath_InputGdb As String, ByRef bDomainBypass As Boolean) As Boolean
        Return ExportToShapefile(sPath_InputGdb, bDomainBypass)
    End Function
End Class
