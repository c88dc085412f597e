' Wraps an ArcGIS geodatabase workspace so callers can open tables and feature classes by name and
' run attribute queries that return cursors or a single row. The constructor captures the
' workspace and its path. Instance methods check names against that workspace through IWorkspace2
' before opening. The Shared overloads work on a table or feature class the caller has already
' opened. Each query helper builds a query filter only when at least one optional clause is
' non-empty, and otherwise passes Nothing so Search returns every row with all fields.
' DisposeObject releases the cursors these helpers create.
Imports ESRI.ArcGIS.Geodatabase

Namespace Classes
Public Class NHDGeoDatabase
    ''' <summary>
    ''' Workspace shared by OpenTable, OpenFeatureClass, the instance QueryTable and
    ''' QueryTableForSingleRow; it is set once in the constructor and never replaced.
    ''' </summary>
    Private pWorkspace As IWorkspace = Nothing
    Private _sGeoDatabasePath As String = String.Empty

    ''' <summary>
    ''' PathName is read immediately, so passing Nothing fails here with a NullReferenceException
    ''' rather than on a later query.
    ''' </summary>
    Public Sub New(pWorkspace As IWorkspace)
        Me.pWorkspace = pWorkspace
        Me._sGeoDatabasePath = pWorkspace.PathName
    End Sub

    Public ReadOnly Property WorkSpace As IWorkspace
        Get
            Return pWorkspace
        End Get
    End Property

    Public ReadOnly Property GeoDatabasePath As String
        Get
            Return _sGeoDatabasePath
        End Get
    End Property

#Region "Class Utilities"

    Public Function OpenTable(sTableName As String) As ITable
        Try
            ' Names are tried as a plain table first and then as a feature class, so the same
            ' helper serves both kinds of dataset.
            If CType(pWorkspace, IWorkspace2).NameExists(esriDatasetType.esriDTTable, sTableName) Then
                Dim pFeatWorkspace As IFeatureWorkspace = pWorkspace
                Return pFeatWorkspace.OpenTable(sTableName)
            ElseIf CType(pWorkspace, IWorkspace2).NameExists(esriDatasetType.esriDTFeatureClass, sTableName) Then
                Dim pFeatWorkspace As IFeatureWorkspace = pWorkspace
                ' A feature class is returned through its ITable interface, which IFeatureClass
                ' inherits, so callers can treat it like any table.
                Return DirectCast(pFeatWorkspace.OpenFeatureClass(sTableName), ITable)
            Else
                ' This bare exception only routes a missing name into the Catch block, so the
                ' caller sees "Error Opening GDB Table." with an inner exception that does not
                ' carry the name.
                Throw New Exception
            End If
        Catch ex As Exception
            Throw New ApplicationException("Error Opening GDB Table.", ex)
        End Try
    End Function

    Public Function OpenFeatureClass(sFeatureClassName As String) As IFeatureClass
        Try
            ' Only feature-class names pass this check; a plain table with the requested name is
            ' rejected.
            If CType(pWorkspace, IWorkspace2).NameExists(esriDatasetType.esriDTFeatureClass, sFeatureClassName) = False Then
                Throw New Exception
            End If
            Return CType(pWorkspace, IFeatureWorkspace).OpenFeatureClass(sFeatureClassName)
        Catch ex As Exception
            Throw New ApplicationException("Error Opening GDB Feature Class.", ex)
        End Try
    End Function

