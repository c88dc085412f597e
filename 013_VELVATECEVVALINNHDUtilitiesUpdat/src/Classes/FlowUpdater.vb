' Finds the flowlines that lie along a WBD HU boundary and rewrites their flow-table rows so that
' they link to flowlines outside that unit. A caller picks the unit by code or by level, and
' GetAoiFeature returns its feature, possibly after showing a selection dialog. The polygon's
' outline is buffered into a band, and GetInternalStartAndEndIDs selects the flowlines in that
' band whose flow rows have '0' at the outside end, plus some coastline features. For each of
' those, UpdateFlowTable asks NHDMapServiceExternal for the outside connections, writes a flow row
' per connection, removes the placeholder when it wrote any, and records the connections in
' List_OutsideHUCFlowline. UpdateCoastlineToNonCoastline runs after both passes because it reads
' that list, and all of this depends on the workspace constructor having opened the tables and
' read the WBD prefixes.
Imports System.Text
Imports System.Web.Services.Protocols
Imports ESRI.ArcGIS.ADF
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.esriSystem
Imports VELVATEC.EVVALIN.NHDUtilities.UpdateFlows.VELVATEC.EVVALIN.NHDUtilities.UpdateFlows.Classes
Imports VELVATEC.EVVALIN.NHDUtilities.Utilities

Namespace Classes

    ''' <summary>
    ''' An instance is bound to one workspace. Its open table, feature class, cached field indices
    ''' and outside-connection list are shared by every DoUpdate call made on it.
    ''' </summary>
    Public Class FlowUpdater

        ''' <summary>
        ''' Field positions start at -1, the same value FindField gives for a missing field, and
        ''' InitializeFieldIndices fills them once in the constructor. The Flow indices address
        ''' columns of _pTable_Flow and the Flowline indices address columns of
        ''' _pFeatureclass_Flowline.
        ''' </summary>
        Private _iField_Flow_DeltaLevel As Integer = -1
        Private _iField_Flow_Direction As Integer = -1
        Private _iField_Flow_FromPermId As Integer = -1
        Private _iField_Flow_ToPermId As Integer = -1
        Private _iField_Flowline_Ftype As Integer = -1
        Private _iField_Flowline_PermId As Integer = -1
        Private _iField_Flowline_Reachcode As Integer = -1
        ''' <summary>
        ''' This is the workspace passed to the constructor. GetAoiFeature also uses it to open the
        ''' WBD HU feature class for the chosen level.
        ''' </summary>
        Private ReadOnly _pFeatureWorkspace As IFeatureWorkspace = Nothing
        Private ReadOnly _pFeatureclass_Flowline As IFeatureClass = Nothing
        ''' <summary>
        ''' Every outside connection that the map service returns during UpdateFlowTable is appended
        ''' here, and nothing in this class removes entries. The list therefore grows across
        ''' repeated DoUpdate calls on one instance, and UpdateCoastlineToNonCoastline reads its
        ''' coastline entries.
        ''' </summary>
        Private ReadOnly _pList_OutsideHUCFlowline As List(Of OutsideHUCFlowline)
        Private _pProjectConfiguration As ProjectConfiguration
        Private ReadOnly _pMapServiceExternal As NHDMapServiceExternal = Nothing
        Private ReadOnly _pTable_Flow As ITable = Nothing

        ''' <summary>
        ''' These names come from application settings and feed the SQL built in GetFlowRecord and
        ''' GetInternalStartAndEndIDs. GetCoastlinePermIDs and UpdateCoastlineToNonCoastline do not
        ''' read them; they name their fields directly.
        ''' </summary>
        Private ReadOnly _sFieldName_DeltaLevel As String = My.Settings.FieldName_DeltaLevel
        Private ReadOnly _sFieldName_Direction As String = My.Settings.FieldName_Direction
        Private ReadOnly _sFieldName_FlowDirection As String = My.Settings.FieldName_FlowDirection
        Private ReadOnly _sFieldName_FromPermId As String = My.Settings.FieldName_FromPermId
        Private ReadOnly _sFieldName_FType As String = My.Settings.FieldName_FType
        Private ReadOnly _sFieldName_PermId As String = My.Settings.FieldName_PermId
        Private ReadOnly _sFieldName_Reachcode As String = My.Settings.FieldName_Reachcode
        Private ReadOnly _sFieldName_ToPermId As String = My.Settings.FieldName_ToPermId
        ''' <summary>
        ''' Both prefixes are set only in the workspace constructor, from the WBD schema matched to
        ''' that workspace. GetAoiFeature appends the HU level number to each one.
        ''' </summary>
        Private ReadOnly _sPrefix_WbdHuFeatureClass As String
        Private ReadOnly _sPrefix_WbdHuFieldName As String
        Private ReadOnly _sTableName_NhdFlow As String = My.Settings.TableName_NhdFlow
        Private ReadOnly _sTableName_NhdFlowline As String = My.Settings.TableName_NhdFlowline

        ''' <summary>
        ''' Only the logger is created here. The workspace-backed fields stay Nothing and the
        ''' indices stay -1, so the DoUpdate methods need an instance built through the workspace
        ''' overload.
        ''' </summary>
        Public Sub New(Optional sFileName_Log As String = "")
            Dim pType As Type
            ' The declaring type is read through reflection so that the logger is named after this
            ' class.
            pType = System.Reflection.MethodBase.GetCurrentMethod().DeclaringType
            Me.Log = SessionHandler.GetLogger(pType, log4net.Core.Level.All, sFileName_Log)
        End Sub

        ''' <summary>
        ''' Opens the flow table and the flowline class under their configured names and then caches
        ''' field indices, which must come after the opens because it reads both objects. Any
        ''' failure, including a Nothing workspace, surfaces as an ApplicationException that carries
        ''' the cause as its inner exception.
        ''' </summary>
        Public Sub New(ByVal pFeatureWorkspace As IFeatureWorkspace, Optional sFileName_Log As String = "")
            Me.New(sFileName_Log)
            Try

                If pFeatureWorkspace Is Nothing Then
                    Throw New ArgumentNullException("null workspace object passed to Flow Updater utility for processing of in/out flows.")
                End If
                Me._pFeatureWorkspace = pFeatureWorkspace

                Me._pTable_Flow = DataAccess.OpenTable(CType(Me._pFeatureWorkspace, IWorkspace), Me._sTableName_NhdFlow)
                Me._pFeatureclass_Flowline = DataAccess.OpenFeatureClass(CType(Me._pFeatureWorkspace, IWorkspace), Me._sTableName_NhdFlowline)

                Me._pMapServiceExternal = New NHDMapServiceExternal()
                Me._pList_OutsideHUCFlowline = New List(Of OutsideHUCFlowline)
                Me.InitializeFieldIndices()

                Me._pProjectConfiguration = New ProjectConfiguration

                ' The WBD schema found for this workspace supplies the prefixes GetAoiFeature
                ' needs to build HU layer and field names.
                Dim oWbdConfig = Me.Project_Configuration.WbdSchemaTracking.FindSchema(pFeatureWorkspace)
                Me._sPrefix_WbdHuFeatureClass = oWbdConfig.DatasetName_Prefix
                Me._sPrefix_WbdHuFieldName = oWbdConfig.Name_Prefix

            Catch ex As Exception
                Throw New ApplicationException("Error initializing Update In/Out flows process.", ex)
            End Try
        End Sub

