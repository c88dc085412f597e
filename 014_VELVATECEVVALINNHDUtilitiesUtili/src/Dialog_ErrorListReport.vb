Imports log4net
Imports System.Reflection

Public Class Dialog_ErrorListReport
#Region "Member Variables"
    Private _iColumn_LastResizable As Integer
    Private _pDialogMode As ErrorMessageMode
    ''' <summary>
    ''' This is filled only in ErrorCollector mode, so double-clicking in ErrorList mode opens
    ''' nothing.
    ''' </summary>
    Private _pDict_Exceptions As Dictionary(Of Integer, ProjectException) 'Key: Row number
    ''' <summary>
    ''' Entries are created only when a cell overflows, so a row or column key may be absent.
    ''' </summary>
    Private _pDict_CellHeights As Dictionary(Of Integer, Dictionary(Of Integer, Integer)) 'Outer Key: Row number, Inner key: Column number
    Private _pErrorCollector As IErrorCollector
    Private _pList_ErrorMessage As List(Of ErrorMessage)
    Private _pWindow As Win32Window
    Private _sHelpPortalAddress As String

    Private _pLog As ILog

#End Region

    Public Enum ErrorMessageMode
        ErrorList
        ErrorCollector
    End Enum

    Public Sub New()
        InitializeComponent()
        Initialize()
    End Sub

    ''' <summary>
    ''' Shadows Form.Show. It builds and shows a separate instance, and this instance is used only
    ''' for its logger.
    ''' </summary>
    Public Shadows Function Show(owner As Win32Window, pErrorCollector As IErrorCollector, sHelpPortalAddress As String, _
                                 Optional sTitle As String = "Error Report") As System.Windows.Forms.DialogResult
        Dim oDialog As New Dialog_ErrorListReport
        Try
            'Set up the dialog parameters
            oDialog.Text = sTitle
            ' Reading Handle here creates the window handle. Because Window is already set,
            ' SetWindow keeps it unchanged on Load.
            oDialog.Window = New Win32Window(oDialog.Handle)
            oDialog.ErrorCollector = pErrorCollector
            oDialog.ErrorMessages = Nothing
            ' This entry point always uses collector mode, so ErrorMessages is cleared.
            oDialog.DialogMode = Dialog_ErrorListReport.ErrorMessageMode.ErrorCollector
            oDialog.HelpPortalAddress = sHelpPortalAddress

            'Show the dialog
            If owner IsNot Nothing Then
                Show = oDialog.ShowDialog(owner)
            Else
                Show = oDialog.ShowDialog()
            End If

            ' The instance is hidden and disposed after ShowDialog returns. The result is
            ' already captured.
            oDialog.Hide()
            oDialog.Dispose()
        Catch ex As Exception
            oDialog.Hide()
            ' Abort tells the caller that the dialog failed rather than being closed by the user.
            Show = DialogResult.Abort
            SessionHandler.ShowErrorDialogAndLog(owner, "Error: problem initializing the 'Error Messages' dialog", ex, _pLog)
        End Try
        Return Show
    End Function
#Region "Properties"

    Public Property DialogMode() As ErrorMessageMode
        Get
            Return _pDialogMode
        End Get
        Set(ByVal Value As ErrorMessageMode)
            _pDialogMode = Value
        End Set
    End Property
    Public Property ErrorCollector As IErrorCollector
        Get
            Return _pErrorCollector
        End Get
        Set(value As IErrorCollector)
            _pErrorCollector = value
        End Set
    End Property
    Public Property ErrorMessages As List(Of ErrorMessage)
        Get
            Return _pList_ErrorMessage
        End Get
        Set(ByVal Value As List(Of ErrorMessage))
            _pList_ErrorMessage = Value
        End Set
    End Property
    Public ReadOnly Property Exceptions() As Dictionary(Of Integer, ProjectException)
        Get
            Return _pDict_Exceptions
        End Get
    End Property
    Public Property HelpPortalAddress As String
        Get
            Return _sHelpPortalAddress
        End Get
        Set(value As String)
            _sHelpPortalAddress = value
        End Set
    End Property
    Private ReadOnly Property LastResizableColumn As Integer
        Get
            Return _iColumn_LastResizable
        End Get
    End Property
    Private ReadOnly Property CellHeights As Dictionary(Of Integer, Dictionary(Of Integer, Integer))
        Get
            Return _pDict_CellHeights
        End Get
    End Property
    Public Property Window As Win32Window
        Get
            Return _pWindow
        End Get
        Set(ByVal Value As Win32Window)
            _pWindow = Value
        End Set
    End Property
#End Region

#Region "Private Methods"
    '*****************************************************************************************
    'Load the details dialog
    '*****************************************************************************************
    Private Sub frmErrorMessage_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Set the window
        SetWindow(_pWindow)
        '
        _pDict_Exceptions = New Dictionary(Of Integer, ProjectException)
        ' Both dictionaries must exist before InitializeDisplay and before the first CellPainting,
        ' since both write to them.
        _pDict_CellHeights = New Dictionary(Of Integer, Dictionary(Of Integer, Integer))

        'Initialize the display
        InitializeDisplay()
    End Sub

    '*****************************************************************************************
    'Click the help button
    '*****************************************************************************************
    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
    End Sub

    '*****************************************************************************************
    'Click the OK button to close the form
    '*****************************************************************************************
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The list is cleared on OK, so ErrorMessages reads Nothing after closing this way.
        _pList_ErrorMessage = Nothing
        Me.Close()
    End Sub

    Private Sub dgvErrors_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles dgvErrors.CellPainting
        'If the text is larger than the width of the column, the maximum amount of text will be displayed, and the remaining characters in the string will be truncated.
        'This subroutine expands the cell so that the entire string is visible.

        'Repaint cells only if the text is larger than the width of the cell
        If e.Value IsNot Nothing AndAlso e.RowIndex >= 0 Then
            'Find the actual size of the cell string
            Dim pSize_Actual As SizeF = e.Graphics.MeasureString(e.Value.ToString(), dgvErrors.Font)

            'If the string length is less than the max cell width, don't do anything. If it is greater, go through the ritual of trying to resize the cell.
            If pSize_Actual.Width > Me.dgvErrors.Columns(e.ColumnIndex).Width Then
                Using backColorBrush As Brush = New SolidBrush(Me.dgvErrors.GridColor)
                    Using foreColorBrush As Brush = New SolidBrush(Me.dgvErrors.DefaultCellStyle.ForeColor)
                        Using fillBrush As Brush = New SolidBrush(e.CellStyle.BackColor)
                            Using foreColorBrushSelected As Brush = New SolidBrush(Me.dgvErrors.DefaultCellStyle.SelectionForeColor)
                                Using fillBrushSelected As Brush = New SolidBrush(Me.dgvErrors.DefaultCellStyle.SelectionBackColor)
                                    Dim rowFillBrush As Brush
                                    Dim textBrush As Brush

                                    ' The cell state is tested by the name of the Selected flag in
                                    ' its string form.
                                    If e.State.ToString.Contains("Selected") Then
                                        rowFillBrush = fillBrushSelected
                                        textBrush = foreColorBrushSelected
                                    Else
                                        rowFillBrush = fillBrush
                                        textBrush = foreColorBrush
                                    End If

                                    'Create a string format to let the string know to center itself
                                    'vertically within the cell
                                    Dim cellFormat As New StringFormat
                                    cellFormat.LineAlignment = StringAlignment.Center

                                    'Fill the entire cell area with the grid color, then
                                    'fill all but the bottom and right edge with the actual cell background color
                                    e.Graphics.FillRectangle(backColorBrush, e.CellBounds)
                                    ' The 1 px strip on the right and bottom is left in the grid
                                    ' colour as the cell border.
                                    e.Graphics.FillRectangle(rowFillBrush, e.CellBounds.X, e.CellBounds.Y, e.CellBounds.Width - 1, e.CellBounds.Height - 1)

                                    'Draw the string in the cell
                                    e.Graphics.DrawString(e.Value.ToString(), Me.dgvErrors.Font, textBrush, e.CellBounds, cellFormat)

                                    'Resize the height of the cell
                                    Dim iFitLines As Integer = CInt(Math.Ceiling(pSize_Actual.Width / Me.dgvErrors.Columns(e.ColumnIndex).Width))
                                    If Not Me.CellHeights.ContainsKey(e.RowIndex) Then Me.CellHeights.Add(e.RowIndex, New Dictionary(Of Integer, Integer))
                                    ' Height is one measured line times the number of lines. For
                                    ' example, text 700 px wide in a 350 px column gives 2 lines,
                                    ' so a 13 px line height is stored as 26.
                                    Me.CellHeights(e.RowIndex)(e.ColumnIndex) = CInt(pSize_Actual.Height * iFitLines)

                                    '
                                    Dim iHeight As Integer = 0
                                    ' Only columns 0 through LastResizableColumn count toward the
                                    ' row height. The row takes the tallest recorded height among
                                    ' them.
                                    For icol As Integer = 0 To Me.LastResizableColumn
                                        If Me.CellHeights(e.RowIndex).ContainsKey(icol) Then
                                            If iHeight < Me.CellHeights(e.RowIndex)(icol) Then
                                                iHeight = Me.CellHeights(e.RowIndex)(icol)
                                            End If
                                        End If
                                    Next icol
                                    ' Heights are recorded only for cells whose text overflowed. A
                                    ' row with no overflowing cell keeps its default height.
                                    Me.dgvErrors.Rows(e.RowIndex).Height = iHeight

                                    'Set handled to true so Windows knows not to draw the cell itself
                                    e.Handled = True
                                End Using
                            End Using
                        End Using
                    End Using
                End Using
            End If
        End If
    End Sub
    Private Sub dgvErrors_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Detaching on close stops the resize logic from running while the form is going away.
        RemoveHandler dgvErrors.Paint, AddressOf Me.dgvErrors_Paint
    End Sub
    Private Sub dgvErrors_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles dgvErrors.MouseDoubleClick
        'Open the details dialog form
        Dim pHitTestInfo As DataGridView.HitTestInfo
        Dim iRow As Integer

        'Run a hit test to find the selected row
        pHitTestInfo = dgvErrors.HitTest(e.Location.X, e.Location.Y)
        If Not pHitTestInfo Is Nothing Then
            ' Header or empty-area hits give a row index with no key, so they are ignored.
            iRow = pHitTestInfo.RowIndex
            'Show the details of the exception in this row
            If Me.Exceptions.ContainsKey(iRow) Then SessionHandler.ShowErrorDialog(New Win32Window(Me.Handle), " " + StringExtensions.TryTrim(Me.Exceptions(iRow).Title), Me.Exceptions(iRow), True)
        End If
    End Sub
    ''' <summary>
    ''' This handler is attached in InitializeDisplay, not by Handles. It fixes the form size to the
    ''' grid's content on every paint.
    ''' </summary>
    Private Sub dgvErrors_Paint(sender As Object, e As PaintEventArgs)
        Dim iNewDialogHeight As Integer
        Dim iNewDialogWidth As Integer
        Me.SuspendLayout()

        'Set the window height to just contain all rows in the datagridview
        iNewDialogHeight = Me.Height - dgvErrors.Height
        ' Non-grid height plus header, 2 extra pixels and the sum of row heights. For example, 104
        ' + 23 + 2 + 66 = 195.
        iNewDialogHeight = dgvErrors.ColumnHeadersHeight + 2 + iNewDialogHeight
        ' Height is capped at 600 below, but width has no cap.
        iNewDialogHeight = iNewDialogHeight + _
                           (From pRow As DataGridViewRow In dgvErrors.Rows.Cast(Of DataGridViewRow)() Select pRow.Height).Sum()

        'Set the window width to just contain all columns in the datagridview
        If iNewDialogHeight > 600 Then iNewDialogHeight = 600
        iNewDialogWidth = Me.Width - dgvErrors.Width
        iNewDialogWidth = 2 + iNewDialogWidth
        iNewDialogWidth = iNewDialogWidth + _
                          (From pColumn As DataGridViewColumn In dgvErrors.Columns.Cast(Of DataGridViewColumn)() Select pColumn.Width).Sum()
        ' Minimum and maximum are set equal, so the user cannot resize the form.
        Me.MinimumSize = New Size(iNewDialogWidth, iNewDialogHeight)
        Me.MaximumSize = New Size(iNewDialogWidth, iNewDialogHeight)

        'End SuspendLayout and refresh the form display
        Me.ResumeLayout()
    End Sub

    '*****************************************************************************************
    'Add a DataGridViewColumn to the dgvErrors DataGridView
    '*****************************************************************************************
    Private Sub AddDataGridViewColumn(ByVal pColumn As DataGridViewColumn, ByVal sHeader As String, ByVal sColumnName As String)
        pColumn.HeaderText = sHeader            'Give the column a header
        pColumn.Name = sColumnName              'Column name for internal coding
        ' These names must match the DataTable columns at 403-405 so the grid binds to these
        ' columns.
        pColumn.DataPropertyName = sColumnName  'Column name for reading/writing to the Datatable
        pColumn.Visible = True                  'Make the column visible
        ' Sorting is disabled so row indexes stay aligned with the keys of Exceptions.
        pColumn.SortMode = DataGridViewColumnSortMode.NotSortable 'Set the columns to be not sortable
        pColumn.ReadOnly = True                 'Set the columns to be read-only
        dgvErrors.Columns.Add(pColumn)
    End Sub

    '*****************************************************************************************
    'Initialize the form
    '*****************************************************************************************
    Private Sub Initialize()
        '
        _pLog = SessionHandler.GetLogger(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType, log4net.Core.Level.All, "")
        _pList_ErrorMessage = Nothing
        _pErrorCollector = Nothing
        _pDialogMode = ErrorMessageMode.ErrorCollector
        _pWindow = Nothing
    End Sub

    '*****************************************************************************************
    'Initialize the dgvErrors DataGridView
    '*****************************************************************************************
    Private Sub InitializeDisplay()
        Try
            '
            Try
                ' Removing first keeps the Paint handler subscribed only once if this runs again.
                RemoveHandler dgvErrors.Paint, AddressOf Me.dgvErrors_Paint
            Catch
            Finally
                AddHandler dgvErrors.Paint, AddressOf Me.dgvErrors_Paint
            End Try

            'Create a new datatable populated with errors
            Dim pTable_Errors As New DataTable
            pTable_Errors.Columns.Add("col_Title")
            pTable_Errors.Columns.Add("col_Desc")
            pTable_Errors.Columns.Add("col_LogLevel")

            'Set up the output data object
            Select Case Me.DialogMode
                Case ErrorMessageMode.ErrorList
                    Dim messageLogLevel As LogLevel

                    ' In ErrorList mode ErrorMessages must be set. If it is Nothing, the outer
                    ' Catch reports the failure.
                    For Each message As ErrorMessage In Me.ErrorMessages
                        Select Case message.Severity
                            Case ErrorMessage.eusgs_ErrorSeverity.ApplicationWarning
                                messageLogLevel = LogLevel.Warning
                            Case ErrorMessage.eusgs_ErrorSeverity.ApplicationError
                                messageLogLevel = LogLevel.Error
                            Case ErrorMessage.eusgs_ErrorSeverity.ApplicationException
                                messageLogLevel = LogLevel.Fatal
                        End Select
                        ' The error description fills the Title column and the exception string
                        ' fills the Description column.
                        pTable_Errors.Rows.Add(New Object() {message.ErrorDescription, message.ErrorExceptionString, messageLogLevel.ToString()})
                    Next

                Case ErrorMessageMode.ErrorCollector
                    Dim i As Integer = 0

                    ' The counter equals the grid row index only because rows are added in this
                    ' order and the columns are not sortable.
                    For Each pException As ProjectException In Me.ErrorCollector.AllExceptions
                        pTable_Errors.Rows.Add(New Object() {pException.Title, pException.Description, pException.LogLevel.ToString()})
                        Me.Exceptions.Add(i, pException)
                        i += 1
                    Next
            End Select

            'Create the columns
            Dim pColumn_Title As New DataGridViewTextBoxColumn
            ' Widths are 80 + 350 + 80 = 510. The dialog width is this sum plus 2 plus the
            ' non-grid width.
            pColumn_Title.Width = 80
            pColumn_Title.Resizable = DataGridViewTriState.True
            AddDataGridViewColumn(pColumn_Title, "Title", "col_Title")

            Dim pColumn_Description As New DataGridViewTextBoxColumn
            pColumn_Description.Width = 350
            pColumn_Description.Resizable = DataGridViewTriState.True
            AddDataGridViewColumn(pColumn_Description, "Description", "col_Desc")

            Dim pColumn_LogLevel As New DataGridViewTextBoxColumn
            pColumn_LogLevel.Width = 80
            AddDataGridViewColumn(pColumn_LogLevel, "Log Level", "col_LogLevel")

            ' Index 1 is Description, so the Log Level column never affects row height.
            _iColumn_LastResizable = 1

            'Add the datatable to the datasource
            Dim pSource As New BindingSource
            pSource.DataSource = pTable_Errors
            ' The columns are added before binding so the grid uses them for the matching table
            ' columns.
            dgvErrors.DataSource = pSource

            dgvErrors.Refresh()
        Catch ex As Exception
            SessionHandler.ShowErrorDialogAndLog(Me.Window, "Error: unable to populate form to display multiple errors.", ex, _pLog)
        End Try
    End Sub

    '*****************************************************************************************
    'Set the win32 window from which this dialog was launched
    '*****************************************************************************************
    Private Sub SetWindow(ByVal pWindow As Win32Window)
        ' When no window was supplied, the dialog uses its own handle as the owner for later error
        ' dialogs.
        If pWindow Is Nothing Then
            _pWindow = New Win32Window(Me.Handle)
        Else
            _pWindow = pWindow
        End If
    End Sub
#End Region
End Class
