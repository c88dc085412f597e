Imports System.Reflection
Imports ArcMapHost
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.DataSourcesGDB
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports VELVATEC.EVVALIN.NHDUtilities.Utilities

''' <summary>011 NHD Subset by Polygon: its buttons pressed through the example ArcMap host.</summary>
Public Class SubsetTests
    Implements IDisposable

    ''' <summary>The add-in's manifest in 011's output folder of the tests' configuration.</summary>
    Private Shared ReadOnly sConfig As String = IO.Path.Combine(GetType(SubsetTests).Assembly.Location, "..", "..", "..", "..", "..",
        "011_VELVATECEVVALINNHDUtilitiesNHDSu", "src", "bin", IO.Path.GetFileName(IO.Path.GetDirectoryName(GetType(SubsetTests).Assembly.Location)), "Config.esriaddinx")
    ''' <summary>
    ''' Namespace of the add-in under test. It is the caption expected on the add-in's message
    ''' boxes, and `CopyTable_CopiesNullsAndShapes` joins it with ".GDBProcedures" to find that type
    ''' by reflection.
    ''' </summary>
    Private Const sAddIn As String = "VELVATEC.EVVALIN.NHDUtilities.NHDSubsetByPolygon"
    ''' <summary>
    ''' Built from the manifest path, one host per instance of this class. xUnit makes a new
    ''' instance for each test, so every test starts with a fresh map and fresh button states.
    ''' </summary>
    Private ReadOnly _pHost As New Host(sConfig)

    ''' <summary>
    ''' xUnit calls this after each test, so the host never outlives the test that used it.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        _pHost.Dispose()
    End Sub

    ''' <summary>
    ''' pPairs alternates field name and value, so it must have an even length. A repeated name
    ''' keeps its last value. For example, "Permanent_Identifier", "P1", "ReachCode", "R1" gives two
    ''' entries. Pass pShape as Nothing for tables without geometry.
    ''' </summary>
    Private Shared Sub Row(pWs As IWorkspace, sTable As String, pShape As IGeometry, ParamArray pPairs As Object())
        Dim pValues As New Dictionary(Of String, Object)
        For i As Integer = 0 To pPairs.Length - 1 Step 2
            pValues(CStr(pPairs(i))) = pPairs(i + 1)
        Next
        AddRow(pWs, sTable, pValues, pShape)
    End Sub

    ''' <summary>
    ''' A personal geodatabase from the 2.2 template with a geometric network and a topology, CustomArea
    ''' squares 1 (0-10), 2 (10-20 by 0-10) and 3 (100-110) unless bCustomArea is False, and NHD rows inside
    ''' and outside squares 1 and 2 (P3, W3 outside but on reachcode R1 of P1 inside; P5 without reachcode).
    ''' </summary>
    Private Shared Function Source(sFolder As String, Optional bCustomArea As Boolean = True) As IWorkspace
        Dim pFactory As New AccessWorkspaceFactory
        ' Create makes source.mdb and returns its name object. Its PathName is then opened to get
        ' the workspace the rows go into.
        Dim pWs As IWorkspace = pFactory.OpenFromFile(pFactory.Create(sFolder, "source.mdb", Nothing, 0).PathName, 0)
        ' The template supplies every NHD table and feature class the rows below are written into,
        ' so this must come before any Row call.
        UtilityHelper.ImportSchema(pWs, UtilityHelper.GetTemplatePath("2.2"))
        ' Registers a network and a topology in the Hydrography dataset. The select-database test
        ' checks that the source keeps them and the copy does not.
        DirectCast(pWs, GdbWorkspace).AddItem("HYDRO_NET", esriDatasetType.esriDTGeometricNetwork, "Hydrography", Nothing)
        DirectCast(pWs, GdbWorkspace).AddItem("Hydro_Topology", esriDatasetType.esriDTTopology, "Hydrography", Nothing)
        ' Only the refusal test passes False, to get a source the add-in must reject.
        If bCustomArea Then
            Dim pFields As IFieldsEdit = New FieldsClass
            ' The only field is the polygon shape, so CustomArea rows carry nothing but geometry.
            pFields.AddField(New FieldClass With {.Name = "Shape", .Type = esriFieldType.esriFieldTypeGeometry, .GeometryDef = New GeometryDefClass With {.GeometryType = esriGeometryType.esriGeometryPolygon}})
            DirectCast(pWs, IFeatureWorkspace).CreateFeatureClass("CustomArea", pFields, Nothing, Nothing, esriFeatureType.esriFTSimple, "Shape", "")
            ' Squares 1 and 2 share the edge x = 10, and their union is 0..20 by 0..10. Square 3
            ' lies far away, so it remains out of the subset once it is removed from the chosen
            ' list.
            Row(pWs, "CustomArea", Square(0, 0, 10, 10))
            Row(pWs, "CustomArea", Square(10, 0, 20, 10))
            Row(pWs, "CustomArea", Square(100, 100, 110, 110))
        End If
        ' P1 lies inside square 1. P2 runs from square 2 out to x = 30. P3 is outside but shares
        ' reachcode R1 with P1, and the subset test expects it kept. P4 is outside and expected
        ' deleted. P5 is inside with no ReachCode, the one null-reachcode flowline the warning
        ' counts.
        Row(pWs, "NHDFlowline", Line(1, 1, 5, 5), "Permanent_Identifier", "P1", "ReachCode", "R1")
        Row(pWs, "NHDFlowline", Line(15, 5, 30, 5), "Permanent_Identifier", "P2", "ReachCode", "R2")
        Row(pWs, "NHDFlowline", Line(50, 50, 60, 60), "Permanent_Identifier", "P3", "ReachCode", "R1")
        Row(pWs, "NHDFlowline", Line(70, 70, 80, 80), "Permanent_Identifier", "P4", "ReachCode", "R4")
        Row(pWs, "NHDFlowline", Line(2, 8, 3, 8), "Permanent_Identifier", "P5")
        ' W1 is inside and W3 is kept through R1, while W2 goes. A1 lies in square 2, and A2, L1
        ' and T2 lie outside all the squares. T1 at (5, 5) is inside square 1.
        Row(pWs, "NHDWaterbody", Square(2, 2, 4, 4), "Permanent_Identifier", "W1", "ReachCode", "R5")
        Row(pWs, "NHDWaterbody", Square(60, 0, 62, 2), "Permanent_Identifier", "W2", "ReachCode", "R9")
        Row(pWs, "NHDWaterbody", Square(50, 40, 52, 42), "Permanent_Identifier", "W3", "ReachCode", "R1")
        Row(pWs, "NHDArea", Square(12, 2, 14, 4), "Permanent_Identifier", "A1")
        Row(pWs, "NHDArea", Square(40, 40, 41, 41), "Permanent_Identifier", "A2")
        Row(pWs, "NHDLine", Line(200, 200, 210, 210), "Permanent_Identifier", "L1")
        Row(pWs, "NHDPoint", New PointClass With {.X = 5, .Y = 5}, "Permanent_Identifier", "T1")
        Row(pWs, "NHDPoint", New PointClass With {.X = 150, .Y = 150}, "Permanent_Identifier", "T2")
        ' Flow rows from P1 and P3 are expected to survive, and the P4 to P6 row to be deleted.
        Row(pWs, "NHDFlow", Nothing, "From_Permanent_Identifier", "P1", "To_Permanent_Identifier", "P2")
        Row(pWs, "NHDFlow", Nothing, "From_Permanent_Identifier", "P3", "To_Permanent_Identifier", "P4")
        Row(pWs, "NHDFlow", Nothing, "From_Permanent_Identifier", "P4", "To_Permanent_Identifier", "P6")
        ' Identifiers of one kept feature (P1) and five deleted ones. After the subset only P1's
        ' rows are expected in both tables.
        For Each sId In {"P1", "P4", "W2", "A2", "L1", "T2"}
            Row(pWs, "NHDFeatureToMetadata", Nothing, "Permanent_Identifier", sId)
            Row(pWs, "NHDStatus", Nothing, "Permanent_Identifier", sId)
        Next
        ' Only P1's maintenance row is expected to remain, since P4 is deleted.
        Row(pWs, "NHDReachCodeMaintenance", Nothing, "Permanent_Identifier", "P1", "ReachCode", "R1")
        Row(pWs, "NHDReachCodeMaintenance", Nothing, "Permanent_Identifier", "P4", "ReachCode", "R4")
        Row(pWs, "NHDFlowlineVAA", Nothing, "Permanent_Identifier", "P1")
        Row(pWs, "NHDFlowlineVAA", Nothing, "Permanent_Identifier", "P4")
        ' R4 is replaced by the kept reachcode R1, and this row is expected to survive. The R7 to
        ' R8 row names no reachcode in the data and is expected to go.
        Row(pWs, "NHDReachCrossReference", Nothing, "OldReachCode", "R4", "NewReachCode", "R1")
        Row(pWs, "NHDReachCrossReference", Nothing, "OldReachCode", "R7", "NewReachCode", "R8")
        ' The subset test expects only the row with P1 above to remain.
        Row(pWs, "NHDVerticalRelationship", Nothing, "Above_Permanent_Identifier", "P1", "Below_Permanent_Identifier", "P4")
        Row(pWs, "NHDVerticalRelationship", Nothing, "Above_Permanent_Identifier", "P4", "Below_Permanent_Identifier", "P6")
        Return pWs
    End Function

    ''' <summary>
    ''' Reads every row of sTable and returns the field's values sorted and comma-joined, so a whole
    ''' table compares as one string. An empty table gives "".
    ''' </summary>
    Private Shared Function Values(pWs As IWorkspace, sTable As String, sField As String) As String
        Dim pTable As ITable = DirectCast(pWs, IFeatureWorkspace).OpenTable(sTable)
        Dim pCursor As ICursor = pTable.Search(Nothing, False)
        Dim pList As New List(Of String)
        Dim pRow As IRow = pCursor.NextRow()
        Do Until pRow Is Nothing
            pList.Add(CStr(pRow.Value(pTable.FindField(sField))))
            pRow = pCursor.NextRow()
        Loop
        Return String.Join(",", pList.OrderBy(Function(s) s))
    End Function

    ''' <summary>The map's layers, top first.</summary>
    Private Function MapLayers() As List(Of ILayer)
        ' A Nothing UID asks for layers of every type, and True walks into group layers too.
        Dim pEnum As IEnumLayer = DirectCast(_pHost.App.Document, IMxDocument).FocusMap.Layers(Nothing, True)
        Dim pList As New List(Of ILayer)
        Dim pLayer As ILayer = pEnum.Next()
        Do Until pLayer Is Nothing
            pList.Add(pLayer)
            pLayer = pEnum.Next()
        Loop
        Return pList
    End Function

    ''' <summary>
    ''' Names in map order, comma-joined. An empty map gives "".
    ''' </summary>
    Private Function Layers() As String
        Return String.Join(",", MapLayers().Select(Function(l) l.Name))
    End Function

    ''' <summary>
    ''' Presses the button while a timer answers the dialogs it opens: message boxes with OK (their
    ''' "caption: text" returned), other modal forms with the next of pAnswers in turn.
    ''' </summary>
    Private Function Press(sButton As String, ParamArray pAnswers As Action(Of Form)()) As List(Of String)
        ' pSeen collects message texts in the order they appear. pDone keeps a form that is still
        ' open from being answered again on a later tick. iNext counts the answers already used.
        Dim pSeen As New List(Of String), pDone As New HashSet(Of Form), iNext As Integer = 0
        ' The ticks arrive through the message loop that a modal dialog runs, so they fire while
        ' `_pHost.Press` is blocked inside the button's handler.
        Dim pTimer As New Timer With {.Interval = 100}
        AddHandler pTimer.Tick, Sub()
                                    ' The list is copied first because answering can close or open
                                    ' forms while the loop runs.
                                    For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Visible AndAlso x.Modal AndAlso Not pDone.Contains(x)).ToList()
                                        pDone.Add(f)
                                        If f.GetType().Name = "MessageBoxForm" Then
                                            pSeen.Add(f.Text & ": " & MessageText(f))
                                            ' Setting DialogResult on a modal form closes it,
                                            ' which returns control to the add-in code that showed
                                            ' the box.
                                            f.DialogResult = DialogResult.OK
                                        Else
                                            ' Answered after this tick, so the timer also answers what the answer opens.
                                            Dim pAnswer = pAnswers(iNext)
                                            iNext += 1
                                            f.BeginInvoke(Sub() pAnswer(f))
                                        End If
                                    Next
                                End Sub
        pTimer.Start()
        Try
            _pHost.Press(sButton)
        Finally
            ' Stopped even when the button throws, so this timer cannot answer dialogs from later
            ' code.
            pTimer.Stop()
        End Try
        ' Fails when a scripted answer went unused, showing the messages seen so far to explain
        ' why.
        Assert.True(pAnswers.Length = iNext, String.Join("|", pSeen))
        Return pSeen
    End Function

    ''' <summary>Answers the catalog dialog with sPath (Cancel when Nothing).</summary>
    Private Shared Function Pick(sPath As String) As Action(Of Form)
        Return Sub(f)
                   ' Both statements belong to the single-line If, so Cancel closes the dialog and
                   ' nothing else is done.
                   If sPath Is Nothing Then f.DialogResult = DialogResult.Cancel : Return
                   ' The path is typed into the box before OK is clicked, so the dialog's own OK
                   ' handling reads it.
                   f.Controls.Find("txtPaths", True)(0).Text = sPath
                   DirectCast(f.Controls.Find("btnOK", True)(0), Button).PerformClick()
               End Sub
    End Function

    ''' <summary>Answers the name prompt with sName.</summary>
    Private Shared Function Named(sName As String) As Action(Of Form)
        Return Sub(f)
                   ' The prompt's first text box receives the name, and OK closes the prompt.
                   f.Controls.OfType(Of TextBox)().First().Text = sName
                   f.DialogResult = DialogResult.OK
               End Sub
    End Function

    ''' <summary>Select Database on a new source in a new folder, copied as Subset1; the copy.</summary>
    Private Function Selected() As IWorkspace
        ' The copy is written beside source.mdb, so its path is built from the same folder.
        Dim sFolder As String = NewFolder()
        Source(sFolder)
        ' Empty means no message box appeared during the whole selection.
        Assert.Empty(Press("cmdUsingDB", Pick(IO.Path.Combine(sFolder, "source.mdb")), Named("Subset1")))
        Return New AccessWorkspaceFactory().OpenFromFile(IO.Path.Combine(sFolder, "Subset1.mdb"), 0)
    End Function

    <Fact>
    Public Sub SelectDatabase_CopiesWithoutNetworksAndShowsLayers()
        Dim pCopy As IWorkspace = Selected()
        ' Reopens the source from the copy's folder to compare the two.
        Dim pSource As IWorkspace2 = New AccessWorkspaceFactory().OpenFromFile(IO.Path.Combine(IO.Path.GetDirectoryName(pCopy.PathName), "source.mdb"), 0)
        Assert.True(pSource.NameExists(esriDatasetType.esriDTGeometricNetwork, "HYDRO_NET"))
        Assert.False(DirectCast(pCopy, IWorkspace2).NameExists(esriDatasetType.esriDTGeometricNetwork, "HYDRO_NET"))
        Assert.False(DirectCast(pCopy, IWorkspace2).NameExists(esriDatasetType.esriDTTopology, "Hydro_Topology"))
        Assert.Equal("P1,P2,P3,P4,P5", Values(pCopy, "NHDFlowline", "Permanent_Identifier"))
        ' Top first: the add-in shows these three NHD layers only.
        Assert.Equal("NHDArea,NHDWaterbody,NHDFlowline", Layers())
        Assert.True(_pHost.Button("cmdUsingDB").Checked)
        Assert.True(_pHost.Button("cmdSubsetData").Enabled)
        Assert.Equal("Creating Subset1.mdb geodatabase. . . .", _pHost.App.StatusBar.Message(0))
    End Sub

    <Fact>
    Public Sub SelectDatabase_RefusesSourceWithoutCustomAreaAnExistingNameAndCancel()
        Dim sFolder As String = NewFolder(), sSource As String = IO.Path.Combine(sFolder, "source.mdb")
        Source(sFolder, False)
        ' The caption and text of the single box shown before any name is asked for.
        Assert.Equal({"No CustomArea feature class: CustomArea feature class does not exist in source.mdb"}, Press("cmdUsingDB", Pick(sSource)))
        Assert.False(_pHost.Button("cmdUsingDB").Checked)

        sFolder = NewFolder() : sSource = IO.Path.Combine(sFolder, "source.mdb")
        Source(sFolder)
        ' Naming the copy "source" collides with the source file itself. The path in the message
        ' is joined with "/".
        Assert.Equal({sAddIn & ": File: " & sFolder & "/source.mdb already exists. Exiting"}, Press("cmdUsingDB", Pick(sSource), Named("source")))
        Assert.False(_pHost.Button("cmdUsingDB").Checked)

        ' A successful selection first, so the following Cancel shows that cancelling unchecks the
        ' button and empties the map.
        Press("cmdUsingDB", Pick(sSource), Named("Subset1"))
        Assert.Empty(Press("cmdUsingDB", Pick(Nothing)))
        Assert.False(_pHost.Button("cmdUsingDB").Checked)
        Assert.Equal("", Layers())
    End Sub

    <Fact>
    Public Sub SelectDatabase_CopyWithoutFlowlineStopsAndHidesProgress()
        Dim sFolder As String = NewFolder()
        ' Deleted from the source before copying, so the copy has no NHDFlowline to load.
        DirectCast(DirectCast(Source(sFolder), IFeatureWorkspace).OpenFeatureClass("NHDFlowline"), IDataset).Delete()
        Dim pBoxes = Press("cmdUsingDB", Pick(IO.Path.Combine(sFolder, "source.mdb")), Named("Subset1"))
        ' Exactly two boxes, in this order: the load error, then the refusal to continue.
        Assert.Equal(2, pBoxes.Count)
        Assert.Equal(sAddIn & ": Error loading NHDFlowline in " & sFolder & "/Subset1.mdb.", pBoxes(0))
        Assert.Equal(sAddIn & ": Cannot continue if geodatabase does not have a flowline layer.", pBoxes(1))
        ' No visible "Progress..." form remains after the error.
        Assert.DoesNotContain(Application.OpenForms.Cast(Of Form)(), Function(f) f.Visible AndAlso f.Text = "Progress...")
    End Sub

    ''' <summary>A layer that is not a feature layer, as a group or raster layer is.</summary>
    Private Class OtherLayer
        Implements ILayer
        ''' <summary>
        ''' Only a name is needed: the subset test adds this layer to check that a non-feature layer
        ''' does not stop the subset.
        ''' </summary>
        Public Property Name As String Implements ILayer.Name
    End Class

    <Fact>
    Public Sub Subset_DeletesEverythingOutsideTheChosenPolygons()
        Dim pCopy As IWorkspace = Selected()
        ' A feature layer with no data behind it, added to check that the subset runs past it.
        DirectCast(_pHost.App.Document, IMxDocument).AddLayer(New FeatureLayer With {.Name = "Broken"})
        DirectCast(_pHost.App.Document, IMxDocument).AddLayer(New OtherLayer With {.Name = "Group"})
        Dim sSelected As String = Nothing
        Dim pBoxes = Press("cmdSubsetData",
            Sub(f)
                Dim pIds = DirectCast(f.Controls.Find("cbbWBD_HU8", True)(0), ComboBox), pChosen = DirectCast(f.Controls.Find("lstWBDHU8s", True)(0), ListBox)
                ' Selecting the first three units in turn is expected to list all three squares.
                ' Removing the third then leaves squares 1 and 2, which the selection count of 2
                ' below confirms.
                For i As Integer = 0 To 2
                    pIds.SelectedIndex = i
                Next
                pChosen.SelectedIndex = 2
                DirectCast(f.Controls.Find("cmdRemove", True)(0), Button).PerformClick()
                ' Read while the dialog is still open, before OK runs the subset.
                Dim pArea As FeatureLayer = MapLayers().Single(Function(l) l.Name = "CustomArea")
                Dim pExtent As IEnvelope = DirectCast(_pHost.App.Document, IMxDocument).ActiveView.Extent
                sSelected = String.Format("{0} {1} {2} {3} {4} {5}", pArea.Name, pArea.SelectionSet.Count, pExtent.XMin, pExtent.YMin, pExtent.XMax, pExtent.YMax)
                DirectCast(f.Controls.Find("cmdOK", True)(0), Button).PerformClick()
                ' OK stays disabled when no polygon could be selected.
                If f.Visible Then f.Close()
            End Sub)
        ' The union of squares 1 and 2 is 0..20 by 0..10, centred on (10, 5). The expected extent,
        ' -10..30 by -5..15, is twice that size around the same centre.
        Assert.Equal("CustomArea 2 -10 -5 30 15", sSelected)
        ' P5 is the only flowline inside the chosen squares with a null ReachCode. The text breaks
        ' with vbCr.
        Assert.Equal({"FLOWLINES with NULL ReachCodes: WARNING: Found 1 NHDFlowline features within the selected " & vbCr & "polygon(s) that have NULL ReachCode values."}, pBoxes)
        ' P4 is gone. P3 stays only through the reachcode R1 it shares with P1.
        Assert.Equal("P1,P2,P3,P5", Values(pCopy, "NHDFlowline", "Permanent_Identifier"))
        Assert.Equal("W1,W3", Values(pCopy, "NHDWaterbody", "Permanent_Identifier"))
        Assert.Equal("A1", Values(pCopy, "NHDArea", "Permanent_Identifier"))
        Assert.Equal("", Values(pCopy, "NHDLine", "Permanent_Identifier"))
        Assert.Equal("T1", Values(pCopy, "NHDPoint", "Permanent_Identifier"))
        ' Values reads From_Permanent_Identifier, so "P1,P3" means the P1 to P2 and P3 to P4 rows
        ' remain.
        Assert.Equal("P1,P3", Values(pCopy, "NHDFlow", "From_Permanent_Identifier"))
        Assert.Equal("P1", Values(pCopy, "NHDFeatureToMetadata", "Permanent_Identifier"))
        Assert.Equal("P1", Values(pCopy, "NHDStatus", "Permanent_Identifier"))
        Assert.Equal("P1", Values(pCopy, "NHDReachCodeMaintenance", "Permanent_Identifier"))
        Assert.Equal("P1", Values(pCopy, "NHDFlowlineVAA", "Permanent_Identifier"))
        Assert.Equal("R4", Values(pCopy, "NHDReachCrossReference", "OldReachCode"))
        Assert.Equal("P1", Values(pCopy, "NHDVerticalRelationship", "Above_Permanent_Identifier"))
        ' The broken layer, the non-feature layer and the NHD layers are all gone, leaving only
        ' CustomArea.
        Assert.Equal("CustomArea", Layers())
        Assert.Equal("Successfully completed the Subset process.", _pHost.App.StatusBar.Message(0))
    End Sub

    <Fact>
    Public Sub CopyTable_CopiesNullsAndShapes()
        ' Two file geodatabases from the same template, so both tables share one schema.
        Dim pFrom As IFeatureWorkspace = NewGdb(), pTo As IFeatureWorkspace = NewGdb()
        ' Only Permanent_Identifier is set, leaving every other field null to test how nulls are
        ' copied.
        AddRow(pFrom, "NHDFlowline", New Dictionary(Of String, Object) From {{"Permanent_Identifier", "P1"}}, Line(0, 0, 1, 1))
        ' The stand-in's cursors are no COM objects, so the release that ends the copy throws, once every row is written.
        Dim ex = Record.Exception(Sub() AppDomain.CurrentDomain.GetAssemblies().Select(Function(a) a.GetType(sAddIn & ".GDBProcedures")).First(Function(t) t IsNot Nothing) _
            .GetMethod("CopyTable").Invoke(Nothing, {pFrom.OpenTable("NHDFlowline"), pTo.OpenTable("NHDFlowline")}))
        ' Invoke wraps what CopyTable throws, so InnerException holds the real exception, and
        ' TargetSite is the method that threw it.
        Assert.Equal("ReleaseComObject", ex.InnerException.TargetSite.Name)
        Dim pCopy As IFeature = pTo.OpenFeatureClass("NHDFlowline").Search(Nothing, False).NextFeature()
        Assert.Equal("P1", pCopy.Value(pCopy.Fields.FindField("Permanent_Identifier")))
        ' GNIS_Name was never written, and the copy must keep it as DBNull, not as a default
        ' value.
        Assert.IsType(Of DBNull)(pCopy.Value(pCopy.Fields.FindField("GNIS_Name")))
        ' Line(0, 0, 1, 1) has two vertices, so a shape copied whole keeps both.
        Assert.Equal(2, DirectCast(pCopy.Shape, IPointCollection).PointCount)
    End Sub

    <Fact>
    Public Sub Reset_ClearsTheWorkingDatabaseAndTheMap()
        Selected()
        ' No dialog answers are given, so Reset must finish without showing a modal form.
        Press("cmdReset")
        Assert.Equal("", Layers())
        Assert.False(_pHost.Button("cmdUsingDB").Checked)
        Assert.False(_pHost.Button("cmdSubsetData").Enabled)
        ' After Reset only selecting a database is possible again.
        Assert.False(_pHost.Button("cmdReset").Enabled)
    End Sub

    <Fact>
    Public Sub AboutDocumentationAndHelp_ShowVersionGuideAndHelpWindow()
        ' The message box caption equals the first line of its text.
        Assert.Equal({"NHD Subset by Polygon 1.0.0.0: NHD Subset by Polygon 1.0.0.0" & Environment.NewLine & "Built on .NET Framework  4.8" & Environment.NewLine & "Runs on the 2.2 version of the NHD model."}, Press("cmdAbout"))

        ' The guide is found beside the add-in; Mono's Process.Start hands no document to a desktop
        ' program, so the code reports that error (not "Could not find").
        Assert.StartsWith("Unexpected Application Error: System.ComponentModel.Win32Exception", Press("cmdDocumentation").Single())

        ' Help opens a modeless window, which the timer ignores, so Press needs no answer for it.
        Press("cmdHelp")
        ' The window is found by its title, then closed and disposed so later tests do not see it.
        Dim pHelp As Form = Application.OpenForms.Cast(Of Form)().Single(Function(f) f.Visible AndAlso f.Text = "NHD Subset By Polygon Help")
        pHelp.Close()
        pHelp.Dispose()
    End Sub

End Class
