Option Strict On

Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Framework
Imports System.IO
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Carto

''' <summary>
''' GDBProcedures methods
''' </summary>
Public Class GDBProcedures

    ''' <summary>
    ''' Create  Personal GDB
    ''' </summary>
    ''' <param name="gdbLocation">Personal GDB path</param>
    ''' <param name="name">GDB name</param>
    Public Shared Function CreateAccessGDB(ByVal gdbLocation As String, ByVal name As String) As IWorkspaceName
        Dim factoryType As String = "esriDataSourcesGDB.AccessWorkspaceFactory"
        Dim workspaceFactory As IWorkspaceFactory2 = CType(CreateObject(factoryType), IWorkspaceFactory2)
        ' The connection properties are Nothing and the window handle is 0, so no extra options
        ' are passed and no parent window is given for any dialog.
        Return workspaceFactory.Create(gdbLocation, name, Nothing, 0)
    End Function
    ''' <summary>
    ''' Create File GDB
    ''' </summary>
    ''' <param name="gdbLocation">Geodatabase path</param>
    ''' <param name="name">GDB name</param>
    Public Shared Function CreateFileGDB(ByVal gdbLocation As String, ByVal name As String) As IWorkspaceName
        Dim factoryType As String = "esriDataSourcesGDB.FileGDBWorkspaceFactory"
        Dim workspaceFactory As IWorkspaceFactory = CType(CreateObject(factoryType), IWorkspaceFactory)
        Return workspaceFactory.Create(gdbLocation, name, Nothing, 0)
    End Function
    ''' <summary>
    ''' Create  GDB
    ''' </summary>
    ''' <param name="gdbLocation">Geodatabase path</param>
    ''' <param name="name">GDB name</param>
    Public Shared Function Create(ByVal gdbLocation As String, ByVal name As String) As IWorkspaceName2
        Dim factoryType As String = Nothing
        ' The format is chosen from the extension of name: ".mdb" gives a personal geodatabase and
        ' ".gdb" a file geodatabase. Any other extension, or none, returns Nothing and creates
        ' nothing.
        Dim extension As String = IO.Path.GetExtension(name)
        If extension = ".mdb" Then
            factoryType = "esriDataSourcesGDB.AccessWorkspaceFactory"
        ElseIf extension = ".gdb" Then
            factoryType = "esriDataSourcesGDB.FileGDBWorkspaceFactory"
        Else
            Return Nothing
        End If
        Dim workspaceFactory As IWorkspaceFactory2 = CType(CreateObject(factoryType), IWorkspaceFactory2)
        Return CType(workspaceFactory.Create(gdbLocation, name, Nothing, 0), IWorkspaceName2)
    End Function
    ''' <summary>
    ''' Open GDB
    ''' </summary>
    ''' <param name="gdbLocation">gdbLocation</param>
    Public Shared Function OpenGDB(ByVal gdbLocation As String) As IWorkspace
        Dim factoryType As String = Nothing
        ' The same extension rule applies to the full path. Callers must check for Nothing.
        Dim extension As String = IO.Path.GetExtension(gdbLocation)
        If extension = ".mdb" Then
            factoryType = "esriDataSourcesGDB.AccessWorkspaceFactory"
        ElseIf extension = ".gdb" Then
            factoryType = "esriDataSourcesGDB.FileGDBWorkspaceFactory"
        Else
            Return Nothing
        End If
        Dim workspaceFactory As IWorkspaceFactory2 = CType(CreateObject(factoryType), IWorkspaceFactory2)
        Return workspaceFactory.OpenFromFile(gdbLocation, 0)
    End Function

    ''' <summary>
    ''' Opens ArcInfoCoverage
    ''' </summary>
    ''' <param name="covLocation">Arc info coverage path</param>
    Public Shared Function OpenCov(ByVal covLocation As String) As IWorkspace
        Dim extension As String = IO.Path.GetExtension(covLocation)

        Dim factoryType As String = "esriDataSourcesFile.ArcInfoWorkspaceFactory.1"
        Dim workspaceFactory As IWorkspaceFactory2 = CType(CreateObject(factoryType), IWorkspaceFactory2)
        Return (workspaceFactory.OpenFromFile(covLocation, 0))
    End Function
    ''' <summary>
    ''' Open feature dataset
    ''' </summary>
    ''' <param name="gdbLocation">gdbLocation</param>
    ''' <param name="datasetName">datasetName</param>
    Public Shared Function OpenFeatureDataset(ByVal gdbLocation As String, ByVal datasetName As String) As IFeatureDataset
        ' Every call opens the workspace again from the path. No workspace is kept between calls.
        Dim ws2 As IWorkspace2 = CType(GDBProcedures.OpenGDB(gdbLocation), IWorkspace2)

        If ws2 IsNot Nothing Then
            ' Nothing is returned when the workspace cannot be opened or when no feature dataset
            ' of that name exists.
            If ws2.NameExists(esriDatasetType.esriDTFeatureDataset, datasetName) Then
                Return (CType(ws2, IFeatureWorkspace)).OpenFeatureDataset(datasetName)
            Else
                Return Nothing
            End If
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Open table
    ''' </summary>
    ''' <param name="location">location</param>
    ''' <param name="tableName">tableName</param>
    Public Shared Function OpenTable(ByVal location As String, ByVal tableName As String) As ITable
        Dim ws2 As IWorkspace2 = CType(GDBProcedures.OpenGDB(location), IWorkspace2)
        If ws2 IsNot Nothing Then
            ' A feature class is also a table, so its name is accepted here and opened as a plain
            ' ITable.
            If ws2.NameExists(esriDatasetType.esriDTTable, tableName) Or ws2.NameExists(esriDatasetType.esriDTFeatureClass, tableName) Then
                Return (CType(ws2, IFeatureWorkspace)).OpenTable(tableName)
            Else
                Return Nothing
            End If
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Open feature class
    ''' </summary>
    ''' <param name="location">location</param>
    ''' <param name="featureClassName">featureClassName</param>
    Public Shared Function OpenFeatureClass(ByVal location As String, ByVal featureClassName As String) As IFeatureClass
        Dim ws2 As IWorkspace2 = CType(GDBProcedures.OpenGDB(location), IWorkspace2)
        ' Nothing is returned when the workspace cannot be opened or when the name is not a
        ' feature class.
        If ws2 IsNot Nothing AndAlso ws2.NameExists(esriDatasetType.esriDTFeatureClass, featureClassName) Then
            Return (CType(ws2, IFeatureWorkspace)).OpenFeatureClass(featureClassName)
        Else
            Return Nothing
        End If
    End Function

    Public Shared Function FeatureClassExists(ByVal location As String, ByVal featureClassName As String) As Boolean
        Dim ws2 As IWorkspace2 = CType(GDBProcedures.OpenGDB(location), IWorkspace2)
        If ws2 IsNot Nothing AndAlso ws2.NameExists(esriDatasetType.esriDTFeatureClass, featureClassName) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Adds fields to tables in GDB
    ''' </summary>
    ''' <param name="pTable">table</param>
    ''' <param name="pFieldEdit">field edit</param>
    ''' <param name="strFieldName">field name</param>
    Public Shared Sub AddFieldToTable(ByVal pTable As ESRI.ArcGIS.Geodatabase.ITable, ByVal pFieldEdit As ESRI.ArcGIS.Geodatabase.IFieldEdit, ByVal strFieldName As String)
        Dim i As Integer = pTable.FindField(strFieldName)

        If i = -1 Then
            pTable.AddField(pFieldEdit)
        Else
            'the field already exists - delete it before adding the new one
            Dim fldTemp As ESRI.ArcGIS.Geodatabase.IField = pTable.Fields.Field(i)
            ' The existing field is dropped together with all of its values before the new
            ' definition is added. The lookup uses strFieldName, not the name held by pFieldEdit.
            pTable.DeleteField(fldTemp)
            pTable.AddField(pFieldEdit)
        End If
    End Sub
    ''' <summary>
    ''' Delete all rows
    ''' </summary>
    ''' <param name="gdb">Geodatabase path</param>
    ''' <param name="tableName">tableName</param>
    Public Shared Sub DeleteAllRows(ByVal gdb As String, ByVal tableName As String)
        ' The table must exist, because OpenTable returns Nothing for a missing name or an
        ' unrecognised extension.
        Dim table As ITable = GDBProcedures.OpenTable(gdb, tableName)
        table.DeleteSearchedRows(Nothing)
    End Sub
    ''' <summary>
    ''' Delete rows
    ''' </summary>
    ''' <param name="pTable">table</param>
    ''' <param name="expression">Where clause</param>
    Public Shared Sub DeleteRows(ByVal pTable As ITable, Optional ByVal expression As String = "")
        ' In VB a Nothing string also equals "", so both Nothing and an empty expression delete
        ' every row in the table.
        If expression = "" Then
            pTable.DeleteSearchedRows(Nothing)
            Exit Sub
        End If
        Dim qf As IQueryFilter = New QueryFilterClass()
        qf.WhereClause = expression
        pTable.DeleteSearchedRows(qf)
    End Sub
    ''' <summary>
    ''' Is the table Empty?
    ''' </summary>
    ''' <param name="gdb">geodatabase</param>
    ''' <param name="tableName">table name</param>
    Public Shared Function TableIsEmpty(ByVal gdb As String, ByVal tableName As String) As Boolean
        ' The table must exist, because OpenTable returns Nothing for a missing name or an
        ' unrecognised extension.
        Dim table As ITable = GDBProcedures.OpenTable(gdb, tableName)
        If table.RowCount(Nothing) > 0 Then
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Copy to table
    ''' </summary>
    ''' <param name="sourceTable">sourceTable</param>
    ''' <param name="destinationTable">destinationTable</param>
    Public Shared Sub CopyTable(ByVal sourceTable As ITable, ByVal destinationTable As ITable)
        ' When a source field name is missing from the destination, the method returns without
        ' copying anything and without raising an error. Field types are not compared, and extra
        ' destination fields keep their default values.
        If SameFields(sourceTable, destinationTable) = False Then
            Exit Sub
        End If
        Dim cursor As ICursor = sourceTable.Search(Nothing, False)

        Dim row As IRow = cursor.NextRow()
        ' Insert(True) opens a buffered insert cursor. Rows may stay in memory until Flush, so
        ' Flush has to run before the cursor is released or the last rows can be lost.
        Dim cinsert As ICursor = destinationTable.Insert(True)

        While Not row Is Nothing
            Dim insertRowBuffer As IRowBuffer = destinationTable.CreateRowBuffer
            Dim cFields As IFields = row.Fields
            For i As Integer = 0 To cFields.FieldCount - 1
                ' Values, nulls and shapes included, are written as read; the object ID and other
                ' fields the destination fills itself are skipped. Fields are matched by name, not
                ' position, so the column order of the two tables may differ.
                If Not cFields.Field(i).Editable Then Continue For
                Dim origValue As Object = row.Value(sourceTable.FindField(cFields.Field(i).Name))
                insertRowBuffer.Value(destinationTable.FindField(cFields.Field(i).Name)) = origValue
            Next
            cinsert.InsertRow(insertRowBuffer)
            row = cursor.NextRow()
        End While
        cinsert.Flush()
        System.Runtime.InteropServices.Marshal.ReleaseComObject(cinsert)
        System.Runtime.InteropServices.Marshal.ReleaseComObject(cursor)
    End Sub
    ''' <summary>
    ''' Manage field errors
    ''' </summary>
    ''' <param name="table1">table1</param>
    ''' <param name="table2">table2</param>
    Private Shared Function SameFields(ByVal table1 As ITable, ByVal table2 As ITable) As Boolean
        ' The name check runs in one direction only, so table2 may have more fields than table1. A
        ' table1 with no fields returns True.
        For i As Integer = 0 To table1.Fields.FieldCount - 1
            If table2.FindField(table1.Fields.Field(i).Name) = -1 Then
                Return False
            End If
        Next
        Return True
    End Function
    ''' <summary>
    ''' Get OID list of selected records from a table
    ''' </summary>
    ''' <param name="pTable">table</param>
    ''' <param name="sWhereClause">where clause</param>
    ''' <returns>List of OIDs</returns>
    Public Shared Function GetSelectionOIDListByAttribute(pTable As ITable, sWhereClause As String) As List(Of Integer)
        Dim pOIDList As New List(Of Integer)()
        Dim pRowList As List(Of IRow)
        Dim pRow As IRow
        Try
            ' A Nothing or empty where clause yields every OID in the table, in the order they
            ' were first read.
            pRowList = GDBProcedures.GetSelectionRowListByAttribute(pTable, sWhereClause)
            If pRowList IsNot Nothing Then
                'Only want a distinct OID list
                If pRowList.Count > 0 Then
                    For Each pRow In pRowList
                        If pOIDList.Contains(pRow.OID) = False Then
                            pOIDList.Add(pRow.OID)
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            pOIDList = Nothing
            Throw ex
        Finally
            pRowList = Nothing
            pRow = Nothing
        End Try
        Return pOIDList
    End Function
    ''' <summary>
    ''' Get list of row from table based on a where clause
    ''' </summary>
    ''' <param name="pTable">Input table</param>
    ''' <param name="sWhereClause">SQL like where clause (“column ='value' or column ='value' etc”)</param>
    Public Shared Function GetSelectionRowListByAttribute(pTable As ITable, Optional sWhereClause As String = "") As List(Of IRow)
        Dim pRowList As New List(Of IRow)
        Dim pQF As IQueryFilter = Nothing
        Dim pCursor As ICursor = Nothing
        Dim pRow As IRow = Nothing
        Try
            Using comReleaser As New ESRI.ArcGIS.ADF.ComReleaser()
                ' A Nothing or empty where clause searches with no filter and returns every row.
                If Not String.IsNullOrEmpty(sWhereClause) Then
                    pQF = New QueryFilterClass()
                    pQF.WhereClause = sWhereClause
                End If
                ' The cursor is non-recycling, so each row added to the list is a separate object
                ' that stays usable after the cursor is released. A recycling cursor would return
                ' the same row object each time.
                pCursor = pTable.Search(pQF, False)
                comReleaser.ManageLifetime(pCursor)
                pRow = pCursor.NextRow
                While pRow IsNot Nothing
                    pRowList.Add(pRow)
                    pRow = pCursor.NextRow()
                End While
            End Using
            Return pRowList
        Catch ex As Exception
            pRowList = Nothing
            Throw ex
        Finally
            pRow = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Get selected row from a table based on a where clause
    ''' </summary>
    ''' <param name="pTable">Iput table</param>
    ''' <param name="sWhereClause">SQL where clause</param>
    Public Shared Function GetSelectionRowByAttribute(pTable As ITable, sWhereClause As String) As IRow
        Dim pQF As IQueryFilter = Nothing
        Dim pCursor As ICursor = Nothing
        Dim pRow As IRow = Nothing
        Try
            Using comReleaser As New ESRI.ArcGIS.ADF.ComReleaser()
                pQF = New QueryFilterClass()
                pQF.WhereClause = sWhereClause
                pCursor = pTable.Search(pQF, False)
                comReleaser.ManageLifetime(pCursor)
                ' Only the first matching row is returned, or Nothing when no row matches. Because
                ' the cursor is non-recycling, the row stays usable after the cursor is released.
                pRow = pCursor.NextRow
            End Using
        Catch ex As Exception
            Throw ex
        End Try
        Return pRow
    End Function
    ''' <summary>
    ''' Get list of features from feature class based on a where clause
    ''' </summary>
    ''' <param name="pFeatureClass">Input feature class</param>
    ''' <param name="sWhereClause">SQL where clause</param>
    ''' <returns>features</returns>
    Public Shared Function GetSelectionFeatureListByAttribute(pFeatureClass As IFeatureClass, sWhereClause As String) As List(Of IFeature)
        Dim pFeatureList As New List(Of IFeature)()
        Dim pQFilter As IQueryFilter
        Dim pFeatCursor As IFeatureCursor = Nothing
        Dim pFeature As IFeature
        Try
            Using comReleaser As New ESRI.ArcGIS.ADF.ComReleaser()
                pQFilter = New QueryFilterClass()
                pQFilter.WhereClause = sWhereClause
                pFeatCursor = pFeatureClass.Search(pQFilter, False)
                comReleaser.ManageLifetime(pFeatCursor)
                pFeature = pFeatCursor.NextFeature

                While pFeature IsNot Nothing
                    pFeatureList.Add(pFeature)
                    pFeature = pFeatCursor.NextFeature()
                End While

            End Using
            Return pFeatureList
        Catch ex As Exception
            pFeatureList = Nothing
            Throw ex
        Finally
            pFeature = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Get number of rows in a table based on where clause
    ''' </summary>
    ''' <param name="pTable">Input table</param>
    ''' <param name="expression">SQL where clause</param>
    Public Shared Function GetRowCount(ByVal pTable As ITable, ByVal expression As String) As Integer
        ' A Nothing or empty expression counts all rows.
        If String.IsNullOrEmpty(expression) Then
            Return pTable.RowCount(Nothing)
        End If
        Dim pQF As IQueryFilter = New QueryFilterClass()
        pQF.WhereClause = expression
        Return pTable.RowCount(pQF)
    End Function

    ''' <summary>
    ''' Get list of features from a feature class which are spatially related to an overlay geometry
    ''' </summary>
    ''' <param name="pFeatureClass">Input feature class</param>
    ''' <param name="pGeometry_Overlay">Overlay geometry</param>
    ''' <param name="pSpatialRelation">Spatial relation</param>
    ''' <param name="whereClause">SQL where clause</param>
    ''' <returns>List of features</returns>
    Public Shared Function GetSpatialQueryList(pFeatureClass As IFeatureClass, pGeometry_Overlay As IGeometry, pSpatialRelation As esriSpatialRelEnum, Optional whereClause As String = "") As List(Of IFeature)
        Dim pFeature As IFeature = Nothing
        Dim pFeatCursor As IFeatureCursor
        Dim pPointList As List(Of Integer)
        Dim pFeatureList As List(Of IFeature)
        Dim pSpatialFilter As ISpatialFilter = Nothing

        Try
            pPointList = New List(Of Integer)
            pFeatureList = New List(Of IFeature)

            'Local function to validate relation rules, such as "polyugons to polygon overlay".  Otherwise ArcGIS errors out sometimes.
            If pGeometry_Overlay IsNot Nothing Then
                ' An overlay of Nothing, or a relation rejected here, gives an empty list rather
                ' than Nothing.
                If ValidateRelationRules(pFeatureClass, pGeometry_Overlay, pSpatialRelation) = True Then  'check relation rules.

                    'get the records related to the overlay geometry
                    Using comReleaser As New ESRI.ArcGIS.ADF.ComReleaser()
                        pSpatialFilter = New SpatialFilterClass
                        pSpatialFilter.Geometry = pGeometry_Overlay
                        ' The shape field of every feature class passed in is expected to be named
                        ' SHAPE.
                        pSpatialFilter.GeometryField = "SHAPE"
                        pSpatialFilter.SpatialRel = pSpatialRelation
                        If String.IsNullOrEmpty(whereClause) = False Then
                            pSpatialFilter.WhereClause = whereClause
                        End If

                        pFeatCursor = pFeatureClass.Search(pSpatialFilter, False)
                        If pFeatCursor IsNot Nothing Then
                            comReleaser.ManageLifetime(pFeatCursor)
                            pFeature = pFeatCursor.NextFeature
                            While pFeature IsNot Nothing
                                ' Only OIDs are kept while the cursor is open. Each feature is
                                ' fetched again by GetFeature after the cursor is released, one
                                ' lookup per OID.
                                pPointList.Add(pFeature.OID)
                                pFeature = pFeatCursor.NextFeature()
                            End While
                        End If
                    End Using
                End If
            End If

            'Now make a real nice list of feature type.
            For Each lIndex As Integer In pPointList
                pFeatureList.Add(pFeatureClass.GetFeature(lIndex))
            Next

        Catch ex As Exception
            pFeatureList = Nothing
            ' The message box appears before the exception propagates, so the user sees it even
            ' when the caller handles the error.
            MessageBox.Show(ex.Message)
            Throw ex
        Finally
            pSpatialFilter = Nothing
        End Try
        Return pFeatureList
    End Function
    ''' <summary>
    ''' Validates spatial relationship between a feature and a geometry
    ''' </summary>
    ''' <param name="pFeatureClass">Input feature class</param>
    ''' <param name="pGeometry">input geometry</param>
    ''' <param name="pSpatialRelation">spatial relationships</param>
    Private Shared Function ValidateRelationRules(ByRef pFeatureClass As IFeatureClass, ByRef pGeometry As IGeometry, ByVal pSpatialRelation As esriSpatialRelEnum) As Boolean
        ' The result starts as False, so any relation or geometry pair not listed below is
        ' rejected. This includes every relation that has no Case.
        ValidateRelationRules = False
        Try
            Dim pOverlayGeom As esriGeometryType = pGeometry.GeometryType
            Dim pFeatureLayerGeom As esriGeometryType = pFeatureClass.ShapeType
            Select Case pSpatialRelation
                ' These relations are accepted for any pair of geometry types.
                Case esriSpatialRelEnum.esriSpatialRelIntersects, esriSpatialRelEnum.esriSpatialRelEnvelopeIntersects, esriSpatialRelEnum.esriSpatialRelIndexIntersects, esriSpatialRelEnum.esriSpatialRelWithin, esriSpatialRelEnum.esriSpatialRelContains
                    ValidateRelationRules = True
                Case esriSpatialRelEnum.esriSpatialRelTouches
                    'Neither the input nor the overlay geometry can be a point.
                    If pFeatureLayerGeom <> esriGeometryType.esriGeometryPoint AndAlso pOverlayGeom <> esriGeometryType.esriGeometryPoint Then
                        ValidateRelationRules = True
                    End If
                ' Overlaps needs both geometries to have the same dimension. Point feature classes
                ' are always rejected.
                Case esriSpatialRelEnum.esriSpatialRelOverlaps
                    'Both geometries must be of the same kind.
                    Select Case pFeatureLayerGeom
                        Case esriGeometryType.esriGeometryPolygon
                            If pOverlayGeom = esriGeometryType.esriGeometryPolygon Then
                                ValidateRelationRules = True
                            End If
                        Case esriGeometryType.esriGeometryPolyline, esriGeometryType.esriGeometryLine
                            If pOverlayGeom = esriGeometryType.esriGeometryLine OrElse pOverlayGeom = esriGeometryType.esriGeometryPolyline Then
                                ValidateRelationRules = True
                            End If
                        Case esriGeometryType.esriGeometryMultipoint
                            If pOverlayGeom = esriGeometryType.esriGeometryMultipoint Then
                                ValidateRelationRules = True
                            End If
                    End Select
                ' Crosses accepts multipoint features against polygon or line overlays, and line
                ' features against line or polygon overlays. Polygon and point feature classes are
                ' always rejected.
                Case esriSpatialRelEnum.esriSpatialRelCrosses
                    Select Case pFeatureLayerGeom
                        Case esriGeometryType.esriGeometryMultipoint
                            If pOverlayGeom = esriGeometryType.esriGeometryPolygon OrElse pOverlayGeom = esriGeometryType.esriGeometryPolyline OrElse pOverlayGeom = esriGeometryType.esriGeometryLine Then
                                ValidateRelationRules = True
                            End If
                        Case esriGeometryType.esriGeometryPolyline, esriGeometryType.esriGeometryLine
                            If pOverlayGeom = esriGeometryType.esriGeometryLine OrElse pOverlayGeom = esriGeometryType.esriGeometryPolyline Then
                                ValidateRelationRules = True
                            ElseIf pOverlayGeom = esriGeometryType.esriGeometryPolygon Then 'filter geometry is polygon
                                ValidateRelationRules = True
                            End If
                    End Select
            End Select
        Catch
            ' Any error, such as a Nothing geometry or feature class, counts as an invalid rule
            ' instead of propagating.
            ValidateRelationRules = False
        End Try
    End Function
    ''' <summary>
    ''' Find "HYDRO_NET_Junctions" geometric network in the geodatabase
    ''' </summary>
    ''' <param name="gdb">gdb</param>
    Public Shared Function FindGeometricNetwork(ByVal gdb As String) As Boolean
        Dim ws2 As IWorkspace2 = CType(GDBProcedures.OpenGDB(gdb), IWorkspace2)
        ' Only geometric networks are searched, and only for this exact name.
        If ws2 IsNot Nothing AndAlso ws2.NameExists(esriDatasetType.esriDTGeometricNetwork, "HYDRO_NET_Junctions") Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Dispose Object
    ''' </summary>
    ''' <param name="pCOMObj">pCOMObj</param>
    Public Shared Sub DisposeObject(ByVal pCOMObj As Object)
        ' Disposable wrappers are disposed first. The runtime wrapper is then released until its
        ' count reaches zero, and a non-COM object makes ReleaseComObject throw, which ends the
        ' loop.
        If pCOMObj IsNot Nothing AndAlso TypeOf (pCOMObj) Is IDisposable Then
            CType(pCOMObj, IDisposable).Dispose()
        End If

        If Not pCOMObj Is Nothing Then
            Dim refCount As Integer = 0
            Do
                Try
                    ' Once the count reaches zero, every other .NET reference to the same COM
                    ' object in the process becomes unusable.
                    refCount = System.Runtime.InteropServices.Marshal.ReleaseComObject(pCOMObj)
                Catch
                    Exit Do
                End Try
            Loop While refCount > 0
        End If
        ' This clears only the local copy. The caller's variable still points at the released
        ' object.
        pCOMObj = Nothing
    End Sub
End Class
