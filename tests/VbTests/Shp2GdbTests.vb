Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports System.Xml.Linq
Imports ESRI.ArcGIS.DataSourcesFile
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports VELVATEC.EVVALIN.NHDUtilities.Shp2GDB
Imports VELVATEC.EVVALIN.NHDUtilities.Utilities
Imports VELVATEC.EVVALIN.NHDUtilities.XmlUtilities
Imports Path = System.IO.Path
Imports Shp2GdbMy = VELVATEC.EVVALIN.NHDUtilities.Shp2GDB.My.MyProject

''' <summary>
''' 012's jobs through its form, module and installer. The input is a shapefile folder laid out as
''' 010 writes it (root .dbf tables, hydrography\ and WBD\ shapefiles, coded values as names),
''' made here through the stand-in's shapefile workspace.
''' </summary>
Public Class Shp2GdbTests
    Implements IDisposable

    ''' <summary>
    ''' Per-instance temp folder. The Guid in "N" format (32 hex digits) keeps folders from separate
    ''' instances apart.
    ''' </summary>
    Private ReadOnly _sDir As String = Path.Combine(Path.GetTempPath(), "shp2gdb_" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Texts of the message boxes answered by OnTick, in the order they appeared. Tests index into
    ''' it, so _pSeen(1) is the second box.
    ''' </summary>
    Private ReadOnly _pSeen As New List(Of String)
    ''' <summary>
    ''' Saved so Dispose can restore the caller's value.
    ''' </summary>
    Private ReadOnly _sConfigHome As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
    ''' <summary>
    ''' Replaced by each Answer call and drained by OnTick, one button per box.
    ''' </summary>
    Private _pAnswers As New Queue(Of String)
    ''' <summary>
    ''' WithEvents lets OnTick bind through its Handles clause. It polls every 100 ms.
    ''' </summary>
    Private WithEvents _pTimer As New System.Windows.Forms.Timer With {.Interval = 100}

    Public Sub New()
        Directory.CreateDirectory(_sDir)
        Environment.SetEnvironmentVariable("NHD_LOAD_LOGS", _sDir)
        ' Redirects XDG_CONFIG_HOME into the temp folder, so settings written under the config
        ' home stay out of the user's own.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", _sDir)
        ' Clears the module's shared input workspace, so a workspace opened by an earlier test is
        ' not reused.
        modShp2Gdb._pFeatureWorkspace_In = Nothing
        ' An empty command line, so forms shown by the interactive tests do not start a conversion
        ' on load.
        SetCommandLine()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Stops the timer first, so it cannot answer boxes after this test's teardown.
        _pTimer.Stop()
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", _sConfigHome)
        ' Setting a My.Forms default instance to Nothing disposes it. The next ShowForm then gets
        ' a fresh form.
        Shp2GdbMy.Forms.frmShp2Gdb = Nothing
        ' Mono keeps a form closed during its Load (the command line's end) in OpenForms.
        For Each pForm As Form In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.IsDisposed).ToList()
            ' FormCollection.Remove is non-public and is invoked through reflection to drop forms
            ' already disposed.
            GetType(FormCollection).GetMethod("Remove", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Application.OpenForms, {pForm})
        Next
        ' Deleting the folder is best effort; errors here are ignored.
        Try : Directory.Delete(_sDir, True) : Catch : End Try
    End Sub

    <Fact>
    Public Sub Form_ConvertsShapefileFolder_AndStopsOnTemplateOfAnotherVersion()
        Dim f As frmShp2Gdb = ShowForm()
        ' Setting the input path is what reads the input's schema version, as the next test shows.
        f.txtInputPath.Text = MakeInput("Basin", "2.2")
        f.txtGdbFilePath.Text = _sDir
        f.txtGdbFileName.Text = "Out.gdb"
        Answer("OK")
        f.btnRun_Convert.PerformClick()
        Assert.Equal("Conversion Successful.", _pSeen.Single())
        Dim pOut As IFeatureWorkspace = Gdb("Out.gdb")
        ' Names in the shapefiles become codes: StreamRiver 460, ArtificialPath 558, High 2, and
        ' Network Start 712 in NHDFlow.
        Assert.Equal({"460", "558"}, Values(pOut, "NHDFlowline", "FType"))
        Assert.Equal({"2", "2"}, Values(pOut, "NHDFlowline", "Resolution"))
        Assert.Equal({"46006", "55800"}, Values(pOut, "NHDFlowline", "FCode"))
        Assert.Equal({"712"}, Values(pOut, "NHDFlow", "Direction"))
        ' NHDStatus.Status has no domain in the shipped template, so its text is copied as it
        ' stands.
        Assert.Equal({"Status A", "Status B", "Retired"}, Values(pOut, "NHDStatus", "Status"))
        Assert.Equal({"01010001"}, Values(pOut, "WBDHU8", "HUC8"))
        Assert.Equal("2.2", UtilityHelper.GetNhdParameter(pOut, "SchemaVersion"))
        ' The log is named after the output geodatabase, Out.log, and ends with the marker checked
        ' here.
        Assert.Contains("--End: Convert Shp2Gdb", File.ReadAllText(Path.Combine(_sDir, "Out.log")))

        ' The 2.1 template is copied under another name and picked as another template. After Yes
        ' to the official-template question, the run stops on the mismatch with the input's 2.2.
        File.Copy(UtilityHelper.GetTemplatePath("2.1"), Path.Combine(_sDir, "Own_2.1.xml"))
        f.rdoOtherTemplate.Checked = True
        f.txtTemplatePath.Text = Path.Combine(_sDir, "Own_2.1.xml")
        f.txtGdbFileName.Text = "Out2.gdb"
        Answer("Yes", "OK")
        f.btnRun_Convert.PerformClick()
        ' _pSeen(0) still holds the first run's success, so this run's boxes start at index 1.
        Assert.Equal("Is the target template an official versioned NHD template?", _pSeen(1))
        Assert.Contains("Input reported schema version doesn't match Template schema version.", _pSeen(2))
    End Sub

    <Fact>
    Public Sub Form_InputPath_SetsVersion_AsksWithoutOne_ForcesDomainUpdateOnUnsupported()
        Dim f As frmShp2Gdb = ShowForm()
        ' An input flagged "2.2 - unsupported" selects 2.2, forces domain updating on and locks
        ' the box, and shows the notice.
        f.txtInputPath.Text = MakeInput("Unsupported", "2.2 - unsupported")
        Assert.Equal("2.2", f.cboSchemaVersion.SelectedItem)
        Assert.True(f.chkUpdateDomains.Checked AndAlso Not f.chkUpdateDomains.Enabled AndAlso f.rtbUnsupportedNotice.Visible)

        ' No is queued before the path change, because the missing version is asked about as soon
        ' as the path is set.
        Answer("No")
        f.txtInputPath.Text = MakeInput("NoVersion", Nothing)
        Assert.Contains("doesn't contain an NHD schema version entry", _pSeen.Single())
        ' After No, the version falls back to 2.1, and the lock and notice set by the unsupported
        ' input are cleared.
        Assert.Equal("2.1", f.cboSchemaVersion.SelectedItem)
        Assert.True(f.chkUpdateDomains.Enabled AndAlso Not f.rtbUnsupportedNotice.Visible)

        f.txtInputPath.Text = MakeInput("Supported", "2.2")
        Assert.Equal("2.2", f.cboSchemaVersion.SelectedItem)
        ' A supported version found in the input also selects the schema-version option.
        Assert.True(f.rdoSchemaVersion.Checked)
    End Sub

    <Fact>
    Public Sub Form_UpdateDomains_AddsMissingCodes_ExportsTemplateUnderTypedName_FlagsUnsupported()
        Dim f As frmShp2Gdb = ShowForm()
        ' "Very High" and "Pending" are names missing from the Resolution domain and from
        ' OwnTemplate's Status domain.
        f.txtInputPath.Text = MakeInput("Basin", "2.2", "Very High", "Pending")
        f.rdoOtherTemplate.Checked = True
        f.txtTemplatePath.Text = OwnTemplate()
        f.txtUpdateTemplateDir.Text = _sDir
        f.txtUpdateTemplateName.Text = "Mine.xml"
        ' OnLeave is invoked directly because focus never leaves the box in a test. The form
        ' handles the typed template name on leave.
        GetType(Control).GetMethod("OnLeave", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f.txtUpdateTemplateName, {EventArgs.Empty})
        f.chkUpdateDomains.Checked = True
        f.txtGdbFilePath.Text = _sDir
        f.txtGdbFileName.Text = "Out.gdb"
        ' The first box is answered Yes; _pSeen(1) is the result of the run.
        Answer("Yes", "OK")
        f.btnRun_Convert.PerformClick()
        Assert.StartsWith("Conversion Successful. ALERT! - database domain(s) updated", _pSeen(1))

        Dim pOut As IFeatureWorkspace = Gdb("Out.gdb")
        Assert.Equal("2.2 - unsupported", UtilityHelper.GetNhdParameter(pOut, "SchemaVersion"))
        ' The new name "Very High" is given code -1 on row a, while "High" keeps 2.
        Assert.Equal({"-1", "2"}, Values(pOut, "NHDFlowline", "Resolution"))
        ' Only "7" and "8" of the characters drawn are free in the Status domain: both new names
        ' must get one each.
        Dim pStatus As List(Of String) = Values(pOut, "NHDStatus", "Status")
        ' "Status A" is already in OwnTemplate's domain as "A". The two new names take the only
        ' free codes.
        Assert.Equal("A", pStatus(0))
        ' Which new name gets "7" and which gets "8" is not fixed, so the codes are sorted before
        ' comparing.
        Assert.Equal({"7", "8"}, pStatus.Skip(1).OrderBy(Function(x) x))

        ' Building a geodatabase again from the exported Mine.xml shows the updated domains were
        ' written into it.
        Dim pAgain As IWorkspaceDomains = XmlHelper.CreateFileGdbFromXMLSchema(Path.Combine(_sDir, "Mine.xml"), _sDir, "Again.gdb")
        Dim pResolution As ICodedValueDomain = pAgain.DomainByName("Resolution")
        ' The new Resolution name is appended last.
        Assert.Equal("Very High", pResolution.Name(pResolution.CodeCount - 1))
        Assert.Equal(-1, pResolution.Value(pResolution.CodeCount - 1))
        ' 26 letters plus the 7 digits 0 to 6 give 33 codes, and the two new names make 35.
        Assert.Equal(35, CType(pAgain.DomainByName("Status"), ICodedValueDomain).CodeCount)

        ' Browsing to the folder that holds Mine.xml now gives a free name, which the export takes;
        ' a template answered as unofficial is flagged though no name is new.
        f.FolderBrowserDialog1.SelectedPath = _sDir
        ' The folder dialog is closed with Cancel. The assertion shows the template name still
        ' changes to one not taken in the preset folder.
        Assert.True(Answering(Of Form)(Sub(d) d.DialogResult = DialogResult.Cancel, Sub() f.btnBrowseUpdateDir.PerformClick()))
        Assert.NotEqual("Mine.xml", f.txtUpdateTemplateName.Text)
        f.txtInputPath.Text = MakeInput("Plain", "2.2")
        f.rdoOtherTemplate.Checked = True
        f.txtTemplatePath.Text = UtilityHelper.GetTemplatePath("2.2")
        f.chkUpdateDomains.Checked = True
        f.txtGdbFileName.Text = "Plain.gdb"
        ' No answers the official-template question, marking it unofficial. Then OK closes the
        ' result box.
        Answer("No", "OK")
        f.btnRun_Convert.PerformClick()
        Assert.StartsWith("Conversion Successful. ALERT! - Data schema flagged as '2.2 - unsupported'", _pSeen.Last())
        ' The template is exported under the free name the browse gave.
        Assert.True(File.Exists(Path.Combine(_sDir, f.txtUpdateTemplateName.Text)))
        Assert.Equal("2.2 - unsupported", UtilityHelper.GetNhdParameter(Gdb("Plain.gdb"), "SchemaVersion"))
    End Sub

    <Fact>
    Public Sub CommandLine_ConvertsIntoTheInputFolder_WithOrWithoutType()
        Dim sIn As String = MakeInput("Cmd", "2.2")
        ' Arguments: input folder, resolution "HIGH" in upper case, and template. The geodatabase
        ' is written inside the input folder, named after it (Cmd.gdb).
        SetCommandLine(sIn, "HIGH", UtilityHelper.GetTemplatePath("2.2"))
        Answer("OK", "OK")
        ' Showing the form runs the command-line conversion from its Load.
        ShowForm()
        Assert.Equal({"460", "558"}, Values(Gdb(Path.Combine(sIn, "Cmd.gdb")), "NHDFlowline", "FType"))

        sIn = MakeInput("Typed", "2.2")
        ' Four arguments: the type "fgdb" goes between the lower-case "local" and the template.
        SetCommandLine(sIn, "local", "fgdb", UtilityHelper.GetTemplatePath("2.2"))
        ShowForm()
        Assert.Equal({"712"}, Values(Gdb(Path.Combine(sIn, "Typed.gdb")), "NHDFlow", "Direction"))
        ' Neither command-line run showed a message box while answers were queued.
        Assert.Empty(_pSeen)
    End Sub

    <Fact>
    Public Sub Shp2Gdb_SecondRunWithTheSameInput_StillLoadsTheRootTables()
        Dim sIn As String = MakeInput("Twice", "2.2")
        For Each sName As String In {"One.gdb", "Two.gdb"}
            ' Both runs read the same input folder. The second still fills NHDFlow from the root
            ' .dbf tables.
            Assert.True(modShp2Gdb.Shp2Gdb(sIn, UtilityHelper.GetTemplatePath("2.2"), _sDir, sName))
            Assert.Equal({"712"}, Values(Gdb(sName), "NHDFlow", "Direction"))
        Next
    End Sub

    <Fact>
    Public Sub Shp2Gdb_FeatureThatFails_IsSkippedAndTheRestLoad()
        Dim sIn As String = MakeInput("Bad", "2.2")
        ' Opens the input's hydrography folder as a shapefile workspace, to change its NHDFlowline
        ' in place.
        Dim pLines As IFeatureClass = CType(New ShapefileWorkspaceFactory().OpenFromFile(Path.Combine(sIn, "hydrography"), 0), IFeatureWorkspace).OpenFeatureClass("NHDFlowline")
        ' Adds LengthKM as a 10-character text field.
        pLines.AddField(New FieldClass With {.Name = "LengthKM", .Type = esriFieldType.esriFieldTypeString, .Length = 10})
        Dim pFirst As IFeature = pLines.Search(Nothing, False).NextFeature()
        ' Line a, the first feature, gets the text "n/a" as its LengthKM.
        pFirst.Value(pLines.FindField("LengthKM")) = "n/a"
        pFirst.Store()
        Answer("OK")
        ' The run still returns True. It reports the bad record in one box and loads only line b
        ' (558).
        Assert.True(modShp2Gdb.Shp2Gdb(sIn, UtilityHelper.GetTemplatePath("2.2"), _sDir, "Bad.gdb"))
        Assert.StartsWith("There are some records causing either warning or error", _pSeen.Single())
        Assert.Equal({"558"}, Values(Gdb("Bad.gdb"), "NHDFlowline", "FType"))
    End Sub

    <Fact>
    Public Sub Installer_ShowsTheFolderDialog_WhoseAnswersItSets()
        Dim iShown As Integer = 0
        Dim bDone As Boolean = False
        ' A background thread, so it never keeps the test process alive. It polls OpenForms every
        ' 100 ms for a visible install-folder dialog.
        Dim pWatcher As New Thread(
            Sub()
                Do Until bDone
                    Thread.Sleep(100)
                    For Each pForm As Form In Application.OpenForms.Cast(Of Form)().ToList()
                        Dim pDialog As Dialog_GetInstallFolders = TryCast(pForm, Dialog_GetInstallFolders)
                        If pDialog Is Nothing OrElse Not pDialog.Visible Then Continue For
                        ' Invoke runs the answer on the dialog's own thread. The Tag values are
                        ' the paths that OK hands back.
                        pDialog.Invoke(Sub()
                                           pDialog.lblEnvLogPath.Tag = _sDir
                                           pDialog.lblEnvOutputPath.Tag = Path.Combine(_sDir, "export")
                                           pDialog.cmdOK.PerformClick()
                                       End Sub)
                        iShown += 1
                    Next
                Loop
            End Sub) With {.IsBackground = True}
        pWatcher.Start()
        Try
            ' Show blocks until the watcher presses OK, then returns the paths keyed by their
            ' environment variable names.
            Dim pPaths As Dictionary(Of String, String) = New Dialog_GetInstallFolders().Show(Nothing, "")
            Assert.Equal(_sDir, pPaths("NHD_LOAD_LOGS"))
            Assert.Equal(Path.Combine(_sDir, "export"), pPaths("NHD_SHPEXPORT_OUTPUT"))
            Dim pInstaller As New VELVATEC.EVVALIN.NHDUtilities.Shp2GDB.InstallCode()
            pInstaller.Install(New Hashtable)
            ' Install shows the dialog once more. Counted with the direct Show above, that makes
            ' 2.
            Assert.Equal(2, iShown)
            pInstaller.Uninstall(New Hashtable)
        Finally
            ' bDone in Finally ends the watcher's loop even when an assertion fails.
            bDone = True
        End Try
    End Sub

    <Fact>
    Public Sub Help_OpensTheToolsTopic()
        Dim f As frmShp2Gdb = ShowForm()
        f.btnShowHelp.PerformClick()
        Dim pHelp As Form_WebHelp = Application.OpenForms.OfType(Of Form_WebHelp)().Single()
        Assert.Equal("FormatConfiguration_SHP2GDB.htm", pHelp.HelpTopicPath)
        pHelp.Close()
    End Sub