#Region " Properties "

        Public ReadOnly Property FeatureClass_Flowline As IFeatureClass
            Get
                Return Me._pFeatureclass_Flowline
            End Get
        End Property

        Public ReadOnly Property Index_Flow_DeltaLevel As Integer
            Get
                Return Me._iField_Flow_DeltaLevel
            End Get
        End Property

        Public ReadOnly Property Index_Flow_Direction As Integer
            Get
                Return Me._iField_Flow_Direction
            End Get
        End Property

        Public ReadOnly Property Index_Flow_FromPermId As Integer
            Get
                Return Me._iField_Flow_FromPermId
            End Get
        End Property

        Public ReadOnly Property Index_Flow_ToPermId As Integer
            Get
                Return Me._iField_Flow_ToPermId
            End Get
        End Property

        Public ReadOnly Property Index_Flowline_Ftype As Integer
            Get
                Return Me._iField_Flowline_Ftype
            End Get
        End Property

        Public ReadOnly Property Index_Flowline_PermId As Integer
            Get
                Return Me._iField_Flowline_PermId
            End Get
        End Property

        Public ReadOnly Property Index_Flowline_Reachcode As Integer
            Get
                Return Me._iField_Flowline_Reachcode
            End Get
        End Property

        ''' <summary>
        ''' Returns the live list rather than a copy, so callers see, and can change, the
        ''' accumulated connections.
        ''' </summary>
        Public ReadOnly Property List_OutsideHUCFlowline As List(Of OutsideHUCFlowline)
            Get
                Return Me._pList_OutsideHUCFlowline
            End Get
        End Property

        ''' <summary>
        ''' The base constructor sets this once, and every LogInfo call in the class writes through
        ''' it.
        ''' </summary>
        Private Property Log As log4net.ILog

        Public ReadOnly Property MapServiceExternal As NHDMapServiceExternal
            Get
                Return Me._pMapServiceExternal
            End Get
        End Property

        Public ReadOnly Property Project_Configuration As ProjectConfiguration
            Get
                Return Me._pProjectConfiguration
            End Get
        End Property

        Public ReadOnly Property Table_Flow As ITable
            Get
                Return Me._pTable_Flow
            End Get
        End Property

#End Region