#Region "Functions to Return Specific Cursors"

    Public Function QueryTable(sTableName As String, Optional sWhereClause As String = "", Optional sSubFields As String = "", Optional sPostFixClause As String = "") As ICursor
        Dim pQf As IQueryFilter = Nothing
        Try
            ' Only the table dataset type is checked here, so a feature-class name throws at this
            ' point even though OpenTable below would accept it.
            If CType(pWorkspace, IWorkspace2).NameExists(esriDatasetType.esriDTTable, sTableName) = False Then
                Throw New Exception(String.Format("Table named {0} doesn't exist.", sTableName))
            End If
            ' When all three clauses are empty, pQf stays Nothing, which makes Search return all
            ' rows and all fields.
            If String.IsNullOrEmpty(sWhereClause) And String.IsNullOrEmpty(sSubFields) And String.IsNullOrEmpty(sPostFixClause) Then
            Else
                pQf = New QueryFilterClass
                If String.IsNullOrEmpty(sWhereClause) = False Then
                    pQf.WhereClause = sWhereClause
                End If
                If String.IsNullOrEmpty(sSubFields) = False Then
                    pQf.SubFields = sSubFields
                End If
                If String.IsNullOrEmpty(sPostFixClause) = False Then
                    ' PostfixClause, for example "ORDER BY NAME", is set through
                    ' IQueryFilterDefinition on the same filter object, not on IQueryFilter.
                    Dim pQfDef As IQueryFilterDefinition = pQf
                    pQfDef.PostfixClause = sPostFixClause
                End If
            End If
            Dim pTable As ITable = OpenTable(sTableName)
            ' With recycling False, each NextRow returns a separate row object. The caller owns
            ' this cursor and can release it with DisposeObject.
            Return pTable.Search(pQf, False)
        Catch ex As Exception
            ' The message is written to the debug output before wrapping. The original exception
            ' stays available as InnerException.
            Debug.WriteLine("NHDGeoDatabaseLib Error:" & vbNewLine & ex.Message)
            Throw New ApplicationException("Error querying table.", ex)
        End Try
    End Function

    ''' <summary>
    ''' Unlike the instance overload, this one does no existence check, so a Nothing table surfaces
    ''' as a wrapped NullReferenceException from Search.
    ''' </summary>
    Public Shared Function QueryTable(pTable As ITable, Optional sWhereClause As String = "", Optional sSubFields As String = "", Optional sPostFixClause As String = "") As ICursor
        Dim pQf As IQueryFilter = Nothing
        Try
            If String.IsNullOrEmpty(sWhereClause) And String.IsNullOrEmpty(sSubFields) And String.IsNullOrEmpty(sPostFixClause) Then
            Else
                pQf = New QueryFilterClass
                If String.IsNullOrEmpty(sWhereClause) = False Then
                    pQf.WhereClause = sWhereClause
                End If
                If String.IsNullOrEmpty(sSubFields) = False Then
                    pQf.SubFields = sSubFields
                End If
                If String.IsNullOrEmpty(sPostFixClause) = False Then
                    Dim pQfDef As IQueryFilterDefinition = pQf
                    pQfDef.PostfixClause = sPostFixClause
                End If
            End If
            Return pTable.Search(pQf, False)
        Catch ex As Exception
            Debug.WriteLine("NHDGeoDatabaseLib Error:" & vbNewLine & ex.Message)
            Throw New ApplicationException("Error querying table.", ex)
        End Try
    End Function

    ''' <summary>Query the tablename for a row that meets criteria defined by the where clause and return the row.</summary>
    ''' <param name="sTableName">Name of Table or Feature Class</param>
    ''' <param name="sWhereClause">(Optional) Criteria for querying feature class</param>
    ''' <param name="sSubFields">(Optional) Fields to use for query results. Default returns all fields.</param>
    ''' <returns>IRow or Feature Object</returns>
    Public Function QueryTableForSingleRow(sTableName As String, Optional sWhereClause As String = "", Optional sSubFields As String = "") As IRow
        Dim pQf As IQueryFilter = Nothing
        Dim pCursor As ICursor = Nothing
        Dim pRow As IRow = Nothing
        Try
            ' This helper offers no postfix clause, so the "first" row depends on the order in
            ' which the database returns rows.
            If String.IsNullOrEmpty(sWhereClause) And String.IsNullOrEmpty(sSubFields) Then
            Else
                pQf = New QueryFilterClass
                If String.IsNullOrEmpty(sWhereClause) = False Then
                    pQf.WhereClause = sWhereClause
                End If
                If String.IsNullOrEmpty(sSubFields) = False Then
                    pQf.SubFields = sSubFields
                End If
            End If
            ' No existence check is made first. A missing name arrives as "Error Opening GDB
            ' Table." nested inside "Error querying table for single row.", and both tables and
            ' feature classes are accepted.
            Dim pTable As ITable = OpenTable(sTableName)
            pCursor = pTable.Search(pQf, False)
            ' Only the first matching row is read. If nothing matches, NextRow gives Nothing and
            ' the method returns Nothing.
            If pCursor IsNot Nothing Then pRow = pCursor.NextRow
            Return pRow
        Catch ex As Exception
            Debug.WriteLine("NHDGeoDatabaseLib Error:" & vbNewLine & ex.Message)
            Throw New ApplicationException("Error querying table for single row.", ex)
        Finally
            ' The cursor is released whether or not an exception occurred. The returned row came
            ' from a non-recycling cursor, so it is a separate object from that cursor.
            DisposeObject(pCursor)
        End Try
    End Function

    Public Shared Function QueryTableForSingleRow(pTable As ITable, Optional sWhereClause As String = "", Optional sSubFields As String = "") As IRow
        Dim pQf As IQueryFilter = Nothing
        Dim pCursor As ICursor = Nothing
        Dim pRow As IRow = Nothing
        Try
            If String.IsNullOrEmpty(sWhereClause) And String.IsNullOrEmpty(sSubFields) Then
            Else
                pQf = New QueryFilterClass
                If String.IsNullOrEmpty(sWhereClause) = False Then
                    pQf.WhereClause = sWhereClause
                End If
                If String.IsNullOrEmpty(sSubFields) = False Then
                    pQf.SubFields = sSubFields
                End If
            End If
            pCursor = pTable.Search(pQf, False)
            ' Same single-row behaviour as the instance overload, but on a table the caller has
            ' already opened.
            If pCursor IsNot Nothing Then pRow = pCursor.NextRow
            Return pRow
        Catch ex As Exception
            Debug.WriteLine("NHDGeoDatabaseLib Error:" & vbNewLine & ex.Message)
            Throw New ApplicationException("Error querying table for single row.", ex)
        Finally
            DisposeObject(pCursor)
        End Try
    End Function

    ''' <summary>Query the Feature Class where clause and subfields and return a feature cursor</summary>
    ''' <param name="pWorkspace">Geodatabase Workspace</param>
    ''' <param name="sFeatureClassName">Name of Table or Feature Class</param>
    ''' <param name="sWhereClause">(Optional) Criteria for querying feature class</param>
    ''' <param name="sSubFields">(Optional) Fields to use for query results. Default returns all fields.</param>
    ''' <returns>IFeatureCursor</returns>
    Public Function QueryFeatureClass(
                                     pWorkspace As IWorkspace,
                                     sFeatureClassName As String,
                                     Optional sWhereClause As String = "",
                                     Optional sSubFields As String = "") As IFeatureCursor

        ' The pWorkspace parameter hides the class field, so this method checks and opens in the
        ' workspace passed in, not in the one given to the constructor.
        Dim pQf As IQueryFilter = Nothing
        Try
            If CType(pWorkspace, IWorkspace2).NameExists(esriDatasetType.esriDTFeatureClass, sFeatureClassName) = False Then
                Throw New Exception(String.Format("Feature Class named {0} doesn't exist.", sFeatureClassName))
            End If
            If String.IsNullOrEmpty(sWhereClause) And String.IsNullOrEmpty(sSubFields) Then
            Else
                pQf = New QueryFilterClass
                If String.IsNullOrEmpty(sWhereClause) = False Then
                    pQf.WhereClause = sWhereClause
                End If
                If String.IsNullOrEmpty(sSubFields) = False Then
                    pQf.SubFields = sSubFields
                End If
            End If
            Dim pFc As IFeatureClass = CType(pWorkspace, IFeatureWorkspace).OpenFeatureClass(sFeatureClassName)
            ' The returned feature cursor is non-recycling, and the caller must release it.
            Return pFc.Search(pQf, False)
        Catch ex As Exception
            Throw New ApplicationException("Error Querying Feature Class", ex)
        End Try
    End Function

    ''' <summary>
    ''' Feature-class counterpart of the Shared QueryTable. It does no existence check and offers no
    ''' postfix clause.
    ''' </summary>
    Public Shared Function QueryFeatureClass(pFeatureClass As IFeatureClass, Optional sWhereClause As String = "", Optional sSubFields As String = "") As IFeatureCursor
        Dim pQf As IQueryFilter = Nothing
        Try
            If String.IsNullOrEmpty(sWhereClause) And String.IsNullOrEmpty(sSubFields) Then
            Else
                pQf = New QueryFilterClass
                If String.IsNullOrEmpty(sWhereClause) = False Then
                    pQf.WhereClause = sWhereClause
                End If
                If String.IsNullOrEmpty(sSubFields) = False Then
                    pQf.SubFields = sSubFields
                End If
            End If
            Return pFeatureClass.Search(pQf, False)
        Catch ex As Exception
            ' Unlike the table helpers, no debug output is written before wrapping.
            Throw New ApplicationException("Error Querying Feature Class", ex)
        End Try
    End Function

#End Region
    Private Function TableExists(pWorkspace As IWorkspace, tablename As String) As Boolean
        ' This is true when the name exists as either a table or a feature class. Or evaluates
        ' both NameExists calls even when the first already returned True.
        Return CType(pWorkspace, IWorkspace2).NameExists(esriDatasetType.esriDTTable, tablename) Or CType(pWorkspace, IWorkspace2).NameExists(esriDatasetType.esriDTFeatureClass, tablename)
    End Function

    ''' <summary>
    ''' Cleans up any object: it calls Dispose when the object implements IDisposable, then releases
    ''' the COM reference. Nothing is ignored.
    ''' </summary>
    Public Shared Sub DisposeObject(pCOMObj As Object)
        Try
            If pCOMObj IsNot Nothing AndAlso TypeOf pCOMObj Is IDisposable Then DirectCast(pCOMObj, IDisposable).Dispose()

            If pCOMObj IsNot Nothing Then
                Dim lCount As Integer
                ' ReleaseComObject returns the remaining reference count, so the loop repeats
                ' until it reaches zero. For example, a count of 2 returns 1 and then 0, and the
                ' loop stops.
                Do
                    Try
                        lCount = System.Runtime.InteropServices.Marshal.ReleaseComObject(pCOMObj)
                    Catch ex As Exception
                        ' ReleaseComObject throws for an object that is not a COM object, so a
                        ' plain .NET object ends the loop here instead of propagating.
                        Exit Do
                    End Try
                Loop While lCount > 0
            End If
        Catch ex As Exception
            Debug.WriteLine("NHDGeoDatabaseLib Error:" & vbNewLine & ex.Message)
            ' Throw without an argument rethrows the original exception with its stack trace
            ' intact.
            Throw
        End Try
    End Sub

#End Region

End Class
End Namespace
