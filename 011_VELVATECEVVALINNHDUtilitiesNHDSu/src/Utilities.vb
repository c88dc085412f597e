' Shared helpers for opening text files, setting a review flag on geodatabase rows, releasing COM
' objects, deleting a coverage through an Arc command session, measuring line and polygon
' geometry, converting DBNull, and copying folders recursively. It also has two IWin32Window
' classes that wrap a raw window handle. The helpers share no state, and each one stands alone,
' though CopyDirectory calls itself for each subfolder. Win32Window compares instances by handle
' value, while WindowWrapper only returns the handle it holds.
Imports System.IO
Public Class Utilities
    Enum Outcomes
        Success
        Warnings
        Errors
        Failed
    End Enum
    ''' <summary>
    ''' When the file is missing, this shows a message box and returns Nothing, so callers must
    ''' check for Nothing before reading. Otherwise the stream is opened read-only, and the caller
    ''' must close it.
    ''' </summary>
    Public Shared Function OpenReadFile(ByVal fileName As String) As StreamReader
        Dim fInp As StreamReader
        If Not File.Exists(fileName) Then
            MessageBox.Show(fileName + " doesn't exist.")
            fInp = Nothing
        Else
            fInp = New StreamReader(New FileStream(fileName, FileMode.Open, FileAccess.Read))
        End If
        Return (fInp)
    End Function

    ''' <summary>
    ''' The mode decides whether an existing file is truncated, appended to or must not exist yet.
    ''' The returned writer owns the FileStream, so closing the writer closes the file.
    ''' </summary>
    Public Shared Function OpenWriteFile(ByVal fileName As String, ByVal mode As FileMode) As StreamWriter
        OpenWriteFile = New StreamWriter(New FileStream(fileName, mode, FileAccess.Write))
    End Function
    ''' <summary>
    ''' Sets the row's "reviewed" field to 1 and stores the row. Every field index comes from the
    ''' cursor, so the row must use that cursor's field layout.
    ''' </summary>
    Public Shared Sub SetReview(ByVal pRow As ESRI.ArcGIS.Geodatabase.IRow, ByVal pCursor As ESRI.ArcGIS.Geodatabase.ICursor)
        Dim numInQ As Long = pRow.Value(pCursor.FindField("num_in_q"))
        Dim numPrevious As Long = pRow.Value(pCursor.FindField("num_previous"))
        Dim atNumber As Long = pRow.Value(pCursor.FindField("at_number"))
        ' A row with num_in_q equal to 0 is always marked.
        If numInQ = 0 Then
            pRow.Value(pCursor.FindField("reviewed")) = 1
            pRow.Store()
            Return
        End If
        ' Otherwise the row is marked only when at_number equals num_in_q and num_previous is at
        ' least num_in_q. For example, num_in_q 3, at_number 3 and num_previous 5 marks the row,
        ' but at_number 2 leaves it unchanged.
        If atNumber = numInQ And numPrevious >= numInQ Then
            pRow.Value(pCursor.FindField("reviewed")) = 1
            pRow.Store()
        End If
    End Sub

    ''' <summary>
    ''' Releases the COM wrapper and then clears the caller's variable through ByRef, so the
    ''' released reference cannot be used again by mistake.
    ''' </summary>
    Public Shared Sub ObjToNothing(ByRef obj As Object)
        System.Runtime.InteropServices.Marshal.ReleaseComObject(obj)
        obj = Nothing
    End Sub
    ''' <summary>
    ''' Does nothing unless the folder covPath\covName exists. The workspace is set to covPath
    ''' before the kill command because that command resolves covName relative to the current
    ''' workspace.
    ''' </summary>
    Public Shared Sub DeleteCoverage(ByVal covPath As String, ByVal covName As String)
        If Directory.Exists(covPath + "\" & covName) Then
            Try
                Dim arcCmd As ESRI.Arc = Nothing, strs As ESRIutil.Strings = Nothing
                Dim sAvenue As String = ""
                If arcCmd Is Nothing Then
                    arcCmd = New ESRI.Arc
                End If
                If strs Is Nothing Then
                    strs = New ESRIutil.Strings
                End If

                Dim amlpath As String = My.Application.Info.DirectoryPath + "\" + "AMLs"
                arcCmd.Command("w " + covPath, strs)
                arcCmd.Command("kill " + covName + " all", strs)
                ' Every output line is preceded by CRLF, so the message box text begins with a
                ' blank line.
                For ii = 0 To strs.Count - 1
                    sAvenue = sAvenue & vbCrLf & strs.Item(ii)
                Next
                strs.Clear()

                MessageBox.Show(sAvenue, "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Catch ex As Exception
                Throw ex
            End Try

        End If

    End Sub
    ''' <summary>
    ''' Polylines and polygons return their Length, which is the perimeter for a polygon. Any other
    ''' geometry type falls through and returns 0, the default Double.
    ''' </summary>
    Public Shared Function GetLengthOfGeometry(ByVal featureGeometry As ESRI.ArcGIS.Geometry.IGeometry) As Double
        Try
            If featureGeometry.GeometryType() = ESRI.ArcGIS.Geometry.esriGeometryType.esriGeometryPolyline Then
                Return CType(featureGeometry, ESRI.ArcGIS.Geometry.IPolyline).Length()
            ElseIf featureGeometry.GeometryType() = ESRI.ArcGIS.Geometry.esriGeometryType.esriGeometryPolygon Then
                Return CType(featureGeometry, ESRI.ArcGIS.Geometry.IPolygon).Length()
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' DBNull becomes an empty string. Any other value goes through VB's implicit String
    ''' conversion, so a value that cannot convert throws.
    ''' </summary>
    Public Shared Function ObjectToString(ByVal value As Object) As String
        If IsDBNull(value) Then
            Return ""
        Else
            Return value
        End If
    End Function
    ''' <summary>
    ''' Returns False when the user cancels the overwrite prompt and True once every entry is
    ''' copied. A missing source directory throws DirectoryNotFoundException.
    ''' </summary>
    Public Shared Function CopyDirectory(ByVal Src As String, ByVal Dest As String, Optional ByVal bQuiet As Boolean = False) As Boolean
        Dim sfile As String

        CopyDirectory = False

        ' Verify that the directory exists
        If Directory.Exists(Src) = False Then
            Throw New DirectoryNotFoundException("The directory " & Src & " does not exists")
        End If

        ' Warn the user if the directory structure already exists
        If Directory.Exists(Dest) = True AndAlso _
            bQuiet = False AndAlso _
            MessageBox.Show("directory " & Dest & " already exists." & vbCrLf & _
                "If you continue, any files with the same name will be overwritten", _
                "Continue?", MessageBoxButtons.OKCancel, _
                MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) _
                    = DialogResult.Cancel Then Exit Function


        ' If the directory string doesn't end with a \ then put it on
        If Dest.Substring(Dest.Length - 1, 1) <> Path.DirectorySeparatorChar _
            Then Dest = Dest & Path.DirectorySeparatorChar


        ' If the directory structure doesn't yet exist then create it
        If Directory.Exists(Dest) = False Then Directory.CreateDirectory(Dest)


        ' Walk the file system entries of the source directory
        For Each sfile In Directory.GetFileSystemEntries(Src)


            ' If we found a directory, go recursive
            If Directory.Exists(sfile) Then
                ' The recursive call passes bQuiet as True, so the overwrite prompt appears at
                ' most once, at the top level. The result of each nested call is ignored.
                CopyDirectory(sfile, Dest & Path.GetFileName(sfile), True)

                ' If we found a file, copy it, overwriting any existing file
            Else
                ' Passing True as the overwrite argument replaces any file of the same name
                ' already in Dest.
                File.Copy(sfile, Dest & Path.GetFileName(sfile), True)
            End If

        Next


        ' If we got here then we're done
        CopyDirectory = True

    End Function


End Class
''' <summary>
''' Immutable IWin32Window around a handle, and the parameterless constructor leaves the handle as
''' IntPtr.Zero. Equals and GetHashCode both use only the handle, so two instances wrapping the same
''' window are equal and hash alike.
''' </summary>
Public NotInheritable Class Win32Window
    Implements System.Windows.Forms.IWin32Window
    Private ReadOnly _pHandle As IntPtr

    Public Sub New()
    End Sub

    Public Sub New(ByVal iHandle As Integer)
        _pHandle = New IntPtr(iHandle)
    End Sub
    Public Sub New(ByVal pHandle As IntPtr)
        _pHandle = pHandle

    End Sub
    Public ReadOnly Property Handle() As IntPtr Implements System.Windows.Forms.IWin32Window.Handle
        Get
            Return _pHandle
        End Get
    End Property

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim bRes As Boolean = False
        If Not obj Is Nothing AndAlso TypeOf obj Is Win32Window Then
            If DirectCast(obj, Win32Window).Handle.Equals(_pHandle) Then bRes = True
        End If
        Return bRes
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return _pHandle.GetHashCode()
    End Function

End Class
''' <summary>
''' Returns the handle given to its constructor and does not override Equals, so two instances
''' compare by reference even when they wrap the same window.
''' </summary>
Public Class WindowWrapper
    Implements System.Windows.Forms.IWin32Window
    Private _hwnd As IntPtr

    Public Sub New(ByVal handle As IntPtr)
        _hwnd = handle
    End Sub
    Public ReadOnly Property Handle() As IntPtr Implements System.Windows.Forms.IWin32Window.Handle
        Get
            Return _hwnd
        End Get
    End Property

End Class
