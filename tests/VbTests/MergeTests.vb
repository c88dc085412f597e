Imports System.Reflection
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.Geodatabase
Imports VELVATEC.EVVALIN.NHDUtilities.MergeDatasets
Imports VELVATEC.EVVALIN.NHDUtilities.Utilities
Imports VELVATEC.EVVALIN.NHDUtilities.XmlUtilities

''' <summary>
''' Runs LoadMerge from its start form, from a key file and through its enterprise loading, and
''' counts the rows in the geodatabases it writes.
''' </summary>
Public Class MergeTests

    ''' <summary>What Main sets once the licence is granted (the stand-in refuses it): the input mode.</summary>
    Private Shared Sub Behind(sMode As String)
        ' _sInputFlag_Src is a private Shared field, so its value outlives a test; each test sets
        ' the mode it needs before starting a tool.
        GetType(LoadMerge).GetField("_sInputFlag_Src", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, sMode)
    End Sub

    ''' <summary>Runs pAction while a timer answers every message box it raises with pAnswer; returns "caption: text" of each.</summary>
    Private Shared Function Boxes(pAction As Action, Optional pAnswer As DialogResult = DialogResult.OK) As List(Of String)
        Dim pSeen As New List(Of String)
        Dim pTimer As New Timer With {.Interval = 100}
        AddHandler pTimer.Tick, Sub()
                                    ' ToList copies the open forms first, since answering a box
                                    ' closes it and changes OpenForms.
                                    For Each pBox In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible AndAlso f.GetType().Name = "MessageBoxForm").ToList()
                                        pSeen.Add(pBox.Text & ": " & MessageText(pBox))
                                        pBox.DialogResult = pAnswer
                                    Next
                                End Sub
        pTimer.Start()
        Try
            pAction()
        Finally
            pTimer.Stop()
        End Try
        Return pSeen
    End Function

    ''' <summary>Runs pAction answering the catalog dialog it opens with the paths.</summary>
    Private Shared Sub Pick(pPaths As String(), pAction As Action)
        Assert.True(Answering(Of GxDialog)(Sub(f)
                                                ' Several paths go into the one text box, separated
                                                ' by line feeds.
                                                f.Controls.Find("txtPaths", True)(0).Text = String.Join(vbLf, pPaths)
                                                DirectCast(f.Controls.Find("btnOK", True)(0), Button).PerformClick()
                                            End Sub, pAction))
    End Sub

    ''' <summary>An input geodatabase sName in sFolder from the template, with its SchemaVersion row (none when sVersion is Nothing).</summary>
    Private Shared Function Input(sFolder As String, sName As String, Optional sVersion As String = "2.2", Optional sTemplate As String = Nothing) As IWorkspace
        ' If(sTemplate, ...) falls back to the shipped 2.2 template when no template is given.
        Dim pWs As IWorkspace = XmlHelper.CreateFileGdbFromXMLSchema(If(sTemplate, UtilityHelper.GetTemplatePath("2.2")), sFolder, sName)
        ' The version is a PARAMETERNAME/PARAMETERVALUE row; leaving it out makes the form ask for
        ' a version when the input is listed.
        If sVersion IsNot Nothing Then Row(pWs, "NHDProcessingParameters", "PARAMETERNAME", "SchemaVersion", "PARAMETERVALUE", sVersion)
        Return pWs
    End Function

    ''' <summary>
    ''' pPairs alternates field name and value, so it must have an even length or pPairs(i + 1) runs
    ''' past the end.
    ''' </summary>
    Private Shared Sub Row(pWs As IWorkspace, sTable As String, ParamArray pPairs As Object())
        Dim pValues As New Dictionary(Of String, Object)
        For i As Integer = 0 To pPairs.Length - 1 Step 2
            pValues(CStr(pPairs(i))) = pPairs(i + 1)
        Next
        ' Only NHDFlowline rows get a shape, a line from (0,0) to (1,1); every other table gets
        ' Nothing.
        AddRow(pWs, sTable, pValues, If(sTable = "NHDFlowline", Line(0, 0, 1, 1), Nothing))
    End Sub

    Private Shared Function Count(pWs As IWorkspace, sTable As String, Optional sWhere As String = "") As Integer
        ' An empty where clause counts every row.
        Return DirectCast(pWs, IFeatureWorkspace).OpenTable(sTable).RowCount(New QueryFilterClass With {.WhereClause = sWhere})
    End Function

    ''' <summary>Two inputs with rows repeated across them by key (and two flowlines without a key).</summary>
    Private Shared Function TwoInputs(sFolder As String, Optional sTemplate As String = Nothing) As String()
        ' Each input also holds its own SchemaVersion row of 2.2.
        Dim pA = Input(sFolder, "a.gdb", sTemplate:=sTemplate), pB = Input(sFolder, "b.gdb", sTemplate:=sTemplate)
        Row(pA, "NHDFlowline", "Permanent_Identifier", "P1", "LengthKM", 1.4)
        Row(pA, "NHDFlowline", "Permanent_Identifier", "P2", "GNIS_Name", "first")
        ' Keyless rows are never matched to each other, so both reach the output.
        Row(pA, "NHDFlowline", "GNIS_Name", "no key")
        Row(pB, "NHDFlowline", "Permanent_Identifier", "P2", "GNIS_Name", "second")
        Row(pB, "NHDFlowline", "Permanent_Identifier", "P3")
        Row(pB, "NHDFlowline", "GNIS_Name", "no key")
        Row(pA, "WBDHU8", "TNMID", "T1")
        Row(pB, "WBDHU8", "TNMID", "T1")
        Row(pB, "WBDHU8", "TNMID", "T2")
        ' This P1→P2 flow is repeated in b, so after merging it is expected once.
        Row(pA, "NHDFlow", "From_Permanent_Identifier", "P1", "To_Permanent_Identifier", "P2")
        Row(pB, "NHDFlow", "From_Permanent_Identifier", "P1", "To_Permanent_Identifier", "P2")
        Row(pB, "NHDFlow", "From_Permanent_Identifier", "P2", "To_Permanent_Identifier", "P3")
        Return {pA.PathName, pB.PathName}
    End Function

    Private Shared Sub AssertMerged(pOut As IWorkspace)
        ' 5 = P1, P2 and P3 once each, plus the 2 keyless rows.
        Assert.Equal(5, Count(pOut, "NHDFlowline"))
        Assert.Equal(2, Count(pOut, "NHDFlowline", "Permanent_Identifier IS NULL"))
        Assert.Equal(1, Count(pOut, "NHDFlowline", "LengthKM = 1.4"))
        ' P2 is in both inputs; the row from a, the first input, is kept.
        Assert.Equal(1, Count(pOut, "NHDFlowline", "Permanent_Identifier = 'P2' AND GNIS_Name = 'first'"))
        ' T1 is in both inputs, so T1 and T2 give 2.
        Assert.Equal(2, Count(pOut, "WBDHU8"))
        Assert.Equal(2, Count(pOut, "NHDFlow"))
        ' The two SchemaVersion rows, one from each input, end up as 1.
        Assert.Equal(1, Count(pOut, "NHDProcessingParameters"))
    End Sub

    ''' <summary>The start form Main runs, with the tool chosen and opened.</summary>
    Private Shared Function OpenTool(bMerge As Boolean) As Form
        ' The VB default instance of the start form, the one Main shows.
        Dim pStart As FrmStartUp = VELVATEC.EVVALIN.NHDUtilities.MergeDatasets.My.MyProject.Forms.FrmStartUp
        pStart.Show()
        pStart.rbtnMerge.Checked = bMerge
        pStart.rbtnSde.Checked = Not bMerge
        pStart.btnOpen.PerformClick()
        ' Single throws unless exactly one such form is open, so each test closes the tool form it
        ' opened.
        Return If(bMerge, DirectCast(Application.OpenForms.OfType(Of frmMerge)().Single(), Form), Application.OpenForms.OfType(Of frmSdeLoader)().Single())
    End Function

    <Fact>
    Public Sub Main_RefusedLicence_SaysSoAndEnds()
        ' Main is called directly with no arguments; exactly one message box is expected.
        Dim pSeen = Boxes(Sub() LoadMerge.Main(New String() {}))
        Assert.Contains("could not initialize with the correct ArcGIS license", Assert.Single(pSeen))
    End Sub

    <Fact>
    Public Sub MergeForm_MergesInputsWithoutDuplicates_AgainInTheSameSession()
        Dim sLogs As String = NewFolder(), sOut As String = NewFolder()
        Environment.SetEnvironmentVariable("NHD_LOAD_LOGS", sLogs)
        ' Closing the session first makes this run begin a new log.
        SessionHandler.CloseSession(log4net.LogManager.GetLogger(GetType(LoadMerge)))
        Dim sInputs = TwoInputs(NewFolder())
        Behind("FORM")
        Dim pForm = DirectCast(OpenTool(True), frmMerge)
        Pick(sInputs, Sub() pForm.btnBrowseGDBS.PerformClick())
        Assert.Equal(2, pForm.lstboxDataset.Items.Count)
        pForm.tbxOutputDir.Text = sOut
        ' Two merges on one form in one session, each written to its own geodatabase and log named
        ' after the output.
        For Each sName In {"merged", "again"}
            pForm.tbxOutFileName.Text = sName
            Assert.Equal("All Done: Data Merge Successfully Completed", Assert.Single(Boxes(Sub() pForm.btnMerge.PerformClick())))
            AssertMerged(UtilityHelper.GetESRIWorkspace(IO.Path.Combine(sOut, sName & ".gdb")))
        Next
        SessionHandler.CloseSession(log4net.LogManager.GetLogger(GetType(LoadMerge)))
        ' Read after the session is closed, so the whole log has been written.
        Dim sLog As String = File.ReadAllText(IO.Path.Combine(sLogs, "merged.log"))
        Assert.Contains("Geodatabase: b", sLog)
        ' merged.log holds exactly one start line; the second merge wrote to again.log instead.
        Assert.Single(Text.RegularExpressions.Regex.Matches(sLog, "--Start: Data Merge"))
        Assert.Contains("--End: Data Merge", sLog)
        Assert.Contains("--Start: Data Merge", File.ReadAllText(IO.Path.Combine(sLogs, "again.log")))
        pForm.Close()
    End Sub

    <Fact>
    Public Sub MergeForm_InputOfOtherSchemaVersion_IsReported()
        Dim sInputs = TwoInputs(NewFolder())
        Behind("FORM")
        Dim pForm = DirectCast(OpenTool(True), frmMerge)
        Pick(sInputs, Sub() pForm.btnBrowseGDBS.PerformClick())
        ' The inputs are 2.2, so choosing 2.1 makes them mismatch the template.
        pForm.cbxSchemaVersion.SelectedItem = "2.1"
        pForm.tbxOutputDir.Text = NewFolder()
        pForm.tbxOutFileName.Text = "merged"
        Assert.Equal("Application Error: StartDataLoads: Input schema not matching Template schema.", Assert.Single(Boxes(Sub() pForm.btnMerge.PerformClick())))
        ' After the failure the Merge button can be pressed again.
        Assert.True(pForm.btnMerge.Enabled)
        pForm.Close()
    End Sub

    <Fact>
    Public Sub MergeForm_ListingInputs_SelectsTheFirstInputsSchemaVersion()
        Dim sFolder As String = NewFolder()
        ' No version row, so listing this input raises the question.
        Dim sNoVersion As String = Input(sFolder, "c.gdb", Nothing).PathName
        Behind("FORM")
        Dim pForm = DirectCast(OpenTool(True), frmMerge)
        Pick({Input(sFolder, "b.gdb").PathName}, Sub() pForm.btnBrowseGDBS.PerformClick())
        ' The version is taken from the SchemaVersion row of the first input listed.
        Assert.Equal("2.2", pForm.cbxSchemaVersion.SelectedItem)
        ' Clearing the list makes the next listing set the version again.
        pForm.btnRemoveAll.PerformClick()
        ' An input without a version asks; No takes 2.1.
        Dim pSeen = Boxes(Sub() Pick({sNoVersion}, Sub() pForm.btnBrowseGDBS.PerformClick()), DialogResult.No)
        Assert.StartsWith("Shape To Geodatabase Conversion: Unable to retrieve schema version", Assert.Single(pSeen))
        Assert.Equal("2.1", pForm.cbxSchemaVersion.SelectedItem)
        pForm.Close()
    End Sub

    <Fact>
    Public Sub MergeForm_Help_OpensThisToolsTopic()
        Behind("FORM")
        Dim pForm = DirectCast(OpenTool(True), frmMerge)
        pForm.btnShowHelp.PerformClick()
        Dim pHelp As Form_WebHelp = Application.OpenForms.OfType(Of Form_WebHelp)().Single()
        Assert.Equal("FormatConfiguration_DatasetMerge.htm", pHelp.HelpTopicPath)
        pHelp.Close()
        pForm.Close()
    End Sub

    ''' <summary>The shipped template with a stand-alone GAZ_HYDROFEATURES class and a relationship class, exported as an own XML template.</summary>
    Private Shared Function OwnTemplate() As String
        Dim pWs As IFeatureWorkspace = XmlHelper.CreateFileGdbFromXMLSchema(UtilityHelper.GetTemplatePath("2.2"), NewFolder(), "own.gdb")
        Dim pFields As IFieldsEdit = New FieldsClass
        ' gaz_id is a string field of length 20.
        pFields.AddField(New FieldClass With {.Name = "gaz_id", .Type = esriFieldType.esriFieldTypeString, .Length = 20})
        pFields.AddField(New FieldClass With {.Name = "Shape", .Type = esriFieldType.esriFieldTypeGeometry, .GeometryDef = New GeometryDefClass With {.GeometryType = ESRI.ArcGIS.Geometry.esriGeometryType.esriGeometryPoint}})
        pWs.CreateFeatureClass("GAZ_HYDROFEATURES", pFields, Nothing, Nothing, esriFeatureType.esriFTSimple, "Shape", "")
        ' One-to-many relationship from NHDMetadata to NHDFeatureToMetadata, keyed on
        ' Meta_ProcessID on both sides, with path labels "Features" and "Metadata"; the test
        ' checks these in the merged output.
        pWs.CreateRelationshipClass("NHDMetadataToFeatures", pWs.OpenTable("NHDMetadata"), pWs.OpenTable("NHDFeatureToMetadata"), "Features", "Metadata",
                                    esriRelCardinality.esriRelCardinalityOneToMany, esriRelNotification.esriRelNotificationNone, False, False, Nothing,
                                    "Meta_ProcessID", Nothing, "Meta_ProcessID", Nothing)
        Dim sXml As String = IO.Path.Combine(NewFolder(), "own_2_2.xml")
        UtilityHelper.ExportSchema(DirectCast(pWs, IWorkspace), sXml)
        Return sXml
    End Function

    Private Shared Function RunKeyFile(ParamArray sLines As String()) As String
        ' Each line of the key file has the form "Name: value".
        Dim sKeyFile As String = IO.Path.Combine(NewFolder(), "run.txt")
        File.WriteAllLines(sKeyFile, sLines)
        ' Emptied first so that sources listed by an earlier key file are not merged again.
        KeyFileParams.KeyFileParam.SrcGDBFiles.Clear()
        ' ARGS makes LoadMerge take its parameters from the key file and not from the form.
        Behind("ARGS")
        Dim pLoad As New LoadMerge
        pLoad.StartDataMergeArgs(sKeyFile)
        pLoad.AddMessagesLog()
        Return sKeyFile
    End Function

    <Fact>
    Public Sub MergeByKeyFile_WithOwnTemplate_KeepsRelationshipsAndStandAloneKeys_MissingSourceEnds()
        Environment.SetEnvironmentVariable("NHD_LOAD_LOGS", NewFolder())
        Dim sTemplate As String = OwnTemplate(), sFolder As String = NewFolder(), sOut As String = NewFolder()
        Dim sInputs = TwoInputs(sFolder, sTemplate)
        For Each sInput In sInputs
            Dim pWs = UtilityHelper.GetESRIWorkspace(sInput)
            ' The same gaz_id and Meta_ProcessID go into both inputs; each is expected only once
            ' in the output.
            Row(pWs, "GAZ_HYDROFEATURES", "gaz_id", "G1")
            Row(pWs, "NHDMetadata", "Meta_ProcessID", "M1")
        Next
        RunKeyFile("TemplatePath: " & sTemplate, "OutputDirectory: " & sOut, "OutputName: keyed", "LogFilePath: " & IO.Path.Combine(sOut, "keyed.txt"),
                   "SrcGDB: " & sInputs(0), "SrcGDB: " & sInputs(1))
        Dim pOut = UtilityHelper.GetESRIWorkspace(IO.Path.Combine(sOut, "keyed.gdb"))
        AssertMerged(pOut)
        Assert.Equal(1, Count(pOut, "GAZ_HYDROFEATURES"))
        Assert.Equal(1, Count(pOut, "NHDMetadata"))
        Dim pRel As IRelationshipClass = DirectCast(pOut, IFeatureWorkspace).OpenRelationshipClass("NHDMetadataToFeatures")
        Assert.Equal("NHDFeatureToMetadata", DirectCast(pRel.DestinationClass, IDataset).Name)
        Assert.Equal("Meta_ProcessID", pRel.OriginForeignKey)
        Assert.Equal("Features", pRel.ForwardPathLabel)

        Dim sMissing As String = IO.Path.Combine(sFolder, "missing.gdb")
        ' The second source does not exist, so the run throws before writing its output.
        Dim ex = Assert.ThrowsAny(Of Exception)(Sub() RunKeyFile("TemplatePath: " & sTemplate, "OutputDirectory: " & sOut, "OutputName: nosource",
                                                                 "LogFilePath: " & IO.Path.Combine(sOut, "nosource.txt"), "SrcGDB: " & sInputs(0), "SrcGDB: " & sMissing))
        Assert.Equal("StartDataLoads: Invalid Source Geodatabase Name - " & sMissing, ex.Message)
    End Sub

    <Fact>
    Public Sub SdeLoader_AppendsListedGeodatabasesToTheEnterpriseGeodatabase()
        Dim sFolder As String = NewFolder()
        Dim pTarget = Input(NewFolder(), "enterprise.gdb")
        Row(pTarget, "NHDFlowline", "Permanent_Identifier", "P0")
        Dim sConnection As String = IO.Path.Combine(sFolder, "nhd.sde")
        ' The connection file names the target file geodatabase as DATABASE and gives USER as nhd,
        ' the owner typed into the form below.
        File.WriteAllLines(sConnection, {"DATABASE=" & pTarget.PathName, "USER=nhd"})
        Dim sInputs = TwoInputs(sFolder)
        Behind("FORM")
        Dim pForm = DirectCast(OpenTool(False), frmSdeLoader)
        Pick(sInputs, Sub() pForm.btnSelectBrowse.PerformClick())
        Pick({sConnection}, Sub() pForm.btnSdeConnBrowse.PerformClick())
        Assert.Equal(sConnection, pForm.tbxSDEConnection.Text)
        pForm.tbxSchemaOwner.Text = "nhd"
        Assert.Equal("All Done: Data Merge Successfully Completed", Assert.Single(Boxes(Sub() pForm.btnLoad.PerformClick())))
        ' The loader appends without removing duplicates: P0 plus 3 rows from each input gives 7.
        Assert.Equal(7, Count(pTarget, "NHDFlowline"))
        ' T1, T1 and T2 all land in the target, so 3.
        Assert.Equal(3, Count(pTarget, "WBDHU8"))
        Assert.Equal(3, Count(pTarget, "NHDFlow"))
        ' The target's own version row plus one from each input gives 3.
        Assert.Equal(3, Count(pTarget, "NHDProcessingParameters"))
        pForm.Close()
    End Sub

    <Fact>
    Public Sub LoadSde_ForTheMerge_LoadsTheMergedGeodatabaseToTheEnterpriseGeodatabase()
        Dim pTarget = Input(NewFolder(), "enterprise.gdb")
        Dim sConnection As String = IO.Path.Combine(NewFolder(), "nhd.sde")
        File.WriteAllLines(sConnection, {"DATABASE=" & pTarget.PathName, "USER=nhd"})
        Dim pMerged = Input(NewFolder(), "merged.gdb")
        Row(pMerged, "NHDFlowline", "Permanent_Identifier", "P1")
        Row(pMerged, "WBDHU8", "TNMID", "T1")
        Dim pLoad As New LoadMerge
        ' Sets the private output workspace, so LoadSde takes this geodatabase as the merge result
        ' without a merge being run.
        GetType(LoadMerge).GetField("_pFeatureWorkspace_Out", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(pLoad, pMerged)
        Pick({sConnection}, Sub() pLoad.GetSdeConnectionParams("Merge"))
        ' The schema owner is typed into the default frmSdeLoader instance before LoadSde runs.
        VELVATEC.EVVALIN.NHDUtilities.MergeDatasets.My.MyProject.Forms.frmSdeLoader.tbxSchemaOwner.Text = "nhd"
        pLoad.LoadSde("Merge")
        Assert.Equal(1, Count(pTarget, "NHDFlowline"))
        Assert.Equal(1, Count(pTarget, "WBDHU8"))
        ' The target's version row plus the merged geodatabase's version row gives 2.
        Assert.Equal(2, Count(pTarget, "NHDProcessingParameters"))
    End Sub

End Class
