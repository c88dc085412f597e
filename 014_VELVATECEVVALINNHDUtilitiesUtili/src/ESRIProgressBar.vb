''' <summary>
''' Process-wide progress dialog. The fields below hold its title, message, range, value and
''' status, so the state survives Hide, which releases the ArcObjects dialog, and carries over
''' to the next Show, which builds a new one.
''' </summary>
Public NotInheritable Class ESRIProgressBar

#Region " Singleton "

    Private NotInheritable Class SingletonCreator
        Private Shared _pInstance As ESRIProgressBar
        Private Shared ReadOnly _pSyncLock As New Object

        Private Sub New()
        End Sub

        Public Shared ReadOnly Property CreatorInstance() As ESRIProgressBar
            Get
                ' The lock makes sure only one instance is ever created, even if two threads
                ' ask for Instance on first use at the same time.
                SyncLock (_pSyncLock)
                    If _pInstance Is Nothing Then
                        _pInstance = New ESRIProgressBar
                    End If
                    Return _pInstance
                End SyncLock
            End Get
        End Property
    End Class

    Public Shared ReadOnly Property Instance() As ESRIProgressBar
        Get
            Return SingletonCreator.CreatorInstance
        End Get
    End Property

#End Region

    Private Sub New()
        _sTitle = ""
        _sMessage = ""
        _sStatus = ""
        _bShowCancel = False
        _bCanceled = False
    End Sub

    ''' <summary>
    ''' Only Continue sets this to True, so Canceled goes stale until Continue is called again.
    ''' Initialize and ResetCancel clear it.
    ''' </summary>
    Private _bCanceled As Boolean
    Private _bShowCancel As Boolean
    Private _bVisible As Boolean
    ''' <summary>
    ''' Holds the unrounded position so fractional Double increments add up. For example, 0.4
    ''' added three times gives 1.2, which shows as position 1 where rounding each step would
    ''' stay at 0.
    ''' </summary>
    Private _dValue As Double
    Private _iMin As Integer
    Private _iMax As Integer
    Private _pCancelTracker As ESRI.ArcGIS.esriSystem.ITrackCancel
    Private _pProgressDialog2 As ESRI.ArcGIS.Framework.IProgressDialog2
    Private _pStepProgressor As ESRI.ArcGIS.esriSystem.IStepProgressor
    Private _sMessage As String
    Private _sStatus As String
    Private _sTitle As String

    ''' <summary>Returns the max value.</summary>
    ''' <value> Zero (0) if execution is before the property is initialized with the
    ''' <see cref="Initialize">.Initialize method</see>method.</value>
    Public ReadOnly Property MaxValue() As Integer
        Get
            If _pStepProgressor IsNot Nothing Then
                Return _pStepProgressor.MaxRange
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>Returns the min value.</summary>
    ''' <value> Zero (0) if execution is before the property is initialized with the
    ''' <see cref="Initialize">.Initialize method</see>method.</value>
    Public ReadOnly Property MinValue() As Integer
        Get
            If _pStepProgressor IsNot Nothing Then
                Return _pStepProgressor.MinRange
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>This property is to get or set the current Value for the ESRI.ArcGIS.esriSystem.IStepProgressor.</summary>
    ''' <value> New value for the current ESRIProgressBar value.</value>
    ''' <returns> Returns the current value. The value is zero (0) if execution is before the property is
    ''' initialized with the <see cref="Initialize">.Initialize method</see>method.</returns>
    Public Property Value() As Integer
        Get
            If _pStepProgressor IsNot Nothing Then
                Return _pStepProgressor.Position
            Else
                Return 0
            End If
        End Get
        Set(ByVal Value As Integer)
            ' Sets the position directly with no clamping to MinRange or MaxRange. Before
            ' Initialize and Show this does nothing.
            If _pStepProgressor IsNot Nothing Then
                SyncLock (Me)
                    _pStepProgressor.Position = Value
                    _dValue = Convert.ToDouble(Value)
                End SyncLock
            End If
        End Set
    End Property

    ''' <summary>This property sets or returns the message to be displayed by the maximum one line
    ''' progress dialog form.</summary>
    ''' <value>New value.</value>
    ''' <returns>Returns the current value. The value is an empty string if execution is before property 
    ''' is initialized with the <see cref="Initialize">Initialize method</see>method.</returns>
    ''' <remarks>If used in conjunction with Value statements, Message should always be set first.</remarks>
    Public Property Message() As String
        Get
            If _pProgressDialog2 IsNot Nothing Then
                Return _pProgressDialog2.Description
            Else
                Return ""
            End If
        End Get
        Set(ByVal Value As String)
            If _pProgressDialog2 IsNot Nothing Then
                _pProgressDialog2.Description = Value
            End If
        End Set
    End Property

    ''' <summary>This property sets or returns the status message displayed in the status bar.</summary>
    ''' <value>New value.</value>
    ''' <returns>Returns the current value. The value is an empty string if Status property is
    ''' called when ESRIProgressBar.Initialize has not yet been called.</returns>
    Public Property Status() As String
        Get
            If _pStepProgressor IsNot Nothing Then
                Return _pStepProgressor.Message
            Else
                Return ""
            End If
        End Get
        Set(ByVal Value As String)
            If _pStepProgressor IsNot Nothing Then
                SyncLock (Me)
                    _pStepProgressor.Message = Value
                    ' This will get the progress thread to re-draw the message. It is not invalidating the current position
                    _pStepProgressor.Position = _pStepProgressor.Position
                End SyncLock
            End If
        End Set
    End Property

    ''' <summary>
    ''' <para>This property is called when user wants to test the visibility state.</para> 
    ''' </summary>
    ''' <returns>False is returned if the progress dialog is not visible.</returns>
    Public ReadOnly Property Visible() As Boolean
        Get
            Return _bVisible
        End Get
    End Property

    ''' <summary>Returns a flag for the condition where the progress dialog has been canceled by the user.</summary>
    ''' <returns>The Canceled property is used to verify the condition where the progress dialog 
    ''' has been canceled by the user.</returns>
    ''' <remarks>The Canceled property returns True if the user has pressed ESC or clicked the 
    ''' Cancel button of the progress dialog.</remarks>
    Public ReadOnly Property Canceled() As Boolean
        Get
            Return _bCanceled
        End Get
    End Property

    ''' <summary>This property sets or returns the title used on the maximum one line progress dialog form.</summary>
    ''' <value> Set this when the ESRIProgressBar form is not shown, otherwise the display is not updated.</value>
    ''' <returns>The current value. The value is an empty string if execution is before the property is
    ''' initialized with the <see cref="Initialize">Initialize method</see>method.</returns>
    Public Property Title() As String
        Get
            Return _sTitle
        End Get
        Set(ByVal Value As String)
            ' This value only reaches the dialog through RestoreState. While the dialog is
            ' shown, Hide overwrites it with the dialog's current title.
            _sTitle = Value
        End Set
    End Property


    ''' <summary>Checks the cancel tracker and updates the <see cref="Canceled">Canceled</see> property.</summary>
    ''' <returns>False if the user has canceled the progress dialog; otherwise True.</returns>
    Public Function [Continue]() As Boolean
        ' With no dialog this always returns True, so a loop that checks it keeps running
        ' while the bar is hidden.
        If _pCancelTracker IsNot Nothing Then
            _bCanceled = Not _pCancelTracker.Continue()
            ' The progress bar can lose the value when the cancel is clicked, so setting
            ' the value again at least gets the progress bar back in the correct place.
            _pStepProgressor.Position = Convert.ToInt32(_dValue)
            Return Not _bCanceled
        End If
        Return True
    End Function

    ''' <summary>This method clears the ESRIProgressBar from the display.</summary>
    ''' <remarks>The progress bar value (ESRIProgressBar 'Value' property) and the status message (Status property) 
    ''' are maintained in their current setting to be used the next time the progress
    ''' bar is displayed. The ESRIProgressBar state is saved in the <see cref="StoreState">StoreState()</see> 
    ''' method and is restored in the next "Show()"</remarks>
    Public Sub Hide()
        If Not _pProgressDialog2 Is Nothing Then
            _bVisible = False
            ' The state must be read back before the references are dropped, or the next Show
            ' would start from the old Initialize values.
            StoreState()
            ' Errors from HideDialog are ignored so the references below are still cleared.
            ' Show then always builds a fresh dialog.
            Try
                _pProgressDialog2.HideDialog()
            Catch ex As Exception
            End Try
            _pProgressDialog2 = Nothing
            _pStepProgressor = Nothing
            _pCancelTracker = Nothing
            Cursor.Current = Cursors.Default
            Application.DoEvents()
        End If
    End Sub

    ''' <summary>Overload with no arguments increments the ESRIProgressBar one step.</summary>
    ''' <remarks>When value equals max progress the Value remains. </remarks>
    Public Overloads Sub Increment(Optional ByVal sStatus As String = "", Optional ByVal bDoEvents As Boolean = True)
        If _pStepProgressor IsNot Nothing Then
            ' Moves by StepValue, which RestoreState sets to 1. Step is expected to stop at
            ' MaxRange.
            _pStepProgressor.Step()
            _dValue = Convert.ToDouble(_pStepProgressor.Position)
            If sStatus <> "" Then
                _pStepProgressor.Message = sStatus
            End If
        End If

        ' The wait cursor and DoEvents run even when no dialog exists.
        Cursor.Current = Cursors.WaitCursor
        If bDoEvents Then Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Increments the ESRIProgressBar by iSteps. <see cref="Value">Value</see> property plus iSteps cannot exceed <see cref="MaxValue">Max</see> property.
    ''' If iSteps is greater than zero, calls the <see cref="IncrementTo">IncrementTo(iPosition, sStatus)</see> method.
    ''' </summary>
    ''' <param name="sStatus">status text to be displayed.</param>
    ''' <param name="iSteps">The value for which to increment.</param>
    Public Overloads Sub Increment(ByVal iSteps As Integer, Optional ByVal sStatus As String = "", Optional ByVal bDoEvents As Boolean = True)
        If _pStepProgressor IsNot Nothing AndAlso iSteps > 0 Then
            ' _dValue + iSteps is a Double, so this calls the Double overload and keeps any
            ' fractional part already built up. Zero or negative steps never move the bar.
            IncrementTo((_dValue + iSteps), sStatus, bDoEvents)
        Else
            Cursor.Current = Cursors.WaitCursor
            If bDoEvents Then Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' Increments the ESRIProgressBar by dIncrement. <see cref="Value">Value</see> property plus dIncrement cannot exceed <see cref="MaxValue">Max</see> property.
    ''' If dIncrement is greater than zero, calls the <see cref="IncrementTo">IncrementTo(iPosition, sStatus)</see> method.
    ''' </summary>
    ''' <param name="sStatus">status text to be displayed.</param>
    ''' <param name="dIncrement">The value for which to increment.</param>
    Public Overloads Sub Increment(ByVal dIncrement As Double, Optional ByVal sStatus As String = "", Optional ByVal bDoEvents As Boolean = True)
        If _pStepProgressor IsNot Nothing AndAlso dIncrement > 0.0 Then
            IncrementTo(_dValue + dIncrement, sStatus, bDoEvents)
        Else
            Cursor.Current = Cursors.WaitCursor
            If bDoEvents Then Application.DoEvents()
        End If
    End Sub

    ''' <summary>The progress bar can be incremented directly to a position and optional status message. This provides a more efficient way to increment the bar than calling Increment in a loop.</summary>
    ''' <param name="iPosition">The position to move the progress bar to.</param>
    ''' <param name="sStatus">a status message which always appears directly under the progress bar.</param>
    ''' <remarks>You must call the Initialize member before the first call to this member.</remarks>
    Public Overloads Sub IncrementTo(ByVal iPosition As Integer, Optional ByVal sStatus As String = "", Optional ByVal bDoEvents As Boolean = True)
        If _pStepProgressor IsNot Nothing Then
            IncrementToWork(iPosition, sStatus)
            'set the double value to be the same as the position
            _dValue = Convert.ToDouble(_pStepProgressor.Position)
        End If
        Cursor.Current = Cursors.WaitCursor
        If bDoEvents Then Application.DoEvents()
    End Sub

    ''' <summary>The progress bar can be incremented directly to a position and optional status message. This provides a more efficient way to increment the bar than calling Increment in a loop.</summary>
    ''' <param name="dPosition">The position to move the progress bar to.</param>
    ''' <param name="sStatus">status text to be displayed.</param>
    Public Overloads Sub IncrementTo(ByVal dPosition As Double, Optional ByVal sStatus As String = "", Optional ByVal bDoEvents As Boolean = True)
        If _pStepProgressor IsNot Nothing Then
            ' Convert.ToInt32 rounds halves to the even number, so 2.5 shows as 2 and 3.5 as
            ' 4.
            Dim iPosition As Integer = Convert.ToInt32(dPosition)
            IncrementToWork(iPosition, sStatus)
            ' Stores the requested value, not the clamped one. With MaxRange 10 and dPosition
            ' 12, the bar shows 10 and _dValue is 12.
            _dValue = dPosition
        End If
        Cursor.Current = Cursors.WaitCursor
        If bDoEvents Then Application.DoEvents()
    End Sub

    ''' <summary>Moves the progress bar to a position and sets an optional status message.</summary>
    ''' <param name="iPosition">A value between the minimum and maximum values for the ESRIProgressBar. If a value 
    ''' passed in is smaller than the minimum, the ESRIProgressBar minimum is used for its value. 
    ''' If a value past in is larger than the maximum, the ESRIProgressBar maximum is used for its value. 
    ''' See <see cref="MinValue">Minimum</see> and <see cref="MaxValue">Maximum</see> properties.</param>
    ''' <param name="sStatus">Status message to be displayed.</param>
    ''' <remarks>
    ''' IncrementToWork does the incremental moves from the current value to the new value. Since the incremental moves happen on the
    ''' IStepProgressor, you need to manually set the value to the same value as the IStepProgressor.
    ''' The displayed message is then set.
    ''' </remarks>
    Private Sub IncrementToWork(ByVal iPosition As Integer, Optional ByVal sStatus As String = "")
        ' Clamping first means the stepping loop below has a reachable target.
        If iPosition > _pStepProgressor.MaxRange Then
            iPosition = _pStepProgressor.MaxRange
        End If
        If iPosition < _pStepProgressor.MinRange Then
            iPosition = _pStepProgressor.MinRange
        End If

        If iPosition > _pStepProgressor.Position Then
            ' The MaxRange check also ends the loop if stepping cannot reach iPosition. With
            ' StepValue 1, moving from 3 to 7 takes four Step calls.
            Do While _pStepProgressor.Position < iPosition AndAlso _pStepProgressor.Position < _pStepProgressor.MaxRange
                _pStepProgressor.Step()
            Loop
        Else
            ' Moving backward, or staying put, sets the position in one assignment instead of
            ' stepping.
            SyncLock (Me)
                _pStepProgressor.Position = iPosition
            End SyncLock
        End If

        'if status message is included, set it
        If sStatus <> "" Then
            _pStepProgressor.Message = sStatus
        End If

    End Sub

    ''' <summary>This method sets up the progress bar to be used. You cannot use any put or get methods without calling
    ''' this function first.</summary>
    ''' <param name="sTitle">The title displayed in the definition box.</param>
    ''' <param name="sMessage">The string message is displayed under the title.</param>
    ''' <param name="iMin">Progress bar minimum value.</param>
    ''' <param name="iMax">Progress bar maximum value.</param>
    ''' <param name="bPercent">Not used in current implementation.</param>
    ''' <param name="bShowCancel">True = if cancel button is to be shown on the dialog.</param>
    ''' <remarks>Initialize only sets class variables. The actual initialization happens in Show().
    ''' If the dialog already exists, its state is restored from the new values.
    ''' </remarks>
    Public Sub Initialize(ByVal sTitle As String, ByVal sMessage As String, ByVal iMin As Integer, ByVal iMax As Integer, ByVal bPercent As Boolean, ByVal bShowCancel As Boolean)

        ' Only fields are set here. The dialog itself is built and filled in Show.
        _sTitle = sTitle
        _bShowCancel = bShowCancel
        _sMessage = sMessage
        ' A new run starts with an empty status, and _dValue starts at iMin.
        _sStatus = ""
        _iMin = iMin
        _iMax = iMax
        _dValue = Convert.ToDouble(iMin)
        _bCanceled = False ' Reset canceled variable
        ' If the dialog already exists, the new values are pushed to it now. CancelEnabled is
        ' not among them: it is set only in CreateDialog, so bShowCancel takes effect at the
        ' next Show after a Hide.
        If Not _pProgressDialog2 Is Nothing Then
            RestoreState()
        End If

    End Sub

    ''' <summary>Refreshes the display. </summary>
    ''' <remarks>Most refreshes are not required unless the GUI thread is blocked waiting for 
    ''' a long running operation. This call was added specifically to refresh the progress bar 
    ''' without setting a value.
    ''' You can use DoEvents within a busy loop to refresh the GUI, but should use ESRIProgressBar().Continue() because it also checks for canceled.
    ''' </remarks>
    Public Sub Ping()
        ' Assigning Status to itself runs the setter, which re-sets the position to force a
        ' redraw.
        Status = Status
    End Sub

    ''' <summary>This method resets the Esri cancel tracker.</summary>
    ''' <remarks>ResetCancel sets the Canceled value of the dialog to False. 
    ''' Call ResetCancel when you want to continue processing using the ESRIProgressBar after being 
    ''' canceled.</remarks>
    Public Sub ResetCancel()
        If _pCancelTracker IsNot Nothing Then
            _pCancelTracker.Reset()
        End If
        _bCanceled = False
    End Sub

    ''' <summary> Initializes and shows the progress dialog.</summary>
    ''' <remarks>The first time the dialog is shown it is created and its state restored.
    ''' If the dialog is not visible (meaning the dialog is hidden), the code makes it visible.
    ''' The cursor is then forced to WaitCursor. Once the cursor changes, Application.DoEvents
    ''' processes any windows messages currently in the message queue.</remarks>
    Public Sub Show()
        ' The order matters: the dialog must exist before RestoreState can copy the stored
        ' fields into it.
        If _pProgressDialog2 Is Nothing Then
            CreateDialog()
            RestoreState()
        End If
        ' The flag stops repeated Show calls from showing the dialog again.
        If Not _bVisible Then
            _bVisible = True
            _pProgressDialog2.ShowDialog()
            _pStepProgressor.Show()
        End If
        Cursor.Current = Cursors.WaitCursor
        Application.DoEvents()
    End Sub
