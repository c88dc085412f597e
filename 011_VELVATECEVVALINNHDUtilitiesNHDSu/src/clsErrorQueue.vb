' Keeps a list of flagged feature object IDs inside a geodatabase file and lets callers step
' through it between sessions. It uses two tables: NHDErrors holds one row per flagged feature
' (ErrID, ObjID), and NHDErrorState holds a single row with the count, the current 1-based
' position and the feature class name. A caller sets Database, sets FClass before
' CreateErrorQueue, then calls AddFeature for each flagged feature, and moves with NextPos,
' PrevPos or ResetPos or checks with AtStart, AtEnd and IsEmpty. Each method that reads or writes
' data opens its own clsGeoDatabase on the stored path and closes it in Finally, so the state row
' is the only state shared between calls. The position and count readers return -1 when the path
' is unset, the database does not open or no state row matches.
Option Strict Off
Option Explicit On

Imports ESRI.ArcGIS.Carto

''' <summary>
''' The ProgId is the COM name under which COM clients such as ArcMap create this class.
''' </summary>
<System.Runtime.InteropServices.ProgId("clsErrorQueue_NET.clsErrorQueue")> _
Public Class clsErrorQueue
    ''' <summary>
    ''' Single-row table with NumErrors, CurrentPos and FClass; reads select it with conditions such
    ''' as NumErrors &gt; -1, which that row always meets because the count starts at 0 and
    ''' AddFeature only increments it.
    ''' </summary>
    Private Const m_strStateTable As String = "NHDErrorState"
    ''' <summary>
    ''' One row per flagged feature: ErrID is its 1-based place in the queue, matching CurrentPos,
    ''' and ObjID is the feature's OID.
    ''' </summary>
    Private Const m_strErrorTable As String = "NHDErrors"
    ''' <summary>
    ''' Path of the geodatabase file; the literal "&lt; unset &gt;" is the sentinel checked by the
    ''' methods that open it, so they give up before touching any file.
    ''' </summary>
    Private m_strFileName As String
    ''' <summary>
    ''' Feature class name held in memory until CreateErrorQueue writes it into the state row; the
    ''' FClass getter reads the table, not this field.
    ''' </summary>
    Private m_strFClassName As String

    ''' <summary>
    ''' Puts both names into the "&lt; unset &gt;" sentinel so the data methods return their failure
    ''' value until Database and FClass are assigned.
    ''' </summary>
    Public Sub Class_Initialize_Renamed()
        '================================
        m_strFileName = "< unset >"
        m_strFClassName = "< unset >"

        '---------------------------------
    End Sub

    Public Sub New()
        MyBase.New()
        ' Runs the initializer so every new queue object starts with both names unset.
        Class_Initialize_Renamed()
    End Sub

    ''' <summary>
    ''' Has no body; no connection or cursor is kept in fields between calls, so there is nothing to
    ''' release here.
    ''' </summary>
    Public Sub Class_Terminate_Renamed()
        '=================================

        '---------------------------------
    End Sub

    ''' <summary>
    ''' Reads the NumErrors column of the state row. The result is -1 on an unset path, a failed
    ''' open or a missing row, and otherwise the count of rows AddFeature has added. AddFeature uses
    ''' it to number ErrID, and NextPos and AtEnd use it as the last valid position.
    ''' </summary>
    Public Function NumErrors() As Integer
        '================================

        Dim pGeoDatabase As clsGeoDatabase = Nothing
        Dim pErrorCursor As ESRI.ArcGIS.Geodatabase.ICursor
        Dim pErrorState_Row As ESRI.ArcGIS.Geodatabase.IRow
        Dim intFieldPos As Integer

        NumErrors = -1

        Try
            If m_strFileName = "< unset >" Then
                Exit Function
            End If

            pGeoDatabase = New clsGeoDatabase
            ' An OpenDB result of 1 is ReturnStates.retsuccess; any other result leaves the -1
            ' already assigned.
            If pGeoDatabase.OpenDB(m_strFileName) <> 1 Then
                Exit Function
            End If

            ' GetData is used only for reading here; the row is not written back.
            pErrorCursor = pGeoDatabase.GetData("NumErrors > -1", m_strStateTable)
            If (pErrorCursor Is Nothing) = False Then
                pErrorState_Row = pErrorCursor.NextRow
                If (pErrorState_Row Is Nothing) = False Then
                    intFieldPos = pErrorState_Row.Table.FindField("NumErrors")
                    NumErrors = pErrorState_Row.Value(intFieldPos)
                End If
            End If
        Catch ex As System.Exception
            Throw ex
        Finally
            ' Closes only when the open succeeded, so the early exits above still release the
            ' file.
            If (pGeoDatabase Is Nothing) = False AndAlso pGeoDatabase.isOpen = True Then
                pGeoDatabase.CloseDB()
            End If
        End Try
        '---------------------------------
    End Function

    ''' <summary>
    ''' Same read pattern as NumErrors, but for CurrentPos, which is 1 for the first entry; -1 means
    ''' an unset path, a failed open or no state row.
    ''' </summary>
    Public Function CurrentPos() As Integer
        '================================

        Dim pGeoDatabase As clsGeoDatabase = Nothing
        Dim pErrorCursor As ESRI.ArcGIS.Geodatabase.ICursor
        Dim pErrorState_Row As ESRI.ArcGIS.Geodatabase.IRow
        Dim intFieldPos As Integer

        CurrentPos = -1
        Try
            If m_strFileName = "< unset >" Then
                Exit Function
            End If

            pGeoDatabase = New clsGeoDatabase
            If pGeoDatabase.OpenDB(m_strFileName) <> 1 Then
                Exit Function
            End If

            pErrorCursor = pGeoDatabase.GetData("CurrentPos > -1", m_strStateTable)
            If (pErrorCursor Is Nothing) = False Then
                pErrorState_Row = pErrorCursor.NextRow
                If (pErrorState_Row Is Nothing) = False Then
                    intFieldPos = pErrorState_Row.Table.FindField("CurrentPos")
                    CurrentPos = pErrorState_Row.Value(intFieldPos)
                End If
            End If
            pGeoDatabase.CloseDB()
            pGeoDatabase = Nothing
            pErrorState_Row = Nothing
            pErrorCursor = Nothing
        Catch ex As System.Exception
            Throw ex
        Finally
            If (pGeoDatabase Is Nothing) = False AndAlso pGeoDatabase.isOpen = True Then
                pGeoDatabase.CloseDB()
            End If
        End Try
        '---------------------------------
    End Function

    ''' <summary>
    ''' Advances CurrentPos by one and returns the new value, or returns -1 when the position
    ''' already equals NumErrors. Example: with NumErrors 3 and CurrentPos 1, successive calls
    ''' return 2, then 3, then -1, and the stored position stays at 3.
    ''' </summary>
    Public Function NextPos() As Integer
        '=================================

        Dim pGeoDatabase As clsGeoDatabase = Nothing
        Dim pErrorCursor As ESRI.ArcGIS.Geodatabase.ICursor
        Dim pErrorState_Row As ESRI.ArcGIS.Geodatabase.IRow
        Dim intFieldPos As Integer

        NextPos = -1
        Try
            If m_strFileName = "< unset >" Then
                Exit Function
            End If

            pGeoDatabase = New clsGeoDatabase
            If pGeoDatabase.OpenDB(m_strFileName) <> 1 Then
                Exit Function
            End If

            ' The changed row is written back through UpdateRow on this cursor, which is why
            ' UpdateData is used here instead of GetData.
            pErrorCursor = pGeoDatabase.UpdateData("CurrentPos > -1", m_strStateTable)
            If (pErrorCursor Is Nothing) = False Then
                pErrorState_Row = pErrorCursor.NextRow
                If (pErrorState_Row Is Nothing) = False Then
                    intFieldPos = pErrorState_Row.Table.FindField("CurrentPos")
                    ' NumErrors() opens a second clsGeoDatabase on the same file while this update
                    ' cursor is still held; Exit Function still runs the Finally block that closes
                    ' this connection.
                    If CInt(pErrorState_Row.Value(intFieldPos)) = NumErrors() Then
                        NextPos = -1
                        Exit Function
                    Else
                        ' CInt converts the field value, which comes back as Object, before the
                        ' arithmetic; the new value is then stored, written, and read back as the
                        ' return.
                        pErrorState_Row.Value(intFieldPos) = CInt(pErrorState_Row.Value(intFieldPos)) + 1
                        pErrorCursor.UpdateRow(pErrorState_Row)
                        NextPos = pErrorState_Row.Value(intFieldPos)
                    End If
                End If
            End If
            pGeoDatabase.CloseDB()
            pGeoDatabase.CloseDB()
            pGeoDatabase = Nothing
            pErrorState_Row = Nothing
            pErrorCursor = Nothing
        Catch ex As System.Exception
            Throw ex
        Finally
            If (pGeoDatabase Is Nothing) = False Then
                pGeoDatabase.CloseDB()
            End If
        End Try
        '---------------------------------
    End Function

    ''' <summary>
    ''' Moves CurrentPos back by one and returns it, or returns -1 when it is already at position 1
    ''' (intBOF) and leaves the row unchanged. Example: from CurrentPos 3, calls return 2, then 1,
    ''' then -1.
    ''' </summary>
    Public Function PrevPos() As Integer
        '=================================

        Dim pGeoDatabase As clsGeoDatabase = Nothing
        Dim pErrorCursor As ESRI.ArcGIS.Geodatabase.ICursor
        Dim pErrorState_Row As ESRI.ArcGIS.Geodatabase.IRow
        Dim intFieldPos As Integer

        ' First valid position; positions are 1-based so that they line up with ErrID values.
        Const intBOF As Integer = 1

        PrevPos = -1
        Try
            If m_strFileName = "< unset >" Then
                Exit Function
            End If

            pGeoDatabase = New clsGeoDatabase
            If pGeoDatabase.OpenDB(m_strFileName) <> 1 Then
                Exit Function
            End If

            pErrorCursor = pGeoDatabase.UpdateData("CurrentPos > -1", m_strStateTable)
            If (pErrorCursor Is Nothing) = False Then
                pErrorState_Row = pErrorCursor.NextRow
                If (pErrorState_Row Is Nothing) = False Then
                    intFieldPos = pErrorState_Row.Table.FindField("CurrentPos")
                    If CInt(pErrorState_Row.Value(intFieldPos)) = intBOF Then
                        PrevPos = -1
                        Exit Function
                    Else
                        pErrorState_Row.Value(intFieldPos) = CInt(pErrorState_Row.Value(intFieldPos)) - 1
                        pErrorCursor.UpdateRow(pErrorState_Row)
                        PrevPos = pErrorState_Row.Value(intFieldPos)
                    End If
                End If
            End If
            pGeoDatabase.CloseDB()
            pGeoDatabase = Nothing
            pErrorState_Row = Nothing
            pErrorCursor = Nothing
        Catch ex As System.Exception
            Throw ex
        Finally
            If (pGeoDatabase Is Nothing) = False Then
                pGeoDatabase.CloseDB()
            End If
        End Try
        '---------------------------------
    End Function

    ''' <summary>
    ''' Sets CurrentPos back to 1 and returns 1. When it is already 1, nothing is written and -1 is
    ''' returned, so a -1 here does not by itself mean the database failed.
    ''' </summary>
    Public Function ResetPos() As Integer
        '=================================

        Dim pGeoDatabase As clsGeoDatabase = Nothing
        Dim pErrorCursor As ESRI.ArcGIS.Geodatabase.ICursor
        Dim pErrorState_Row As ESRI.ArcGIS.Geodatabase.IRow
        Dim intFieldPos As Integer

        Const intBOF As Integer = 1

        ResetPos = -1
        Try
            If m_strFileName = "< unset >" Then
                Exit Function
            End If

            pGeoDatabase = New clsGeoDatabase
            If pGeoDatabase.OpenDB(m_strFileName) <> 1 Then
                Exit Function
            End If

            pErrorCursor = pGeoDatabase.UpdateData("CurrentPos > -1", m_strStateTable)
            If (pErrorCursor Is Nothing) = False Then
                pErrorState_Row = pErrorCursor.NextRow
                If (pErrorState_Row Is Nothing) = False Then
                    intFieldPos = pErrorState_Row.Table.FindField("CurrentPos")
                    If CInt(pErrorState_Row.Value(intFieldPos)) = intBOF Then
                        ResetPos = -1
                        Exit Function
                    Else
                        pErrorState_Row.Value(intFieldPos) = intBOF
                        pErrorCursor.UpdateRow(pErrorState_Row)
                        ResetPos = pErrorState_Row.Value(intFieldPos)
                    End If
                End If
            End If
            pGeoDatabase.CloseDB()
            pGeoDatabase = Nothing
            pErrorState_Row = Nothing
            pErrorCursor = Nothing
        Catch ex As System.Exception
            Throw ex
        Finally
            If (pGeoDatabase Is Nothing) = False Then
                pGeoDatabase.CloseDB()
            End If
        End Try
        '---------------------------------
    End Function

    ''' <summary>
    ''' Builds a new queue in the Database file. It creates the state table, then the error table,
    ''' then inserts one state row with count 0, position 1 and the FClass name. Both Database and
    ''' FClass must be set first. The result is a ReturnStates value returned as Short, and it is
    ''' retAlreadyExists if either table is already present, so an existing queue is never
    ''' overwritten.
    ''' </summary>
    Public Function CreateErrorQueue() As Short
        '==========================================

        Dim pGeoDatabase As clsGeoDatabase = Nothing
        Dim pErrorState_Table As ESRI.ArcGIS.Geodatabase.ITable
        Dim pErrorState_Row As ESRI.ArcGIS.Geodatabase.IRowBuffer
        Dim pErrorState_Cursor As ESRI.ArcGIS.Geodatabase.ICursor

        CreateErrorQueue = clsExtension.ReturnStates.retfailure
        Try
            pGeoDatabase = New clsGeoDatabase

            If m_strFileName = "< unset >" Then
                CreateErrorQueue = clsExtension.ReturnStates.retfailure
                Exit Function
            End If

            If m_strFClassName = "< unset >" Then
                CreateErrorQueue = clsExtension.ReturnStates.retfailure
                Exit Function
            End If

            pGeoDatabase.OpenDB(m_strFileName)

            If pGeoDatabase.TableExists(m_strStateTable) Then
                'an error file and state table already exist
                CreateErrorQueue = clsExtension.ReturnStates.retAlreadyExists
                Exit Function
            End If

            If pGeoDatabase.TableExists(m_strErrorTable) Then
                'an error file and state table already exist
                CreateErrorQueue = clsExtension.ReturnStates.retAlreadyExists
                Exit Function
            End If


            'create the error state table
            If Not pGeoDatabase.CreateTableStart(m_strStateTable) = clsExtension.ReturnStates.retsuccess Then
                CreateErrorQueue = clsExtension.ReturnStates.retfailure
                Exit Function
            End If

            'add the field to the error state table
            pGeoDatabase.CreateTableAddField("NumErrors", ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeInteger, 10)
            pGeoDatabase.CreateTableAddField("CurrentPos", ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeInteger, 10)
            ' Text column sized at 36 for the feature class name taken from m_strFClassName.
            pGeoDatabase.CreateTableAddField("FClass", ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeString, 36)
            ' Each table follows the sequence CreateTableStart, then CreateTableAddField calls,
            ' then CreateTableCommit; the error table is started only after the state table is
            ' committed.
            pGeoDatabase.CreateTableCommit()

            'create the error table
            If Not pGeoDatabase.CreateTableStart(m_strErrorTable) = clsExtension.ReturnStates.retsuccess Then
                CreateErrorQueue = clsExtension.ReturnStates.retfailure
                Exit Function
            End If

            'add the field to the error table
            pGeoDatabase.CreateTableAddField("ErrID", ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeInteger, 10)
            pGeoDatabase.CreateTableAddField("ObjID", ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeInteger, 10)
            pGeoDatabase.CreateTableCommit()

            'insert the default row into the state table
            pErrorState_Table = pGeoDatabase.OpenTable(m_strStateTable)
            ' The state table is reopened by name after the commit so a row can be inserted
            ' through the ArcObjects ITable.
            If (pErrorState_Table Is Nothing) = True Then
                CreateErrorQueue = clsExtension.ReturnStates.retfailure
                Exit Function
            End If

            ' Insert(True) asks ArcObjects for a buffered insert cursor, so the row reaches the
            ' table only when Flush is called below.
            pErrorState_Cursor = pErrorState_Table.Insert(True)
            If (pErrorState_Cursor Is Nothing) = True Then
                CreateErrorQueue = clsExtension.ReturnStates.retfailure
                Exit Function
            End If

            pErrorState_Row = pErrorState_Table.CreateRowBuffer
            If (pErrorState_Row Is Nothing) = True Then
                CreateErrorQueue = clsExtension.ReturnStates.retfailure
                Exit Function
            End If

            pErrorState_Row.Value(pErrorState_Table.FindField("NumErrors")) = 0
            ' Position starts at 1, the ErrID that the first AddFeature call will write.
            pErrorState_Row.Value(pErrorState_Table.FindField("CurrentPos")) = 1
            pErrorState_Row.Value(pErrorState_Table.FindField("FClass")) = m_strFClassName

            pErrorState_Cursor.InsertRow(pErrorState_Row)
            pErrorState_Cursor.Flush()

            CreateErrorQueue = clsExtension.ReturnStates.retsuccess

            pGeoDatabase.CloseDB()
            pGeoDatabase = Nothing
            pErrorState_Table = Nothing
            pErrorState_Row = Nothing
            pErrorState_Cursor = Nothing
        Catch ex As System.Exception
            Throw ex
        Finally
            If (pGeoDatabase Is Nothing) = False AndAlso pGeoDatabase.isOpen = True Then
                pGeoDatabase.CloseDB()
            End If
        End Try
        '----------------------------------------
    End Function

    ''' <summary>
    ''' Tests the path passed in rather than m_strFileName, which it neither reads nor changes, so
    ''' it can check a file before Database is set. A failed open also yields False.
    ''' </summary>
    Public Function QueueExists(ByRef strFileName As String) As Boolean
        'pass in full path to 
        'a file GDB
        'Return true if both the state and error tables exist in the gdb
        Dim bRetVal As Boolean = False
        Dim pGeodatabase As clsGeoDatabase = Nothing

        Try
            pGeodatabase = New clsGeoDatabase
            If pGeodatabase.OpenDB(strFileName) = clsExtension.ReturnStates.retsuccess Then
                If pGeodatabase.TableExists(m_strErrorTable) Then
                    If pGeodatabase.TableExists(m_strStateTable) Then
                        bRetVal = True
                    End If
                End If
            End If
            QueueExists = bRetVal

            pGeodatabase.CloseDB()
            pGeodatabase.CloseDB()
            pGeodatabase = Nothing
        Catch ex As System.Exception
            Throw ex
        Finally
            If (pGeodatabase Is Nothing) = False AndAlso pGeodatabase.isOpen = True Then
                pGeodatabase.CloseDB()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Setting this only stores the path; nothing is opened until a data method runs, and assigning
    ''' "&lt; unset &gt;" makes those methods fail early again.
    ''' </summary>
    Public Property Database() As String
        '==================================
        Get
            Database = m_strFileName
        End Get
        Set(ByVal Value As String)
            m_strFileName = Value
        End Set
        '----------------------------------
    End Property

    ''' <summary>
    ''' Get and Set are not symmetric: Set stores the name that CreateErrorQueue will write, while
    ''' Get reads FClass from the state row already in the file.
    ''' </summary>
    Public Property FClass() As String
        '==================================
        Get
            Dim pGeoDatabase As clsGeoDatabase = Nothing
            Dim pErrorCursor As ESRI.ArcGIS.Geodatabase.ICursor
            Dim pErrorState_Row As ESRI.ArcGIS.Geodatabase.IRow
            Dim intFieldPos As Integer

            Try
                FClass = Nothing

                If m_strFileName = "< unset >" Then
                    ' With no database set, the getter returns the sentinel text itself rather
                    ' than Nothing.
                    FClass = m_strFileName
                    Exit Property
                End If

                pGeoDatabase = New clsGeoDatabase
                If pGeoDatabase.OpenDB(m_strFileName) = clsExtension.ReturnStates.retsuccess Then
                    pErrorCursor = pGeoDatabase.GetData("NumErrors > -1", m_strStateTable)
                    If (pErrorCursor Is Nothing) = False Then
                        pErrorState_Row = pErrorCursor.NextRow
                        If (pErrorState_Row Is Nothing) = False Then
                            intFieldPos = pErrorState_Row.Table.FindField("FClass")
                            FClass = pErrorState_Row.Value(intFieldPos)
                        End If
                    End If
                Else
                    ' A failed open is reported in a message box, and the getter returns Nothing.
                    MsgBox("Could not open DB" & m_strFileName)
                End If
                pGeoDatabase.CloseDB()
                pGeoDatabase = Nothing
                pErrorState_Row = Nothing
                pErrorCursor = Nothing
            Catch ex As System.Exception
                Throw ex
            Finally
                If (pGeoDatabase Is Nothing) = False AndAlso pGeoDatabase.isOpen = True Then
                    pGeoDatabase.CloseDB()
                End If
            End Try
            '----------------------------------
        End Get

        Set(ByVal Value As String)
            m_strFClassName = Value
        End Set
    End Property

    ''' <summary>
    ''' True when CurrentPos equals NumErrors; each of the two calls opens and closes the database
    ''' on its own.
    ''' </summary>
    Public Function AtEnd() As Boolean
        '================================

        If CurrentPos() = NumErrors() Then
            AtEnd = True
        Else
            AtEnd = False
        End If
        '---------------------------------
    End Function

    Public Function AtStart() As Boolean
        '=================================

        Const intBOF As Integer = 1

        ' True when the stored position is 1, the same test PrevPos uses before refusing to move.
        If CurrentPos() = intBOF Then
            AtStart = True
        Else
            AtStart = False
        End If
        '----------------------------------
    End Function

    Public Function IsEmpty() As Boolean
        '=================================

        If NumErrors() = 0 Then
            ' True only when the stored count is exactly 0; the -1 failure value gives False.
            IsEmpty = True
        Else
            IsEmpty = False
        End If
        '----------------------------------
    End Function

    ''' <summary>
    ''' Adds one row to NHDErrors, then increments NumErrors in the state row, so the new ErrID is
    ''' the old count plus one. Example: with NumErrors 2, the feature gets ErrID 3 and the count
    ''' becomes 3. Under Option Strict Off, ReturnStates values assigned to the Boolean result
    ''' become True for retsuccess and False for retfailure.
    ''' </summary>
    Public Function AddFeature(ByRef pFeature As ESRI.ArcGIS.Geodatabase.IFeature) As Boolean
        '================================================================================
        ' Purpose: Adds a feature to the error queue
        ' Inputs: pFeature - This is the feature that is to be flagged as an error.
        ' Outputs: True if successful
        '----------------------------------------------------------------------------
        Dim pErrorTable As ESRI.ArcGIS.Geodatabase.ITable
        Dim pErrorCursor As ESRI.ArcGIS.Geodatabase.ICursor
        Dim pStateCursor As ESRI.ArcGIS.Geodatabase.ICursor
        Dim pErrorRowBuffer As ESRI.ArcGIS.Geodatabase.IRowBuffer
        Dim pErrorState_Row As ESRI.ArcGIS.Geodatabase.IRow
        Dim pGeoDatabase As clsGeoDatabase = Nothing

        Dim intFieldPos As Integer

        Try
            If m_strFileName = "< unset >" Then
                AddFeature = clsExtension.ReturnStates.retfailure
                Exit Function
            End If

            'open the geodatabase
            pGeoDatabase = New clsGeoDatabase

            If pGeoDatabase.OpenDB(m_strFileName) <> clsExtension.ReturnStates.retsuccess Then
                MsgBox("Unable to open geodatabase: " & m_strFileName)
                AddFeature = clsExtension.ReturnStates.retfailure
                Exit Function
            End If

            'get and open the error table
            pErrorTable = pGeoDatabase.OpenTable(m_strErrorTable)
            If (pErrorTable Is Nothing) = True Then
                MsgBox("The error table could not be opened to queue up feautures.")
                AddFeature = clsExtension.ReturnStates.retfailure
                Exit Function
            End If

            'get a row buffer for the error table
            pErrorCursor = pErrorTable.Insert(True)
            If (pErrorCursor Is Nothing) Then
                MsgBox("Could not get access to error table.")
                AddFeature = clsExtension.ReturnStates.retfailure
                Exit Function
            End If

            'creat a row buffer for the insert
            pErrorRowBuffer = pErrorTable.CreateRowBuffer()
            If (pErrorRowBuffer Is Nothing) Then
                MsgBox("Could not get access to error table.")
                AddFeature = clsExtension.ReturnStates.retfailure
                Exit Function
            End If

            'set the values for the feature
            pErrorRowBuffer.Value(pErrorTable.FindField("ErrID")) = NumErrors() + 1
            pErrorRowBuffer.Value(pErrorTable.FindField("ObjID")) = pFeature.OID

            pErrorCursor.InsertRow(pErrorRowBuffer)
            pErrorCursor.Flush()
            ' Releases the insert cursor's COM object before a separate update cursor is opened on
            ' the state table.
            System.Runtime.InteropServices.Marshal.ReleaseComObject(pErrorCursor)

            ' NumErrors > -1 selects the single state row, this time for update.
            pStateCursor = pGeoDatabase.UpdateData("NumErrors > -1", m_strStateTable)
            If Not (pStateCursor Is Nothing) Then
                pErrorState_Row = pStateCursor.NextRow
                If Not (pErrorState_Row Is Nothing) Then
                    intFieldPos = pErrorState_Row.Table.FindField("NumErrors")
                    ' CInt converts the stored Object value so that the increment is numeric
                    ' before the row is written back.
                    pErrorState_Row.Value(intFieldPos) = CInt(pErrorState_Row.Value(intFieldPos)) + 1
                    pStateCursor.UpdateRow(pErrorState_Row)
                End If
            End If
            If Not (pStateCursor Is Nothing) Then
                System.Runtime.InteropServices.Marshal.ReleaseComObject(pStateCursor)
            End If

            AddFeature = clsExtension.ReturnStates.retsuccess
            pGeoDatabase.CloseDB()
            pGeoDatabase.CloseDB()
            pGeoDatabase = Nothing
            pStateCursor = Nothing
            pErrorState_Row = Nothing
            pErrorRowBuffer = Nothing
            pErrorCursor = Nothing
            pErrorTable = Nothing
        Catch ex As System.Exception
            Throw ex
        Finally
            If (pGeoDatabase Is Nothing) = False AndAlso pGeoDatabase.isOpen = True Then
                pGeoDatabase.CloseDB()
            End If
        End Try
        '--------------------------------------------------
    End Function

    ''' <summary>
    ''' Deletes the state table first, and deletes the error table only if that worked or the state
    ''' table was absent. An unset Database returns retsuccess, since there is no file to remove
    ''' tables from.
    ''' </summary>
    Public Function DeleteErrorQueue() As Short
        '=====================================
        ' Purpose: This function will allow the system to delete the error table.
        ' Outputs: True if deleted; false if not
        '-------------------------------------
        Dim pGeoDatabase As clsGeoDatabase = Nothing
        Dim bStateDeleted As Boolean = True

        Try
            pGeoDatabase = New clsGeoDatabase

            If m_strFileName = "< unset >" Then
                DeleteErrorQueue = clsExtension.ReturnStates.retsuccess
                Exit Function
            End If

            pGeoDatabase.OpenDB(m_strFileName)

            If pGeoDatabase.TableExists(m_strStateTable) Then
                If Not (pGeoDatabase.DeleteTable(m_strStateTable)) Then
                    DeleteErrorQueue = clsExtension.ReturnStates.retfailure
                    MsgBox("Could not delete NHDErrorState")
                    bStateDeleted = False
                Else
                    DeleteErrorQueue = clsExtension.ReturnStates.retsuccess
                End If
            End If

            ' bStateDeleted keeps the error table in place when the state table could not be
            ' removed, so a remaining state row still has its error rows.
            If bStateDeleted AndAlso pGeoDatabase.TableExists(m_strErrorTable) Then
                If Not (pGeoDatabase.DeleteTable(m_strErrorTable)) Then
                    DeleteErrorQueue = clsExtension.ReturnStates.retfailure
                    MsgBox("Could not delete NHDErrors")
                Else
                    DeleteErrorQueue = clsExtension.ReturnStates.retsuccess
                End If
            End If

            pGeoDatabase.CloseDB()

            pGeoDatabase = Nothing
        Catch ex As System.Exception
            Throw ex
        Finally
            If (pGeoDatabase Is Nothing) = False AndAlso pGeoDatabase.isOpen = True Then
                pGeoDatabase.CloseDB()
            End If
        End Try
        '-------------------------------------

    End Function

End Class
