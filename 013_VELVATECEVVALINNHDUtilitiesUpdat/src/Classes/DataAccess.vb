Option Strict On

Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.ADF

Namespace Classes
 ''' <summary>
 ''' All members are Shared; the class holds no state of its own.
 ''' </summary>
 Public Class DataAccess

#Region "Feature Query Methods"
  ''' <summary>This procedure should return a list of features for the features specified</summary>
  ''' <param name="pFeatureClass">Any IFeatureClass.</param>
  ''' <param name="pGeometryOverlay">Geometry used for overlay using the spacial relationship.</param>
  ''' <param name="pSpatialRelation">Spacial Relationship Parameter.</param>
  ''' <returns>List of IFeature based on the original IFeature.</returns>
  ''' <remarks>This approach should be threadsafe and not mess with coclass features.</remarks>
  Public Shared Function GetSpatialQueryList(pFeatureClass As IFeatureClass, pGeometryOverlay As IGeometry, pSpatialRelation As esriSpatialRelEnum, Optional ByVal sWhereClause As String = "") As List(Of IFeature)
   Try
    Dim lngList As New List(Of Integer)
    ' When the overlay geometry is Nothing or the relation is rejected for these geometry types,
    ' no search runs and an empty list is returned, never Nothing.
    If pGeometryOverlay IsNot Nothing Then
     If ValidateRelationRules(pFeatureClass, pGeometryOverlay, pSpatialRelation) Then
      Using rc As New ComReleaser
       Dim pSpatialFilter As ISpatialFilter
       pSpatialFilter = New SpatialFilter
       With pSpatialFilter
        .Geometry = pGeometryOverlay
        ' This assumes the shape field is named SHAPE; the feature class's own shape field name is
        ' not consulted.
        .GeometryField = "SHAPE"
        .SpatialRel = pSpatialRelation
       End With

       If Not String.IsNullOrEmpty(sWhereClause) Then pSpatialFilter.WhereClause = sWhereClause

       Dim pIFeatureCursor As IFeatureCursor = pFeatureClass.Search(pSpatialFilter, False)
       If pIFeatureCursor IsNot Nothing Then
        'Tell the releaser to watch over this object (to avoid an extra try/finally that you'd need to explicitly release an IFeatureCursor reference)
        rc.ManageLifetime(pIFeatureCursor)
        ' Only OIDs are kept while the cursor is open; the features are fetched again after the
        ' cursor has been released at End Using.
        Dim pFeature As IFeature = pIFeatureCursor.NextFeature
        Do While pFeature IsNot Nothing
         lngList.Add(pFeature.OID)
         pFeature = pIFeatureCursor.NextFeature
        Loop
       End If
      End Using
     End If
    End If
    ' ToList runs every GetFeature call here, inside the Try, so a failed fetch is logged and
    ' rethrown rather than surfacing later during enumeration. Each matched OID costs one more
    ' fetch; 40 matches means one search plus 40 GetFeature calls.
    Return lngList.Select(Function(iOID) pFeatureClass.GetFeature(iOID)).ToList
   Catch ex As Exception
    Debug.WriteLine("NHDGeoDatabaseLib Error:" & vbCrLf & ex.Message)
    ' A bare Throw keeps the original exception and stack trace; the other query methods wrap
    ' theirs in ApplicationException.
    Throw
   End Try
  End Function
#End Region

#Region "GDB Methods"
  ''' <summary>
  ''' Opens GDB File
  ''' </summary>
  ''' <param name="sGdbLocation">GDB Location</param>
  ''' <returns>IWorkspace</returns>
  ''' <remarks>
  ''' </remarks>
  Private Shared Function OpenGDB(sGdbLocation As String) As IWorkspace
   Try
    Dim pWorkspaceType As String
    ' Any other extension returns Nothing instead of throwing. A path with a trailing separator,
    ' such as "C:\data\x.gdb\", has an empty extension and also returns Nothing.
    Select Case System.IO.Path.GetExtension(sGdbLocation)
     Case ".mdb"
      pWorkspaceType = "esriDataSourcesGDB.AccessWorkspaceFactory"
     Case ".gdb"
      pWorkspaceType = "esriDataSourcesGDB.FileGDBWorkspaceFactory"
     Case Else
      Return Nothing
    End Select

    ' The factory is created from its ProgID. If that ProgID is not registered, creation
    ' throws, and the caller gets "Error Opening GDB".
    Dim pWorkspaceFactory2 As IWorkspaceFactory2 = DirectCast(CreateObject(pWorkspaceType), IWorkspaceFactory2)
    ' A window handle of 0 gives any factory dialog no parent window.
    Return pWorkspaceFactory2.OpenFromFile(sGdbLocation, 0)
   Catch ex As Exception
    Throw New ApplicationException("Error Opening GDB", ex)
