''' <summary>
''' frmAOISelector - used to determine user choice for area of interest.
'''
''' </summary>
''' <remarks></remarks>
Public Class frmAOISelector
    ''' <summary>
    ''' Starts as None (zero) until a button sets it.
    ''' </summary>
    Private _choice As MISC.Enums.enhd_WbdAoi
    ''' <summary>
    ''' Blocks until the form closes, then returns the stored choice. Cancel returns None.
    ''' </summary>
    Public Function GetAllocatorChoice() As MISC.Enums.enhd_WbdAoi
        Me.ShowDialog()
        Return _choice
    End Function

    ''' <summary>
    ''' btnOK_Click- sets the _choice based on user input.
    ''' The value is exposed via the public GetAllocatorChoice().
    ''' Once the value is acquired the form closes and the UpdateFLows
    ''' process continues.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>Windows event auto-generated.</remarks>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles btnOK.Click
        ' HU4, HU6 and HU8 are mapped. Any other state warns, clears the radios and leaves _choice
        ' unchanged before closing.
        If rdoHU4.Checked Then
            _choice = MISC.Enums.enhd_WbdAoi.HU4
        ElseIf rdoHU6.Checked Then
            _choice = MISC.Enums.enhd_WbdAoi.HU6
        ElseIf rdoHU8.Checked Then
            _choice = MISC.Enums.enhd_WbdAoi.HU8
        Else
            MessageBox.Show("Choose as Reach code source.", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            rdoHU4.Checked = False
            rdoHU6.Checked = False
            rdoHU8.Checked = False
            btnOK.Enabled = True
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Clears every radio each time the form is shown, so no earlier choice appears selected.
    ''' </summary>
    Private Sub frmAOISelector_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        rdoHU4.Checked = False
        rdoHU6.Checked = False
        rdoHU8.Checked = False
        btnOK.Enabled = True
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        _choice = MISC.Enums.enhd_WbdAoi.None
        Me.Close()
    End Sub
End Class
