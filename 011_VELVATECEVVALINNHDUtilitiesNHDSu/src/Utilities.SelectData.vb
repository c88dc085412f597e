Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.CatalogUI

Partial Public Class Utilities
    ''' <summary>
    ''' Lets the user pick one dataset with the catalog dialog, starting at sStartPath and offering
    ''' what pFilter accepts; returns its full path, or "" when the user cancels.
    ''' </summary>
    Public Shared Function SelectData(ByVal hWnd As Integer, ByVal sStartPath As String, ByVal sTitle As String, ByVal pFilter As IGxObjectFilter) As String
        Dim pDialog As IGxDialog = New GxDialogClass
        Dim pSelection As IEnumGxObject = Nothing
        pDialog.Title = sTitle
        pDialog.StartingLocation = sStartPath
        pDialog.ObjectFilter = pFilter
        pDialog.AllowMultiSelect = False
        If Not pDialog.DoModalOpen(hWnd, pSelection) Then Return ""
        Return pSelection.Next().FullName
    End Function
End Class
