' Cuts each closed coastline loop in a geodatabase flow table into a path with an explicit entry
' and exit. ProcessCoastLineEnhancement drives the run: it opens the workspace, collects the
' permanent identifiers of flowlines whose FTYPE equals the configured coastline code, loads every
' flow row with the configured direction and flags those joining two such flowlines.
' FindGroupRecords links flagged rows into connected groups, and IsCircularGroup keeps the groups
' whose start row's From identifier is some member's To identifier. UpdateFlowTable then replaces
' each loop's start row with two rows that use "0" as the outside end, and
' CorrectIslandAttachments re-points flow rows of other flowlines that end where each start
' flowline begins. The IsProcess, IsStart and IsEnd flags on the shared CoastFlowItem objects
' carry state from one step to the next, so the steps must run in this order.
Imports ESRI.ArcGIS.ADF
Imports ESRI.ArcGIS.DataSourcesGDB
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports VELVATEC.EVVALIN.NHDUtilities.Utilities

Public NotInheritable Class BuildFlow_CoastlineEnhancement
    ''' <summary>
    ''' Shared by every instance. ValidateDatabasePath and both Validate helpers lock on it, and
    ''' because Monitor locks are re-entrant the nested SyncLock on the same thread does not
    ''' deadlock.
    ''' </summary>
    Private Shared _pLockObj As New Object
    Private ReadOnly _iFlowDirection_Coastline As Integer
    Private ReadOnly _iFType_Coastline As Integer
    Private ReadOnly _sWorkspacePath As String
    Private ReadOnly _sNHDFlowlineName As String
    Private ReadOnly _sFlowTableName As String
    ''' <summary>
    ''' Holds only the rows flagged as coast-to-coast. FindGroupRecords searches it for neighbours
    ''' and sets IsProcess on its items, which are the same objects as in the full list built by
    ''' GetCoastFlowItems.
    ''' </summary>
    Private _pList_CoastFlow As New List(Of CoastFlowItem)
    Private _pList_CoastlinePermIDs As List(Of String)
    Private _sProcessTitle As String = "Build Flow Enhancement"
    Private _sLogFileName As String = "BuildFlow_CoastlineEnhancement"

    ''' <summary>
    ''' Stores the table names and the two integer codes later placed in query where clauses.
    ''' sFileName_Log is handed to SessionHandler.GetLogger as given, even when empty.
    ''' </summary>
    Public Sub New(sWorkspacePath As String, sNHDFlowlineName As String, sFlowTableName As String, iFType_Coastline As Integer, iFlowDirection_Coastline As Integer, Optional sFileName_Log As String = "")
        _sWorkspacePath = sWorkspacePath
        _sNHDFlowlineName = sNHDFlowlineName
        _sFlowTableName = sFlowTableName
        _iFType_Coastline = iFType_Coastline
        _iFlowDirection_Coastline = iFlowDirection_Coastline
        Dim sFullName = MethodBase.GetCurrentMethod.DeclaringType
        Log = SessionHandler.GetLogger(sFullName, log4net.Core.Level.All, sFileName_Log)
    End Sub

    Public Enum eusgs_ESRIDatabaseType
        None = 1
        FileGeodatabase = 2
        PersonalGeodatabase = 3
    End Enum

    Public Enum eusgs_PermIDType
        FromPermID
        ToPermID
    End Enum

    ''' <summary>
    ''' The member names are used through ToString as the real column names passed to FindField and
    ''' SubFields, so renaming a member changes which column is read.
    ''' </summary>
    Public Enum eusgs_FieldName
        Direction
        FROM_PERMANENT_IDENTIFIER
        PERMANENT_IDENTIFIER
        TO_PERMANENT_IDENTIFIER
    End Enum

    Private Property List_CoastFlow As List(Of CoastFlowItem)
        Get
            Return _pList_CoastFlow
        End Get
        Set(ByVal value As List(Of CoastFlowItem))
            _pList_CoastFlow = value
        End Set
    End Property

    Private Property List_CoastlinePermIDs As List(Of String)
        Get
            ' Returns a fresh empty list while the field is unset, so if GetCoastFlowItems ran
            ' before GetUniqueCoastlinePermIDs it would flag no rows and the run would stop early
            ' with nothing changed.
            If _pList_CoastlinePermIDs Is Nothing Then Return New List(Of String)
            Return _pList_CoastlinePermIDs
        End Get
        Set(ByVal value As List(Of String))
            _pList_CoastlinePermIDs = value
        End Set
    End Property

    Private Property Log As log4net.ILog

    Public ReadOnly Property ProcessTitle As String
        Get
            Return _sProcessTitle
        End Get
    End Property

    Private ReadOnly Property ProgressBar As ESRIProgressBar
        Get
            Return ESRIProgressBar.Instance
        End Get
    End Property

    Private ReadOnly Property WorkspacePath As String
        Get
            Return _sWorkspacePath
        End Get
    End Property

    Private ReadOnly Property NHDFlowlineName As String
        Get
            Return _sNHDFlowlineName
        End Get
    End Property

    Private ReadOnly Property FlowTableName As String
        Get
            Return _sFlowTableName
        End Get
    End Property

    Private ReadOnly Property CoastlineFType As Integer
        Get
            Return _iFType_Coastline
        End Get
    End Property

    Private ReadOnly Property CoastFlowDirection As Integer
        Get
            Return _iFlowDirection_Coastline
        End Get
    End Property

    Private Property LogFileName As String
        Get
            Return _sLogFileName
        End Get
        Set(ByVal value As String)
            _sLogFileName = value
        End Set
    End Property

    ''' <summary>
    ''' Any exception is logged here rather than rethrown, so callers learn of a failure only from
    ''' the log. The progress bar is hidden on both the normal and the failing path.
    ''' </summary>
    Public Sub ProcessCoastLineEnhancement()
        Try
            'Setup log...
            SessionHandler.LogInfo("--Start: 'Build Flow Coastline Enhancement'", Log)

            Dim sTimestamp = DateTime.Now.ToString("MMddyyyy_Hmmss")
            Dim folder = System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
            Dim logDir = String.Format("{0}\BuildFlowEnhancement", folder)
            If Not IO.Directory.Exists(logDir) Then
                IO.Directory.CreateDirectory(logDir)
            End If
            ' Produces a path of the form <LocalAppData>\BuildFlowEnhancement\<current
            ' LogFileName>_<MMddyyyy_Hmmss>.log, where the hour has no leading zero.
            LogFileName = IO.Path.Combine(logDir, String.Format("{0}_{1}.log", LogFileName, sTimestamp))
            'Setup log...

            SessionHandler.LogInfo("Start Build Flow Coastline Enhancement process", Log)

            ' The outer bar runs from 0 to 5, but the helper methods re-show it with their own
            ' ranges. Later Increment calls therefore advance whichever range was set last.
            ESRIProgressBar.ShowProgressBar(ProcessTitle, "Process Build Flow Enhancement...", 0, 5, False)
            ESRIProgressBar.Instance.Increment("Obtaining workspace...", True)

            Dim pWorkspace_Esri = GetESRIWorkspace(WorkspacePath)
            Dim pFeatWorkspace = CType(pWorkspace_Esri, IFeatureWorkspace)
            Dim pTable_NHDFlow = pFeatWorkspace.OpenTable(FlowTableName)

            ESRIProgressBar.Instance.Increment("Obtaining Flowline Featureclass...", True)

            Dim pFeatureclass_Flowline = GetFeatureClassFromWorkspace(pWorkspace_Esri, NHDFlowlineName)
            Dim pTable_Flowline = CType(pFeatureclass_Flowline, ITable)

            ESRIProgressBar.Instance.Increment("Obtaining Unique Coastline Permanent_Identifiers...", True)
            SessionHandler.LogInfo("Start obtaining Unique Coastline Permanent_Identifiers", Log)
            ' This must run before GetCoastFlowItems, which reads this list to decide which rows
            ' are coast-to-coast.
            List_CoastlinePermIDs = GetUniqueCoastlinePermIDs(pTable_Flowline)
            SessionHandler.LogInfo("Finish obtaining Unique Coastline Permanent_Identifiers", Log)

            ESRIProgressBar.Instance.Increment("Obtaining all CoastFlow records...", True)
            SessionHandler.LogInfo("Start obtaining all CoastFlow records", Log)
            Dim pList_CoastFlow_All = GetCoastFlowItems(pTable_NHDFlow)
            SessionHandler.LogInfo("Finish obtaining all CoastFlow records", Log)

            ' The run stops with the table untouched when no row has the configured direction or
            ' when none joins two coastline flowlines.
            If pList_CoastFlow_All Is Nothing Then Return
            If pList_CoastFlow_All.Count.Equals(0) Then Return

            List_CoastFlow = pList_CoastFlow_All.Where(Function(x) x.IsCoastFlowRecord).ToList
            If List_CoastFlow Is Nothing Then Return
            If List_CoastFlow.Count = 0 Then Return
            ' Built from all direction-filtered rows, not just the coastline ones. A To identifier
            ' qualifies only when exactly one row of that whole set flows into it.
            Dim pList_CoastFlow_Pseudonode = GetPseudoNodeList(pList_CoastFlow_All)

            ESRIProgressBar.Instance.Increment("Obtaining CoastFlow Paths...", True)
            SessionHandler.LogInfo("Start obtaining CoastFlow Paths", Log)

            Dim pList_CoastFlow As New List(Of List(Of CoastFlowItem))
            If List_CoastFlow IsNot Nothing AndAlso List_CoastFlow.Count > 0 Then
                ESRIProgressBar.ShowProgressBar(ProcessTitle, "Find Coastline paths...", 0, List_CoastFlow.Count - 1, False)

                Dim iCoast_Cnt As Integer = 0
                For Each pFlowline In List_CoastFlow
                    iCoast_Cnt = iCoast_Cnt + 1
                    ProgressBar.Increment(String.Format("Processing {0} of {1} paths", iCoast_Cnt, List_CoastFlow.Count), True)
                    ' Items already swept into an earlier group are skipped, so each flagged row
                    ' lands in at most one group.
                    If pFlowline.IsProcess Then Continue For

                    Dim pList_Group As New List(Of CoastFlowItem)
                    Dim pFlowline_Start = pFlowline
                    ' FindGroupRecords may replace pFlowline_Start through ByRef with an upstream
                    ' row it met. Only that final start is marked IsStart, and IsCircularGroup
                    ' depends on this flag.
                    FindGroupRecords(pFlowline, pFlowline_Start, pList_Group)
                    pFlowline_Start.IsStart = True
                    If pList_Group IsNot Nothing AndAlso pList_Group.Count > 0 Then pList_CoastFlow.Add(pList_Group)
                Next
            End If

            SessionHandler.LogInfo("Finish obtaining CoastFlow Paths", Log)

            ESRIProgressBar.Instance.Increment("Obtaining Circular Paths...", True)
            SessionHandler.LogInfo("Start obtaining Circular Paths", Log)

            Dim pList_Circular As New List(Of List(Of CoastFlowItem))
            If pList_CoastFlow IsNot Nothing AndAlso pList_CoastFlow.Count > 0 Then
                For iCnt = 0 To pList_CoastFlow.Count - 1
                    ' Example: for rows A→B (start), B→C and C→A, the start's From is A and C→A
                    ' flows into A, so the group is kept. For the chain A→B, B→C nothing flows
                    ' into A, so that group is dropped.
                    If IsCircularGroup(pList_CoastFlow.Item(iCnt)) Then
                        If pList_CoastFlow.Item(iCnt).Count > 0 Then
                            pList_Circular.Add(pList_CoastFlow.Item(iCnt))
                        End If
                    End If
                Next
            End If

            SessionHandler.LogInfo("Finish obtaining Circular Paths", Log)

            SessionHandler.LogInfo("Start updating Flow table", Log)
            Dim pList_CoastlineStartFeatures As List(Of String) = Nothing
            ' UpdateFlowTable fills pList_CoastlineStartFeatures through ByRef with the To
            ' identifier of each loop's start row. CorrectIslandAttachments reads that list and
            ' returns at once when it is empty.
            UpdateFlowTable(pWorkspace_Esri, pTable_NHDFlow, pList_Circular, pList_CoastFlow_Pseudonode, pList_CoastlineStartFeatures)
            CorrectIslandAttachments(pTable_NHDFlow, pFeatureclass_Flowline, pList_CoastlineStartFeatures)
            SessionHandler.LogInfo("Finish updating Flow table", Log)

        Catch ex As Exception
            ESRIProgressBar.HideProgressBar()
            SessionHandler.Log("Process Coastline Enhancement Error", LogLevel.Error, Log, ex)
        Finally
            ESRIProgressBar.HideProgressBar()
            SessionHandler.LogInfo("--Finish: 'Build Flow Coastline Enhancement'", Log)
        End Try
    End Sub

    ''' <summary>
    ''' Tries a file geodatabase first, then a personal one. Each check opens the path once with a
    ''' throwaway factory, and the chosen factory then opens it again. Returns Nothing when neither
    ''' kind opens.
    ''' </summary>
    Public Shared Function GetESRIWorkspace(ByVal sPath_Workspace As String) As IWorkspace
        Dim pWorkspaceFactory As IWorkspaceFactory = Nothing
        Dim pWorkspace As IWorkspace = Nothing

        Try
            If ValidateDatabasePath(sPath_Workspace, eusgs_ESRIDatabaseType.FileGeodatabase) Then
                pWorkspaceFactory = New FileGDBWorkspaceFactory
            ElseIf ValidateDatabasePath(sPath_Workspace, eusgs_ESRIDatabaseType.PersonalGeodatabase) Then
                pWorkspaceFactory = New AccessWorkspaceFactory
            End If

            If pWorkspaceFactory IsNot Nothing Then
                pWorkspace = pWorkspaceFactory.OpenFromFile(sPath_Workspace, 0)  'IWorkspace
            End If
        Catch ex As Exception
            pWorkspace = Nothing
            Throw
        End Try
        Return pWorkspace
    End Function

    ''' <summary>
    ''' Any type other than the two geodatabase kinds, including None, yields False.
    ''' </summary>
    Public Overloads Shared Function ValidateDatabasePath(ByVal sPath As String, _
                                                          ByVal pDatabaseType As eusgs_ESRIDatabaseType) As Boolean
        SyncLock _pLockObj
            Select Case pDatabaseType
                Case eusgs_ESRIDatabaseType.PersonalGeodatabase
                    Return ValidatePersonalGDB(sPath)
                Case eusgs_ESRIDatabaseType.FileGeodatabase
                    Return ValidateFileGDB(sPath)
                Case Else : Return False
            End Select
        End SyncLock
    End Function

    ''' <summary>
    ''' A path counts as valid only if a factory created from the ProgID can open it. Any exception,
    ''' including the one raised when the cast leaves the factory Nothing, returns False. The
    ''' factory is fully released in Finally either way.
    ''' </summary>
    Private Shared Function ValidatePersonalGDB(ByVal sPath As String) As Boolean
        Dim pWorkspaceFactory2 As IWorkspaceFactory2 = Nothing
        SyncLock _pLockObj
            Dim t As Type
            Dim obj As Object
            Try
                obj = CreateObject("esriDataSourcesGDB.AccessWorkspaceFactory")

                pWorkspaceFactory2 = TryCast(obj, IWorkspaceFactory2)
                pWorkspaceFactory2.OpenFromFile(sPath, 0)  'IWorkspace
                Return True
            Catch ex As Exception
                Return False
            Finally
                If pWorkspaceFactory2 IsNot Nothing Then DisposeObject(pWorkspaceFactory2)
            End Try
        End SyncLock
    End Function

    ''' <summary>
    ''' Same test as ValidatePersonalGDB, using the file geodatabase factory.
    ''' </summary>
    Private Shared Function ValidateFileGDB(ByVal sPath As String) As Boolean
        Dim pWorkspaceFactory2 As IWorkspaceFactory2 = Nothing
        SyncLock _pLockObj
            Dim t As Type
            Dim obj As Object
            Try
                obj = CreateObject("esriDataSourcesGDB.FileGDBWorkspaceFactory")

                pWorkspaceFactory2 = TryCast(obj, IWorkspaceFactory2)
                pWorkspaceFactory2.OpenFromFile(sPath, 0)  'IWorkspace
                Return True
            Catch
                Return False
            Finally
                If pWorkspaceFactory2 IsNot Nothing Then DisposeObject(pWorkspaceFactory2)
            End Try
        End SyncLock
    End Function

    ''' <summary>
    ''' Example: rows A→B, C→B and B→D have B twice and D once as To, so the result is {D}.
    ''' pList_All makes each To identifier counted once, and each count rescans the whole list, so
    ''' the cost grows with the square of the row count.
    ''' </summary>
    Private Shared Function GetPseudoNodeList(pList_CoastFlow_All As List(Of CoastFlowItem)) As List(Of String)
        Dim pList As New List(Of String)
        Dim pList_All As New List(Of String)
        Try
            For Each pCoastFlowItem In pList_CoastFlow_All
                Dim sPermId_To = pCoastFlowItem.ToPermID
                If pList_All.Contains(sPermId_To) Then Continue For
                If pList_CoastFlow_All.Where(Function(x) x.ToPermID = sPermId_To).Count.Equals(1) Then pList.Add(sPermId_To)
                If Not pList_All.Contains(sPermId_To) Then pList_All.Add(sPermId_To)
            Next

            pList = pList.Distinct.ToList
        Catch
            pList.Clear()
            Throw
        End Try
        Return pList
    End Function

    ''' <summary>
    ''' Calls Dispose when the object supports it, then calls ReleaseComObject until the reference
    ''' count reaches zero. A non-COM object makes ReleaseComObject throw, which simply ends the
    ''' loop.
    ''' </summary>
    Public Shared Sub DisposeObject(pCOMObj As Object)
        Dim nRef As Int32
        If pCOMObj IsNot Nothing AndAlso TypeOf pCOMObj Is IDisposable Then
            Try
                DirectCast(pCOMObj, IDisposable).Dispose()
            Catch
            End Try
        End If
        If pCOMObj IsNot Nothing Then
            Do
                Try
                    nRef = Marshal.ReleaseComObject(pCOMObj)
                Catch
                    Exit Do
                End Try
            Loop While nRef > 0
        End If
    End Sub

    ''' <summary>
    ''' Drops a single reference. An ArgumentException, as raised for a non-COM object, is ignored.
    ''' Any other failure is replaced by an ApplicationException that does not carry the original as
    ''' its inner exception.
    ''' </summary>
    Public Shared Sub ReleaseObject(ByVal pCOMObj As Object)
        Try
            If Not pCOMObj Is Nothing Then
                Marshal.ReleaseComObject(pCOMObj)
            End If
        Catch ex As Exception
            If TypeOf ex Is ArgumentException Then Return Else Throw New ApplicationException("Error at ReleaseObject method")
        End Try
    End Sub

    ''' <summary>
    ''' Names are matched without regard to case. Top-level feature classes are searched first, and
    ''' a failed open there is ignored so the search goes on. Then each feature dataset is searched,
    ''' and the first subset with that name that is a feature class is returned. Returns Nothing
    ''' when nothing matches.
    ''' </summary>
    Public Shared Function GetFeatureClassFromWorkspace(ByVal pWorkspace As IWorkspace, _
                                                           ByVal sTableName As String) As IFeatureClass
        Dim pFeatureclass As IFeatureClass = Nothing

        Try
            Dim pFWS = TryCast(pWorkspace, IFeatureWorkspace)
            If pFWS IsNot Nothing Then
                Dim pEnumDatasetName = pWorkspace.DatasetNames(esriDatasetType.esriDTFeatureClass)
                Dim pDatasetName = pEnumDatasetName.Next
                While pDatasetName IsNot Nothing
                    If pDatasetName.Name.ToUpper.Equals(sTableName.ToUpper) Then
                        Try
                            pFeatureclass = Nothing
                            pFeatureclass = pFWS.OpenFeatureClass(pDatasetName.Name)
                        Catch
                        End Try
                        If pFeatureclass IsNot Nothing Then Exit While
                    End If
                    pDatasetName = pEnumDatasetName.Next
                End While
            End If

            If pFeatureclass Is Nothing Then
                'Search in the feature dataset containers...
                Dim pEnumDatasetName = pWorkspace.DatasetNames(esriDatasetType.esriDTFeatureDataset)
                Dim pDatasetName = pEnumDatasetName.Next
                While pDatasetName IsNot Nothing
                    Dim pFeatureDataset = pFWS.OpenFeatureDataset(pDatasetName.Name)
                    Dim pEnumDataset = pFeatureDataset.Subsets
                    pEnumDataset.Reset()
                    Dim pDataset = pEnumDataset.Next
                    While pDataset IsNot Nothing
                        If pDataset.Name.ToUpper.Equals(sTableName.ToUpper) Then
                            pFeatureclass = TryCast(pDataset, IFeatureClass)
                            If pFeatureclass IsNot Nothing Then Exit While
                        End If
                        pDataset = pEnumDataset.Next
                    End While
                    If pFeatureclass IsNot Nothing Then Exit While
                    pDatasetName = pEnumDatasetName.Next
                End While
            End If
        Catch
            Throw
        End Try

        Return pFeatureclass
    End Function

    ''' <summary>
    ''' Reads only the identifier column of rows whose FTYPE equals the configured coastline code
    ''' and returns each identifier once, in first-seen order. List.Contains makes the duplicate
    ''' check linear for every row.
    ''' </summary>
    Private Function GetUniqueCoastlinePermIDs(pTable As ITable) As List(Of String)
        Dim pList_Perm As New List(Of String)
        Dim pQueryFilter = New QueryFilterClass
        Dim sSubField As String = eusgs_FieldName.PERMANENT_IDENTIFIER.ToString
        Try
            pQueryFilter.WhereClause = String.Format("FTYPE = {0}", CoastlineFType)
            pQueryFilter.SubFields = sSubField

            Dim iRowCnt = pTable.RowCount(pQueryFilter)
            ESRIProgressBar.ShowProgressBar(ProcessTitle, "Get Unique Coastline Permanent_Identifiers", 0, iRowCnt - 1, False)

            If iRowCnt > 0 Then
                Dim iField As Integer = pTable.FindField(sSubField)
                Using pComReleaser As New ComReleaser
                    Dim pCursor = pTable.Search(pQueryFilter, False)
                    pComReleaser.ManageLifetime(pCursor)

                    Dim pRow = pCursor.NextRow
                    Dim iCoast_Cnt As Integer = 0
                    Do Until pRow Is Nothing
                        Dim sPermID As String = CType(pRow.Value(iField), String)
                        If Not pList_Perm.Contains(sPermID) Then pList_Perm.Add(sPermID)
                        ' Each row is released as the cursor advances. The cursor itself is
                        ' released by ComReleaser when the Using block ends.
                        ReleaseObject(pRow)
                        iCoast_Cnt = iCoast_Cnt + 1
                        ProgressBar.Increment(String.Format("Processed {0} of {1} features", iCoast_Cnt, iRowCnt), True)
                        pRow = pCursor.NextRow
                    Loop
                End Using
            End If

        Catch
            ESRIProgressBar.HideProgressBar()
            Throw
        End Try

        Return pList_Perm
    End Function

    ''' <summary>
    ''' Loads every flow row whose DIRECTION equals the configured coast-flow direction, keeping its
    ''' OID and both identifiers. A row is flagged only when both identifiers are coastline
    ''' identifiers. Unflagged rows are still returned because GetPseudoNodeList counts them too.
    ''' </summary>
    Private Function GetCoastFlowItems(pTable As ITable) As List(Of CoastFlowItem)
        Dim pList As New List(Of CoastFlowItem)

        Try
            Dim pQueryFilter As IQueryFilter = New QueryFilterClass
            pQueryFilter.WhereClause = String.Format("DIRECTION = {0}", CoastFlowDirection)
            Dim iField_From = pTable.FindField(eusgs_FieldName.FROM_PERMANENT_IDENTIFIER.ToString)
            Dim iField_To = pTable.FindField(eusgs_FieldName.TO_PERMANENT_IDENTIFIER.ToString)
            Using pComReleaser As New ComReleaser
                Dim pCursor = pTable.Search(pQueryFilter, False)
                ' The row count is taken by a separate query and is used only for progress text.
                Dim iRowCnt = pTable.RowCount(pQueryFilter)

                pComReleaser.ManageLifetime(pCursor)

                'Loop to strip out coast to coast 'flowline' records...
                Dim pRow = pCursor.NextRow
                ESRIProgressBar.ShowProgressBar(ProcessTitle, "Get Coast Flow records...", 0, iRowCnt - 1, False)
                Dim iCoast_Cnt As Integer = 0
                Do Until pRow Is Nothing
                    Dim sPermId_From = CType(pRow.Value(iField_From), String)
                    Dim sPermId_To = CType(pRow.Value(iField_To), String)
                    Dim pCoastFlowItem As New CoastFlowItem(pRow.OID)
                    pCoastFlowItem.FromPermID = sPermId_From
                    pCoastFlowItem.ToPermID = sPermId_To

                    If List_CoastlinePermIDs.Contains(sPermId_From) AndAlso List_CoastlinePermIDs.Contains(sPermId_To) Then
                        pCoastFlowItem.IsCoastFlowRecord = True
                    End If

                    pList.Add(pCoastFlowItem)

                    ReleaseObject(pRow)
                    pRow = pCursor.NextRow
                    iCoast_Cnt = iCoast_Cnt + 1
                    ProgressBar.Increment(String.Format("Processed {0} of {1}...", iCoast_Cnt, iRowCnt), True)
                Loop
            End Using
        Catch
            ESRIProgressBar.HideProgressBar()
            Throw
        End Try
        Return pList
    End Function

    ''' <summary>
    ''' Depth-first walk over List_CoastFlow. At each item it looks for the first unprocessed row
    ''' whose To equals this From (the parent) and the first whose From equals this To (the child),
    ''' and it recurses into the parent before the child.
    ''' </summary>
    Private Sub FindGroupRecords(pCoastFlowItem As CoastFlowItem, ByRef pCoastFlowItem_Start As CoastFlowItem, ByRef pList_Group As List(Of CoastFlowItem))
        Dim pCoastFlowItem_Src = pCoastFlowItem
        Dim sPermId_From_Src = pCoastFlowItem_Src.FromPermID
        Dim sPermId_To_Src = pCoastFlowItem_Src.ToPermID

        If Not pCoastFlowItem.IsProcess Then
            pList_Group.Add(pCoastFlowItem_Src)
            pCoastFlowItem_Src.IsProcess = True
        End If

        Dim pFlowItem_Parent = List_CoastFlow.FirstOrDefault(Function(pParent) pParent.ToPermID.Equals(sPermId_From_Src) AndAlso Not pParent.IsProcess)
        ' Every parent found overwrites the shared start, so the start the caller marks is the
        ' last parent met during the whole walk, or the seed when none is found. Example: a seed
        ' B→C whose parent is A→B, with no row flowing into A, ends with start A→B.
        If pFlowItem_Parent IsNot Nothing Then pCoastFlowItem_Start = pFlowItem_Parent
        Dim pFlowItem_Child = List_CoastFlow.FirstOrDefault(Function(pChild) pChild.FromPermID.Equals(sPermId_To_Src) AndAlso Not pChild.IsProcess)

        If pFlowItem_Parent IsNot Nothing OrElse pFlowItem_Child IsNot Nothing Then
            Dim pList_Children As New List(Of CoastFlowItem)

            If pFlowItem_Parent IsNot Nothing Then
                pList_Children.Add(pFlowItem_Parent)
            End If

            If pFlowItem_Child IsNot Nothing Then
                pList_Children.Add(pFlowItem_Child)
            End If

            If pList_Children.Count > 0 Then
                ' The Where is evaluated lazily, so a child already taken during the parent's
                ' recursion is skipped. Only the first match on each side is followed from a given
                ' item; rows reached from none of them stay unprocessed and seed their own group
                ' in the caller's loop.
                For Each pChildFlowItem In pList_Children.Where(Function(pChild1) Not pChild1.IsProcess)
                    FindGroupRecords(pChildFlowItem, pCoastFlowItem_Start, pList_Group)
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' The ByRef list is created before any work is done, so the caller gets an empty list rather
    ''' than Nothing when there are no circular groups.
    ''' </summary>
    Private Sub UpdateFlowTable(pWorkspace As IWorkspace, pTable As ITable, pList_Circulars As List(Of List(Of CoastFlowItem)),
                                pList_CoastFlow_Pseudonode As List(Of String), ByRef pList_CoastlineStartFeatures As List(Of String))
        If pList_Circulars Is Nothing Then Throw New ArgumentNullException("List of Circular Paths.")
        pList_CoastlineStartFeatures = New List(Of String)
        If pList_Circulars.Count = 0 Then Return

        Dim pEdit As IWorkspaceEdit = Nothing
        Dim pList_CoastFlowItems As New List(Of CoastFlowItem)

        Try
            Dim iField_From = pTable.FindField(eusgs_FieldName.FROM_PERMANENT_IDENTIFIER.ToString)
            Dim iField_To = pTable.FindField(eusgs_FieldName.TO_PERMANENT_IDENTIFIER.ToString)
            Dim iField_Direction = pTable.FindField(eusgs_FieldName.Direction.ToString)

            Dim iCnt = 0

            'Start editing...
            pEdit = CType(pWorkspace, IWorkspaceEdit)
            ' StartEditing(False) keeps no undo stack. The inserts and the delete share one edit
            ' operation, so StopEditing(True) commits them together and StopEditing(False) in
            ' Catch discards them together.
            pEdit.StartEditing(False)
            pEdit.StartEditOperation()

            ' The cursor buffers inserts (True), and rows reach the table only on Flush, hence the
            ' periodic and final Flush calls.
            Dim pCursor As ICursor = pTable.Insert(True)
            Using pComReleaser As New ComReleaser
                pComReleaser.ManageLifetime(pCursor)

                'Insert new flow records to tbl_FLOW...
                For Each pList_Circular In pList_Circulars
                    Dim pList_FromID As List(Of String)
                    Dim sPermId_From As String = Nothing
                    Dim sPermId_To As String = Nothing

                    If pList_Circular.Count > 0 Then
                        'Find starting feature...
                        Dim pCoastFlowItem_Start As CoastFlowItem = Nothing
                        ' The preferred start is the row whose To identifier is a pseudonode.
                        ' First throws when no To identifier in the group is a pseudonode, and
                        ' Single throws when more than one row in the group shares it. Either way
                        ' the code falls back to the row marked IsStart by the path search.
                        If pList_CoastFlow_Pseudonode.Count > 0 Then
                            pList_FromID = pList_Circular.Select(Function(x) x.ToPermID).ToList
                            Try
                                Dim sPermId_ToID = pList_FromID.Intersect(pList_CoastFlow_Pseudonode).First
                                pCoastFlowItem_Start = pList_Circular.Single(Function(x) x.ToPermID = sPermId_ToID)
                            Catch
                                pCoastFlowItem_Start = pList_Circular.FirstOrDefault(Function(x) x.IsStart)
                            End Try
                        Else
                            pCoastFlowItem_Start = pList_Circular.FirstOrDefault(Function(x) x.IsStart)
                        End If

                        ' Example: a start row with OID 42 running A→B yields new rows 0→B and
                        ' A→0, and row 42 is deleted later, so the loop is cut at that link. B is
                        ' recorded for CorrectIslandAttachments.
                        sPermId_From = pCoastFlowItem_Start.ToPermID
                        sPermId_To = pCoastFlowItem_Start.FromPermID
                        pList_CoastlineStartFeatures.Add(sPermId_From)
                        Debug.WriteLine(String.Format("Start_End: {0} - {1}", sPermId_From, sPermId_To))

                        'Save off circularPath record for later delete..
                        pList_CoastFlowItems.Add(pCoastFlowItem_Start)

                        'Insert 'start' artificial flow record...
                        Dim pBuffer = GetRowBuffer(pTable, "0", sPermId_From, 714, iField_From, iField_To, iField_Direction)
                        pCursor.InsertRow(pBuffer)
                        iCnt = iCnt + 1
                        ReleaseObject(pBuffer)

                        'Insert 'end' artificial flow record...
                        pBuffer = GetRowBuffer(pTable, sPermId_To, "0", 714, iField_From, iField_To, iField_Direction)
                        pCursor.InsertRow(pBuffer)
                        iCnt = iCnt + 1
                        ' iCnt rises by two per group and is tested only after the second insert,
                        ' so it is always even here and a flush happens after every 500 groups.
                        If iCnt Mod 1000 = 0 Then pCursor.Flush()
                        ReleaseObject(pBuffer)
                    End If
                Next

                pCursor.Flush()
            End Using

            '-------------
            'Delete circularPath end/start 'pseudo-nodes'...
            '-------------
            Dim pList = pList_CoastFlowItems.Select(Function(x) x.OID.ToString).ToList
            Dim sOIDs As String() = pList.ToArray
            ' Produces a single IN list such as (42,57). It always holds at least one OID because
            ' empty input returned earlier and the caller adds only non-empty groups.
            Dim sSql As String = String.Format("({0})", String.Join(",", sOIDs))
            Dim pQueryFilter = New QueryFilterClass
            pQueryFilter.WhereClause = String.Format("OBJECTID in {0}", sSql)
            pTable.DeleteSearchedRows(pQueryFilter)

            'Stop editing...
            pEdit.StopEditOperation()
            pEdit.StopEditing(True)
        Catch ex As Exception
            ' On failure the edits are discarded and the cause is wrapped;
            ' ProcessCoastLineEnhancement then logs it.
            If pEdit IsNot Nothing Then pEdit.StopEditing(False)
            Throw New ApplicationException("Error: failure during effort to remove network start 'pseudo-node' records from circular flows", ex)
        End Try
    End Sub

    Private Function GetRowBuffer(pTable As ITable, _
                                  sPermID_From As String, _
                                  sPermID_To As String, _
                                  iDirection As Integer, _
                                  iFieldIndex_From As Integer, _
                                  iFieldIndex_To As Integer, _
                                  iFieldIndex_Direction As Integer) As IRowBuffer
        ' Only the From, To and direction fields are assigned on the new buffer.
        Dim pBuffer As IRowBuffer = pTable.CreateRowBuffer
        pBuffer.Value(iFieldIndex_From) = sPermID_From
        pBuffer.Value(iFieldIndex_To) = sPermID_To
        pBuffer.Value(iFieldIndex_Direction) = iDirection
        Return pBuffer
    End Function

    Private Function DeleteCircularEndStartRecords(pTable As ITable, pList_Circulars As List(Of List(Of CoastFlowItem))) As Boolean
        Dim bResult As Boolean = False
        Return bResult
    End Function

    ''' <summary>
    ''' Checks only the start row's From identifier. The member flowing into it is marked IsEnd, and
    ''' that mark stays on the item even though only the result is used.
    ''' </summary>
    Private Function IsCircularGroup(pList_CoastFlowItems As List(Of CoastFlowItem)) As Boolean
        Dim pCoastFlowItem_Start = pList_CoastFlowItems.FirstOrDefault(Function(x) x.IsStart)

        Dim bIsCircular As Boolean = False
        Dim pFlowItem = pList_CoastFlowItems.FirstOrDefault(Function(y) y.ToPermID.Equals(pCoastFlowItem_Start.FromPermID))
        If pFlowItem IsNot Nothing Then
            pFlowItem.IsEnd = True
            bIsCircular = True
        End If
        Return bIsCircular
    End Function

    '-----------------------------------------------------------
    'ISLAND attachment correction 
    '      - during 'Coastflow' export to file for reach code correction, 
    '                it needs to be transformed into a 'loop'
    '           Problem: 'flow' into this island at multiple points, and comes back into the open ocean through a single point...
    '           This may be problem for a 'reach' aggregator/corrector...
    '            (Loop)
    '        ______________............
    '       /              \           | 
    '      &                \          |
    '       \                ________ /
    '        \______________/        /
    '                              /
    '------------------------------------------------------------
    Private Sub CorrectIslandAttachments(pTable_Flow As ITable, pFeatureclass_Flowline As IFeatureClass, ByVal pList_CoastlineIslandStartPermIDs As List(Of String))
        Dim sWhereClause As New Text.StringBuilder
        Dim pFeatures As List(Of IFeature)

        Try
            If pList_CoastlineIslandStartPermIDs Is Nothing OrElse pList_CoastlineIslandStartPermIDs.Count.Equals(0) Then Exit Sub

            '-------------------------------
            'GET ALL ISLAND 'START' RECORDS...
            '-------------------------------
            sWhereClause.Append(String.Format("Permanent_Identifier in ('{0}')", String.Join("', '", pList_CoastlineIslandStartPermIDs.Select(Function(sPermID) If(sPermID, "").Replace("'", "''")).ToArray)))
            pFeatures = GetFeaturesByQuery(pFeatureclass_Flowline, sWhereClause.ToString)

            For Each pFeature In pFeatures
                '-----------------------
                'GET FEATURES ATTACHING TO 'ISLAND START' FLOWLINE...
                '-----------------------
                Dim sPermID_IslandStart = pFeature.Value(pFeature.Fields.FindField("permanent_identifier")).ToString
                Dim pPoint_Start As IPoint = CType(pFeature.Shape, IPolyline).FromPoint
                Dim pRelOperator = CType(pPoint_Start, IRelationalOperator)
                ' Touches returns lines that meet the point at either end. The query below keeps
                ' only those whose ToPoint coincides with the start point.
                Dim pSubTypeFeatures = GetCoastlineIslandStartAttachments(pFeatureclass_Flowline, pPoint_Start)

                '-------------------------------------------------------
                'Find feature(s) for current 'Coastline' flowline permanent_identifier/pPoint_Start
                'Syntax: 'pSubTypeFeature_Cur.To_Permanent_Identifier = sPermanentIdentifier' 
                '-------------------------------------------------------
                Dim pAttachedFeaturesStart = (
                    From pAttachedFeature In pSubTypeFeatures
                        Let pToPoint = CType(pAttachedFeature.Shape, IPolyline).ToPoint
                        Where pRelOperator.Contains(pToPoint)
                        Select New With {.pAttachedFeature = pAttachedFeature, .pToPoint = pToPoint}).ToList
                '-------------------------------------------
                'Correct NSDI/NHDFLOW record feature attachments.....

                For Each pItem In pAttachedFeaturesStart
                    Dim sTo_Permanent_Identifier = pItem.pAttachedFeature.Value(pItem.pAttachedFeature.Fields.FindField("permanent_identifier")).ToString
                    ' Iterates a one-element array, so exactly one query runs per attached
                    ' feature, pairing From = attached identifier with To = start identifier.
                    For Each pLineQuery In (From sPermId_From In {sTo_Permanent_Identifier}
                                           Select New QueryFilterClass With {.WhereClause = String.Format("From_Permanent_Identifier = '{0}' and ", sPermId_From.Replace("'", "''")) & String.Format("To_Permanent_Identifier = '{0}'", sPermID_IslandStart.Replace("'", "''"))})

                        Using pComReleaser As New ComReleaser
                            Dim pCursor = pTable_Flow.Search(pLineQuery, False)
                            pComReleaser.ManageLifetime(pCursor)

                            Dim pRow = pCursor.NextRow
                            ' Only the first matching row is updated; any further rows with the
                            ' same pair stay as they are.
                            If Not pRow Is Nothing Then
                                'Update 'To_Permanent_Identifier' field value with '0'...for this flow path
                                pRow.Value(pRow.Fields.FindField("To_Permanent_Identifier")) = "0"
                                pRow.Value(pRow.Fields.FindField("direction")) = 713
                                pRow.Store()
                                ComReleaser.ReleaseCOMObject(pRow)
                            End If
                        End Using
                    Next
                Next
            Next

        Catch ex As Exception
            Throw New ApplicationException("Error: unable to complete 'island attachment' NHDFlow table correction", ex)
        End Try
    End Sub


    ''' <summary>
    ''' A non-recycling cursor (False) makes each feature a distinct object that stays usable after
    ''' the cursor is released. A recycling cursor would reuse a single object.
    ''' </summary>
    Private Function GetFeaturesByQuery(pFeatureClass As IFeatureClass, sWhereClause As String) As List(Of IFeature)
        Dim pQueryFilter As IQueryFilter2 = New QueryFilterClass
        pQueryFilter.WhereClause = sWhereClause.ToString
        Dim pFCursor = pFeatureClass.Search(pQueryFilter, False)
        Dim pList As New List(Of IFeature)
        Using pComReleaser As New ComReleaser
            pComReleaser.ManageLifetime(pFCursor)

            Dim pFeature = pFCursor.NextFeature
            Do While Not pFeature Is Nothing
                pList.Add(pFeature)
                pFeature = pFCursor.NextFeature
            Loop
        End Using
        Return pList
    End Function

    ''' <summary>
    ''' Uses the same non-recycling pattern as GetFeaturesByQuery, so the features in the returned
    ''' list remain usable.
    ''' </summary>
    Private Function GetCoastlineIslandStartAttachments(pFeatureClass As IFeatureClass, pPoint_Start As IPoint) As List(Of IFeature)
        Dim pList As New List(Of IFeature)
        Dim pSpatialFilter As ISpatialFilter = New SpatialFilterClass()
        With pSpatialFilter
            .Geometry = pPoint_Start
            .WhereClause = "Ftype <> 566"
            .SpatialRel = esriSpatialRelEnum.esriSpatialRelTouches
        End With
        Dim pFCursor = pFeatureClass.Search(pSpatialFilter, False)
        Using pComReleaser As New ComReleaser
            pComReleaser.ManageLifetime(pFCursor)

            Dim pFeature = pFCursor.NextFeature
            Do While Not pFeature Is Nothing
                pList.Add(pFeature)
                pFeature = pFCursor.NextFeature
            Loop
        End Using
        ' The filter is released only after the cursor has been fully read.
        ComReleaser.ReleaseCOMObject(pSpatialFilter)
        Return pList
    End Function
End Class
