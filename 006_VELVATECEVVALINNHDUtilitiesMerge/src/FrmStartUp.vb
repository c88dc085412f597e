' Start-up form that hides itself and shows the merge form when the merge radio button is checked,
' otherwise the loader form; Exit closes it.
Imports System.Windows.Forms

Public Class FrmStartUp

    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnOpen_Click(sender As Object, e As EventArgs) Handles btnOpen.Click
        Try
            Me.Hide()
            If Me.rbtnMerge.Checked Then
                frmMerge.Show()
            Else
                frmSdeLoader.Show()
            End If
        Catch ex As Exception
            MessageBox.Show("Unable to Open Application: " & ex.Message, "System Error",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' If showing either form throws, the error is reported and this form is shown again so
            ' a window stays visible.
            Me.Show()
        End Try
    End Sub
End Class
