Option Explicit On

Imports System.ComponentModel
Imports System.Windows.Forms.Form

Public Class frmSdeLoader
    Inherits Utilities.BaseForm

#Region "Instance Members"
    ''' <summary>
    ''' One instance per form, shared by every handler here. CloseForms runs on it when the form
    ''' closes.
    ''' </summary>
    Private LoadMergeObj As New LoadMerge

#End Region

    Private Sub btnSelectBrowse_Click(sender As Object, e As EventArgs) Handles btnSelectBrowse.Click

        ' =========================================================
        ' Description:
        '   Allows the user to set a file geodatabase for data loading.
        ' Parameters:
        '   None
        ' Return:
        '   None
        ' =========================================================

        Try
            ' Select the input geodatabases to load
            LoadMergeObj.GetInputDBs("SDELoad")

        Catch ex As Exception
            MessageBox.Show("Unable to Open Select Database Dialog Box: " & ex.Message, _
                            "System Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
        End Try

    End Sub

    Private Sub btnLoad_Click(sender As Object, e As EventArgs) Handles btnLoad.Click

        ' =========================================================
        ' Description:
        '   Loads the selected input datasets into the same-named
        '   existing feature classes and tables in SDE.
        ' Parameters:
        '   None
        ' Return:
        '   None
        ' =========================================================

        Dim sStartTime As String

        Try
            ' Controls are disabled before the checks run. Every Exit Sub below still passes
            ' through Finally, which restores the cursor and re-enables the controls.
            EnableControls(False)

            ' Check to see if there are any input geodatabases to work with
            If lstboxDataset.Items.Count = 0 Then
                MessageBox.Show("No Input Geodatabases Found - Please Add", _
                                "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' Check to make sure the SDE connection and schema owner are set
            ' =========================================================================================

            If tbxSDEConnection.Text = String.Empty OrElse tbxSchemaOwner.Text = String.Empty Then
                MessageBox.Show("Invalid SDE Connection Parameters - Please Revise", _
                                "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' =========================================================================================

            ' Loop through each of the inputs and load the data
            '===================================================

            sStartTime = DateTime.Now.ToString

            Me.Cursor = Cursors.WaitCursor

            ' Per the form's own label, rows go into existing same-named feature classes and
            ' tables with no duplicate checking.
            LoadMergeObj.StartSdeLoads()  ' load the data into SDE

            ' Start is the time the load began and the second value is the time it finished.
            lblInfo.Text = String.Format("All Done: {0}  ||  {1}", sStartTime, DateTime.Now)
            LoadMergeObj.ShowMessages()

            ' Leaving here still runs Finally, so a successful load also restores the cursor and
            ' controls.
            Exit Sub

        Catch ex As Exception
            ' Load errors are reported through LoadMergeObj rather than a message box here.
            LoadMergeObj.ShowErrMessages(ex.Message)
        Finally
            Me.Cursor = Cursors.Arrow
            EnableControls(True)
        End Try
    End Sub

    ''' <summary>
    ''' Any error from CloseForms is swallowed, so a failure there never stops the form from
    ''' closing.
    ''' </summary>
    Private Sub frmMerge_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' =========================================================
        ' Description:
        '   Closes any previously created forms
        ' Parameters:
        '   sender, e
        ' Return:
        '   None
        ' =========================================================

        Try
            LoadMergeObj.CloseForms()

        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        ' =========================================================
        ' Description:
        '   closes the form
        ' Parameters:
        '   sender, e
        ' Return:
        '   None
        ' =========================================================

        Me.Close()
    End Sub

    Private Sub lnkDataMerge_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkDataMerge.LinkClicked

        ' =========================================================
        ' Description:
        ' Opens the NHD Merge form
        ' Parameters:
        ' None
        ' Return:
        ' None
        ' =========================================================

        Try
            ' Hide, not Close, so FormClosing and CloseForms do not run and this form can be shown
            ' again.
            Me.Hide()

            ' Ensure the form is visible
            frmMerge.Show()

        Catch ex As Exception
            MessageBox.Show("Unable to Open NHD Merge Utility: " & ex.Message, _
                            "System Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Only the connection is cleared. The schema owner stays, and Load refuses to run until a
    ''' connection is chosen again.
    ''' </summary>
    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click

        ' =========================================================
        ' Description:
        '   Allows the user to clear the SDE connection
        ' Parameters:
        '   sender, e
        ' Return:
        '   None
        ' =========================================================

        Try

            ' Clear the text box
            tbxSDEConnection.Text = String.Empty

        Catch ex As Exception
            MessageBox.Show("Unable to Clear SDE Database Selection: " & ex.Message, _
                            "System Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
        End Try
    End Sub

    Private Sub btnRemoveSelected_Click(sender As Object, e As EventArgs) Handles btnRemoveSelected.Click

        ' =========================================================
        ' Description:
        '   Allows the user to remote a selected feature class
        '   from the list box
        ' Parameters:
        '   sender, e
        ' Return:
        '   None
        ' =========================================================

        Dim intX As Integer

        Try

            ' Loop thru and remove each of the selected items
            For intX = 0 To lstboxDataset.Items.Count - 1
                ' VB evaluates the For upper bound once, so this runs one pass per original item.
                ' With MultiSimple, SelectedIndex is the lowest selected index, and each pass
                ' removes it. Once nothing is left selected it is -1 and the pass does nothing.
                ' Example: 5 items with 2 selected gives 5 passes, 2 removals and 3 no-ops.
                If lstboxDataset.SelectedIndex <> -1 Then
                    lstboxDataset.Items.RemoveAt(lstboxDataset.SelectedIndex)
                End If
            Next

        Catch ex As Exception
            MessageBox.Show("Unable to Remove Selected Item: " & ex.Message, _
                            "System Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
        End Try
    End Sub

    Private Sub btnRemoveAll_Click(sender As Object, e As EventArgs) Handles btnRemoveAll.Click

        ' =========================================================
        ' Description:
        '   Allows the user to remove all items from the list box
        ' Parameters:
        '   sender, e
        ' Return:
        '   None
        ' =========================================================

        Try
            lstboxDataset.Items.Clear()

        Catch ex As Exception
            MessageBox.Show("Unable to Remove All Items: " & ex.Message, _
                            "System Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
        End Try

    End Sub

    Private Sub btnSdeConnBrowse_Click(sender As Object, e As EventArgs) Handles btnSdeConnBrowse.Click

        ' =========================================================
        ' Description:
        '   Allows the user to select the SDE connection
        '   parameters
        ' Parameters:
        '   sender, e
        ' Return:
        '   None
        ' =========================================================

        Try

            LoadMergeObj.GetSdeConnectionParams("SdeLoad")

        Catch ex As Exception
            MessageBox.Show("Unable to Open Select Template Dialog Box: " & ex.Message, _
                            "System Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
        End Try
    End Sub

    Private Sub frmSdeLoader_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Panel1 holds the dataset, connection and navigation groups. The Cancel button and lblInfo
    ''' sit outside it and are never disabled here.
    ''' </summary>
    Private Sub EnableControls(bEnable As Boolean)

        '' =========================================================
        '' Description:
        '' Disables or enables form level/user controls provided to user 
        '' Parameters:
        '' bEnable - boolean flag to enable disable controls
        '' Return:
        '' None
        '' =========================================================

        If bEnable Then
            Panel1.Enabled = True
            btnLoad.Enabled = True
        Else
            Panel1.Enabled = False
            btnLoad.Enabled = False
        End If
    End Sub
End Class
