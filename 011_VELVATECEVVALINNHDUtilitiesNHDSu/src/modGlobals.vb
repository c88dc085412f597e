Module modGlobals

    ''' <summary>
    ''' One shared state object for the whole add-in.
    ''' </summary>
    Public NHDAppState As New clsGlobalAppState

    'Test whether something is already running

    Public SomethingIsRunning As Boolean = False


    ''' <summary>
    ''' This is not cached; every read searches the process list and may return Nothing if ArcMap is
    ''' not running.
    ''' </summary>
    Public ReadOnly Property ArcWindowHandle() As WindowWrapper

        Get
            Return WindowHandle()
        End Get

    End Property


    Private Function WindowHandle() As WindowWrapper
        Dim arcWinWrapper As WindowWrapper = Nothing
        ' Get all Processes called "ArcMap".
        ' We should get back one and only one Process object.
        Dim processCollection As Process() = Process.GetProcessesByName("ArcMap")
        ' A nonzero Length counts as True; the first ArcMap process returned is used.
        If processCollection.Length Then
            'Return the Arcmap process and its MainWindowHandle 
            Dim arcWinHandle As IntPtr = processCollection(0).MainWindowHandle
            arcWinWrapper = New WindowWrapper(arcWinHandle)
        End If

        Return arcWinWrapper

    End Function

End Module
