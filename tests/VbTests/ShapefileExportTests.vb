Imports System.Reflection
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports NetTopologySuite.IO.Esri
Imports NetTopologySuite.IO.Esri.Dbf
Imports VELVATEC.EVVALIN.NHDUtilities.Utilities

''' <summary>
''' Tests the shapefile export program by loading its form from the executable through reflection,
''' pressing its buttons over Area1.gdb, and reading the output back with NetTopologySuite.
''' </summary>
Public Class ShapefileExportTests

    ''' <summary>
    ''' The executable is expected beside the test assembly. It is loaded by path both for its form
    ''' type and to run as a separate process.
    ''' </summary>
    Private Shared ReadOnly s_sExe As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "VELVATEC.EVVALIN.NHDUtilities.GDB2Shp.exe")

    ''' <summary>
    ''' Z and M default to NaN. For example, Pt(0, 0, 5, 0) gives Z 5 and M 0, while Pt(0, 0)
    ''' carries neither.
    ''' </summary>
    Private Shared Function Pt(x As Double, y As Double, Optional z As Double = Double.NaN, Optional m As Double = Double.NaN) As IPoint
        Dim pPoint As IPoint = New PointClass
        pPoint.PutCoords(x, y) : pPoint.Z = z : pPoint.M = m
        Return pPoint
    End Function

    ''' <summary>
    ''' Points are added in the order given. The square in NewExportGdb repeats its first point last
    ''' to close the ring.
    ''' </summary>
    Private Shared Function Shape(pGeometry As IPointCollection, ParamArray pPoints As IPoint()) As IGeometry
        For Each pPoint In pPoints : pGeometry.AddPoint(pPoint) : Next
        Return DirectCast(pGeometry, IGeometry)
    End Function

    ''' <summary>Area1.gdb from the 2.2 template with a row in a hydrography, an event, a WBD (with a
    ''' coded field named longer than 10), a hydrologic units class, NHDFlow and long metadata.</summary>
    Private Shared Function NewExportGdb(Optional iFlowDir As Integer = 1) As String
        ' The geodatabase must be named Area1.gdb, because OutputFolder expects the export under a
        ' folder named Area1.
        Dim pWs As IWorkspace = NewGdb("2.2", "Area1.gdb")
        Dim pFws As IFeatureWorkspace = DirectCast(pWs, IFeatureWorkspace)
        Dim pSquare = Function() Shape(New PolygonClass, Pt(0, 0), Pt(0, 1), Pt(1, 1), Pt(1, 0), Pt(0, 0))
        ' iFlowDir defaults to 1. Passing 7 puts a value outside FlowDir's domain to test the
        ' unsupported path.
        AddRow(pWs, "NHDFlowline", New Dictionary(Of String, Object) From {{"Permanent_Identifier", "P1"}, {"ReachCode", "01020003000123"}, {"FlowDir", iFlowDir}, {"FType", 460}, {"FCode", 46006}, {"Resolution", 2}, {"LengthKM", 0.05}},
               Shape(New PolylineClass, Pt(0, 0, 5, 0), Pt(3, 4, 6, 100)))
        AddRow(pWs, "NHDWaterbody", New Dictionary(Of String, Object) From {{"Permanent_Identifier", "W1"}, {"FType", 390}, {"Resolution", 3}}, pSquare())
        AddRow(pWs, "NHDPointEventFC", New Dictionary(Of String, Object) From {{"Permanent_Identifier", "E1"}, {"Measure", 50.0}}, Pt(1, 1, 7))
        ' HUResolution has 12 characters. dBase field names hold at most 10, so it comes out as
        ' HUResoluti, still decoded through the Resolution domain.
        pFws.OpenTable("WBDHU8").AddField(New FieldClass With {.Name = "HUResolution", .Type = esriFieldType.esriFieldTypeInteger, .Domain = DirectCast(pWs, IWorkspaceDomains).DomainByName("Resolution")})
        AddRow(pWs, "WBDHU8", New Dictionary(Of String, Object) From {{"HUC8", "01020003"}, {"HUResolution", 1}}, pSquare())
        Dim pFields As IFieldsEdit = New FieldsClass
        pFields.AddField(New FieldClass With {.Name = "HUC_8"})
        pFields.AddField(New FieldClass With {.Name = "Shape", .Type = esriFieldType.esriFieldTypeGeometry, .GeometryDef = New GeometryDefClass With {.GeometryType = esriGeometryType.esriGeometryPolygon}})
        ' Declared As Object, so CreateFeatureClass on the next line is a late-bound call on the
        ' dataset.
        Dim pDataset As Object = pFws.CreateFeatureDataset("HydrologicUnits", Nothing)
        pDataset.CreateFeatureClass("HUC8Units", pFields, Nothing, Nothing, esriFeatureType.esriFTSimple, "Shape", "")
        AddRow(pWs, "HUC8Units", New Dictionary(Of String, Object) From {{"HUC_8", "01020003"}}, pSquare())
        ' A Direction of 709 is expected to come out as the name "In" in NHDFlow.dbf.
        AddRow(pWs, "NHDFlow", New Dictionary(Of String, Object) From {{"From_Permanent_Identifier", "P1"}, {"Direction", 709}})
        ' 30 "described" joined by spaces is 299 characters, and 40 "titled" is 279. Both are
        ' longer than a 254-character dBase text field, and both are expected in metadata\1.met.
        AddRow(pWs, "NHDMetadata", New Dictionary(Of String, Object) From {{"Meta_ProcessID", "M1"}, {"ProcessDescription", String.Join(" ", Enumerable.Repeat("described", 30))}})
        AddRow(pWs, "NHDSourceCitation", New Dictionary(Of String, Object) From {{"Meta_ProcessID", "M1"}, {"Title", String.Join(" ", Enumerable.Repeat("titled", 40))}})
        Return pWs.PathName
    End Function

    Private Shared Function NewForm(sGdb As String) As Form
        ' Passing True lets Activator use a non-public constructor of the form.
        Dim pForm As Form = Activator.CreateInstance(Assembly.LoadFrom(s_sExe).GetType("VELVATEC.EVVALIN.NHDUtilities.GDB2Shp.frmGdb2Shp"), True)
        pForm.Controls.Find("txtGdbName", True)(0).Text = sGdb
        Return pForm
    End Function

    ''' <summary>Presses the form's button; returns the text of the message box it shows (closed here).</summary>
    Private Shared Function Press(pForm As Form, sButton As String) As String
        Dim sMessage As String = Nothing
        Answering(Of Form)(Sub(f)
                               ' The text is read before Close. sMessage stays Nothing when the
                               ' click shows no box.
                               sMessage = MessageText(f)
                               f.Close()
                           End Sub, Sub() GetType(Button).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(pForm.Controls.Find(sButton, True)(0), {EventArgs.Empty}))
        Return sMessage
    End Function

    ''' <summary>Run pressed on the program's form with the path entered.</summary>
    Private Shared Function RunForm(sGdb As String) As String
        ' Using disposes the form after the run, so no form carries over between tests.
        Using pForm As Form = NewForm(sGdb)
            Return Press(pForm, "btnCreateShapefiles")
        End Using
    End Function

    Private Shared Function OutputFolder() As String
        ' Output and logs go to the same new folder. The export itself lands in a subfolder named
        ' after the geodatabase, for example <out>\Area1.
        Dim sOut As String = NewFolder()
        Environment.SetEnvironmentVariable("NHD_SHPEXPORT_OUTPUT", sOut)
        Environment.SetEnvironmentVariable("NHD_LOAD_LOGS", sOut)
        Return IO.Path.Combine(sOut, "Area1")
    End Function

    Private Shared Function Dbf(sFile As String) As List(Of NetTopologySuite.Features.IAttributesTable)
        Using pReader As New DbfReader(sFile)
            ' ToList reads every row before the reader is disposed.
            Return pReader.ToList()
        End Using
    End Function

    <Fact>
    Public Sub Run_ExportsEveryClassTableAndMetadata_ReplacingEarlierOutput()
        Dim sGdb As String = NewExportGdb()
        Dim sOut As String = OutputFolder()
        ' Writing stale.txt into the output first lets the test check that a run clears earlier
        ' output.
        Directory.CreateDirectory(sOut)
        File.WriteAllText(IO.Path.Combine(sOut, "stale.txt"), "")
        Assert.Equal("Shapefile Export Completed Successfully", RunForm(sGdb))
        Assert.False(File.Exists(IO.Path.Combine(sOut, "stale.txt")))
        Dim pFlowline = Shapefile.ReadAllFeatures(IO.Path.Combine(sOut, "hydrography", "NHDFlowline.shp")).Single()
        ' Coded fields are exported as their names, with field names in upper case.
        Assert.Equal({"StreamRiver", "WithDigitized", "High"}, {"FTYPE", "FLOWDIR", "RESOLUTION"}.Select(Function(s) CStr(pFlowline.Attributes.Item(s))))
        Assert.Equal(0.05, pFlowline.Attributes.Item("LENGTHKM"))
        ' Z and M survive per vertex: Z 5 and 6, M 0 and 100, as set in NewExportGdb.
        Assert.Equal({5.0, 6.0}, pFlowline.Geometry.Coordinates.Select(Function(c) c.Z))
        Assert.Equal({0.0, 100.0}, pFlowline.Geometry.Coordinates.Select(Function(c) c.M))
        Using pReader = Shapefile.OpenRead(IO.Path.Combine(sOut, "hydrography", "NHDFlowline.shp")) : Assert.Equal(ShapeType.PolyLineZM, pReader.ShapeType) : End Using
        Using pReader = Shapefile.OpenRead(IO.Path.Combine(sOut, "hydrography", "NHDPointEventFC.shp")) : Assert.Equal(ShapeType.Point, pReader.ShapeType) : End Using
        Assert.Equal("LakePond", Shapefile.ReadAllFeatures(IO.Path.Combine(sOut, "hydrography", "NHDWaterbody.shp")).Single().Attributes.Item("FTYPE"))
        ' The field shows under its 10-character name and carries its domain name, not the raw
        ' code 1.
        Assert.Equal("Local", Shapefile.ReadAllFeatures(IO.Path.Combine(sOut, "WBD", "WBDHU8.shp")).Single().Attributes.Item("HUResoluti"))
        Assert.Equal("01020003", Shapefile.ReadAllFeatures(IO.Path.Combine(sOut, "hydrologicunits", "HUC8Units.shp")).Single().Attributes.Item("HUC_8"))
        Assert.Equal("In", Dbf(IO.Path.Combine(sOut, "NHDFlow.dbf")).Single()("DIRECTION"))
        ' The processing parameters table records the schema version of the template the
        ' geodatabase came from.
        Assert.Equal("2.2", Dbf(IO.Path.Combine(sOut, "NHDProcessingParameters.dbf")).Single()("PARAMETERV"))
        Dim sMet As String = File.ReadAllText(IO.Path.Combine(sOut, "metadata", "1.met"))
        Assert.StartsWith("ProcessDescription:", sMet)
        Assert.Contains("Title:", sMet)
    End Sub

    <Fact>
    Public Sub Run_ValueOutsideItsDomain_IsWrittenRawAndFlagsSchemaUnsupported()
        ' FlowDir 7 has no name in its domain. It is written as the text "7" and the schema
        ' version is flagged as unsupported.
        Dim sGdb As String = NewExportGdb(iFlowDir:=7)
        Dim sOut As String = OutputFolder()
        Assert.StartsWith("Shapefile Export Completed Successfully. Unsupported domain value(s)", RunForm(sGdb))
        Assert.Equal("7", Shapefile.ReadAllFeatures(IO.Path.Combine(sOut, "hydrography", "NHDFlowline.shp")).Single().Attributes.Item("FLOWDIR"))
        Assert.Equal("2.2 - unsupported", Dbf(IO.Path.Combine(sOut, "NHDProcessingParameters.dbf")).Single()("PARAMETERV"))
    End Sub

    <Fact>
    Public Sub Run_OnAFolderThatIsNoGeodatabase_SaysItFailed()
        ' The output folder is set, but the input is an empty new folder, so the export fails.
        OutputFolder()
        Assert.Equal("Shapefile Export Failed!", RunForm(NewFolder()))
    End Sub

    <Fact>
    Public Sub Start_WithAGeodatabaseArgument_ExportsAndCloses()
        Dim sGdb As String = NewExportGdb()
        Dim sOut As String = OutputFolder()
        ' Runs the executable under mono with the geodatabase path as its one argument. It waits
        ' up to 120000 ms (two minutes) for the program to export and exit by itself.
        Using pProcess As Process = Process.Start(New ProcessStartInfo("mono", $"""{s_sExe}"" ""{sGdb}""") With {.UseShellExecute = False})
            Assert.True(pProcess.WaitForExit(120000))
        End Using
        Assert.Single(Shapefile.ReadAllFeatures(IO.Path.Combine(sOut, "hydrography", "NHDFlowline.shp")))
    End Sub

    <Fact>
    Public Sub Help_OpensTheHelpWindowAtThisToolsTopic()
        OutputFolder()
        ' An empty path is enough, since help needs no geodatabase.
        Using pForm As Form = NewForm("")
            Press(pForm, "btnShowHelp")
            Dim pHelp As Form_WebHelp = Application.OpenForms.OfType(Of Form_WebHelp)().Single()
            Assert.Equal("FormatConfiguration_PGDB2SHP.htm", pHelp.HelpTopicPath)
            pHelp.Close()
        End Using
    End Sub

End Class