#Disable Warning BC42105 ' Not all code paths return a value
   End Try
#Enable Warning BC42105 ' Not all code paths return a value
  End Function
#End Region

#Region "GDB Table Methods"
  ''' <summary>
  ''' Opens GDB Table
  ''' </summary>
  ''' <param name="pWorkspace">GDB workspace</param>
  ''' <param name="sTableName">Table Name</param>
  ''' <returns>ITable</returns>
  ''' <remarks></remarks>
  Public Shared Function OpenTable(pWorkspace As IWorkspace, sTableName As String) As ITable
   Try
    Dim pWorkspace2 As IWorkspace2 = DirectCast(pWorkspace, IWorkspace2)
    ' Tables are checked before feature classes. A feature class also implements ITable, so it is
    ' opened as a feature class and returned through that interface.
    If pWorkspace2.NameExists(esriDatasetType.esriDTTable, sTableName) Then
     Dim pFWorkspace As IFeatureWorkspace = DirectCast(pWorkspace, IFeatureWorkspace)
     Return (pFWorkspace.OpenTable(sTableName))
    ElseIf pWorkspace2.NameExists(esriDatasetType.esriDTFeatureClass, sTableName) Then
     Dim pFWorkspace As IFeatureWorkspace = DirectCast(pWorkspace, IFeatureWorkspace)
     'HACK: works for Shapefiles too
     Return DirectCast(pFWorkspace.OpenFeatureClass(sTableName), ITable)
    Else
     ' This jumps to the Catch so the caller gets the same wrapped error whether the name is
     ' missing or opening fails; the table name is not included.
     Throw New Exception
    End If
   Catch ex As Exception
    Throw New ApplicationException("Error Opening GDB Table.", ex)
   End Try
   'Should never reach here.
  End Function
#End Region

#Region "Feature Class Methods"
  ''' <summary>
  ''' Open GDB Feature Class
  ''' </summary>
  ''' <param name="pWorkspace">GDB Workspace</param>
  ''' <param name="sFeatureClassName">Feature Class Name</param>
  ''' <returns>IFeatureClass</returns>
  ''' <remarks></remarks>
  Public Shared Function OpenFeatureClass(pWorkspace As IWorkspace, sFeatureClassName As String) As IFeatureClass
   Try
    Dim pWorkspace2 As IWorkspace2 = DirectCast(pWorkspace, IWorkspace2)
    If pWorkspace2.NameExists(esriDatasetType.esriDTFeatureClass, sFeatureClassName) Then
     Dim pFWorkspace As IFeatureWorkspace = DirectCast(pWorkspace, IFeatureWorkspace)
     Return (pFWorkspace.OpenFeatureClass(sFeatureClassName))
    Else
     ' This is caught at once and wrapped, so callers only ever see ApplicationException, with the
     ' layer and workspace text in its InnerException.
     Throw New ArgumentNullException(String.Format("unable to locate layer '{0}' in workspace '{1}'", sFeatureClassName, pWorkspace.PathName))
    End If
   Catch ex As Exception
    Throw New ApplicationException("Error Opening GDB Feature Class.", ex)
   End Try
  End Function
