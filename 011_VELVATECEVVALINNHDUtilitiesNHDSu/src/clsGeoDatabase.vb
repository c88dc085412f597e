Option Strict On
Option Explicit On
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.ArcMapUI

''' <summary>
''' Wraps one geodatabase workspace opened through GDBProcedures.OpenGDB and at most one
''' table-creation session. An instance holds one open database at a time, and OpenDB refuses
''' another until CloseDB runs.
''' </summary>
<System.Runtime.InteropServices.ProgId("clsGeoDatabase_NET.clsGeoDatabase")> _
Public Class clsGeoDatabase

    ' Local Variables
    Private m_pFeatureWorkspace As ESRI.ArcGIS.Geodatabase.IFeatureWorkspace
    Private m_pWorkspace As IWorkspace
    Private m_pFieldsEdit As IFieldsEdit
    Private m_bDBOpen As Boolean
    Private m_bCreateTable As Boolean
    Private m_bCreateField As Boolean
    Private m_strFileName As String
    Private m_strTableName As String

    Private Const c_sModuleFileName As String = "D:\devuser\VB\flowcheck_082007\clsGeoDatabase.cls"

    ''' <summary>
    ''' Called from New. Every method that tests m_bDBOpen or m_bCreateTable starts from False until
    ''' OpenDB or CreateTableStart succeeds.
    ''' </summary>
    Public Sub Class_Initialize_Renamed()
        m_strFileName = "< unset >"
        m_bDBOpen = False
        m_bCreateTable = False
        m_bCreateField = False

    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
    ''' <summary>
    ''' There is nothing to release unless OpenDB returned 1.
    ''' </summary>
    Public Sub Class_Terminate_Renamed()
        '    Close the database if its open
        If m_bDBOpen Then
            CloseDB()
        End If
    End Sub
    Public Function OpenDB(ByRef strFileName As String) As Short
        '  Open a filename - filename can be both prefix or full file path (relative or absolute)
        '  Return values are as follows:
        '   1 - success
        '   0 - failed to open file
        '   other value - error or unknown result
        Try
            ' Returns 2 instead of reopening, so a workspace that is already open is never
            ' replaced.
            If m_bDBOpen Then
                '   Any other open database must be freed first
                OpenDB = 2
                Exit Function
            End If

            m_pWorkspace = GDBProcedures.OpenGDB(strFileName)
            ' A Nothing workspace casts to Nothing and gives 0. A workspace that is not a feature
            ' workspace throws here instead.
            m_pFeatureWorkspace = CType(m_pWorkspace, IFeatureWorkspace)

            If Not m_pFeatureWorkspace Is Nothing Then
                m_bDBOpen = True
                OpenDB = 1
            Else
                OpenDB = 0
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function CloseDB() As Short
        '  Close an open MS Access database
        '  Return values are as follows:
        '   1 - success
        Try
            ' Returns 0 when nothing was open. Only the feature workspace reference decides this.
            If Not m_pFeatureWorkspace Is Nothing Then
                m_pFeatureWorkspace = Nothing
                m_pWorkspace = Nothing

                m_bDBOpen = False
                CloseDB = 1
                Exit Function
            End If

            CloseDB = 0
        Catch ex As Exception
            Throw ex
        End Try

    End Function
    Public Function CreateTableStart(ByRef strTableName As String) As Short
        '   Set up to create a table
        '   If a table exists with this name, then return failure
        '  Return values are as follows:
        '   1 - success
        '   0 - another create table session is already open
        '   3 - a table with this name already exists
        '   other value - error or unknown result
        Try
            ' Only one table definition can be built at a time. The flag is set before the
            ' existence check and cleared again when 3 is returned.
            If Not m_bCreateTable Then
                m_bCreateTable = True
            Else
                CreateTableStart = 0
                Exit Function
            End If

            If TableExists(strTableName) Then
                m_bCreateTable = False
                CreateTableStart = 3
                Exit Function
            End If
            m_strTableName = strTableName
            CreateTableStart = 1
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Fields build up in m_pFieldsEdit until CreateTableCommit. Calls made without a successful
    ''' CreateTableStart are ignored. iType must be an esriFieldType value.
    ''' </summary>
    Public Sub CreateTableAddField(ByRef strName As String, ByRef iType As Integer, ByRef iLength As Integer)
        '  Called multiple times to add fields to a table
        Try
            If Not m_bCreateTable Then
                Exit Sub
            Else
                m_bCreateField = True
            End If

            Dim pFieldTemp As ESRI.ArcGIS.Geodatabase.IFieldEdit

            pFieldTemp = New FieldClass

            pFieldTemp.Name = strName
            pFieldTemp.Type = CType(iType, ESRI.ArcGIS.Geodatabase.esriFieldType)
            pFieldTemp.Length = iLength

            ' The first added field starts the list from the object class required fields, so the
            ' ObjectID field comes ahead of the caller's fields.
            If m_pFieldsEdit Is Nothing Then
                Dim pFieldsTemp As ESRI.ArcGIS.Geodatabase.IFields
                Dim pFCDescription As ESRI.ArcGIS.Geodatabase.IObjectClassDescription

                pFCDescription = New ESRI.ArcGIS.Geodatabase.ObjectClassDescription
                pFieldsTemp = pFCDescription.RequiredFields
                m_pFieldsEdit = CType(pFieldsTemp, ESRI.ArcGIS.Geodatabase.IFieldsEdit)
            End If

            m_pFieldsEdit.AddField(pFieldTemp)

            pFieldTemp = Nothing
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' Returns False without creating anything unless at least one field was added. The field list
    ''' is cleared on both paths, so after a False result the fields must be added again.
    ''' </summary>
    Public Function CreateTableCommit() As Boolean
        '  Combine everything and actually implement the table in the database
        '  Return values are as follows:
        '   True - success
        '   False - failure
        Try
            If Not m_bCreateTable Then
                CreateTableCommit = False
            ElseIf Not m_bCreateField Then
                CreateTableCommit = False
            Else
                m_pFeatureWorkspace.CreateTable(m_strTableName, m_pFieldsEdit, Nothing, Nothing, "")

                m_bCreateTable = False
                m_bCreateField = False
                CreateTableCommit = True
            End If

            If Not m_pFieldsEdit Is Nothing Then
                m_pFieldsEdit = Nothing
            End If
        Catch ex As Exception
            m_bCreateTable = False
            m_bCreateField = False
            m_pFieldsEdit = Nothing
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Scans the table datasets by name instead of opening the table, so a missing name returns
    ''' False rather than raising an error. Only esriDTTable datasets are searched, so a feature
    ''' class with this name is not deleted.
    ''' </summary>
    Public Function DeleteTable(ByRef strTableName As String) As Boolean
        '  Delete an existing table from the database
        '  Return values are as follows:
        '   True - success
        '   False - failure
        '   other value - error or unknown result

        Try
            Dim pWorkspace As ESRI.ArcGIS.Geodatabase.IWorkspace
            Dim pEnumDataset As ESRI.ArcGIS.Geodatabase.IEnumDataset
            Dim pDataset As ESRI.ArcGIS.Geodatabase.IDataset


            pWorkspace = CType(m_pFeatureWorkspace, ESRI.ArcGIS.Geodatabase.IWorkspace)
            DeleteTable = False

            pEnumDataset = pWorkspace.Datasets(esriDatasetType.esriDTTable)
            pDataset = pEnumDataset.Next
            Do Until pDataset Is Nothing
                ' The comparison is binary, so the name must match case exactly.
                If pDataset.Name = strTableName Then
                    If pDataset.CanDelete Then
                        pDataset.Delete()
                        DeleteTable = True
                    Else
                        DeleteTable = False
                    End If
                End If
                pDataset = pEnumDataset.Next
            Loop

            pDataset = Nothing
            pEnumDataset = Nothing

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function OpenTable(ByRef strTableName As String) As ITable
        '   Open an existing table and return a reference to it
        '   Database should be open already
        '   It's okay if the table doesn't exist, but it could cause an error
        Try
            OpenTable = m_pFeatureWorkspace.OpenTable(strTableName)
        Catch ex As Exception
            Throw ex
        End Try


    End Function
    Public Function GetData(ByRef strQuery As String, ByRef strTableName As String) As ICursor
        '  Get data from an existing table and return a handle to the resulting cursor
        '  If nothing comes back, then there's a problem
        'Returns NULL if no rows were selected
        Try
            Dim pQueryFilter As IQueryFilter

            pQueryFilter = New QueryFilter
            pQueryFilter.WhereClause = strQuery
            ' Recycling is off, so each row the cursor returns is a separate object that can be
            ' kept after the next call.
            GetData = OpenTable(strTableName).Search(pQueryFilter, False)

            pQueryFilter = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function UpdateData(ByRef strQuery As String, ByRef strTableName As String) As ICursor
        '  Get data from an existing table and return a reference to an update cursor
        '  If nothing comes back, then there's a problem
        'Returns NULL if no rows were selected

        Try
            Dim pQueryFilter As IQueryFilter

            pQueryFilter = New QueryFilter
            pQueryFilter.WhereClause = strQuery
            UpdateData = OpenTable(strTableName).Update(pQueryFilter, False)
            pQueryFilter = Nothing
        Catch ex As Exception
            Throw ex
        End Try

    End Function
    Public Function isOpen() As Boolean

        isOpen = m_bDBOpen
    End Function
    Public Function TableExists(ByRef strTableName As String) As Boolean
        '  Checks to see if a table exists
        On Error Resume Next

        Dim pTableTemp As ITable

        pTableTemp = m_pFeatureWorkspace.OpenTable(strTableName)

        If pTableTemp Is Nothing Then
            TableExists = False
        Else
            TableExists = True
        End If

        pTableTemp = Nothing
    End Function
    Public Function GetFeatureClass(ByRef strFeatureClassName As String) As IFeatureClass
        '  Given the name of a feature class, returns a reference to the feature class
        If Not m_bDBOpen Then
            GetFeatureClass = Nothing
            Exit Function
        End If

        ' A missing feature class makes OpenFeatureClass fail. Resume Next skips the assignment,
        ' so Nothing is returned.
        On Error Resume Next
        Dim pFCTemp As IFeatureClass

        pFCTemp = m_pFeatureWorkspace.OpenFeatureClass(strFeatureClassName)

        If pFCTemp Is Nothing Then
            GetFeatureClass = Nothing
        Else
            GetFeatureClass = pFCTemp
            pFCTemp = Nothing
        End If
    End Function
    Public Function FeatureClassExists(ByRef strFeatureClassName As String) As Boolean
        '   Check to see if a featureclass exists in a geodatabase
        If Not m_bDBOpen Then
            FeatureClassExists = False
            Exit Function
        End If

        If GetFeatureClass(strFeatureClassName) Is Nothing Then
            FeatureClassExists = False
        Else
            FeatureClassExists = True
        End If
    End Function
    Public Function GetFeatureWorkspace() As ESRI.ArcGIS.Geodatabase.IFeatureWorkspace

        GetFeatureWorkspace = m_pFeatureWorkspace
    End Function
    Public Function GetWorkspace() As IWorkspace

        GetWorkspace = m_pWorkspace
    End Function
    ''' <summary>
    ''' Reports True when no workspace is open, because there is nothing to compact. Reports False
    ''' when the workspace type cannot compact.
    ''' </summary>
    Public Function CompactDB() As Boolean
        '  attempts to compact the geodatabase and returns True if successful,
        '  False upon failure
        Dim pDBCompact As ESRI.ArcGIS.Geodatabase.IDatabaseCompact = Nothing

        Try
            If Not m_pWorkspace Is Nothing Then
                If (TypeOf m_pWorkspace Is ESRI.ArcGIS.Geodatabase.IDatabaseCompact) Then
                    pDBCompact = CType(m_pWorkspace, ESRI.ArcGIS.Geodatabase.IDatabaseCompact)
                    If pDBCompact.CanCompact Then
                        pDBCompact.Compact()
                        CompactDB = True
                    Else
                        CompactDB = False
                    End If
                Else
                    CompactDB = False
                End If
            Else
                CompactDB = True
            End If
            pDBCompact = Nothing
            Exit Function

        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