#Region " Methods "

        ''' <summary>
        ''' Resolves an HU code to its WBD feature and runs the boundary update on that feature's
        ''' outline. A cancelled selection dialog leaves pFeature_Hu as Nothing, and that case ends
        ''' in an ApplicationException.
        ''' </summary>
        Public Sub DoUpdate(ByVal sCode_Hu As String)

            Dim pGeometry_Hu As IGeometry = Nothing
            Dim pGeometry_Hu_Boundary As IGeometry = Nothing
            Dim pTopologicalOperator As ITopologicalOperator = Nothing
            Dim pFeature_Hu As IFeature = Nothing

            Try

                pFeature_Hu = Me.GetAoiFeature(sCode_Hu)

                If pFeature_Hu Is Nothing Then
                    Throw New ArgumentNullException(String.Format("unable to acquire WBD HU area-of-interest geometry from supplied code '{0}'.", sCode_Hu))
                Else
                    ' ShapeCopy returns a separate geometry, so taking its boundary does not
                    ' change the feature's own shape.
                    pGeometry_Hu = pFeature_Hu.ShapeCopy
                End If

                ' The boundary of the HU polygon is its outline as a line, so the later buffer
                ' becomes a band along the edge rather than covering the whole unit.
                pTopologicalOperator = CType(pGeometry_Hu, ITopologicalOperator)
                pGeometry_Hu_Boundary = pTopologicalOperator.Boundary
                Call DoUpdate(pGeometry_Hu_Boundary)

                COMHelper.ReleaseObject(pGeometry_Hu)

            Catch ex As Exception
                Throw New ApplicationException(String.Format("Error Updating In/Out flows using target HU Code {0}.", sCode_Hu), ex)
            Finally

                If pGeometry_Hu_Boundary IsNot Nothing Then
                    ComReleaser.ReleaseCOMObject(pGeometry_Hu_Boundary)
                End If

                If pTopologicalOperator IsNot Nothing Then
                    ComReleaser.ReleaseCOMObject(pTopologicalOperator)
                End If

                If pFeature_Hu IsNot Nothing Then
                    ComReleaser.ReleaseCOMObject(pFeature_Hu)
                End If

            End Try

        End Sub

        ''' <summary>
        ''' Follows the same path as the code overload, but the level comes from the enum and no
        ''' code filters the layer. A layer with one feature is used directly; otherwise the user
        ''' picks an HU in a dialog owned by pWindow.
        ''' </summary>
        Public Sub DoUpdate(ByVal pWbdAoi As MISC.Enums.enhd_WbdAoi, Optional pWindow As System.Windows.Forms.IWin32Window = Nothing)

            Dim pGeometry_Hu As IGeometry = Nothing
            Dim pGeometry_Hu_Boundary As IGeometry = Nothing
            Dim pTopologicalOperator As ITopologicalOperator = Nothing
            Dim pFeature_Hu As IFeature = Nothing

            Try

                pFeature_Hu = Me.GetAoiFeature(pWbdAoi, String.Empty, pWindow)

                If pFeature_Hu Is Nothing Then
                    Throw New ArgumentNullException(String.Format("unavailable WBD HU area-of-interest geometry from {0} layer....", pWbdAoi.ToString()))
                Else
                    pGeometry_Hu = pFeature_Hu.ShapeCopy
                    pTopologicalOperator = CType(pGeometry_Hu, ITopologicalOperator)
                End If

                pGeometry_Hu_Boundary = pTopologicalOperator.Boundary
                Call DoUpdate(pGeometry_Hu_Boundary)

                ComReleaser.ReleaseCOMObject(pGeometry_Hu)

            Catch ex As Exception
                Throw New ApplicationException(String.Format("Error Updating In/Out flows using target HU '{0}'.", pWbdAoi.ToString()), ex)
            Finally

                If pGeometry_Hu_Boundary IsNot Nothing Then
                    ComReleaser.ReleaseCOMObject(pGeometry_Hu_Boundary)
                End If

                If pTopologicalOperator IsNot Nothing Then
                    ComReleaser.ReleaseCOMObject(pTopologicalOperator)
                End If

                If pFeature_Hu IsNot Nothing Then
                    ComReleaser.ReleaseCOMObject(pFeature_Hu)
                End If

            End Try

        End Sub

        ''' <summary>
        ''' Buffers the HU boundary into a search band, then replaces start placeholders, then end
        ''' placeholders, then turns coastline-to-non-coastline rows into starts. The coastline step
        ''' must come last because it reads the outside connections gathered by the two loops. A
        ''' failure at any step is wrapped in an ApplicationException.
        ''' </summary>
        Public Sub DoUpdate(ByVal pGeometry_Boundary As IGeometry)

            Dim dBufferDistance As Double
            Dim eUnit As esriUnits
            Dim pUnitConverter As IUnitConverter
            Dim pProjCS As IProjectedCoordinateSystem
            Dim pSpatialRef As ESRI.ArcGIS.Geometry.ISpatialReference
            Dim pTopologicalOperator As ITopologicalOperator = Nothing
            Dim pGeometry_Buffer As IGeometry = Nothing

            Try

                SessionHandler.LogInfo("--Start: 'Updating In/Out flows' (using external flowline PermIDs)", Me.Log)

                If pGeometry_Boundary Is Nothing Then
                    Throw New ArgumentNullException("pGeometry_Boundary", "no WBD HU boundary supplied to query the boundary flowlines...")
                End If

                ' BufferDistanceUnits holds an esriUnits name without its prefix, so Meters parses
                ' as esriMeters. An unknown name makes Enum.Parse throw, and the Catch below wraps
                ' that error.
                dBufferDistance = My.Settings.BufferDistance
                eUnit = CType([Enum].Parse(GetType(esriUnits), String.Format("esri{0}", My.Settings.BufferDistanceUnits)), esriUnits)
                pUnitConverter = New UnitConverter

                ' The spatial reference comes from the flowline class's feature dataset, and the
                ' buffer distance is converted into that dataset's units when needed.
                pSpatialRef = CType(Me.FeatureClass_Flowline.FeatureDataset, IGeoDataset).SpatialReference
                ' TryCast leaves pProjCS as Nothing for a geographic system, and the feet test
                ' below checks for that.
                pProjCS = TryCast(pSpatialRef, IProjectedCoordinateSystem)

                ' Only two cases are converted. A system with 'gcs' in its name gets decimal
                ' degrees, and a projected system whose units are named feet gets feet. Any other
                ' system uses the setting as it stands; for example, 100 with Meters in a
                ' metre-based projection stays 100.
                If (Not (eUnit.Equals(esriUnits.esriDecimalDegrees))) AndAlso pSpatialRef.Name.ToLower.Contains("gcs") Then
                    ' convert buffer distance to decimal degrees
                    dBufferDistance = pUnitConverter.ConvertUnits(dBufferDistance, eUnit, esriUnits.esriDecimalDegrees)
                ElseIf (Not (eUnit.Equals(esriUnits.esriFeet))) AndAlso (pProjCS IsNot Nothing) AndAlso
                       pProjCS.CoordinateUnit.Name.Equals("feet", StringComparison.OrdinalIgnoreCase) Then
                    ' convert buffer distance to feet
                    dBufferDistance = pUnitConverter.ConvertUnits(dBufferDistance, eUnit, esriUnits.esriFeet)
                End If

                ' Buffering the outline produces a band on both sides of the edge, so flowlines
                ' just inside and just outside the HU both intersect it.
                pTopologicalOperator = CType(pGeometry_Boundary, ITopologicalOperator)
                pGeometry_Buffer = pTopologicalOperator.Buffer(dBufferDistance)

                ' internal flows - start nodes (e.g. streams pointing INTO the boundary)
                SessionHandler.LogInfo(String.Format("{0}Looping through network starts...", ControlChars.Tab), Me.Log)
                ' Each OID is a flowline in the band whose flow row has FromPermId '0', or a
                ' coastline chosen by neighbour test. UpdateFlowTable replaces the placeholder
                ' with rows running from outside flowlines into it.
                For Each k As Integer In GetInternalStartAndEndIDs(pGeometry_Buffer, MISC.Enums.enhd_FlowType.NetworkStart)

                    Me.UpdateFlowTable(k, MISC.Enums.enhd_FlowType.NetworkStart)

                Next
                SessionHandler.LogInfo(String.Format("{0}Looping through network ends...", ControlChars.Tab), Me.Log)

                ' This is the same pass for ends: rows with ToPermId '0' are replaced by rows
                ' running from the internal flowline to outside flowlines.
                For Each k As Integer In GetInternalStartAndEndIDs(pGeometry_Buffer, MISC.Enums.enhd_FlowType.NetworkEnd)

                    Me.UpdateFlowTable(k, MISC.Enums.enhd_FlowType.NetworkEnd)

                Next
                SessionHandler.LogInfo(String.Format("{0}Done looping through network starts/ends", ControlChars.Tab), Me.Log)

                SessionHandler.LogInfo(String.Format("{0}Start: update 'coastline to non-coastline features' to network starts", ControlChars.Tab), Me.Log)

                ' Coastline PermIDs are collected from the whole flowline class, not only from the
                ' buffered band.
                Dim pList_CoastlinePermIds As List(Of String) = GetCoastlinePermIDs(CType(Me.FeatureClass_Flowline, ITable))

                ' The Boolean result is ignored here, because a failure arrives as an exception.
                UpdateCoastlineToNonCoastline(Me.Table_Flow, pList_CoastlinePermIds)
                SessionHandler.LogInfo(String.Format("{0}End: update 'coastline to non-coastline features' to network starts", ControlChars.Tab), Me.Log)

            Catch ex As Exception
                Throw New ApplicationException("Error Updating In/Out flows with buffered WBD HU boundary geometry.", ex)

            Finally

                If pGeometry_Buffer IsNot Nothing Then
                    ComReleaser.ReleaseCOMObject(pGeometry_Buffer)
                End If

                If pTopologicalOperator IsNot Nothing Then
                    ComReleaser.ReleaseCOMObject(pTopologicalOperator)
                End If

                SessionHandler.LogInfo("--End: 'Updating In/Out flows'", Me.Log)

            End Try

        End Sub

        ''' <summary>
        ''' Caches column positions once. FindField returns -1 rather than throwing for a missing
        ''' field, so a field absent from the schema keeps -1 in its index.
        ''' </summary>
        Private Sub InitializeFieldIndices()
            Try
                Me._iField_Flow_FromPermId = Me.Table_Flow.FindField(Me._sFieldName_FromPermId)
                Me._iField_Flow_ToPermId = Me.Table_Flow.FindField(Me._sFieldName_ToPermId)
                Me._iField_Flow_Direction = Me.Table_Flow.FindField(Me._sFieldName_Direction)
                Me._iField_Flow_DeltaLevel = Me.Table_Flow.FindField(Me._sFieldName_DeltaLevel)

                Me._iField_Flowline_PermId = Me.FeatureClass_Flowline.FindField(Me._sFieldName_PermId)
                Me._iField_Flowline_Reachcode = Me.FeatureClass_Flowline.FindField(Me._sFieldName_Reachcode)
                Me._iField_Flowline_Ftype = Me.FeatureClass_Flowline.FindField(Me._sFieldName_FType)

            Catch ex As Exception
                Throw New ApplicationException("unable to acquire required full set of references to table fields...", ex)
            End Try
        End Sub

        ''' <summary>
        ''' Maps a code to an HU level by its trimmed length. The length must equal the integer
        ''' value of some enhd_WbdAoi member, otherwise ArgumentOutOfRangeException is raised. The
        ''' member named HU plus that length is then parsed; for example, '0102' has length 4 and
        ''' selects HU4.
        ''' </summary>
        Private Function GetAoiFeature(ByVal sCode_Hu As String) As IFeature
            Dim oEnum As MISC.Enums.enhd_WbdAoi = MISC.Enums.enhd_WbdAoi.None
            Dim pEnum_Values = [Enum].GetValues(oEnum.GetType())
            Dim bIsValid As Boolean = (From pEnumValue As [Enum] In pEnum_Values.Cast(Of [Enum])() Select Convert.ToInt32(pEnumValue)).Any(Function(iValue As Integer) sCode_Hu.Trim.Length.Equals(iValue))

            If Not bIsValid Then Throw New ArgumentOutOfRangeException(String.Format("invalid HU Code '{0}' (not acceptable as input to In/Out ", sCode_Hu) &
                                                                       "Flows assessment)")

            oEnum = CType([Enum].Parse(GetType(MISC.Enums.enhd_WbdAoi), String.Format("HU{0}", sCode_Hu.Trim.Length.ToString())), MISC.Enums.enhd_WbdAoi)

            Return Me.GetAoiFeature(oEnum, sCode_Hu, Nothing)

        End Function

        ''' <summary>
        ''' Returns the one WBD HU feature to analyse from the layer for pWbdAoi. With a code, the
        ''' layer is filtered to that code and a single match is returned at once. With no code, or
        ''' with several matches, the user picks from the layer's HU values, and Nothing is returned
        ''' if the dialog is not confirmed.
        ''' </summary>
        Private Function GetAoiFeature(pWbdAoi As MISC.Enums.enhd_WbdAoi, Optional sCode_Hu As String = "",
                                       Optional pWindow As System.Windows.Forms.IWin32Window = Nothing) As IFeature
            Try
                SessionHandler.LogInfo("--Start: Acquiring WBD HU AOI...", Me.Log)
                If pWbdAoi.Equals(MISC.Enums.enhd_WbdAoi.None) Then Throw New NullReferenceException("undefined Hydrological Unit (HU) AOI...")

                ' The enum's integer value is the HU level, appended to both prefixes. For
                ' example, level 8 opens the feature class named by the dataset prefix plus 8 and
                ' reads the field named by the field prefix plus 8.
                Dim iHu As Integer = Convert.ToInt32(pWbdAoi)
                Dim iCount As Integer
                Dim pFeature As IFeature
                Dim pFeatureClass_Aoi As IFeatureClass
                Dim pFeatureCursor As IFeatureCursor
                Dim pQueryFilter As IQueryFilter
                Dim sField_Hu As String
                Dim sLayerName As String = String.Concat(Me._sPrefix_WbdHuFeatureClass, iHu.ToString())

                pFeatureClass_Aoi = DataAccess.OpenFeatureClass(CType(Me._pFeatureWorkspace, IWorkspace), sLayerName)

                pQueryFilter = New QueryFilter()
                sField_Hu =
                    String.Concat(Me._sPrefix_WbdHuFieldName, iHu.ToString())
                ' Single quotes in the code are doubled so the value stays one SQL string literal.
                ' With no code the filter has no where clause, so the count covers every feature.
                If Not String.IsNullOrEmpty(sCode_Hu) Then pQueryFilter.WhereClause = String.Format("{0} = '{1}'", sField_Hu, sCode_Hu.Replace("'", "''"))

                iCount = pFeatureClass_Aoi.FeatureCount(pQueryFilter)
                ' Zero matches raises an error rather than opening the dialog, so an unknown code
                ' never prompts the user.
                If iCount < 1 Then Throw New NullReferenceException(String.Format("No features identified in '{0}' layer...", sLayerName))
                ' A single match is queried again with the same clause and returned. The cursor is
                ' released, but the fetched feature passes to the caller, whose Finally releases
                ' it.
                If iCount.Equals(1) Then
                    If Not String.IsNullOrEmpty(sCode_Hu) Then
                        pFeatureCursor = DataAccess.QueryFeatureClass(pFeatureClass_Aoi, String.Format("{0} = '{1}'",
                                                                                                       sField_Hu,
                                                                                                       sCode_Hu.Replace("'", "''")), "")
                    Else
                        pFeatureCursor = DataAccess.QueryFeatureClass(pFeatureClass_Aoi, "", "")
                    End If

                    pFeature = pFeatureCursor.NextFeature()
                    COMHelper.ReleaseObject(pFeatureCursor)
                    Return pFeature
                End If

                ' This point is reached only when the count is above one. The list ignores the
                ' code filter and gathers every distinct non-empty HU value in the layer for the
                ' dialog.
                Dim pList_HuCodes As New List(Of String)

                ' The field index is checked only here, because the single-feature path never
                ' reads the field by index.
                Dim iField_Hu As Integer = pFeatureClass_Aoi.FindField(sField_Hu)
                If iField_Hu.Equals(-1) Then Throw New ApplicationException(String.Format("unable to locate field '{0}' in layer '{1}'...",
                                                                                          sField_Hu,
                                                                                          sLayerName))

                Using pComReleaser As New ComReleaser
                    pFeatureCursor = DataAccess.QueryFeatureClass(pFeatureClass_Aoi, "", "")
                    pComReleaser.ManageLifetime(pFeatureCursor)
                    pFeature = pFeatureCursor.NextFeature()
                    ' Each feature is released as soon as its value is read, so only one is held
                    ' at a time. The ComReleaser frees the cursor when the block ends.
                    Do While pFeature IsNot Nothing
                        Dim oValue As Object = pFeature.Value(iField_Hu)
                        If (oValue IsNot Nothing) AndAlso (Not oValue Is DBNull.Value) AndAlso (Not String.IsNullOrEmpty(oValue.ToString())) AndAlso (Not pList_HuCodes.Contains(oValue.ToString())) Then
                            pList_HuCodes.Add(oValue.ToString())
                        End If

                        ' Release (garbage-collection)
                        COMHelper.ReleaseObject(pFeature)

                        ' Use the cursor 
                        pFeature = pFeatureCursor.NextFeature()
                    Loop
                End Using

                If pList_HuCodes.Count.Equals(0) Then Throw New NullReferenceException(String.Format("no HU values recorded in the '{0}' layer...", sLayerName))
                ' When the caller gives no owner window, a Win32Window over a zero handle is
                ' passed as the owner.
                If pWindow Is Nothing Then pWindow = New Win32Window(0)

                Dim pDialog As New Dialog_SelectHU()
                Dim pResult_Dialog As System.Windows.Forms.DialogResult = pDialog.Show(pWindow, pList_HuCodes)
                ' Any result other than OK returns Nothing, and each DoUpdate overload turns that
                ' into an exception.
                If Not pResult_Dialog.Equals(System.Windows.Forms.DialogResult.OK) Then Return Nothing

                ' Only the first feature with the selected value is taken, even when several share
                ' it.
                pFeatureCursor = DataAccess.QueryFeatureClass(pFeatureClass_Aoi, String.Format("{0} = '{1}'", sField_Hu, Replace(pDialog.SelectedHu, "'", "''")), "")
                pFeature = pFeatureCursor.NextFeature()

                NHDGeoDatabase.DisposeObject(pFeatureCursor)

                If pFeature Is Nothing Then Throw New Exception(String.Format("AOI feature '{0}' not found.", pDialog.SelectedHu))

                SessionHandler.LogInfo(String.Concat(String.Format("--End: WBD HU AOI used for Flow analysis --> ({0} ", sLayerName),
                                                     String.Format("'{0}')", pDialog.SelectedHu)), Me.Log)

                Return pFeature

            Catch ex As Exception
                Throw New ApplicationException("Error finding area of interest.", ex)
            End Try
        End Function

        ''' <summary>
        ''' Files NHDFlowline features with FType = 566 and finds the associated 
        ''' </summary>
        Private Function GetCoastlinePermIDs(pTable_Flowline As ITable) As List(Of String)
            ' Returns the distinct PERMANENT_IDENTIFIER values of all rows with FTYPE 566 in the
            ' given table, in cursor order. A null or empty identifier aborts the scan, since
            ' DBNull converts to an empty string. Any error clears the list before rethrowing, so
            ' callers get either the full list or an exception.
            Dim dList_PermId As New List(Of String)
            Try

                Using pComReleaser As New ComReleaser

                    Dim pQueryFilter As New QueryFilterClass()
                    pQueryFilter.WhereClause = String.Format("FTYPE = {0}", 566)

                    ' Recycling is off, so each IRow is a distinct object, and each one is
                    ' released before the next is read.
                    Dim pCursor As ICursor = pTable_Flowline.Search(pQueryFilter, False)
                    pComReleaser.ManageLifetime(pCursor)

                    Dim pRow As IRow = pCursor.NextRow()
                    ' The identifier field is looked up by its literal name rather than through
                    ' the PermId setting.
                    Dim iIndex_PermId As Integer = pTable_Flowline.FindField("PERMANENT_IDENTIFIER")

                    Do While Not pRow Is Nothing

                        Dim PermId As String = pRow.Value(iIndex_PermId).ToString

                        If String.IsNullOrEmpty(PermId) Then
                            Throw New ApplicationException("Invalid Permanent_Identifier value.")
                        End If

                        If Not dList_PermId.Contains(PermId) Then
                            dList_PermId.Add(PermId)
                        End If

                        ComReleaser.ReleaseCOMObject(pRow)
                        pRow = pCursor.NextRow()
                    Loop

                End Using

            Catch ex As Exception
                dList_PermId.Clear()
                Throw New ApplicationException("Unable to get Coastline's Permanent_Identifier values.", ex)
            End Try

            Return dList_PermId

        End Function

        ''' <summary>
        ''' Finds the placeholder row for a boundary flowline. For a start this is the row from '0'
        ''' into sPermID; for an end it is the row from sPermID to '0'. Returns the first such row
        ''' or Nothing, and UpdateFlowTable reads its DeltaLevel and may delete it.
        ''' </summary>
        Private Function GetFlowRecord(ByVal sPermID As String, ByVal pFlowType As MISC.Enums.enhd_FlowType) As IRow
            Dim sFilterClause As String = String.Empty
            Dim pCursor As ICursor
            Dim pRow As IRow

            Try

                Select Case pFlowType
                    Case MISC.Enums.enhd_FlowType.NetworkStart
                        sFilterClause = String.Format("{0} = '{1}' and {2} = '{3}'",
                                                      Me._sFieldName_ToPermId,
                                                      sPermID,
                                                      Me._sFieldName_FromPermId,
                                                      "0")

                    Case MISC.Enums.enhd_FlowType.NetworkEnd
                        sFilterClause = String.Format("{0} = '{1}' and {2} = '{3}'",
                                                      Me._sFieldName_FromPermId,
                                                      sPermID,
                                                      Me._sFieldName_ToPermId,
                                                      "0")

                End Select

                Using pComReleaser As New ComReleaser

                    ' Leaving the Using block releases only the cursor. The fetched row outlives
                    ' it and is released by UpdateFlowTable.
                    pCursor = DataAccess.QueryTable(Me.Table_Flow, sFilterClause, "", "")
                    pComReleaser.ManageLifetime(pCursor)

                    ' search of the source flow table for NetworkStarts (FromPermID = 0)
                    pRow = pCursor.NextRow()

                End Using

            Catch ex As Exception
                Throw New ApplicationException("Error finding internal connections.", ex)
            End Try

            Return pRow
        End Function

        ''' <summary>
        ''' Builds the OID list of flowlines in the buffered band that have a flow row with '0' at
        ''' the outside end. It then adds coastline features in the band whose flow neighbours on
        ''' that side are missing or are all non-coastline.
        ''' </summary>
        Private Function GetInternalStartAndEndIDs(ByVal pGeometry_BufferedBoundary As IGeometry,
                                                   ByVal pFlowType As MISC.Enums.enhd_FlowType) As List(Of Integer)

            Dim pList_EnclosedOID As New List(Of Integer)
            Dim sWhereClause As String = String.Empty

            Dim pSpatialFilter As ISpatialFilter
            Dim pFeatureCursor As IFeatureCursor
            Dim pFeature As IFeature
            Dim sFilterClause As String

            Dim dict_CoastlinePermId_OID As Dictionary(Of String, Integer)

            Dim pSpatialFilter_Coastline As ISpatialFilter
            Dim pFeatureCursor_Coastline As IFeatureCursor
            Dim pFeature_Coastline As IFeature
            Dim sCoastlinePermId As String
            Dim pValue_PermId As Object

            Try

                ' The template selects lines with FlowDirection 1 whose PermId appears at one end
                ' of a flow row whose other end is '0'. For NetworkStart it reads FlowDirection =
                ' 1 and PermId in (select ToPermId from the flow table where FromPermId = '0');
                ' NetworkEnd swaps the two PermId fields.
                sFilterClause = "{0} = 1 and {1} in (select {2} from {3} where {4} = '0')"
                Select Case pFlowType

                    Case MISC.Enums.enhd_FlowType.NetworkStart
                        sWhereClause = String.Format(sFilterClause,
                                                    Me._sFieldName_FlowDirection,
                                                    Me._sFieldName_PermId,
                                                    Me._sFieldName_ToPermId,
                                                    Me._sTableName_NhdFlow,
                                                    Me._sFieldName_FromPermId)

                    Case MISC.Enums.enhd_FlowType.NetworkEnd
                        sWhereClause = String.Format(sFilterClause,
                                                    Me._sFieldName_FlowDirection,
                                                    Me._sFieldName_PermId,
                                                    Me._sFieldName_FromPermId,
                                                    Me._sTableName_NhdFlow,
                                                    Me._sFieldName_ToPermId)

                End Select

                SessionHandler.LogInfo(String.Format("{0}Locating {1} features within AOI", ControlChars.Tab, pFlowType.ToString()), Me.Log)

                Using pComReleaser As New ComReleaser

                    ' The spatial filter keeps only features that intersect the buffered boundary
                    ' band, combined with the attribute clause above.
                    pSpatialFilter = New SpatialFilterClass()
                    pSpatialFilter.Geometry = pGeometry_BufferedBoundary
                    pSpatialFilter.SpatialRel = esriSpatialRelEnum.esriSpatialRelIntersects
                    pSpatialFilter.WhereClause = sWhereClause

                    pFeatureCursor = Me.FeatureClass_Flowline.Search(pSpatialFilter, False)
                    pComReleaser.ManageLifetime(pFeatureCursor)

                    pFeature = pFeatureCursor.NextFeature()
                    Do While pFeature IsNot Nothing

                        pList_EnclosedOID.Add(pFeature.OID)

                        COMHelper.ReleaseObject(pFeature)
                        pFeature = pFeatureCursor.NextFeature()
                    Loop
                End Using

                ' dictionary to link coastlines to the outside flowlines
                dict_CoastlinePermId_OID = New Dictionary(Of String, Integer)

                ' The second search takes FType 566 features in the band with FlowDirection 1,
                ' keyed by PermId. These can be added below even when they have no '0'
                ' placeholder.
                sFilterClause = String.Format("{0} = 1 and {1} = 566",
                                              Me._sFieldName_FlowDirection,
                                              Me._sFieldName_FType)

                Using pComReleaser As New ComReleaser

                    pSpatialFilter_Coastline = New SpatialFilterClass()
                    pSpatialFilter_Coastline.Geometry = pGeometry_BufferedBoundary
                    pSpatialFilter_Coastline.SpatialRel = esriSpatialRelEnum.esriSpatialRelIntersects
                    pSpatialFilter_Coastline.WhereClause = sFilterClause

                    pFeatureCursor_Coastline = Me.FeatureClass_Flowline.Search(pSpatialFilter_Coastline, False)
                    pComReleaser.ManageLifetime(pFeatureCursor_Coastline)

                    pFeature_Coastline = pFeatureCursor_Coastline.NextFeature()

                    Do While (pFeature_Coastline IsNot Nothing)

                        sCoastlinePermId = String.Empty
                        ' Reads the PermId index cached by the constructor. A null or empty value
                        ' means the feature is skipped.
                        pValue_PermId = pFeature_Coastline.Value(Me._iField_Flowline_PermId)

                        If (pValue_PermId IsNot Nothing) AndAlso (Not pValue_PermId Is System.DBNull.Value) Then
                            sCoastlinePermId = pValue_PermId.ToString()
                        End If

                        If (Not String.IsNullOrEmpty(sCoastlinePermId)) Then
                            ' Dictionary.Add throws on a repeated PermId, which ends the method
                            ' with an ApplicationException.
                            dict_CoastlinePermId_OID.Add(sCoastlinePermId, pFeature_Coastline.OID)
                        End If

                        COMHelper.ReleaseObject(pFeature_Coastline)
                        pFeature_Coastline = pFeatureCursor_Coastline.NextFeature()
                    Loop
                End Using

                SessionHandler.LogInfo(String.Format("{0}Locating coastal {1}", ControlChars.Tab, IIf(pFlowType.Equals(MISC.Enums.enhd_FlowType.NetworkEnd), "outflows", "inflows")), Me.Log)

                ' Only coastlines not already picked by the first search are tested. For example,
                ' in the start pass a coastline C with rows S1 to C and S2 to C is added if
                ' neither S1 nor S2 has FType 566, and it is skipped if either does.
                For Each sPermId_Coastline As String In dict_CoastlinePermId_OID.Keys.Where(Function(sValue) (Not pList_EnclosedOID.Contains(dict_CoastlinePermId_OID(sValue))))

                    Dim oList_NonCoastalLines As New List(Of String)

                    Dim pQueryFilter As IQueryFilter = New QueryFilterClass

                    Using pComReleaser As New ComReleaser

                        ' For starts the coastline is on the To side, so its neighbours are read
                        ' from FromPermId; for ends the roles are reversed.
                        Select Case pFlowType
                            Case MISC.Enums.enhd_FlowType.NetworkStart
                                pQueryFilter.WhereClause = String.Format("{0} = '{1}'",
                                                                         Me._sFieldName_ToPermId,
                                                                         sPermId_Coastline)
                            Case MISC.Enums.enhd_FlowType.NetworkEnd
                                pQueryFilter.WhereClause = String.Format("{0} = '{1}'",
                                                                         Me._sFieldName_FromPermId,
                                                                         sPermId_Coastline)
                        End Select

                        Dim pRowCursor As ICursor = Me.Table_Flow.Search(pQueryFilter, False)
                        pComReleaser.ManageLifetime(pRowCursor)

                        Dim pRow As IRow = pRowCursor.NextRow()

                        Do While pRow IsNot Nothing
                            Dim sPermId_NonCoastline As String = String.Empty
                            Dim pValue As Object = Nothing
                            Select Case pFlowType
                                Case MISC.Enums.enhd_FlowType.NetworkStart
                                    pValue = pRow.Value(Me._iField_Flow_FromPermId)
                                Case MISC.Enums.enhd_FlowType.NetworkEnd
                                    pValue = pRow.Value(Me._iField_Flow_ToPermId)
                            End Select
                            If (pValue IsNot Nothing) AndAlso (Not pValue Is DBNull.Value) Then
                                sPermId_NonCoastline = pValue.ToString()
                            End If

                            ' '0' marks a placeholder, not a flowline, so it is not counted as a
                            ' neighbour.
                            If (Not String.IsNullOrEmpty(sPermId_NonCoastline)) AndAlso
                                (Not sPermId_NonCoastline.Equals("0")) Then

                                oList_NonCoastalLines.Add(sPermId_NonCoastline)
                            End If

                            COMHelper.ReleaseObject(pRow)
                            pRow = pRowCursor.NextRow()
                        Loop

                    End Using

                    ' A coastline with no real neighbour on this side is treated as a boundary
                    ' start or end.
                    If oList_NonCoastalLines.Count.Equals(0) Then
                        pList_EnclosedOID.Add(dict_CoastlinePermId_OID(sPermId_Coastline))

                    Else
                        Dim sFilter_External As String = String.Empty
                        ' Builds a quoted, comma-separated list for an IN clause; for example, A
                        ' and B give 'A','B'.
                        For ii As Integer = 0 To oList_NonCoastalLines.Count - 1
                            If ii.Equals(0) Then
                                sFilter_External = String.Format("'{0}'", oList_NonCoastalLines(0))
                            Else
                                sFilter_External += String.Format(",'{0}'", oList_NonCoastalLines(ii))
                            End If
                        Next

                        Dim pQueryFilterExternal As IQueryFilter
                        pQueryFilterExternal = New QueryFilterClass
                        pQueryFilterExternal.WhereClause = String.Format("{0} in ({1}) And {2} = {3}",
                                                                         Me._sFieldName_PermId,
                                                                         sFilter_External,
                                                                         Me._sFieldName_FType,
                                                                         566)

                        Dim pTable As ITable = CType(Me.FeatureClass_Flowline, ITable)
                        ' Counts how many neighbours are FType 566 flowlines in this class. A
                        ' neighbour missing from the class therefore counts as non-coastline.
                        Dim iCount As Integer = pTable.RowCount(pQueryFilterExternal)
                        If iCount.Equals(0) Then
                            pList_EnclosedOID.Add(dict_CoastlinePermId_OID(sPermId_Coastline))
                        End If

                    End If

                Next sPermId_Coastline

            Catch ex As Exception
                Throw New ApplicationException("Error finding internal connections.", ex)
            End Try

            Return pList_EnclosedOID
        End Function

        ''' <summary>
        ''' Rows with Direction 709 whose FromPermId is in the combined coastline list and whose
        ''' ToPermId is not get the NetworkStart value as Direction and '0' as FromPermId. The list
        ''' joins the caller's internal coastline IDs with the coastline IDs found outside the HU
        ''' during UpdateFlowTable, so this must run after those passes. Returns True or throws.
        ''' </summary>
        Private Function UpdateCoastlineToNonCoastline(pTable_Flow As ITable, pList_PermID_InternalCoastline As List(Of String)) As Boolean
            'Consultation with Hydrologist
            'Coastline to Coastline flow is not correct. Coastline should not appear in the 'from' permanent_identifier,
            'coastline also should not be in the pair between coastline to coastline.
            ' If the boundary flow line only (not in a relationshipclass relationship and pointing into or out of the HU)
            ' intersect with the coastline, then this (or the flagging of stream/coastal outflows) should be flagged as in network.
            Dim bSuccessful As Boolean = False ' Update the flow table

            Dim pQueryFilter As New QueryFilterClass()
            Dim sbfilter As New StringBuilder()

            Dim oField_Direction = "Direction"
            Dim oField_FromPermID = "FROM_PERMANENT_IDENTIFIER"
            Dim oField_ToPermID = "TO_PERMANENT_IDENTIFIER"

            Dim listPermID As New List(Of String)

            Try

                Dim FieldIndex_Direction As Integer = pTable_Flow.FindField(oField_Direction)
                Dim FieldIndex_FromPermID As Integer = pTable_Flow.FindField(oField_FromPermID)

                ' Takes the distinct PermIDs of outside flowlines that the map service reported
                ' with the Coastline FType.
                Dim ListOfNewExternalCoastline As List(Of String) = (From k As OutsideHUCFlowline In Me.List_OutsideHUCFlowline Where k.FType_External = MISC.Enums.enhd_FType.Coastline Select k.PermID_External).Distinct().ToList()

                ' Combine list of  to Coastline PermID

                If pList_PermID_InternalCoastline IsNot Nothing AndAlso (pList_PermID_InternalCoastline.Count > 0) Then
                    listPermID.AddRange(pList_PermID_InternalCoastline)
                End If

                If ListOfNewExternalCoastline IsNot Nothing AndAlso (ListOfNewExternalCoastline.Count > 0) Then
                    listPermID.AddRange(ListOfNewExternalCoastline)
                End If


                ' When neither source has IDs, the update is skipped and no row changes.
                If listPermID.Count > 0 Then

                    ' Joining with ',' and wrapping the result once in quotes produces a quoted
                    ' list; for example, A and B give ('A','B'). An ID that appears in both
                    ' sources simply repeats inside the IN list.
                    Dim sPermID_ExternalCoastline As String = String.Join("','", listPermID.ToArray())

                    sbfilter.AppendFormat("{0} = {1} AND ", oField_Direction, "709")
                    sbfilter.AppendFormat("{0} in ('{1}') ", oField_FromPermID, sPermID_ExternalCoastline)
                    sbfilter.AppendFormat("AND {0} not in ('{1}')", oField_ToPermID, sPermID_ExternalCoastline)

                    pQueryFilter.WhereClause = sbfilter.ToString()
                    ' SubFields limits the fetched columns to the two that the row buffer sets.
                    pQueryFilter.SubFields = String.Format("{0}, {1}", oField_Direction, oField_FromPermID)

                    Using pComReleaser As New ComReleaser

                        ' The buffer carries only the new Direction and FromPermId, and
                        ' UpdateSearchedRows applies those values to every row that matches the
                        ' filter in one call.
                        Dim pRowBuffer As IRowBuffer = pTable_Flow.CreateRowBuffer()
                        pRowBuffer.Value(FieldIndex_Direction) = CInt(MISC.Enums.enhd_FlowType.NetworkStart)
                        pRowBuffer.Value(FieldIndex_FromPermID) = "0"
                        pComReleaser.ManageLifetime(pRowBuffer)

                        pTable_Flow.UpdateSearchedRows(pQueryFilter, pRowBuffer)
                        ComReleaser.ReleaseCOMObject(pRowBuffer)

                    End Using

                End If

                bSuccessful = True
            Catch ex As Exception
                Throw New ApplicationException("Unable to update Flow record for Coastline to NonCoastline.", ex)
            End Try

            Return bSuccessful

        End Function

        ''' <summary>
        ''' Asks the external map service for connections at the line's FromPoint for starts or its
        ''' ToPoint for ends, and writes one new flow row per connection. The placeholder row is
        ''' deleted only when at least one row was written, so a flowline with no outside
        ''' connections keeps its '0' row.
        ''' </summary>
        Private Sub UpdateFlowTable(ByVal iOid As Integer,
                                    ByVal pFlowType As MISC.Enums.enhd_FlowType)
            Dim iCount As Integer
            Dim pFeature As IFeature
            Dim pPoint As IPoint = Nothing
            Dim pRow_Outside As IRow = Nothing
            Dim pRow_New As IRow
            Dim sPermID As String
            Dim sPermID_Outside As String
            Dim iFtype As Integer
            Dim oDeltaLevel As Object
            Dim oList_PermId_External As List(Of OutsideHUCFlowline)

            Try

                pFeature = Me.FeatureClass_Flowline.GetFeature(iOid)

                sPermID = pFeature.Value(Me.Index_Flowline_PermId).ToString()
                ' CInt on a null FType throws, which aborts this flowline and, through the
                ' caller's loop, the whole update.
                iFtype = CInt(pFeature.Value(Me.Index_Flowline_Ftype))

                pRow_Outside = Me.GetFlowRecord(sPermID, pFlowType)

                ' DeltaLevel defaults to DBNull, so new rows get null when there is no placeholder
                ' and otherwise inherit the placeholder's value.
                oDeltaLevel = DBNull.Value

                If (Not pRow_Outside Is Nothing) Then
                    oDeltaLevel = pRow_Outside.Value(Me.Index_Flow_DeltaLevel)
                End If

                Select Case pFlowType
                    Case MISC.Enums.enhd_FlowType.NetworkStart
                        pPoint = CType(pFeature.Shape, ESRI.ArcGIS.Geometry.IPolyline).FromPoint
                    Case MISC.Enums.enhd_FlowType.NetworkEnd
                        pPoint = CType(pFeature.Shape, ESRI.ArcGIS.Geometry.IPolyline).ToPoint
                End Select

                ' The connections are added to List_OutsideHUCFlowline before any row is written,
                ' so they stay recorded even if a later Store fails.
                oList_PermId_External = Me.MapServiceExternal.GetExternalConnections(sPermID, iFtype, pPoint, Me.FeatureClass_Flowline, pFlowType)

                Me.List_OutsideHUCFlowline.AddRange(oList_PermId_External)

                iCount = 0
                For Each oOutsideFlowline As OutsideHUCFlowline In oList_PermId_External

                    sPermID_Outside = oOutsideFlowline.PermID_External

                    pRow_New = Me.Table_Flow.CreateRow()
                    ' The row's orientation follows the pass: in a start the outside line flows
                    ' into sPermID, and in an end sPermID flows out to it.
                    If pFlowType = MISC.Enums.enhd_FlowType.NetworkStart Then
                        pRow_New.Value(Me.Index_Flow_FromPermId) = sPermID_Outside
                        pRow_New.Value(Me.Index_Flow_ToPermId) = sPermID
                    ElseIf pFlowType = MISC.Enums.enhd_FlowType.NetworkEnd Then
                        pRow_New.Value(Me.Index_Flow_FromPermId) = sPermID
                        pRow_New.Value(Me.Index_Flow_ToPermId) = sPermID_Outside
                    End If

                    pRow_New.Value(Me.Index_Flow_DeltaLevel) = oDeltaLevel
                    ' Direction depends only on the internal flowline's FType: a coastline gets
                    ' NonFlowling and every other type gets InNetwork.
                    pRow_New.Value(Me.Index_Flow_Direction) = Convert.ToInt32(IIf(iFtype.Equals(CInt(MISC.Enums.enhd_FType.Coastline)),
                                                                                  MISC.Enums.enhd_FlowType.NonFlowling,
                                                                                  MISC.Enums.enhd_FlowType.InNetwork))

                    pRow_New.Store()
                    ComReleaser.ReleaseCOMObject(pRow_New)

                    iCount += 1

                Next

                ' ensure the In Flow table does not have an unrecognized entry
                If iCount > 0 AndAlso pRow_Outside IsNot Nothing Then pRow_Outside.Delete()

            Catch ex As Exception
                Throw New ApplicationException("Error updating flows.", ex)
            Finally

                ' The Finally block runs even when a Store or Delete throws, so the point and the
                ' placeholder row are released on every path.
                If pPoint IsNot Nothing Then
                    ComReleaser.ReleaseCOMObject(pPoint)
                End If

                If pRow_Outside IsNot Nothing Then
                    ComReleaser.ReleaseCOMObject(pRow_Outside)
                End If

            End Try

        End Sub

#End Region

    End Class

End Namespace
