Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports VELVATEC.EVVALIN.NHDUtilities.Utilities
Imports VELVATEC.EVVALIN.NHDUtilities.XmlUtilities

''' <summary>Test data the tests make: temp folders and NHD geodatabases from the shipped template.</summary>
Public Module TestData

    ''' <summary>
    ''' The "N" format gives 32 hex digits without dashes, so each call makes a new, empty folder.
    ''' Nothing here deletes it.
    ''' </summary>
    Public Function NewFolder() As String
        Dim sPath As String = IO.Path.Combine(IO.Path.GetTempPath(), "nhdtest_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sPath)
        Return sPath
    End Function

    ''' <summary>A new file geodatabase from the version's template, its SchemaVersion row set.</summary>
    Public Function NewGdb(Optional sVersion As String = "2.2", Optional sName As String = "nhd.gdb") As IWorkspace
        ' A new folder on every call, so repeated calls with the same sName do not collide.
        Dim pWorkspace As IWorkspace = XmlHelper.CreateFileGdbFromXMLSchema(UtilityHelper.GetTemplatePath(sVersion), NewFolder(), sName)
        ' Records the template version in the parameters table, so the geodatabase states which
        ' schema it follows.
        AddRow(pWorkspace, "NHDProcessingParameters", New Dictionary(Of String, Object) From {{"PARAMETERNAME", "SchemaVersion"}, {"PARAMETERVALUE", sVersion}})
        Return pWorkspace
    End Function

    ''' <summary>
    ''' Each key is looked up with FindField, so keys must be field names of sTable. A shape is set
    ''' only when one is given, and then the table must be a feature class. Returns the new row's
    ''' OID after Store.
    ''' </summary>
    Public Function AddRow(pWorkspace As IWorkspace, sTable As String, pValues As Dictionary(Of String, Object), Optional pShape As IGeometry = Nothing) As Integer
        Dim pTable As ITable = DirectCast(pWorkspace, IFeatureWorkspace).OpenTable(sTable)
        Dim pRow As IRow = pTable.CreateRow()
        For Each pPair In pValues
            pRow.Value(pTable.FindField(pPair.Key)) = pPair.Value
        Next
        If pShape IsNot Nothing Then DirectCast(pRow, IFeature).Shape = pShape
        pRow.Store()
        Return pRow.OID
    End Function

    ''' <summary>
    ''' Takes coordinates as x, y pairs. Line(1, 1, 5, 5) yields two vertices, (1, 1) and (5, 5).
    ''' </summary>
    Public Function Line(ParamArray xy As Double()) As IPolyline
        Dim pLine As IPointCollection = New PolylineClass
        For i As Integer = 0 To xy.Length - 1 Step 2
            Dim pPoint As IPoint = New PointClass
            pPoint.PutCoords(xy(i), xy(i + 1))
            pLine.AddPoint(pPoint)
        Next
        Return DirectCast(pLine, IPolyline)
    End Function

    ''' <summary>
    ''' Five points that return to the start: up the left side, across the top, down the right side.
    ''' For x0 &lt; x1 and y0 &lt; y1 this is a clockwise ring, the orientation ArcObjects uses for
    ''' outer rings.
    ''' </summary>
    Public Function Square(x0 As Double, y0 As Double, x1 As Double, y1 As Double) As IPolygon
        Dim pRing As IPointCollection = New PolygonClass
        For Each xy In {({x0, y0}), ({x0, y1}), ({x1, y1}), ({x1, y0}), ({x0, y0})}
            pRing.AddPoint(New PointClass With {.X = xy(0), .Y = xy(1)})
        Next
        Return DirectCast(pRing, IPolygon)
    End Function

    ''' <summary>Starts the map service stand-in (stubs/MapService) on a free port, answering from
    ''' pOutside's NHDFlowline, and points 013's service address setting at it.</summary>
    Public Function StartMapService(pOutside As IWorkspace) As Process
        ' Port 0 lets the system pick a free port. The listener is stopped at once so the service
        ' can bind that port itself.
        Dim pListener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        pListener.Start()
        Dim iPort As Integer = DirectCast(pListener.LocalEndpoint, Net.IPEndPoint).Port
        pListener.Stop()
        ' Runs MapService.exe under mono with the port and the geodatabase path as arguments, each
        ' path quoted to survive spaces.
        Dim pService = Process.Start(New ProcessStartInfo("mono", String.Format("""{0}"" {1} ""{2}""", IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "MapService.exe"), iPort, pOutside.PathName)) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' Blocks until the service writes its first line, so no request is sent before it prints.
        pService.StandardOutput.ReadLine()
        ' Reaches the UpdateFlows assembly's settings object by reflection through the Default
        ' property.
        Dim pSettings As Object = GetType(VELVATEC.EVVALIN.NHDUtilities.UpdateFlows.Classes.FlowUpdater).Assembly.GetType("VELVATEC.EVVALIN.NHDUtilities.UpdateFlows.My.MySettings").GetProperty("Default").GetValue(Nothing)
        ' Set through the object's default indexer, late-bound, so the flow code sends its
        ' requests to the local port.
        pSettings("NHDHigh_External_MapServer") = String.Format("http://127.0.0.1:{0}/NHDHigh/MapServer", iPort)
        Return pService
    End Function

    ''' <summary>The text of a message box (a MessageBoxForm under Mono).</summary>
    Public Function MessageText(pBox As Form) As String
        ' Read through reflection from the form's non-public field msgbox_text.
        Return CStr(pBox.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(pBox))
    End Function

    ''' <summary>Runs pAction while a timer answers the modal form of type T it opens with pAnswer.</summary>
    Public Function Answering(Of T As Form)(pAnswer As Action(Of T), pAction As Action) As Boolean
        ' Becomes True only once a form of type T has been answered.
        Dim bSeen As Boolean = False
        Dim pTimer As New Timer With {.Interval = 100}
        AddHandler pTimer.Tick, Sub()
                                    ' The newest visible form is the modal one.
                                    Dim pForm = Application.OpenForms.OfType(Of T)().LastOrDefault(Function(x) x.Visible)
                                    If pForm Is Nothing Then Exit Sub
                                    ' Stopped before answering, so exactly one form is answered
                                    ' and no tick re-enters while pAnswer runs.
                                    pTimer.Stop()
                                    bSeen = True
                                    pAnswer(pForm)
                                End Sub
        pTimer.Start()
        Try
            ' Blocks while the modal form is up and returns once pAnswer has closed it.
            pAction()
        Finally
            pTimer.Stop()
        End Try
        ' False means pAction ran to its end without ever showing a form of type T.
        Return bSeen
    End Function

End Module
