''' <summary>
''' Lets the user pick one hydrologic unit string from a supplied list in a modal dialog. Show is
''' called on one instance, builds a second instance, gives it the list and shows it modally. Only
''' on OK does it copy that instance's SelectedHu back to the caller. On load each string is wrapped
''' in BindMe so the combo box can bind to its Hu property, and OK stays disabled until an entry
''' with a non-empty Hu is selected.
''' </summary>
Public Class Dialog_SelectHU
    Private Class BindMe
        Public Sub New(ByVal sHu As String)
            _Hu = sHu
        End Sub
        Public ReadOnly Property Hu() As String
    End Class
#Region "Private Properties"
    Private Property HuBindList() As List(Of BindMe)
#End Region

#Region "Public Properties"
    Public Property HuList() As List(Of String)
    Public Property SelectedHu() As String
#End Region

    Public Function Show(ByVal owner As System.Windows.Forms.IWin32Window,
                         ByVal pList_Hu As List(Of String)) As DialogResult
        Dim oReturn As DialogResult = Nothing
        Dim theDialog As New Dialog_SelectHU
        Try
            theDialog.Window = New Utilities.Win32Window(theDialog.Handle)
            theDialog.HuList = pList_Hu
            If owner IsNot Nothing Then
                oReturn = theDialog.ShowDialog(owner)
            Else
                oReturn = theDialog.ShowDialog()
            End If
            ' On Cancel or close, the caller's SelectedHu keeps the value it had before.
            If oReturn = DialogResult.OK Then
                Me.SelectedHu = theDialog.SelectedHu
            End If
            theDialog.Hide()
        Catch ex As Exception
            theDialog.Hide()
            oReturn = DialogResult.Abort
            Throw New ApplicationException("error launching 'Select Hydrological Unit (HU)' dialog...", ex)
        Finally
            ' Runs on every path, including after the rethrow, so the inner dialog is always
            ' released.
            theDialog.Dispose()
        End Try
        Return oReturn
    End Function

    Private Sub Dialog_SelectHU_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' HuList must already be set when the form loads, as Show does before showing it.
        Me.HuBindList = Me.HuList.Select(Function(x) New BindMe(x)).ToList
        cboSelectedHu.DataSource = Me.HuBindList
        cboSelectedHu.DisplayMember = "Hu"
        cboSelectedHu.ValueMember = "Hu"
        ' Clearing the selection and calling the handler directly makes the dialog open with
        ' nothing chosen and OK disabled.
        cboSelectedHu.SelectedItem = Nothing
        cboSelectedHu_SelectedIndexChanged(sender, e)
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        ' OK is enabled only while a BindMe with a non-empty Hu is selected, so the cast yields an
        ' item here.
        Me.SelectedHu = TryCast(cboSelectedHu.SelectedItem, BindMe).Hu
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub cboSelectedHu_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboSelectedHu.SelectedIndexChanged
        Dim oBind As BindMe = TryCast(cboSelectedHu.SelectedItem, BindMe)
        btnOk.Enabled = (oBind IsNot Nothing AndAlso Not String.IsNullOrEmpty(oBind.Hu))
    End Sub
End Class
