''' <summary>
''' A modal form that lets the user pick a log folder and an output folder, shows each path
''' shortened to fit its label, and returns both paths keyed by environment setting names. Show
''' creates a fresh instance and shows it modally. Only on OK does it read LogPath and OutputPath,
''' which cmdOK_Click copies from the label Tags where OpenFolder stored the chosen paths. Both
''' browse buttons share one handler that picks the target label by button name, and LastFolder
''' seeds the next browse on the same instance.
''' </summary>
Public Class Dialog_GetInstallFolders
    Inherits VELVATEC.EVVALIN.NHDUtilities.Utilities.BaseForm

    Private Property LastFolder As String
    Private Property LogPath As String
    Private Property OutputPath As String

    Private Sub OpenFolder(pLabel As Label)
        Dim sPath As String = String.Empty
        Dim pathTrimmed As String = String.Empty

        With FolderBrowserDialog
            .RootFolder = Environment.SpecialFolder.MyComputer
            If LastFolder IsNot Nothing Then
                .SelectedPath = LastFolder
            End If
            .Description = "Select a Folder"
            .ShowNewFolderButton = True
        End With

        ' On cancel the label, its Tag and LastFolder keep their previous values.
        If FolderBrowserDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            sPath = FolderBrowserDialog.SelectedPath.Trim
            pathTrimmed = sPath

            If IO.Directory.Exists(sPath) Then
                Try
                    ' The directory list is fetched only to probe access; when access is denied a
                    ' warning appears, but the path is still displayed and stored below.
                    IO.Directory.GetDirectories(sPath)
                Catch exp As UnauthorizedAccessException
                    MessageBox.Show(Me.Window, "User doesn't  have access to selected path.", _
                            "Installer Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End Try
            End If

            Dim pLabelGraphic As Graphics = pLabel.CreateGraphics
            ' The six leading spaces become part of both the measured text and the displayed text.
            pathTrimmed = "      " & pathTrimmed  'lazy, but don't like getting 3 spaces from Label control

            ToolTip1.SetToolTip(pLabel, "") 'reset any tooltip
            Dim tooltipPath As String = pathTrimmed
            ' Four pixels are reserved for padding. Example: on a 200-pixel label, text measuring
            ' 250 loses one trailing character per pass until the text plus "..." measures at most
            ' 196.
            If (pLabelGraphic.MeasureString(pathTrimmed, pLabel.Font).Width() > pLabel.Width - 4) Then 'compensate for the padding 2
                Do Until (pLabelGraphic.MeasureString(tooltipPath, pLabel.Font).Width() <= pLabel.Width - 4) 'loop to chop off 1 letter at a time until fits 
                    pathTrimmed = pathTrimmed.Remove(pathTrimmed.Length - 1, 1)
                    tooltipPath = pathTrimmed & "..."
                Loop
            End If
            pLabelGraphic.Dispose()

            'only show a tooltip if the string was abbreviated
            If tooltipPath.Length > pathTrimmed.Length Then
                ToolTip1.SetToolTip(pLabel, sPath)
            Else
                ToolTip1.SetToolTip(pLabel, "")
            End If

            ' The label shows the padded, possibly shortened text, while Tag keeps the full
            ' trimmed path that cmdOK_Click reads.
            pLabel.Text = tooltipPath

            pLabel.Tag = sPath.Trim
            LastFolder = sPath.Trim
        End If

    End Sub

    ''' <summary>
    ''' Shows a new dialog instance rather than this one, so the paths are read from that instance.
    ''' Returns an empty dictionary on cancel or error.
    ''' </summary>
    Public Function Show(ByVal owner As IWin32Window, ByVal sTitle As String) As Dictionary(Of String, String)
        Dim withPaths As Dictionary(Of String, String) = New Dictionary(Of String, String)
        Dim dlg As DialogResult

        With New Dialog_GetInstallFolders
            Try
                If owner IsNot Nothing Then
                    dlg = .ShowDialog(owner)
                Else
                    dlg = .ShowDialog()
                End If

                'Include the environment parameters in the paths dictionary
                If dlg = Windows.Forms.DialogResult.OK Then
                    ' The keys are the enum member names, as produced by ToString.
                    withPaths.Add(eusgs_EnvSettings.NHD_LOAD_LOGS.ToString, .LogPath)
                    withPaths.Add(eusgs_EnvSettings.NHD_SHPEXPORT_OUTPUT.ToString, .OutputPath)
                End If

                .Hide()
            Catch ex As Exception
                .Hide()
                ' Shows the exception message and stack trace to the owner window.
                MessageBox.Show(owner, String.Format("Error at Dialog_GetInstallFolders.vb::Show.{0}ErrorMessage: ", vbNewLine) & _
                                       String.Format("{0}{1}StackTrace:{2}", ex.Message, vbNewLine, ex.StackTrace), _
                                        "Installer Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Finally
                ' The temporary dialog is disposed whether it closed normally or threw.
                .Dispose()
            End Try
        End With

        Return withPaths
    End Function

    Private Sub btnFolderBrowser_Click(sender As Object, e As System.EventArgs) Handles btnFolderBrowser2.Click, btnFolderBrowser1.Click
        Dim btn As Button = TryCast(sender, Button)
        Dim pLabel As Label = Nothing
        If btn IsNot Nothing Then
            Select Case btn.Name
                Case btnFolderBrowser1.Name
                    pLabel = lblEnvLogPath
                Case btnFolderBrowser2.Name
                    pLabel = lblEnvOutputPath
            End Select
        End If

        OpenFolder(pLabel)
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As System.EventArgs) Handles cmdOK.Click
        ' Both paths come from Tag; a folder not chosen gives an empty path.
        Me.LogPath = Convert.ToString(Me.lblEnvLogPath.Tag).Trim
        Me.OutputPath = Convert.ToString(Me.lblEnvOutputPath.Tag).Trim
        ' This result makes ShowDialog inside Show return OK, so both paths are added to the
        ' dictionary.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub cmdCancel_Click(sender As Object, e As System.EventArgs) Handles cmdCancel.Click
        ' A Cancel result makes Show return an empty dictionary.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