#Region " Static Convenience methods "
    ''' <summary>
    ''' Queries ESRIProgressBar to determine if visible 
    ''' </summary>
    Public Shared ReadOnly Property IsOpen() As Boolean
        Get
            Return ESRIProgressBar.Instance.Visible
        End Get
    End Property
    ''' <summary>
    ''' Hides ESRIProgressBar if it's currently visible
    ''' </summary>
    Public Shared Sub HideIfOpen()
        If ESRIProgressBar.Instance.Visible Then
            ESRIProgressBar.Instance.Hide()
        End If
    End Sub
    ''' <summary>
    ''' Shows ESRIProgressBar if it's currently hidden
    ''' </summary>
    Public Shared Sub ShowIfOpen()
        If Not ESRIProgressBar.Instance.Visible Then
            ESRIProgressBar.Instance.Show()
        End If
    End Sub
    Public Shared Sub ShowProgressBar(ByVal sTitle As String, ByVal sMessage As String, ByVal iMin As Integer, ByVal iMax As Integer, Optional ByVal bShowCancel As Boolean = False)
        ' Initialize must come first, because Show builds the dialog from the fields it sets.
        Instance.Initialize(sTitle, sMessage, iMin, iMax, False, bShowCancel)
        Instance.Show()
    End Sub
    Public Shared Sub HideProgressBar()
        If Not (ESRIProgressBar.Instance Is Nothing) Then
            ESRIProgressBar.Instance.Hide()
        End If
    End Sub
#End Region
    ''' <summary>This is the start point for the creating any progress dialog.</summary>
    ''' <remarks>Creates the cancel tracker, the progress dialog and its step progressor.</remarks>
    Private Sub CreateDialog()
        Dim pProgressDialogFactory As ESRI.ArcGIS.Framework.IProgressDialogFactory
        pProgressDialogFactory = New ESRI.ArcGIS.Framework.ProgressDialogFactoryClass
        _pCancelTracker = New ESRI.ArcGIS.Display.CancelTrackerClass
        ' The cancel tracker is handed to the dialog here so that pressing ESC or clicking
        ' Cancel is seen by Continue.
        _pProgressDialog2 = CType(pProgressDialogFactory.Create(_pCancelTracker, 0), ESRI.ArcGIS.Framework.IProgressDialog2)
        _pStepProgressor = CType(_pProgressDialog2, ESRI.ArcGIS.esriSystem.IStepProgressor)
        ' The progressor stays hidden until Show makes it visible together with the dialog.
        _pStepProgressor.Hide()
        _pProgressDialog2.CancelEnabled = _bShowCancel
        _pCancelTracker.CancelOnKeyPress = True
        _pCancelTracker.CancelOnClick = True
    End Sub
    ''' <summary>This method sets the progress dialog values.</summary>
    ''' <remarks>RestoreState is the routine which restores the state in show. This is used
    ''' when the initialize method is called with saved values created.</remarks>
    Private Sub RestoreState()
        If _pProgressDialog2 IsNot Nothing Then
            ' Restore the progress bar to its original state
            _pProgressDialog2.Title = _sTitle
            _pProgressDialog2.Description = _sMessage

            _pStepProgressor.MinRange = _iMin
            _pStepProgressor.MaxRange = _iMax
            _pStepProgressor.Position = Convert.ToInt32(_dValue)
            ' A step of size zero leaves the restored position unchanged. StepValue is then
            ' set to 1, which the no-argument Increment and the stepping loop in
            ' IncrementToWork rely on.
            _pStepProgressor.StepValue = 0
            _pStepProgressor.Step()
            _pStepProgressor.StepValue = 1
            _pStepProgressor.Message = _sStatus
        End If
    End Sub

    ''' <summary> Stores values in the variables.
    ''' </summary>
    ''' <remarks>StoreState is the routine which stores the State before the hide is executed.
    ''' It saves the Dialog Title, the inside message (Message), the range, the Value
    ''' and the status message.</remarks>
    Private Sub StoreState()
        If _pProgressDialog2 IsNot Nothing Then
            ' The values are read back from the dialog so that changes made through Message
            ' and Status while it was visible are kept.
            _sTitle = _pProgressDialog2.Title
            _sMessage = _pProgressDialog2.Description
            If _pStepProgressor IsNot Nothing Then
                _iMin = _pStepProgressor.MinRange
                _iMax = _pStepProgressor.MaxRange
                _dValue = Convert.ToDouble(_pStepProgressor.Position)
                _sStatus = _pStepProgressor.Message
            End If
        End If
    End Sub

End Class
