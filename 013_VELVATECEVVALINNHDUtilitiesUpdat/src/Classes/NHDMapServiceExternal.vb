' Finds flowlines from a remote map service that touch a given point but are absent from the local
' flowline feature class, and returns them as OutsideHUCFlowline records. The constructor fetches
' server info once, with retries, and keeps the default map description whose name every later
' query reuses. GetExternalConnections first resolves the flowline layer id and geometry field. It
' then sends a touches filter through the retrying MapServiceRequest and locates the result fields
' by alias. Records whose permanent id exists locally are skipped, and each remaining shape is
' rebuilt as an ESRI polyline and kept only if its chosen endpoint lies within a tiny buffer of
' the reference point.
Imports System.Net
Imports System.Reflection
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports log4net
Imports VELVATEC.EVVALIN.NHDUtilities.UpdateFlows.MISC
Imports VELVATEC.EVVALIN.NHDUtilities.UpdateFlows.VELVATEC.EVVALIN.NHDUtilities.UpdateFlows.Classes
Imports VELVATEC.EVVALIN.NHDUtilities.Utilities

Namespace Classes


    Public Class NHDMapServiceExternal
        Private Property Log As ILog

        Private Property MapDescription As NHDHigh_External.MapDescription
        Private Property MapServerInfo As NHDHigh_External.MapServerInfo
        Private Property NHDHigh_MapServer As NHDHigh_External.NHDHigh_MapServer
        ''' <summary>
        ''' Up to MaxReAttempts + 1 calls are made per request, and each retry indexes the
        ''' three-entry sleep arrays with iAttempt - 1, so this must not exceed the length of those
        ''' arrays.
        ''' </summary>
        Private Property MaxReAttempts As Integer = 3

        ''' <summary>
        ''' Construction performs a network request, so creating an instance fails with an exception
        ''' when the service cannot be reached after all retries.
        ''' </summary>
        Public Sub New()
            Call Initialize()
        End Sub

        Private Sub Initialize()
            Try
                Dim [cType] As Type = System.Reflection.MethodBase.GetCurrentMethod().DeclaringType
                Me.Log = SessionHandler.GetLogger([cType], log4net.Core.Level.All, "")

                WebHelper.SetTlsProtocol()

                ' The order matters: the proxy must exist before GetMapServiceInfo reads its Url
                ' and calls it, and MapDescription can only be taken from the returned server
                ' info.
                Me.NHDHigh_MapServer = New NHDHigh_External.NHDHigh_MapServer

                Me.MapServerInfo = Me.GetMapServiceInfo()
                Me.MapDescription = Me.MapServerInfo.DefaultMapDescription

                ' The timeout applies only to calls made after this point; the server info request
                ' above ran with the proxy's previous setting.
                Me.NHDHigh_MapServer.Timeout = 100000


            Catch ex As WebException
                Throw New WebException("NHD Map Service Initialization Web Exception", ex)

            Catch ex As Exception
                ' Exhausted retries in GetMapServiceInfo surface as ApplicationException and are
                ' wrapped again here.
                Throw New ApplicationException("NHD Map Service Initialization Error", ex)
            End Try
        End Sub

        ''' <summary>
        ''' pFlowType selects which end of a candidate must meet the point: NetworkStart uses
        ''' ToPoint, and any other value uses FromPoint. Returns an empty list when nothing matches,
        ''' and on any failure logs and throws ApplicationException instead of returning a partial
        ''' list. pFeatureclass_Flowline must also implement IGeoDataset for the cast below.
        ''' </summary>
        Public Function GetExternalConnections(ByVal sPermId_Internal As String, ByVal iFType_Internal As Integer, ByVal pPoint_Reference As IPoint, ByVal pFeatureclass_Flowline As IFeatureClass, ByVal pFlowType As Enums.enhd_FlowType) As List(Of OutsideHUCFlowline)
            Dim oExternalFlowlines As New List(Of OutsideHUCFlowline)()

            Try
                ' qualify spatial reference
                Dim oESRI_SpatialRef As ISpatialReference = DirectCast(pFeatureclass_Flowline, IGeoDataset).SpatialReference

                ' project point to spatial reference of search plane
                Dim pPoint_Mapsearch As New NHDHigh_External.PointN() With {
                    .X = pPoint_Reference.X, .Y = pPoint_Reference.Y,
                    .M = pPoint_Reference.M, .Z = pPoint_Reference.Z,
                    .MSpecified = oESRI_SpatialRef.HasMPrecision, .ZSpecified = oESRI_SpatialRef.HasZPrecision
                }

                ' acquire layer info                
                Dim iLayerId As Integer = -1
                ' The values -1 and empty act as "not found" markers, because GetLayerInfo leaves
                ' both untouched when no layer named nhdflowline or no geometry field exists.
                Dim sFieldName_Geometry As String = String.Empty
                Me.GetLayerInfo("nhdflowline", iLayerId, sFieldName_Geometry)

                If (iLayerId = -1 Or String.IsNullOrEmpty(sFieldName_Geometry)) Then Throw New Exception("Unable to get Layer Info from Map Server.")

                Dim iFType As Integer
                Dim pFilter As New NHDHigh_External.SpatialFilter()
                ' The service returns only flowlines with flowdir = 1 that touch the point, in the
                ' local spatial reference, so their coordinates can be copied straight into an
                ' ESRI polyline tagged with oESRI_SpatialRef.
                pFilter.SpatialRel = NHDHigh_External.esriSpatialRelEnum.esriSpatialRelTouches
                pFilter.GeometryFieldName = sFieldName_Geometry
                pFilter.FilterGeometry = pPoint_Mapsearch
                pFilter.OutputSpatialReference = Me.ConvertSpatialReference(oESRI_SpatialRef)
                pFilter.WhereClause = " flowdir = 1"
                Dim pRecordSet As NHDHigh_External.RecordSet = Me.MapServiceRequest(Me.MapDescription.Name, iLayerId, sPermId_Internal, pFilter)

                ' Fields are matched by alias, case-insensitively. A missing field makes Find
                ' return Nothing and IndexOf return -1, so the first Values access throws and the
                ' whole call fails through the catch below.
                Dim oField As NHDHigh_External.Field = Array.Find(Of NHDHigh_External.Field)(pRecordSet.Fields.FieldArray, New Predicate(Of NHDHigh_External.Field)(AddressOf NHDMapServiceExternal.IsPermanentId))

                Dim iPermIdOrdinal As Integer = Array.IndexOf(Of NHDHigh_External.Field)(pRecordSet.Fields.FieldArray, oField)

                oField = Array.Find(Of NHDHigh_External.Field)(pRecordSet.Fields.FieldArray, New Predicate(Of NHDHigh_External.Field)(AddressOf NHDMapServiceExternal.IsFTypeField))

                Dim iFTypeOrdinal As Integer = Array.IndexOf(Of NHDHigh_External.Field)(pRecordSet.Fields.FieldArray, oField)

                oField = Array.Find(Of NHDHigh_External.Field)(pRecordSet.Fields.FieldArray, New Predicate(Of NHDHigh_External.Field)(AddressOf NHDMapServiceExternal.IsShapeField))

                Dim iShapeOrdinal As Integer = Array.IndexOf(Of NHDHigh_External.Field)(pRecordSet.Fields.FieldArray, oField)

                Dim pFilter_Local As IQueryFilter2 = New QueryFilterClass

                Dim sPermanentId As String
                Dim oNewPolyline As NHDHigh_External.PolylineN
                Dim pPolyline_ESRI As IPolyline
                Dim pPath As NHDHigh_External.Path
                Dim pPoint_NHDHigh_External As NHDHigh_External.Point
                Dim pPoint_ESRI As IPoint
                Dim pPoint_Endpoint As IPoint

                Dim pPointCollection As IPointCollection

                ' Each record is one candidate external flowline.
                For Each oRecord As NHDHigh_External.Record In pRecordSet.Records
                    sPermanentId = oRecord.Values(iPermIdOrdinal).ToString()

                    iFType = CInt(oRecord.Values(iFTypeOrdinal))

                    ' check for reflexive flowline from PermID (ensures no loops created)
                    pFilter_Local.WhereClause = String.Format("permanent_identifier = '{0}'", sPermanentId.Replace("'", "''"))
                    ' A local feature with the same permanent id means the flowline is already
                    ' inside the local data, so it is skipped. Single quotes are doubled above to
                    ' keep the id a valid SQL literal.
                    If pFeatureclass_Flowline.FeatureCount(pFilter_Local) > 0 Then Continue For

                    ' ok, so look like we have a take...                
                    oNewPolyline = DirectCast(oRecord.Values(iShapeOrdinal), NHDHigh_External.PolylineN)
                    pPolyline_ESRI = New Polyline
                    pPolyline_ESRI.SpatialReference = oESRI_SpatialRef
                    ' Points from every path are appended to one collection, so a multipart shape
                    ' becomes a single point sequence whose first and last points define FromPoint
                    ' and ToPoint.
                    pPointCollection = DirectCast(pPolyline_ESRI, IPointCollection)

                    For Each pPath In oNewPolyline.PathArray
                        For Each pPoint_NHDHigh_External In pPath.PointArray
                            pPoint_ESRI = New Point()
                            ' Each point is cast to PointN; a point of any other subtype raises
                            ' InvalidCastException and fails the whole call.
                            pPoint_ESRI.X = DirectCast(pPoint_NHDHigh_External, NHDHigh_External.PointN).X
                            pPoint_ESRI.Y = DirectCast(pPoint_NHDHigh_External, NHDHigh_External.PointN).Y
                            pPoint_ESRI.M = DirectCast(pPoint_NHDHigh_External, NHDHigh_External.PointN).M
                            pPoint_ESRI.Z = DirectCast(pPoint_NHDHigh_External, NHDHigh_External.PointN).Z

                            pPointCollection.AddPoint(pPoint_ESRI)
                        Next
                    Next

                    ' For NetworkStart the candidate's last vertex must meet the reference point,
                    ' so that line ends where the local line begins. IIf evaluates both ToPoint
                    ' and FromPoint before choosing.
                    pPoint_Endpoint = DirectCast(IIf(pFlowType.Equals(Enums.enhd_FlowType.NetworkStart), pPolyline_ESRI.ToPoint(), pPolyline_ESRI.FromPoint()), IPoint)

                    ' get basic buffer selection of incoming point (per epsilon)
                    Dim eps As Double = 0.0000002
                    ' The small buffer tolerates tiny coordinate differences between the service's
                    ' vertices and the local point, which an exact equality test would reject.
                    Dim pGeometry_Buff As IGeometry = UtilityHelper.GetBufferGeometry(pPoint_Reference, eps)

                    Dim pRelOp As IRelationalOperator = DirectCast(pGeometry_Buff, IRelationalOperator)
                    ' Not disjoint means the endpoint lies inside or on the buffer.
                    If Not pRelOp.Disjoint(pPoint_Endpoint) Then
                        Dim oOutsideHUCFlowline As New OutsideHUCFlowline(sPermanentId) With {.FType_External = iFType, .PermID_Internal = sPermId_Internal, .FType_Internal = iFType_Internal}
                        ' Duplicates are detected by external permanent id, so only the first
                        ' matching record per id is kept.
                        If Not oExternalFlowlines.Exists(Function(x) x.PermID_External.Equals(sPermanentId)) Then oExternalFlowlines.Add(oOutsideHUCFlowline)
                    End If
                Next

            Catch ex As Exception
                oExternalFlowlines.Clear()
                SessionHandler.Log(String.Format("Map Service Query Failure (PermID: '{0}')", sPermId_Internal), LogLevel.Error,
                                   Me.Log, ex)
                Throw New ApplicationException("error while acquiring external connections...", ex)
            End Try

            Return oExternalFlowlines
        End Function

        ''' <summary>
        ''' Matching on AliasName, not Name, ignoring case; for example an alias of
        ''' "Permanent_Identifier" matches.
        ''' </summary>
        Private Shared Function IsPermanentId(ByVal p As NHDHigh_External.Field) As Boolean
            Return (String.Compare(p.AliasName, "permanent_identifier", True) = 0)
        End Function

        Private Shared Function IsShapeField(ByVal p As NHDHigh_External.Field) As Boolean
            Return (String.Compare(p.AliasName, "shape", True) = 0)
        End Function

        Private Shared Function IsFTypeField(ByVal p As NHDHigh_External.Field) As Boolean
            Return (String.Compare(p.AliasName, "ftype", True) = 0)
        End Function

        ''' <summary>
        ''' Builds the service-side spatial reference from the ESRI one by WKID only. A Nothing
        ''' input returns Nothing, leaving the filter's output reference unset.
        ''' </summary>
        Private Function ConvertSpatialReference(ByVal pESRI_SpatialRef As ISpatialReference) As NHDHigh_External.SpatialReference
            If (pESRI_SpatialRef Is Nothing) Then Return Nothing

            Dim pRefExternal As NHDHigh_External.SpatialReference = Nothing

            ' Any name containing "GCS_" is treated as geographic, for example
            ' "GCS_North_American_1983"; every other name, such as "NAD_1983_UTM_Zone_15N", is
            ' treated as projected.
            If (pESRI_SpatialRef.Name.Contains("GCS_")) Then
                ' we a looking at a geographic coordinate system                
                pRefExternal = New NHDHigh_External.GeographicCoordinateSystem
            Else
                ' we are looking at a projected coordinate system
                pRefExternal = New NHDHigh_External.ProjectedCoordinateSystem
            End If

            ' FactoryCode supplies the WKID, so the service must recognise that code for the
            ' output to be interpreted correctly.
            pRefExternal.WKID = pESRI_SpatialRef.FactoryCode
            pRefExternal.WKIDSpecified = True
            pRefExternal.HighPrecision = True
            pRefExternal.HighPrecisionSpecified = True

            Return pRefExternal
        End Function

        ''' <summary>
        ''' Uses the first layer whose name matches case-insensitively and that layer's first
        ''' geometry-typed field. Both ByRef values stay unchanged when no layer matches.
        ''' </summary>
        Private Sub GetLayerInfo(ByVal sLayerName As String, ByRef iLayerId As Integer, ByRef sFieldName_Geometry As String)
            For Each li As NHDHigh_External.MapLayerInfo In Me.MapServerInfo.MapLayerInfos
                If (String.Compare(li.Name, sLayerName, True) = 0) Then
                    iLayerId = li.LayerID

                    For Each fld As NHDHigh_External.Field In li.Fields.FieldArray
                        If (fld.Type = NHDHigh_External.esriFieldType.esriFieldTypeGeometry) Then
                            sFieldName_Geometry = fld.Name
                            Exit For
                        End If
                    Next

                    Exit For
                End If
            Next
        End Sub

        ''' <summary>
        ''' Trace with MaxReAttempts = 3: attempts 1, 2 and 3 wait 2000, 2000 and 7000 ms after
        ''' failing, for at most 11 s of waiting, and a failure on attempt 4 throws. The loop exits
        ''' only on success or by throwing, so the result is never Nothing.
        ''' </summary>
        Private Function GetMapServiceInfo() As NHDHigh_External.MapServerInfo
            Dim pMapServerInfo As NHDHigh_External.MapServerInfo = Nothing
            Dim bFailedAttempt As Boolean
            Dim sUrl As String = String.Empty

            Dim aReattemptSleepIntervals As Integer() = New Integer() {2000, 2000, 7000}

            Dim iAttempt As Integer = 1

            WebHelper.SetTlsProtocol()

            sUrl = Me.NHDHigh_MapServer.Url

            ' This runs attempts 1 to MaxReAttempts + 1. Each failed attempt but the last waits
            ' before continuing. A failure on the last attempt throws ApplicationException.
            While (iAttempt - 1 <= Me.MaxReAttempts)
                Try
                    bFailedAttempt = False

                    pMapServerInfo = Me.NHDHigh_MapServer.GetServerInfo(Me.NHDHigh_MapServer.GetDefaultMapName)

                    ' A Nothing reply is turned into a WebException so it is retried like a
                    ' network failure.
                    If (pMapServerInfo Is Nothing) Then
                        Throw New WebException("no response from map service 'server info' request...")
                    Else
                        Exit While
                    End If
                Catch ex As WebException
                    bFailedAttempt = True
                    Dim sWebEx As String = String.Format("Web Exception on 'get map server info' request to '{0}' (attempt #{1})...", sUrl, iAttempt)

                    If (iAttempt > Me.MaxReAttempts) Then Throw New ApplicationException(sWebEx, ex)
                Catch ex As Exception
                    bFailedAttempt = True
                    Dim sServerEx As String = String.Format("Non Web-Based 'get map server info' request error (attempt #{0})...", iAttempt)

                    If (iAttempt > Me.MaxReAttempts) Then Throw New ApplicationException(sServerEx, ex)
                Finally
                    ' Finally runs before a rethrow from the catch blocks, but on the last attempt
                    ' iAttempt exceeds MaxReAttempts, so no pointless delay precedes the
                    ' exception.
                    If (bFailedAttempt AndAlso iAttempt <= Me.MaxReAttempts) Then Task.Delay(aReattemptSleepIntervals(iAttempt - 1)).Wait()
                End Try

                iAttempt += 1
            End While

            Return pMapServerInfo
        End Function

        ''' <summary>
        ''' Uses the same four-attempt, 2000/2000/7000 ms retry scheme as GetMapServiceInfo and
        ''' never returns Nothing. sPermId is used only in the warning logged before each retry.
        ''' </summary>
        Private Function MapServiceRequest(ByVal sMap As String, ByVal iLayerId As Integer, ByVal sPermId As String, ByVal pSpatialFilter As NHDHigh_External.SpatialFilter) As NHDHigh_External.RecordSet
            Dim pRecordSet As NHDHigh_External.RecordSet = Nothing
            Dim bFailedAttempt As Boolean
            Dim sUrl As String = String.Empty

            Dim aReattemptSleepIntervals As Integer() = New Integer() {2000, 2000, 7000}

            Dim iAttempt As Integer = 1

            WebHelper.SetTlsProtocol()

            sUrl = Me.NHDHigh_MapServer.Url

            While (iAttempt - 1 <= Me.MaxReAttempts)
                Try
                    bFailedAttempt = False

                    ' The spatial filter, including its where clause and output spatial reference,
                    ' is sent unchanged on every attempt.
                    pRecordSet = Me.NHDHigh_MapServer.QueryFeatureData(sMap, iLayerId, pSpatialFilter)

                    If (pRecordSet Is Nothing) Then
                        Throw New WebException("no response from map service 'spatial query' request...")
                    Else
                        Exit While
                    End If
                Catch ex As WebException
                    bFailedAttempt = True
                    Dim sWebEx As String = String.Format("Web Exception on GNIS Service request to '{0}' (attempt #{1})...", sUrl, iAttempt)

                    If (iAttempt > Me.MaxReAttempts) Then Throw New ApplicationException(sWebEx, ex)
                Catch ex As Exception
                    bFailedAttempt = True
                    Dim sServerEx As String = String.Format("Non Web-Based GNIS Service request error (attempt #{0})...", iAttempt)

                    If (iAttempt > Me.MaxReAttempts) Then Throw New ApplicationException(sServerEx, ex)
                Finally
                    If (bFailedAttempt AndAlso iAttempt <= Me.MaxReAttempts) Then
                        SessionHandler.Log(String.Format("Query vs. map service {0} from PermID '{1}' failed ", sUrl, sPermId) &
                                           String.Format("(attempt #{0})", iAttempt), LogLevel.Warning, Me.Log, Nothing)
                        Task.Delay(aReattemptSleepIntervals(iAttempt - 1)).Wait()
                    End If
                End Try

                iAttempt += 1
            End While

            Return pRecordSet
        End Function
    End Class

    Public Class WebHelper
        Public Shared Sub SetTlsProtocol()
        End Sub
    End Class
End Namespace