#End Region

#Region "Feature Dataset Methods"
  ''' <summary>
  ''' Opens a FeatureDataset within a GDB or SDE GDB.
  ''' </summary>
  ''' <param name="pFeatureWorkspace">Workspace</param>
  ''' <param name="sFeatureDatasetName">Feature Dataset Name</param>
  ''' <returns></returns>
  ''' <remarks>
  ''' <para>Feature Dataset must exists or function return Nothing.</para>
  ''' </remarks>
  Public Shared Function OpenFeatureDataset(pFeatureWorkspace As IFeatureWorkspace, sFeatureDatasetName As String) As IFeatureDataset
   Dim pWorkspace2 As IWorkspace2 = DirectCast(pFeatureWorkspace, IWorkspace2)
   ' A missing dataset gives Nothing rather than an exception. There is no Try here, so errors
   ' from NameExists or OpenFeatureDataset propagate unwrapped.
   If pWorkspace2 IsNot Nothing AndAlso pWorkspace2.NameExists(esriDatasetType.esriDTFeatureDataset, sFeatureDatasetName) Then
    Return pFeatureWorkspace.OpenFeatureDataset(sFeatureDatasetName)
   Else
    Debug.WriteLine(sFeatureDatasetName & " not found in " & pWorkspace2.ToString)
    Return Nothing
   End If
  End Function
#End Region

#Region "Query Methods"
  ''' <summary>
  ''' Queries Table
  ''' </summary>
  ''' <param name="pWorkspace">GDB workspace</param>
  ''' <param name="sTableName">Table Name</param>
  ''' <param name="sWhereClause">Optional Where Clause</param>
  ''' <param name="sSubFields">Optional Subfields</param>
  ''' <param name="sPostFixClause">Optional PostFix Clause</param>
  ''' <returns>ICursor</returns>
  ''' <remarks></remarks>
  Public Shared Function QueryTable(pWorkspace As IWorkspace, sTableName As String, Optional ByVal sWhereClause As String = "", Optional ByVal sSubFields As String = "", Optional ByVal sPostFixClause As String = "") As ICursor
   Dim pQueryFilter As IQueryFilter = Nothing
   Try
    Dim pWorkspace2 As IWorkspace2 = DirectCast(pWorkspace, IWorkspace2)
    ' Only plain tables pass this check, so a feature class name throws here even though OpenTable
    ' below would accept it.
    If Not pWorkspace2.NameExists(esriDatasetType.esriDTTable, sTableName) Then
     Throw New Exception(String.Format("Table named {0} doesn't exist.", sTableName))
#Disable Warning BC42105 ' Not all code paths return a value
    End If
    ' A filter is built only if at least one clause is given. Otherwise Search receives Nothing
    ' and returns every row with all fields.
    If Not (String.IsNullOrEmpty(sWhereClause) And String.IsNullOrEmpty(sSubFields) And String.IsNullOrEmpty(sPostFixClause)) Then
     pQueryFilter = New QueryFilter
     If Not String.IsNullOrEmpty(sWhereClause) Then pQueryFilter.WhereClause = sWhereClause
     If Not String.IsNullOrEmpty(sSubFields) Then pQueryFilter.SubFields = sSubFields
     ' The postfix clause is appended after the where clause, for example "ORDER BY NAME".
     If Not String.IsNullOrEmpty(sPostFixClause) Then CType(pQueryFilter, IQueryFilterDefinition).PostfixClause = sPostFixClause
    End If
    Dim pTable As ITable = OpenTable(pWorkspace, sTableName)
    ' The caller owns the returned cursor and must release it, for example with DisposeObject.
    Return pTable.Search(pQueryFilter, False)
   Catch ex As Exception
    Debug.WriteLine("NHDGeoDatabaseLib Error:" & vbCrLf & ex.Message)
    Throw New ApplicationException("Error querying table.", ex)
#Enable Warning BC42105 ' Not all code paths return a value
   End Try
#Enable Warning BC42105 ' Not all code paths return a value
  End Function

  ''' <summary>
  ''' Query Table
  ''' </summary>
  ''' <param name="pTable">ITable to query</param>
  ''' <param name="sWhereClause">Optional Where Clause</param>
  ''' <param name="sSubFields">Optional Sub Fields</param>
  ''' <param name="sPostFixClause">Optional PostFix Clause</param>
  ''' <returns>ICursor</returns>
  ''' <remarks></remarks>
  Public Shared Function QueryTable(pTable As ITable, Optional ByVal sWhereClause As String = "", Optional ByVal sSubFields As String = "", Optional ByVal sPostFixClause As String = "") As ICursor
   Dim pQueryFilter As IQueryFilter = Nothing
   Try
    If Not (String.IsNullOrEmpty(sWhereClause) And String.IsNullOrEmpty(sSubFields) And String.IsNullOrEmpty(sPostFixClause)) Then
     pQueryFilter = New QueryFilter
     If Not String.IsNullOrEmpty(sWhereClause) Then pQueryFilter.WhereClause = sWhereClause
     If Not String.IsNullOrEmpty(sSubFields) Then pQueryFilter.SubFields = sSubFields
     If Not String.IsNullOrEmpty(sPostFixClause) Then CType(pQueryFilter, IQueryFilterDefinition).PostfixClause = sPostFixClause
    End If
    Return pTable.Search(pQueryFilter, False)
   Catch ex As Exception
    Debug.WriteLine("NHDGeoDatabaseLib Error:" & vbCrLf & ex.Message)
    Throw New ApplicationException("Error querying table.", ex)
   End Try
   'Shouldn't reach here
  End Function

  ''' <summary>
  ''' Performs a table query that will only return the first row it encounters.
  ''' </summary>
  ''' <param name="pWorkspace"></param>
  ''' <param name="sTableName"></param>
  ''' <param name="sWhereClause"></param>
  ''' <param name="sSubFields"></param>
  ''' <returns>IRow</returns>
  ''' <remarks></remarks>
  Public Shared Function QueryTableForSingleRow(pWorkspace As IWorkspace, sTableName As String, Optional ByVal sWhereClause As String = "", Optional ByVal sSubFields As String = "") As IRow
   Dim pQueryFilter As IQueryFilter = Nothing
   Dim pICursor As ICursor = Nothing
   Dim pIRow As IRow = Nothing
   Try
    If Not (String.IsNullOrEmpty(sWhereClause) And String.IsNullOrEmpty(sSubFields)) Then
     pQueryFilter = New QueryFilter
     If Not String.IsNullOrEmpty(sWhereClause) Then pQueryFilter.WhereClause = sWhereClause
     If Not String.IsNullOrEmpty(sSubFields) Then pQueryFilter.SubFields = sSubFields
    End If
    ' OpenTable accepts feature class names too, so this overload works on feature classes.
    Dim pITable As ITable = OpenTable(pWorkspace, sTableName)
    pICursor = pITable.Search(pQueryFilter, False)
    ' There is no ordering clause, so the first row is whatever the data source returns first.
    ' Nothing is returned when no row matches.
    If pICursor IsNot Nothing Then pIRow = pICursor.NextRow
    ' The cursor is non-recycling, so the row read from it stays usable after the cursor is
    ' released.
    DisposeObject(pICursor)
    Return pIRow
   Catch ex As Exception
    Debug.WriteLine("NHDGeoDatabaseLib Error:" & vbCrLf & ex.Message)
    DisposeObject(pICursor)
    Throw New ApplicationException("Error querying table for single row.", ex)
   End Try
   'Shouldn't reach here
  End Function

  ''' <summary>
  ''' Queries a feature class onjects passed as parameter.
  ''' </summary>
  ''' <param name="pFeatureclass">A valid FeatureClass</param>
  ''' <param name="sWhereClause">Optional Where Clause</param>
  ''' <param name="sSubFields">Optional Subset of Fields</param>
  ''' <returns></returns>
  ''' <remarks>
  ''' 
  ''' </remarks>
  Public Shared Function QueryFeatureClass(pFeatureclass As IFeatureClass, Optional ByVal sWhereClause As String = "", Optional ByVal sSubFields As String = "") As IFeatureCursor
   Dim pQueryFilter As IQueryFilter = Nothing
   Try
    If Not (String.IsNullOrEmpty(sWhereClause) And String.IsNullOrEmpty(sSubFields)) Then
     pQueryFilter = New QueryFilter
     If Not String.IsNullOrEmpty(sWhereClause) Then pQueryFilter.WhereClause = sWhereClause
     If Not String.IsNullOrEmpty(sSubFields) Then pQueryFilter.SubFields = sSubFields
    End If
    ' The caller owns the returned cursor and must release it.
    Return pFeatureclass.Search(pQueryFilter, False)
#Disable Warning BC42105 ' Not all code paths return a value
   Catch ex As Exception
#Enable Warning BC42105 ' Not all code paths return a value
    Throw New ApplicationException("Error Querying Feature Class", ex)
   End Try
  End Function
#End Region

#Region "General Table Function"
  ''' <summary>
  ''' <para>Checks if the table or Feature Workspace exists within a workspace (GDB or SDE, AGS?).</para> 
  ''' </summary>
  ''' <param name="pWorkspace">Access Workspace</param>
  ''' <param name="tablename">Table Name</param>
  ''' <returns>Boolean</returns>
  ''' <remarks></remarks>
  Private Shared Function TableExists(pWorkspace As IWorkspace, tablename As String) As Boolean
   ' Or evaluates both NameExists calls even when the first already returned True.
   If DirectCast(pWorkspace, IWorkspace2).NameExists(esriDatasetType.esriDTTable, tablename) Or _
    DirectCast(pWorkspace, IWorkspace2).NameExists(esriDatasetType.esriDTFeatureClass, tablename) Then
    Return True
   Else
    Return False
   End If
  End Function
