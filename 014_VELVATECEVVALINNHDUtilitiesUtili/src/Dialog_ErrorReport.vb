' Shows an error in a modal dialog with a short message and a panel of stack-trace details that
' can be opened and closed. Show builds a fresh instance, copies the title, message and exception
' into its properties, shows it, and then disposes it. The Load handler copies those properties
' into the controls, so they must be set before the dialog is shown. Load also collapses the
' details row and fixes the form at a compact size wide enough for the title. The details button
' switches between that compact size and a resizable expanded size.
Imports System.Windows.Forms
Imports System.Windows.Forms.DialogResult

Public Class Dialog_ErrorReport

    ''' <summary>
    ''' Compact size used while the details are hidden. Load takes it from the designer size minus
    ''' 130 in height and may widen it to fit the title.
    ''' </summary>
    Private _pSize_Minimized As Size
    Private _pSize_MaxMin As Size
    ''' <summary>
    ''' Size limits and starting size used while the details are shown. MaxMin gets the same
    ''' widening as the compact size.
    ''' </summary>
    Private _pSize_MaxMax As Size
    Private _pSize_MaxDefault As Size
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Initialize()
    End Sub
    'tags: INTERNAL, dialog, message, ?worker, ?edit
    Public Function Show(ByVal owner As IWin32Window, _
                         ByVal sTitle As String, _
                         ByVal ex As Exception) As DialogResult
        ' Works on a new instance rather than on Me. The result is OK when the user presses OK,
        ' and Abort if building or showing the dialog throws.
        Dim eaResult As DialogResult
        Dim pDialog As New Dialog_ErrorReport

        Try
            pDialog.Window = New Win32Window(pDialog.Handle)

            ' Load dialog with error information and show
            pDialog.Title = " " & sTitle.TryTrim
            ' For a ProjectException the message reads "Title: Description". If ex is Nothing,
            ' Message keeps the empty text set by Initialize.
            If Not ex Is Nothing AndAlso TypeOf ex Is ProjectException Then
                pDialog.Message = CType(ex, ProjectException).Title & ": " & CType(ex, ProjectException).Description
            ElseIf Not ex Is Nothing Then
                pDialog.Message = ex.Message
            End If
            pDialog.Exception = ex
            If Not owner Is Nothing Then
                eaResult = pDialog.ShowDialog(owner)
            Else
                eaResult = pDialog.ShowDialog()
            End If
            pDialog.Hide()

        Catch exError As Exception
            ' Any failure while loading or showing the dialog falls back to a plain message box.
            ' Finally disposes the instance on both paths.
            pDialog.Hide()
            If Not owner Is Nothing Then
                System.Windows.Forms.MessageBox.Show(owner, _
                              exError.Message, _
                              "Error: problem initializing the '" & "Detailed Error" & "' dialog", _
                              MessageBoxButtons.OK, _
                              MessageBoxIcon.Error, _
                              MessageBoxDefaultButton.Button1)
            Else
                System.Windows.Forms.MessageBox.Show(exError.Message, _
                              "Error: problem initializing the '" & "Detailed Error" & "' dialog", _
                              MessageBoxButtons.OK, _
                              MessageBoxIcon.Error, _
                              MessageBoxDefaultButton.Button1)
            End If
            eaResult = Windows.Forms.DialogResult.Abort
        Finally
            pDialog.Dispose()
        End Try

        Return eaResult
    End Function
    Public Property Message As String
    Public Property Title As String
    Public Property Exception As Exception
    Public Property Window As IWin32Window

    'private subs/function
    Private Sub ErrorDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Show normally sets Window. This covers an instance that is shown directly.
        If Me.Window Is Nothing Then
            Me.Window = New Win32Window(Me.Handle)
        End If
        Me.Text = Me.Title
        Me.lblErrorMessage.Text = Me.Message
        Me.txtDetails.Text = SessionHandler.LogStackTrace(Exception, True)
        ' Initialize the max size and min size variables
        Me._pSize_MaxMax = New Size(New Point(1000, 1000))
        Me._pSize_Minimized = New Size(Me.Size.Width, Me.Size.Height - 130)
        Me._pSize_MaxMin = New Size(472, 156)
        Me._pSize_MaxDefault = New Size(472, 271)
        ' Remove the detail height row from the TableLayoutPanel
        For Each pRowStyle_Remove As RowStyle In Me.tlpErrorReport.RowStyles.Cast(Of RowStyle).Where(Function(pRowStyle_Test) Math.Abs(pRowStyle_Test.Height - 140.0F) < Single.Epsilon)
            pRowStyle_Remove.Height = 0
            Exit For
        Next
        ' Update screen
        Me.txtDetails.Refresh()
        ' Size the form the minimum required but make sure we can see the text on the title bar
        Dim pGraphics As Graphics = Graphics.FromHwnd(Me.Handle)

        Dim pFont As System.Drawing.Font = New System.Drawing.Font(Me.Font, System.Drawing.FontStyle.Bold)
        Dim eaSize As System.Drawing.SizeF = pGraphics.MeasureString(Me.Title, pFont)
        pFont.Dispose()
        pGraphics.Dispose()
        ' Half as many points as characters needed to show an icon
        Dim eaPoints As Integer = CType(eaSize.Width + (Me.Title.Length \ 2) + 50, Integer)

        ' Increase minimum size if necessar
        If Me._pSize_Minimized.Width < eaPoints Then
            Me._pSize_Minimized = New Size(eaPoints, Me._pSize_Minimized.Height)
            Me._pSize_MaxMin = New Size(eaPoints, Me._pSize_MaxMin.Height)
        End If
        ' Set min and max size
        Me.MinimumSize = Me._pSize_Minimized
        ' With minimum and maximum equal, the user cannot resize the compact form.
        Me.MaximumSize = Me._pSize_Minimized
        Me.Size = Me._pSize_Minimized
    End Sub
    Private Sub btnDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDetails.Click
        ToggleDetails()
    End Sub
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' This is the value Show returns after a normal close.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub Initialize()
        ' Resets the properties so Load finds empty text and no exception unless Show fills them.
        Me.Message = ""
        Me.Title = ""
        Me.Exception = Nothing
        Me.Window = Nothing
    End Sub
    Private Sub ToggleDetails()
        ' The state is read from the button caption. Any caption other than exactly this one
        ' counts as expanded, so a click collapses the details.
        If btnDetails.Text = "Show &Details >>" Then
            btnDetails.Text = "Hide &Details >>"

            ' Add the detail height row from the TableLayoutPanel
            For Each pRowStyle_Add As RowStyle In Me.tlpErrorReport.RowStyles.Cast(Of RowStyle).Where(Function(pRowStyle_Test) Math.Abs(pRowStyle_Test.Height - 0.0F) < Single.Epsilon)
                ' Reopens the first zero-height row, which is the row that Load or the last
                ' collapse closed.
                pRowStyle_Add.Height = 140
                Exit For
            Next
            ' Update screen
            Me.txtDetails.Refresh()

            ' Show the details
            Me.MinimumSize = Me._pSize_MaxMin
            Me.MaximumSize = Me._pSize_MaxMax
            ' The expanded form starts at 472 by 271 and can be resized between MaxMin and 1000 by
            ' 1000.
            Me.Size = Me._pSize_MaxDefault
            Me.SizeGripStyle = SizeGripStyle.Show
        Else
            btnDetails.Text = "Show &Details >>"

            ' Remove the detail height row from the TableLayoutPanel
            For Each pRowStyle_Remove As RowStyle In Me.tlpErrorReport.RowStyles.Cast(Of RowStyle).Where(Function(pRowStyle_Test) Math.Abs(pRowStyle_Test.Height - 140.0F) < Single.Epsilon)
                pRowStyle_Remove.Height = 0
                Exit For
            Next
            ' Update screen
            Me.txtDetails.Refresh()

            ' Hide the details
            Me.MinimumSize = Me._pSize_Minimized
            Me.MaximumSize = Me._pSize_Minimized
            Me.Size = Me._pSize_Minimized
            Me.SizeGripStyle = SizeGripStyle.Hide
        End If
    End Sub


End Class
