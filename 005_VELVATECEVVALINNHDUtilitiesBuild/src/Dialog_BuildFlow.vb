' Collects the inputs for building a flow table: a file geodatabase folder, whether to update
' flows, whether to include NHDPlus, and an HU4 or HU8 area type. Show opens a fresh copy of the
' form modally. On OK it copies that copy's choices onto the calling instance's properties, and it
' reopens the form until a required HU choice exists. Inside the shown form, each control's change
' handler updates the matching property and calls ValidateDialog, which gates the OK button. When
' command-line arguments are present, Load runs the build directly on the first argument and
' closes the form.
Imports VELVATEC.EVVALIN.NHDUtilities.Utilities

Imports VELVATEC.EVVALIN.NHDUtilities.UpdateFlows.MISC

Public Class Dialog_BuildFlow
    Inherits BaseForm

    Public Property AOIType() As Enums.enhd_WbdAoi = Enums.enhd_WbdAoi.None
    Public Property GDBPath() As String
    Public Property UpdateFlows() As Boolean
    Public Property UpdateFlows_NHDPlus() As Boolean

    ''' <summary>
    ''' Returns OK or Cancel, or Abort if any exception is raised while showing. The caller reads
    ''' GDBPath, UpdateFlows, UpdateFlows_NHDPlus and AOIType from this instance afterwards.
    ''' </summary>
    Public Overloads Function Show(ByVal owner As System.Windows.Forms.IWin32Window, sTitle As String) As DialogResult
        Dim RetVal As DialogResult
        ' The values are gathered on a separate instance, so this instance's properties change
        ' only after an OK result.
        Dim pDialog As Dialog_BuildFlow = New Dialog_BuildFlow
        Dim bgood As Boolean

        Try

            pDialog.Text = sTitle

            ' The loop repeats only when OK is pressed with Update checked and neither HU button
            ' selected. In that case the error box is shown and the form reopens. Cancel or any
            ' other result exits at once.
            While True

                If owner IsNot Nothing Then
                    RetVal = pDialog.ShowDialog(owner)
                Else
                    RetVal = pDialog.ShowDialog()
                End If

                If RetVal = Windows.Forms.DialogResult.OK Then
                    Me.GDBPath = pDialog.GDBPath
                    Me.UpdateFlows = pDialog.chkUpdate.Checked
                    Me.UpdateFlows_NHDPlus = pDialog.chkNHDPlus.Checked
                    ' This is reset on every pass, so AOIType is None unless flows are being
                    ' updated and an HU button is checked.
                    Me.AOIType = Enums.enhd_WbdAoi.None
                    If Me.UpdateFlows = True Then
                        If pDialog.rdoHU8.Checked = True Then
                            Me.AOIType = Enums.enhd_WbdAoi.hu8
                            bgood = True
                        Else
                            If pDialog.rdoHU4.Checked = True Then
                                Me.AOIType = Enums.enhd_WbdAoi.hu4
                                bgood = True
                            Else
                                Dim strMsg As String = "Select a HU type."
                                MessageBox.Show(strMsg, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        bgood = True
                    End If
                Else
                    bgood = True
                End If
                If bgood = True Then Exit While

            End While

        Catch ex As Exception
            pDialog.Hide()
            RetVal = System.Windows.Forms.DialogResult.Abort

        Finally
            ' The form is disposed whether or not an exception occurred; its results were already
            ' copied off before this point.
            pDialog.Dispose()
        End Try
        Return RetVal
    End Function

    Private Sub Dialog_BuildFlow_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        btnInputGdb.Image = ResourceLoader.LoadBitmap("OpenFolder.png")

        '-------------------------------------------------------------------------
        ' Load the toolbar icons
        '-------------------------------------------------------------------------
        btnShowHelp.Image = ResourceLoader.LoadBitmap("Help3.png")
        ' Default Disable OK until the input has been validated
        Dim sEnv As String = Environ("NHD_LOAD_LOGS")

        If String.IsNullOrEmpty(sEnv) = True Then
            Dim strHelp As String = "The environment variable NHD_LOAD_LOGS is not assigned," +
                               "which will result in an Error condition.  " +
                               "Enter Yes to End the program now, or No to Continue."
            Dim bEnd As MsgBoxResult = MsgBox(strHelp, MsgBoxStyle.YesNo)

            ' Yes closes the dialog as Cancel, which ends Main's loop and the program.
            If bEnd.Equals(MsgBoxResult.Yes) = True Then
                Me.Close()
                Exit Sub
            Else
                ValidateDialog()
            End If
        Else
            ValidateDialog()
        End If


        ' With any command-line argument, the first one is passed to BuildFlow with both update
        ' flags off and no AOI. The form then closes without waiting for input.
        If My.Application.CommandLineArgs.Count <> 0 Then
            BuildFlowTable.Program.BuildFlow(My.Application.CommandLineArgs(0), False, False, Enums.enhd_WbdAoi.None, Nothing)
            Me.Close()
        End If

    End Sub


    Private Sub btnOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOk.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnInputGdb_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnInputGdb.Click
        ' Any result other than Cancel copies the selected folder into the text box. The
        ' TextChanged handler then updates GDBPath and revalidates.
        If FolderBrowserDialog1.ShowDialog() <> Windows.Forms.DialogResult.Cancel Then
            txtPGDBFile.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    Private Sub btnShowHelp_Click(sender As Object, e As EventArgs) Handles btnShowHelp.Click
        Dim sBaseName = Reflection.Assembly.GetExecutingAssembly.GetName.Name
        WebHelp.ShowHelp(Me, WebHelp.enhdUtility_HelpTopic.NetwokManipulation_BuildFlow, False, sBaseName, Nothing)
    End Sub

    Private Sub chkNHDPlus_CheckedChanged(sender As Object, e As EventArgs) Handles chkNHDPlus.CheckedChanged

        ' Checking NHDPlus also checks Update, which enables the HU buttons through
        ' chkUpdate_CheckedChanged. Unchecking NHDPlus leaves Update as it is.
        If Me.chkNHDPlus.Checked Then
            Me.chkUpdate.Checked = True

            Me.UpdateFlows_NHDPlus = True
            Me.UpdateFlows = True
        End If

        ValidateDialog()
    End Sub

    Private Sub chkUpdate_CheckedChanged(sender As Object, e As EventArgs) Handles chkUpdate.CheckedChanged
        rdoHU4.Enabled = chkUpdate.Checked
        rdoHU8.Enabled = chkUpdate.Checked
        grpbxHydrologicUnit.Enabled = chkUpdate.Checked
        ValidateDialog()
    End Sub

    ''' <summary>
    ''' Both HU buttons share this handler. Disabling a button clears it, so turning Update off
    ''' drops any HU choice, and that button's CheckedChanged handler then revalidates.
    ''' </summary>
    Private Sub rdoHU8_EnabledChanged(sender As Object, e As EventArgs) Handles rdoHU4.EnabledChanged, rdoHU8.EnabledChanged
        Dim rdo As RadioButton = DirectCast(sender, RadioButton)
        If Not rdo.Enabled Then rdo.Checked = False
    End Sub

    Private Sub rdoHU8_CheckedChanged(sender As Object, e As EventArgs) Handles rdoHU8.CheckedChanged
        If rdoHU8.Checked Then
            ' AOIType is set here only when a button is checked and is not cleared when it is
            ' unchecked; Show recomputes it from the buttons after OK.
            AOIType = Enums.enhd_WbdAoi.hu8
        End If
        ValidateDialog()
    End Sub

    Private Sub rdoHU4_CheckedChanged(sender As Object, e As EventArgs) Handles rdoHU4.CheckedChanged
        If rdoHU4.Checked Then
            AOIType = Enums.enhd_WbdAoi.hu4
        End If
        ValidateDialog()
    End Sub

    Private Sub txtPGDBFile_TextChanged(sender As Object, e As EventArgs) Handles txtPGDBFile.TextChanged
        GDBPath = txtPGDBFile.Text
        ValidateDialog()
    End Sub

    Private Sub ValidateDialog()
        ' OK is enabled only when all three checks pass. For example, an empty path fails
        ' Directory.Exists and keeps OK disabled. A valid geodatabase with Update checked but no
        ' HU button selected also keeps it disabled.
        Dim bGDBPathExists As Boolean = IO.Directory.Exists(GDBPath)
        Dim bValidDB As Boolean = Utilities.UtilityHelper.ValidateDatabasePath(GDBPath, eusgs_ESRIDatabaseType.FileGeodatabase)
        Dim bHUTypeOK As Boolean = Not chkUpdate.Checked OrElse rdoHU4.Checked OrElse rdoHU8.Checked

        ' The tooltip warns only once focus has left the box and a non-empty path fails
        ' validation, so it stays quiet while the user is typing.
        If txtPGDBFile.Focused = False AndAlso String.IsNullOrEmpty(GDBPath) = False AndAlso bValidDB = False Then
            ToolTip1.SetToolTip(txtPGDBFile, "invalid File Geodatabase path")
        Else
            ToolTip1.SetToolTip(txtPGDBFile, "")
        End If
        btnOK.Enabled = If(bGDBPathExists = False OrElse bValidDB = False OrElse bHUTypeOK = False, False, True)
    End Sub
End Class
