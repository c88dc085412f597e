Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports VELVATEC.EVVALIN.NHDUtilities.Utilities
Imports VELVATEC.EVVALIN.NHDUtilities.XmlUtilities

''' <summary>Test data the tests make: temp folders and NHD geodatabases from the shipped template.</summary>
Public Module TestData

    Public Function NewFolder() As String
        Dim sPath As String = IO.Path.Combine(IO.Path.GetTempPath(), "nhdtest_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sPath)
        Return sPath
    End Function

    ''' <summary>A new file geodatabase from the version's template, its SchemaVersion row set.</summary>
    Public Function NewGdb(Optional sVersion As String = "2.2", Optional sName As String = "nhd.gdb") As IWorkspace
        Dim pWorkspace As IWorkspace = XmlHelper.CreateFileGdbFromXMLSchema(UtilityHelper.GetTemplatePath(sVersion), NewFolder(), sName)
        AddRow(pWorkspace, "NHDProcessingParameters", New Dictionary(Of String, Object) From {{"PARAMETERNAME", "SchemaVersion"}, {"PARAMETERVALUE", sVersion}})
        Return pWorkspace
    End Function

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

    Public Function Line(ParamArray xy As Double()) As IPolyline
        Dim pLine As IPointCollection = New PolylineClass
        For i As Integer = 0 To xy.Length - 1 Step 2
            Dim pPoint As IPoint = New PointClass
            pPoint.PutCoords(xy(i), xy(i + 1))
            pLine.AddPoint(pPoint)
        Next
        Return DirectCast(pLine, IPolyline)
    End Function

    ''' <summary>Runs pAction while a timer answers the modal form of type T it opens with pAnswer.</summary>
    Public Function Answering(Of T As Form)(pAnswer As Action(Of T), pAction As Action) As Boolean
        Dim bSeen As Boolean = False
        Dim pTimer As New Timer With {.Interval = 100}
        AddHandler pTimer.Tick, Sub()
                                    ' The newest visible form is the modal one.
                                    Dim pForm = Application.OpenForms.OfType(Of T)().LastOrDefault(Function(x) x.Visible)
                                    If pForm Is Nothing Then Exit Sub
                                    pTimer.Stop()
                                    bSeen = True
                                    pAnswer(pForm)
                                End Sub
        pTimer.Start()
        Try
            pAction()
        Finally
            pTimer.Stop()
        End Try
        Return bSeen
    End Function

End Module
