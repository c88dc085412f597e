Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports VELVATEC.EVVALIN.NHDUtilities.Utilities
Imports VELVATEC.EVVALIN.NHDUtilities.Utilities.Configuration

Public Class UtilitiesTests

    <Fact>
    Public Sub GetLogger_WritesHeaderToEnvFolder_AndCloseSessionWritesFooter()
        Dim sFolder As String = NewFolder()
        ' Pointing NHD_LOAD_LOGS at a fresh folder before GetLogger makes the session's log file
        ' land there, which is where the test reads it back from.
        Environment.SetEnvironmentVariable("NHD_LOAD_LOGS", sFolder)
        ' Ends a session an earlier test in this process left open on Root.
        SessionHandler.CloseSession(log4net.LogManager.GetLogger(GetType(UtilitiesTests)))
        Dim pLog = SessionHandler.GetLogger(GetType(UtilitiesTests), log4net.Core.Level.All, "UtilitiesTest.log")
        SessionHandler.LogInfo("hello log", pLog)
        ' CloseSession has to run before the file is read, because the assertion below expects the
        ' "End Session" footer that closing writes.
        SessionHandler.CloseSession(pLog)
        Dim sText As String = File.ReadAllText(IO.Path.Combine(sFolder, "UtilitiesTest.log"))
        Assert.Contains("Session Date", sText)
        Assert.Contains("hello log", sText)
        Assert.Contains("End Session", sText)
        ' Deletes the log so the test leaves no session file behind.
        File.Delete(IO.Path.Combine(sFolder, "UtilitiesTest.log"))
    End Sub

    <Fact>
    Public Sub GetLogger_SecondSessionInOneProcess_TakesTheLibraryLinesIntoItsOwnFile()
        Dim sFolder As String = NewFolder()
        Environment.SetEnvironmentVariable("NHD_LOAD_LOGS", sFolder)
        ' Each pass opens a new session without closing the previous one, and logs one line
        ' through the program logger and one through the library logger. The library logger is
        ' requested with an empty file name, so it gets no file of its own.
        For Each sSession In {"First", "Second"}
            Dim pLog = SessionHandler.GetLogger(GetType(UtilitiesTests), log4net.Core.Level.All, sSession & ".log")
            SessionHandler.LogInfo("program line " & sSession, pLog)
            ' The library line carries the session name. The assertions below can then tell which
            ' session's file received it.
            SessionHandler.LogInfo("library line " & sSession, SessionHandler.GetLogger(GetType(UtilityHelper), log4net.Core.Level.All, ""))
        Next
        ' Ends whichever session is open, using a logger looked up by type in the same way as the
        ' first test. This must happen before the files are read.
        SessionHandler.CloseSession(log4net.LogManager.GetLogger(GetType(UtilitiesTests)))
        Dim sFirst As String = File.ReadAllText(IO.Path.Combine(sFolder, "First.log")), sSecond As String = File.ReadAllText(IO.Path.Combine(sFolder, "Second.log"))
        Assert.Contains("library line First", sFirst)
        ' First.log must not mention "Second" at all. Once the second session opens, library
        ' output has to move to Second.log instead of continuing into First.log.
        Assert.DoesNotContain("Second", sFirst)
        Assert.Contains("program line Second", sSecond)
        Assert.Contains("library line Second", sSecond)
    End Sub

    <Fact>
    Public Sub NhdParameters_OnGeodatabase_GetSetAndSchemaMatch()
        Dim pWorkspace As IFeatureWorkspace = NewGdb("2.2")
        ' The new geodatabase is built for schema 2.2, so its SchemaVersion parameter reads back
        ' as that version. An unknown name yields "default" rather than an error.
        Assert.Equal("2.2", UtilityHelper.GetNhdParameter(pWorkspace, "SchemaVersion"))
        Assert.Equal("default", UtilityHelper.GetNhdParameter(pWorkspace, "NoSuchParameter"))
        Assert.True(UtilityHelper.IsSchemaMatch(pWorkspace, UtilityHelper.GetTemplatePath("2.2")))
        Assert.False(UtilityHelper.IsSchemaMatch(pWorkspace, UtilityHelper.GetTemplatePath("2.1")))
        ' SetNhdParameter reports True only when the named parameter row exists. The next line
        ' shows it returns False for a name that is not in the table.
        Assert.True(UtilityHelper.SetNhdParameter(pWorkspace, "SchemaVersion", "2.2 - unsupported"))
        Assert.False(UtilityHelper.SetNhdParameter(pWorkspace, "NoSuchParameter", "x"))
        ' " - unsupported" is ignored when matching.
        Assert.True(UtilityHelper.IsSchemaMatch(pWorkspace, UtilityHelper.GetTemplatePath("2.2")))
    End Sub

    <Fact>
    Public Sub NhdParameters_OnShapefileFolder_UseTenCharacterNames()
        Dim sFolder As String = NewFolder()
        Dim pWorkspace As IFeatureWorkspace = UtilityHelper.GetESRIWorkspace(sFolder)
        Dim pFields As IFieldsEdit = New FieldsClass
        ' Shapefile attribute names are limited to ten characters. The parameter table therefore
        ' uses PARAMETERN and PARAMETERV here, not the PARAMETERNAME and PARAMETERVALUE columns
        ' used for a geodatabase.
        For Each sName In {"PARAMETERN", "PARAMETERV"}
            Dim pField As IFieldEdit = New FieldClass
            pField.Name_2 = sName
            pField.Type_2 = esriFieldType.esriFieldTypeString
            pField.Length_2 = 50
            pFields.AddField(pField)
        Next
        pWorkspace.CreateTable("NHDProcessingParameters", pFields, Nothing, Nothing, "")
        Dim pTable As ITable = pWorkspace.OpenTable("NHDProcessingParameters")
        Dim pRow As IRow = pTable.CreateRow()
        pRow.Value(pTable.FindField("PARAMETERN")) = "SchemaVersion"
        pRow.Value(pTable.FindField("PARAMETERV")) = "2.1"
        pRow.Store()
        ' The trailing True tells SetNhdParameter to use the ten-character column names. The
        ' existing "2.1" row is overwritten with "2.2".
        Assert.True(UtilityHelper.SetNhdParameter(pWorkspace, "SchemaVersion", "2.2", True))
        ' Reopening the folder as a new workspace checks that the value was stored in the table,
        ' not just held on the first workspace object.
        Dim pReopened As IFeatureWorkspace = UtilityHelper.GetESRIWorkspace(sFolder)
        Assert.Equal("2.2", UtilityHelper.GetNhdParameter(pReopened, "SchemaVersion", True))
        ' Reading the same table without the shapefile flag looks for the long column names, which
        ' this table lacks, and is expected to raise ApplicationException.
        Assert.Throws(Of ApplicationException)(Function() UtilityHelper.GetNhdParameter(pReopened, "SchemaVersion", False))
    End Sub

    <Fact>
    Public Sub ProjectConfiguration_ListsSchemasTablesAndFindsWbdSchema()
        Dim pConfig As New ProjectConfiguration()
        Assert.Contains("2.2", pConfig.List_SupportedNHDSchema)
        ' The "default" entry for nhdmetadata must define at least one key field and one metadata
        ' field.
        Dim pTable As ApplicationTable = pConfig.GetApplicationTable("nhdmetadata", "default")
        Assert.NotEmpty(pTable.List_KeyFields)
        Assert.NotEmpty(pTable.List_MetadataFields)
        ' Asking for the same table under schema "2.2" yields Nothing rather than falling back to
        ' the default entry.
        Assert.Null(pConfig.GetApplicationTable("NHDMetadata", "2.2"))
        Dim pWorkspace As IFeatureWorkspace = NewGdb("2.2")
        Dim pSchema As WbdSchema = pConfig.WbdSchemaTracking.FindSchema(pWorkspace)
        ' With no WBDSchemaVersion row in the parameter table, FindSchema returns the schema
        ' marked as default.
        Assert.True(pSchema.Default)
        ' AddRow writes to the geodatabase columns PARAMETERNAME and PARAMETERVALUE, unlike the
        ' shortened shapefile names used above.
        AddRow(pWorkspace, "NHDProcessingParameters", New Dictionary(Of String, Object) From {{"PARAMETERNAME", "WBDSchemaVersion"}, {"PARAMETERVALUE", "1.5"}})
        ' A stored WBD version of 1.5 is expected to resolve to the tracked schema with version
        ' 1.0, not to one equal to the stored value.
        Assert.Equal(New Version("1.0"), pConfig.WbdSchemaTracking.FindSchema(pWorkspace).Version)
    End Sub

    <Fact>
    Public Sub CreateFileGdbFromXMLSchema_ThenExportedSchemaImportsAgain()
        Dim pWorkspace As IWorkspace = NewGdb("2.1")
        Dim pFeatureWorkspace As IFeatureWorkspace = pWorkspace
        ' Checks that the 2.1 template produced a polyline NHDFlowline class and an NHDFlow table
        ' before the round trip starts.
        Assert.Equal(esriGeometryType.esriGeometryPolyline, pFeatureWorkspace.OpenFeatureClass("NHDFlowline").ShapeType)
        Assert.NotNull(pFeatureWorkspace.OpenTable("NHDFlow"))
        Dim sXml As String = IO.Path.Combine(NewFolder(), "NHD_Export.xml")
        ' Exports the workspace schema to XML. The export is then rebuilt into a separate copy.gdb
        ' in another new folder.
        Assert.True(UtilityHelper.ExportSchema(pWorkspace, sXml))
        Dim pCopy As IFeatureWorkspace = VELVATEC.EVVALIN.NHDUtilities.XmlUtilities.XmlHelper.CreateFileGdbFromXMLSchema(sXml, NewFolder(), "copy.gdb")
        ' Matching field counts for NHDFlowline, plus the presence of WBDHU8, show that the XML
        ' carried both the NHD and the WBD classes.
        Assert.Equal(pFeatureWorkspace.OpenTable("NHDFlowline").Fields.FieldCount, pCopy.OpenTable("NHDFlowline").Fields.FieldCount)
        Assert.NotNull(pCopy.OpenFeatureClass("WBDHU8"))
    End Sub

    <Fact>
    Public Sub ProgressBar_ShowIncrementHide()
        ' The bar is opened with a range of 0 to 10. Instance is the shared bar that the
        ' increments below act on.
        ESRIProgressBar.ShowProgressBar("Test", "working", 0, 10, True)
        Assert.True(ESRIProgressBar.IsOpen)
        ESRIProgressBar.Instance.Value += 1
        ESRIProgressBar.Instance.Value += 1
        ' Two increments from the minimum of 0 give 2.
        Assert.Equal(2, ESRIProgressBar.Instance.Value)
        ESRIProgressBar.HideProgressBar()
        Assert.False(ESRIProgressBar.IsOpen)
    End Sub

    <Fact>
    Public Sub ShowHelp_OpensHelpFormAtPortalTopic()
        Using pOwner As New Form
            ' The owner form is shown first so the help window has a visible owner.
            pOwner.Show()
            WebHelp.ShowHelp(pOwner, WebHelp.enhdUtility_HelpTopic.NetwokManipulation_BuildFlow, False, "VbTests")
            ' Single() requires exactly one help window to be open. The window must also appear in
            ' BaseForm's HelpFormList.
            Dim pHelp As Form_WebHelp = Application.OpenForms.OfType(Of Form_WebHelp)().Single()
            Assert.Contains(BaseForm.Instance().HelpFormList, Function(x) x Is pHelp)
            ' The topic path is the enum member's name with ".htm" appended.
            Assert.Equal("NetwokManipulation_BuildFlow.htm", pHelp.HelpTopicPath)
            ' A second topic for the same owner reuses the open window.
            WebHelp.ShowHelp(pOwner, WebHelp.enhdUtility_HelpTopic.FormatConfiguration_SHP2GDB, False, "VbTests")
            Assert.Single(Application.OpenForms.OfType(Of Form_WebHelp)())
            ' Closing the help window keeps it out of Application.OpenForms. Otherwise a later
            ' Single() over help forms would fail.
            pHelp.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ErrorDialogs_ShowReportWithDetailsToggle_AndErrorList()
        Dim bDetailsShown As Boolean, sDetails As String = Nothing
        ' Answering runs the second action and hands any dialog of the given type to the first.
        ' Its result reports whether such a dialog appeared, which the last two assertions rely
        ' on.
        Assert.True(Answering(Of Dialog_ErrorReport)(Sub(f)
                                                        Dim pDetails As Control = f.Controls.Find("txtDetails", True).Single()
                                                        Dim iBefore As Integer = f.Height
                                                        DirectCast(f.Controls.Find("btnDetails", True).Single(), Button).PerformClick()
                                                        ' The details toggle is judged by the dialog growing
                                                        ' taller after btnDetails is clicked.
                                                        bDetailsShown = f.Height > iBefore
                                                        sDetails = pDetails.Text
                                                        f.Close()
                                                    End Sub,
                                                    Sub() SessionHandler.ShowErrorDialog(Nothing, "Test Title", New ApplicationException("boom"))))
        Assert.True(bDetailsShown)
        Assert.Contains("boom", sDetails)
        Dim pCollector As New ErrorCollector()
        ' One error and one warning are collected, so the list dialog should show two grid rows,
        ' one per entry.
        pCollector.AddError(New ProjectException(LogLevel.Error, "first", "first problem"))
        pCollector.AddWarning(New ProjectException(LogLevel.Warning, "second", "second problem"))
        Dim iRows As Integer = -1
        Assert.True(Answering(Of Dialog_ErrorListReport)(Sub(f)
                                                            iRows = DirectCast(f.Controls.Find("dgvErrors", True).Single(), DataGridView).Rows.Count
                                                            f.Close()
                                                        End Sub,
                                                        Sub() SessionHandler.ShowErrorMessages(Nothing, pCollector, "http://127.0.0.1/help")))
        Assert.Equal(2, iRows)
        ' A ProjectException is shown once.
        Dim pEx As New ProjectException(LogLevel.Error, "once", "shown once")
        ' The same exception instance is passed twice. Only the first call may produce a report
        ' dialog.
        Assert.True(Answering(Of Dialog_ErrorReport)(Sub(f) f.Close(), Sub() SessionHandler.ShowErrorDialog(Nothing, "t", pEx)))
        Assert.False(Answering(Of Dialog_ErrorReport)(Sub(f) f.Close(), Sub() SessionHandler.ShowErrorDialog(Nothing, "t", pEx)))
    End Sub

    <Fact>
    Public Sub CopyDirectory_AndCopyFilesTo()
        Dim sFrom As String = NewFolder()
        Directory.CreateDirectory(IO.Path.Combine(sFrom, "sub"))
        File.WriteAllText(IO.Path.Combine(sFrom, "a.txt"), "a")
        File.WriteAllText(IO.Path.Combine(sFrom, "sub", "b.txt"), "b")
        Dim sTo As String = IO.Path.Combine(NewFolder(), "copy")
        ' The source holds a file in a subfolder, so a successful copy must recreate "sub" with
        ' b.txt inside it.
        Assert.True(IOHelper.CopyDirectory(sFrom, sTo, True))
        Assert.Equal("b", File.ReadAllText(IO.Path.Combine(sTo, "sub", "b.txt")))
        ' Without replace, only missing files are copied; existing ones are kept.
        File.WriteAllText(IO.Path.Combine(sTo, "a.txt"), "changed")
        File.WriteAllText(IO.Path.Combine(sFrom, "c.txt"), "c")
        IOHelper.CopyFilesTo(sFrom, sTo)
        Assert.Equal("changed", File.ReadAllText(IO.Path.Combine(sTo, "a.txt")))
        Assert.True(File.Exists(IO.Path.Combine(sTo, "c.txt")))
        ' With replace, a missing file makes every file be copied again.
        File.WriteAllText(IO.Path.Combine(sFrom, "d.txt"), "d")
        IOHelper.CopyFilesTo(sFrom, sTo, True)
        ' The copy's a.txt had been changed to "changed". Reading "a" again proves the replacing
        ' copy overwrote existing files as well.
        Assert.Equal("a", File.ReadAllText(IO.Path.Combine(sTo, "a.txt")))
    End Sub

    <Fact>
    Public Sub InstallCode_RunByInstallUtil_SetsBrowserEmulation()
        ' installutil reads an argument that starts with "/" as an option, so the DLL goes by name.
        Dim sDll As String = GetType(InstallCode).Assembly.Location
        ' The tool runs under mono with the DLL folder as the working directory, so the bare file
        ' name resolves. Both output streams are redirected so they can serve as the failure
        ' message.
        Dim pInfo As New ProcessStartInfo("mono", "/usr/lib/mono/4.5/installutil.exe " & IO.Path.GetFileName(sDll)) With {.WorkingDirectory = IO.Path.GetDirectoryName(sDll), .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Using pProcess As Process = Process.Start(pInfo)
            ' Both streams are read to the end before WaitForExit. This avoids the child blocking
            ' on a full redirected pipe while the test waits for it to exit.
            Dim sOut As String = pProcess.StandardOutput.ReadToEnd() & pProcess.StandardError.ReadToEnd()
            pProcess.WaitForExit()
            Assert.True(pProcess.ExitCode = 0, sOut)
        End Using
        Using pKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\Microsoft\Internet Explorer\Main\FeatureControl\FEATURE_BROWSER_EMULATION")
            ' The installer is expected to add a browser-emulation value for the Shp2GDB
            ' executable under the current user's feature-control key.
            Assert.NotNull(pKey.GetValue("VELVATEC.EVVALIN.NHDUtilities.Shp2GDB.exe"))
        End Using
    End Sub

End Class