#End Region

#Region "General DisposeObject"
  ''' <summary>
  ''' Releases and disposes ArcObject
  ''' </summary>
  ''' <param name="pCOMObj">Object to release.</param>
  ''' <remarks>
  ''' This call should be called from a Finally or Catch block normaly used for ArcGIS developers.
  ''' </remarks>
  Public Shared Sub DisposeObject(ByVal pCOMObj As Object)
   Try
    ' The release loop runs until the reference count reaches zero. Any other code holding the
    ' same runtime callable wrapper can no longer use it afterwards.
    If pCOMObj IsNot Nothing AndAlso TypeOf pCOMObj Is IDisposable Then CType(pCOMObj, IDisposable).Dispose()
    If pCOMObj IsNot Nothing Then
     Dim nRemaining As Integer
     Do
      Try
       nRemaining = System.Runtime.InteropServices.Marshal.ReleaseComObject(pCOMObj)
      Catch ex As Exception
       ' ReleaseComObject throws for objects that are not COM objects, so a plain .NET object ends
       ' the loop here after being disposed.
       Exit Do
      End Try
     Loop While nRemaining > 0
    End If
   Catch ex As Exception
    Debug.WriteLine("NHDGeoDatabaseLib Error:" & vbCrLf & ex.Message)
    Throw
   End Try
  End Sub
#End Region

#Region "Validate Relationship Rules"
  ''' <summary>Validates the relationship rules</summary>
  ''' <param name="pFeatureClass">Passing by ref to avoid locking the Shapefile when called from ArcMap.</param>
  ''' <param name="pGeometry">Passing by ref since we're not planning to change it and we can save a bit of memory allocation.</param>
  ''' <param name="pSpatialRelation">Defined relationship rule.</param>
  ''' <returns>TRUE if the relationship rule is valid; FALSE if it's invalid.</returns>
  ''' <remarks>Not thread-safe because pFeatureClass can change - ByVal wouldn't help because a shallow copy of a class is
  ''' a pointer to the original object like an interface would be. If pFeatureClass is being shared between threads with access
  ''' via a member variable, then any class instance as the parameter would be shared between threads also.</remarks>
  Private Shared Function ValidateRelationRules(ByRef pFeatureClass As IFeatureClass, ByRef pGeometry As IGeometry, pSpatialRelation As esriSpatialRelEnum) As Boolean
   ValidateRelationRules = False
   Try
    'Check that the relationship rules are valid
    Dim pEsriGeometryType As esriGeometryType = pGeometry.GeometryType
    Dim pFCGeometryType As esriGeometryType = pFeatureClass.ShapeType

#Disable Warning BC42105 ' Not all code paths return a value
    ' Any relation not listed below returns False, and GetSpatialQueryList then returns an empty
    ' list without querying. For example, a polygon feature class with Crosses, or a point feature
    ' class with Overlaps, both yield False.
    Select Case pSpatialRelation
     Case esriSpatialRelEnum.esriSpatialRelIntersects, esriSpatialRelEnum.esriSpatialRelEnvelopeIntersects, esriSpatialRelEnum.esriSpatialRelIndexIntersects, _
         esriSpatialRelEnum.esriSpatialRelWithin, esriSpatialRelEnum.esriSpatialRelContains
      Return True
     Case esriSpatialRelEnum.esriSpatialRelTouches
      ' Touches is rejected when either side is a single point; multipoints still pass.
      If pFCGeometryType <> esriGeometryType.esriGeometryPoint AndAlso pEsriGeometryType <> esriGeometryType.esriGeometryPoint Then
       Return True
      End If
     Case esriSpatialRelEnum.esriSpatialRelOverlaps
      Select Case pFCGeometryType
       Case esriGeometryType.esriGeometryPolygon
        If pEsriGeometryType = esriGeometryType.esriGeometryPolygon Then Return True
       Case esriGeometryType.esriGeometryPolyline, esriGeometryType.esriGeometryLine
        If pEsriGeometryType = esriGeometryType.esriGeometryLine OrElse pEsriGeometryType = esriGeometryType.esriGeometryPolyline Then Return True
       Case esriGeometryType.esriGeometryMultipoint
        If pEsriGeometryType = esriGeometryType.esriGeometryMultipoint Then Return True
      End Select
     Case esriSpatialRelEnum.esriSpatialRelCrosses
      Select Case pFCGeometryType
       Case esriGeometryType.esriGeometryPolyline, esriGeometryType.esriGeometryLine
        If pEsriGeometryType = esriGeometryType.esriGeometryLine OrElse pEsriGeometryType = esriGeometryType.esriGeometryPolyline Then
         Return True
        ElseIf pEsriGeometryType = esriGeometryType.esriGeometryPolygon Then
         Return True
        End If
       Case esriGeometryType.esriGeometryMultipoint
        Select Case pEsriGeometryType
         Case esriGeometryType.esriGeometryPolygon, esriGeometryType.esriGeometryPolyline : Return True
         Case Else : If pEsriGeometryType = esriGeometryType.esriGeometryLine Then Return True
        End Select
      End Select
    End Select
#Enable Warning BC42105 ' Not all code paths return a value
   Catch
    ' Any failure here, such as a Nothing feature class or geometry, is reported as False, so the
    ' caller returns an empty list instead of raising.
    ValidateRelationRules = False
    Exit Function
#Disable Warning BC42105 ' Not all code paths return a value
   End Try
#Enable Warning BC42105 ' Not all code paths return a value
  End Function
#End Region


 End Class
End Namespace