#Region "Helpers"

    Private Function ShowForm() As frmShp2Gdb
        ' The My.Forms default instance, created anew on first access after Dispose cleared it.
        Dim f As frmShp2Gdb = Shp2GdbMy.Forms.frmShp2Gdb
        f.Show()
        Return f
    End Function

    Private Shared Sub SetCommandLine(ParamArray sArgs() As String)
        ' InternalCommandLine is non-public. Replacing it makes the program's command-line
        ' arguments read as sArgs.
        GetType(ApplicationServices.ConsoleApplicationBase).GetProperty("InternalCommandLine", BindingFlags.NonPublic Or BindingFlags.Instance) _
            .SetValue(Shp2GdbMy.Application, New ObjectModel.ReadOnlyCollection(Of String)(sArgs))
    End Sub

    ''' <summary>Answers the next message boxes, in order, with the buttons named.</summary>
    Private Sub Answer(ParamArray sButtons() As String)
        ' A new queue replaces any answers left over, and the timer is started for them.
        _pAnswers = New Queue(Of String)(sButtons)
        _pTimer.Start()
    End Sub

    Private Sub OnTick(sender As Object, e As EventArgs) Handles _pTimer.Tick
        For Each pForm As Form In Application.OpenForms.Cast(Of Form)().ToList()
            ' Only forms that carry a non-public msgbox_text field are treated as message boxes.
            Dim pText As FieldInfo = pForm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            ' Once the queue is empty, boxes are left open for the test to see.
            If pText Is Nothing OrElse _pAnswers.Count = 0 Then Continue For
            _pSeen.Add(CStr(pText.GetValue(pForm)))
            Dim sButton As String = _pAnswers.Dequeue()
            ' Buttons are matched by text with the & mnemonic removed, so "&Yes" matches "Yes".
            ' First throws if no button matches.
            pForm.Controls.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = sButton).PerformClick()
        Next
    End Sub

    ''' <summary>
    ''' A shapefile folder: NHDProcessingParameters (no SchemaVersion row when sVersion is Nothing),
    ''' NHDFlow and NHDStatus at the root, hydrography\NHDFlowline and WBD\WBDHU8.
    ''' </summary>
    Private Function MakeInput(sName As String, sVersion As String, Optional sResolution As String = "High", Optional sStatus As String = "Status B") As String
        ' Returns the new folder under the temp folder, named sName.
        Dim sRoot As String = Path.Combine(_sDir, sName)
        Directory.CreateDirectory(Path.Combine(sRoot, "hydrography"))
        Directory.CreateDirectory(Path.Combine(sRoot, "WBD"))
        Dim pFactory As New ShapefileWorkspaceFactory
        Dim pRoot As IFeatureWorkspace = pFactory.OpenFromFile(sRoot, 0)
        ' With no version given, NHDProcessingParameters is created with no rows at all.
        Add(pRoot, "NHDProcessingParameters", Nothing, "PARAMETERN,PARAMETERV", If(sVersion Is Nothing, New Object()() {}, {New Object() {"SchemaVersion", sVersion}}))
        ' Field names are cut to 10 characters as in the export's .dbf files, for example
        ' "From_Perma" and "Permanent_".
        Add(pRoot, "NHDFlow", Nothing, "From_Perma,To_Permane,Direction", {"a", "b", "Network Start"})
        Add(pRoot, "NHDStatus", Nothing, "Permanent_,Status", {"a", "Status A"}, {"b", sStatus}, {"c", "Retired"})
        ' FCode# marks the one integer field. Coded fields hold names such as "WithDigitized" and
        ' "StreamRiver".
        Add(pFactory.OpenFromFile(Path.Combine(sRoot, "hydrography"), 0), "NHDFlowline", New PolylineClass, "Permanent_,Resolution,FlowDir,FType,FCode#",
            {"a", sResolution, "WithDigitized", "StreamRiver", 46006}, {"b", "High", "WithDigitized", "ArtificialPath", 55800})
        Add(pFactory.OpenFromFile(Path.Combine(sRoot, "WBD"), 0), "WBDHU8", New PolygonClass, "TNMID,HUC8,Name", {"w", "01010001", "Upper"})
        Return sRoot
    End Function

    ''' <summary>A table or, given a shape, a shapefile; fields are text, or integers when marked #.</summary>
    Private Shared Sub Add(pWs As IFeatureWorkspace, sName As String, pShape As IPointCollection, sFields As String, ParamArray pRows()() As Object)
        Dim pFields As IFieldsEdit = New FieldsClass
        For Each sField As String In sFields.Split(","c)
            Dim pField As IFieldEdit = New FieldClass
            pField.Name_2 = sField.TrimEnd("#"c)
            pField.Type_2 = If(sField.EndsWith("#"), esriFieldType.esriFieldTypeInteger, esriFieldType.esriFieldTypeString)
            ' Text fields are 40 characters long.
            pField.Length_2 = 40
            pFields.AddField(pField)
        Next
        Dim pTable As ITable
        If pShape Is Nothing Then
            pTable = pWs.CreateTable(sName, pFields, Nothing, Nothing, "")
        Else
            Dim pDef As IGeometryDefEdit = New GeometryDefClass
            pDef.GeometryType_2 = CType(pShape, IGeometry).GeometryType
            Dim pField As IFieldEdit = New FieldClass
            pField.Name_2 = "Shape"
            pField.Type_2 = esriFieldType.esriFieldTypeGeometry
            pField.GeometryDef_2 = pDef
            pFields.AddField(pField)
            pTable = pWs.CreateFeatureClass(sName, pFields, Nothing, Nothing, esriFeatureType.esriFTSimple, "Shape", "")
            ' Each number encodes x and y as tens and units: \ 10 gives x and Mod 10 gives y. So
            ' 0, 10, 11, 1 give (0,0), (1,0), (1,1), (0,1).
            For Each iXY As Integer In {0, 10, 11, 1}
                Dim pPoint As IPoint = New PointClass
                pPoint.PutCoords(iXY \ 10, iXY Mod 10)
                pShape.AddPoint(pPoint)
            Next
        End If
        Dim pCursor As ICursor = pTable.Insert(True)
        For Each pValues As Object() In pRows
            Dim pBuffer As IRowBuffer = pTable.CreateRowBuffer()
            ' The same shape instance is set on every row of the class.
            If pShape IsNot Nothing Then CType(pBuffer, IFeatureBuffer).Shape = pShape
            For i As Integer = 0 To pValues.Length - 1
                ' Values go to fields by position, so each row must list its values in the order
                ' of sFields.
                pBuffer.Value(pTable.FindField(sFields.Split(","c)(i).TrimEnd("#"c))) = pValues(i)
            Next
            pCursor.InsertRow(pBuffer)
        Next
        ' Flush writes the buffered inserts, since the cursor was opened with buffering on.
        pCursor.Flush()
    End Sub

    ''' <summary>
    ''' The shipped 2.2 template with a text coded domain on NHDStatus.Status whose one-character
    ''' codes leave "7" and "8" the only ones the update can still draw.
    ''' </summary>
    Private Function OwnTemplate() As String
        Dim pDoc As XDocument = XDocument.Load(UtilityHelper.GetTemplatePath("2.2"))
        ' The xsi namespace qualifies the type attribute. Its "esri:" prefix must already be
        ' declared in the template.
        Dim xsi As XNamespace = "http://www.w3.org/2001/XMLSchema-instance"
        ' Adds a text Status domain whose codes are the letters A to Z and the digits 0 to 6, each
        ' named "Status" plus its code.
        pDoc.Root.Element("WorkspaceDefinition").Element("Domains").Add(
            New XElement("Domain", New XAttribute(xsi + "type", "esri:CodedValueDomain"), New XElement("DomainName", "Status"), New XElement("FieldType", "esriFieldTypeString"),
                New XElement("CodedValues", From c In "ABCDEFGHIJKLMNOPQRSTUVWXYZ0123456" Select New XElement("CodedValue", New XElement("Name", "Status " & c), New XElement("Code", c)))))
        ' Attaches the Status domain to NHDStatus.Status. Single throws unless exactly one element
        ' matches at each step.
        pDoc.Descendants("DataElement").Single(Function(e) e.Element("Name").Value = "NHDStatus") _
            .Descendants("Field").Single(Function(e) e.Element("Name").Value = "Status") _
            .Add(New XElement("Domain", New XElement("DomainName", "Status")))
        Dim sPath As String = Path.Combine(_sDir, "Own_2.2.xml")
        pDoc.Save(sPath)
        Return sPath
    End Function

    Private Function Gdb(sName As String) As IFeatureWorkspace
        ' Resolves the name inside the temp folder. Callers pass a name such as "Out.gdb", or a
        ' rooted path, which Path.Combine keeps as it stands.
        Return UtilityHelper.GetESRIWorkspace(Path.Combine(_sDir, sName))
    End Function

    Private Shared Function Values(pWs As IFeatureWorkspace, sTable As String, sField As String) As List(Of String)
        Dim pTable As ITable = pWs.OpenTable(sTable)
        Dim pCursor As ICursor = pTable.Search(Nothing, False)
        Dim pList As New List(Of String)
        Dim pRow As IRow = pCursor.NextRow()
        Do Until pRow Is Nothing
            ' Values come back as strings in cursor order, so numbers compare as text such as
            ' "460".
            pList.Add(Convert.ToString(pRow.Value(pTable.FindField(sField))))
            pRow = pCursor.NextRow()
        Loop
        Return pList
    End Function

#End Region

End Class
