Public Class Helpers

    Private Shared _intArcWindowHandle As IntPtr

     Private Shared _arcWindow As WindowWrapper = Nothing
	   ''' <summary>
	   ''' The wrapper is cached after the first successful lookup. While no ArcMap process exists
	   ''' it stays Nothing, and each call searches again.
	   ''' </summary>
	   Public Shared ReadOnly Property ArcWindowHandle() As WindowWrapper
	       Get
	           If _arcWindow Is Nothing Then
	               _arcWindow = WindowHandle()
	           End If
	           Return _arcWindow
	       End Get
	   End Property

    ''' <summary>
    ''' Unlike ArcWindowHandle this is not cached, so every call searches the process list again.
    ''' </summary>
    Public Shared ReadOnly Property IntArcWindowHandle() As IntPtr
        Get
            _intArcWindowHandle = IntegerWindowHandle()
            Return _intArcWindowHandle
        End Get
    End Property

    Private Shared Function WindowHandle() As WindowWrapper
        Dim arcWinWrapper As WindowWrapper = Nothing
        ' Get all Processes called "ArcMap".
        ' We should get back one and only one Process object.
        Dim processCollection As Process() = Process.GetProcessesByName("ArcMap")
        ' A nonzero Length counts as True. When several ArcMap processes run, the first one
        ' returned is used.
        If processCollection.Length Then
            'Return the Arcmap process and its MainWindowHandle 
            Dim arcWinHandle As IntPtr = processCollection(0).MainWindowHandle
            arcWinWrapper = New WindowWrapper(arcWinHandle)
        End If

        Return arcWinWrapper

    End Function

    Private Shared Function IntegerWindowHandle() As IntPtr
        Dim arcWindHandle As IntPtr

        ' Get all Processes called "ArcMap".
        ' We should get back one and only one Process object.
        Dim processCollection As Process() = Process.GetProcessesByName("ArcMap")
        If processCollection.Length Then
            'Return the Arcmap process and its MainWindowHandle 
            arcWindHandle = processCollection(0).MainWindowHandle

        End If

        For Each p As Process In processCollection
            p.Dispose()
        Next

        ' Stays IntPtr.Zero when no ArcMap process is found.
        Return arcWindHandle

    End Function


    ''' <summary>
    ''' One pixel is taken as about 0.0667 twips per twip, so 1500 twips gives 100 pixels.
    ''' </summary>
    Public Shared Function TwipsToPixels(ByVal twipValue As Double) As Double
        'Converts the supplied Twip value into its equivalent Pixel value.
        Return twipValue * 0.066666667
    End Function
    ''' <summary>
    ''' Inverse of TwipsToPixels, so 100 pixels gives 1500 twips.
    ''' </summary>
    Public Shared Function PixelsToTwips(ByVal value As Double) As Double
        'Converts the supplied pixel value into its equivalent twip Value.
        Return value / 0.066666667
    End Function

    Public Shared Sub ExecuteCommandSync(ByVal Command As String, Optional ByRef messages As String = "")
        'Execute the supplied command synchronously.
        'http://classicasp.aspfaq.com/general/how-do-i-run-a-dos-batch-file-or-cscript-from-asp.html
        Dim sOutput As String = ""
        Try

            ' The command runs through cmd /c, so shell syntax and built-in commands work, and cmd
            ' exits when the command ends.
            Dim oInfo As New System.Diagnostics.ProcessStartInfo("cmd", "/c " & Command)
            oInfo.RedirectStandardOutput = True
            ' UseShellExecute must be False for standard output to be redirected.
            oInfo.UseShellExecute = False
            oInfo.CreateNoWindow = True
            Dim oProcess As New System.Diagnostics.Process()
            oProcess.StartInfo = oInfo
            oProcess.Start()
            Dim sr As System.IO.StreamReader
            sr = oProcess.StandardOutput
            ' ReadToEnd blocks until the process closes its output, which is what makes the call
            ' synchronous.
            sOutput = sr.ReadToEnd()
            messages = sOutput
            sr.Close()
            oProcess.Dispose()

        Catch ex As Exception

            ' Output is added only if it was read before the failure; otherwise just the error
            ' text is thrown.
            Throw New Exception(ex.Message & vbNewLine & sOutput)
        End Try
    End Sub

    Public Shared Function DB2String(ByVal value As Object) As String
		' DBNull becomes an empty string; any other value is converted implicitly to String.
		If IsDBNull(value) Then
            Return ""
        Else
            Return value
        End If
    End Function
End Class
