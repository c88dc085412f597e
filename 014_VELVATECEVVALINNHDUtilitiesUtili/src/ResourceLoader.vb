Imports System.Drawing
Imports System.IO
Imports System.Reflection

''' <summary>
''' Utility class to read strings or images from Resource Files. 
''' Loading and updating the resource files manually is an option within Visual Studio, 
''' however, using a generator like ResXGen is strongly suggested.
''' </summary>
''' <remarks>It also handles some general assembly-related calls.</remarks>
Public Class ResourceLoader

    ''' <summary>
    ''' Loads a Color object based on a resource file name.
    ''' </summary>
    ''' <param name="sName">It is assumed that the name starts with the prefix 'color_'.</param>
    ''' <returns>A 'pink' Color object if the name is invalid.</returns>
    Public Shared Function GetColor(sName As String) As Color
        ' A missing name comes back from LoadString as "ERROR: ...", which fails the prefix test
        ' and yields pink.
        Dim sHexValue As String = LoadString("color_" & sName)
        If Not sHexValue.StartsWith("&H") Then Return Color.Pink

        Dim int As Integer = CInt(Val(sHexValue))
        ' Val reads the "&H" prefix as hexadecimal. An 8-character value is the prefix plus six
        ' digits, and subtracting 2^24 wraps into the alpha byte. For example, "&HFF0000" is
        ' 16711680; minus 16777216 gives -65536, which FromArgb reads as opaque red. Other lengths
        ' pass through unchanged.
        If sHexValue.Length = 8 Then int -= 16777216 'This is because hex values from .Net normally start with the character '&'

        Return Color.FromArgb(int)
    End Function

    ''' <summary>
    ''' Loads a Bitmap of an image from the embedded resource file.
    ''' </summary>
    ''' <param name="sName">File is assumed to be of the extension .bmp.</param>
    ''' <param name="sNamespace">The namespace where the icon resides.</param>
    ''' <returns>A 'redx' icon Bitmap if the name is invalid.</returns>
    ''' <remarks>This method should be used to retrieve an image from a Resource file that is <b>not</b> located in the Project's default namespace internally.</remarks>
    Public Shared Function LoadBitmap(sName As String, sNamespace As String) As Bitmap
        ' Falls back to "redx.bmp" in the default namespace, not in sNamespace. Returns Nothing
        ' only when that is missing too.
        Dim pStream As Stream = GetStream(sName, sNamespace)
        If pStream Is Nothing Then
            pStream = GetStream("redx.bmp")
            If pStream Is Nothing Then Return Nothing
        End If
        ' The stream is left open because a Bitmap built from a stream needs it for the image's
        ' lifetime.
        Return New Bitmap(pStream)
    End Function

    ''' <summary>
    ''' Loads a Bitmap of an image from the embedded resource file.
    ''' </summary>
    ''' <param name="sName">File is assumed to be of the extension .bmp.</param>
    ''' <returns>A 'redx' icon Bitmap if the name is invalid.</returns>
    ''' <remarks>This method should be used to retrieve an image from a Resource file that is located in the Project's default namespace internally.</remarks>
    Public Shared Function LoadBitmap(sName As String) As Bitmap
        Dim pStream As Stream = GetStream(sName)
        If pStream Is Nothing Then
            pStream = GetStream("redx.bmp")
            If pStream Is Nothing Then Return Nothing
        End If
        Return New Bitmap(pStream)
    End Function

    ''' <summary>
    ''' Creates a Bitmap based on a string resource then makes the selected pixels transparent.
    ''' </summary>
    ''' <param name="sName">File is assumed to be of the extension .bmp.</param>
    ''' <param name="pTransparentPixel">The pixel to make transparent.</param>
    ''' <returns>A transparent Bitmap or a null Bitmap if the image name is invalid.</returns>
    ''' <remarks>The transparent point is generally chosen that it'd be the edge color itself.</remarks>
    Public Shared Function LoadBitmap(sName As String, pTransparentPixel As Point) As Bitmap
        Dim pBmp As Bitmap = LoadBitmap(sName)
        If pBmp Is Nothing Then Return Nothing
        ' Every pixel of the sampled colour becomes transparent, not just that point. The point
        ' must lie inside the image or GetPixel throws.
        pBmp.MakeTransparent(pBmp.GetPixel(pTransparentPixel.X, pTransparentPixel.Y))
        Return pBmp
    End Function

    ''' <summary>
    ''' Loads an Icon from the embedded resource file.
    ''' </summary>
    ''' <param name="sName">File is assumed to be of the extension .ico.</param>
    ''' <returns>A 'redx' icon if the name is invalid.</returns>
    Public Shared Function LoadIcon(sName As String) As Icon
        ' Same fallback rule as LoadBitmap, using "redx.ico".
        Dim pStream As Stream = GetStream(sName)
        If pStream Is Nothing Then
            pStream = GetStream("redx.ico")
            If pStream Is Nothing Then Return Nothing
        End If
        Return New Icon(pStream)
    End Function

    ''' <summary>
    ''' Loads a string from the embedded resource file.
    ''' </summary>
    ''' <param name="sName">The string name.</param>
    ''' <returns>"ERROR: [string name]" if the string name is not found.</returns>
    ''' <remarks>In cases where an error string is expecting parameters, use the CreateErrorString function instead.</remarks>
    Public Shared Function LoadString(sName As String) As String
        Dim sText As String
        Try
            ' GetString returns Nothing for an unknown name, so Replace throws and the catch
            ' supplies "ERROR: name". "<newline>" markers in the stored text become CR LF.
            sText = My.Resources.strings.ResourceManager.GetString(sName)

            sText = sText.Replace("<newline>", vbCrLf)
        Catch e As Exception
            Return "ERROR: " & sName
        End Try
        Return sText
    End Function

    ''' <summary>
    ''' Loads a string from the embedded resource file.
    ''' </summary>
    ''' <param name="sName">The string name.</param>
    ''' <param name="bUpperCase">Send in 'True' to capitalize the first letter.</param>
    ''' <returns>"ERROR: [string name]" if the string name is not found.</returns>
    ''' <remarks>In cases where an error string is expecting parameters, use the CreateErrorString function instead.</remarks>
    Public Shared Function LoadString(sName As String, bUpperCase As Boolean) As String
        ' Needs a non-empty result; an empty resource string makes Substring throw. Only the first
        ' character changes case.
        Dim sText As String = LoadString(sName)
        If bUpperCase Then
            sText = sText.Substring(0, 1).ToUpper & sText.Substring(1)
        Else
            sText = sText.Substring(0, 1).ToLower & sText.Substring(1)
        End If
        Return sText
    End Function

    ''' <summary>
    ''' Loads a string from the embedded resource file.
    ''' </summary>
    ''' <param name="sName">The file relative name.</param>
    ''' <returns>"ERROR: [string name]" if the string name is not found.</returns>
    Public Shared Function LoadErrorString(sName As String) As String
        Dim sText As String
        Try
            ' Same lookup as LoadString, but against the errors resource table.
            sText = My.Resources.errors.ResourceManager.GetString(sName)
            sText = sText.Replace("<newline>", vbCrLf)
        Catch e As Exception
            Return "ERROR: " & sName
        End Try

        Return sText
    End Function

    ''' <summary>
    ''' Loads a string from the embedded resource strings file and replaces its expected parameters with the supplied parameters.
    ''' </summary>
    ''' <param name="sName">The file relative name.</param>
    ''' <param name="sParams">The supplied parameters supplied.</param>
    ''' <returns>"ERROR: [substituted string name]" if the string name is not found.</returns>
    Public Shared Function CreateString(sName As String, ParamArray sParams As String()) As String
        ' Placeholders are numbered from 1: "<1>" takes the first argument, "<2>" the second. For
        ' example, "Table <1> has <2> rows" with "A", "5" gives "Table A has 5 rows". Extra
        ' arguments are ignored and unmatched placeholders stay. Replacement is sequential, so an
        ' argument containing "<2>" is itself replaced by the next one.
        Dim sValue As String = LoadString(sName)
        Dim sSearchField As String
        Dim nIndex As Integer = 1
        For Each sParam As String In sParams
            sSearchField = String.Format("<{0}>", nIndex.ToString)
            sValue = sValue.Replace(sSearchField, sParam)
            nIndex += 1
        Next

        Return sValue
    End Function

    ''' <summary>
    ''' Loads a string from the embedded resource errors file and replaces its expected parameters with the supplied parameters.
    ''' </summary>
    ''' <param name="sName">The file relative name.</param>
    ''' <param name="sParams">The supplied parameters supplied.</param>
    ''' <returns>"ERROR: [substituted string name]" if the string name is not found.</returns>
    Public Shared Function CreateErrorString(sName As String, ParamArray sParams As String()) As String
        ' Same numbering rules as CreateString, applied to the errors table.
        Dim sValue As String = LoadErrorString(sName)
        Dim sSearchField As String
        Dim nIndex As Integer = 1
        For Each sParam As String In sParams
            sSearchField = String.Format("<{0}>", nIndex.ToString)
            sValue = sValue.Replace(sSearchField, sParam)
            nIndex += 1
        Next

        Return sValue
    End Function

    ''' <summary>
    ''' Loads embedded resource from the resource file.
    ''' </summary>
    ''' <param name="sName">The file name.</param>
    ''' <returns>A Stream object.</returns>
    ''' <remarks>It can include the Namespace+Name if the file is not in the default Namespace.</remarks>
    Public Shared Function GetStream(sName As String) As Stream
        ' Prefixes the assembly's simple name, so "redx.bmp" becomes "Tools.redx.bmp" for an
        ' assembly named "Tools". GetManifestResourceStream returns Nothing for an unknown name;
        ' the catch covers failures such as a null name.
        Try
            'Gets the name of the Project from the namespace - the first part
            Return Assembly.GetExecutingAssembly().GetManifestResourceStream(String.Format("{0}.{1}", GetType(ResourceLoader).Assembly.GetName().Name, sName))
        Catch e As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Loads embedded resource from the resource file.
    ''' </summary>
    ''' <param name="sName">The file name.</param>
    ''' <param name="sNamespace">Namespace where the file is located.</param>
    ''' <returns>A Stream object.</returns>
    Public Shared Function GetStream(sName As String, sNamespace As String) As Stream
        Try
            ' sNamespace replaces the assembly-name prefix entirely.
            Dim sTempName As String = String.Format("{0}.{1}", sNamespace, sName)
            Return Assembly.GetExecutingAssembly().GetManifestResourceStream(sTempName)
        Catch e As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Creates a physical file based on the embedded resource file.
    ''' </summary>
    ''' <param name="sName">The name of the embedded resource</param>
    ''' <param name="sFileName">The full path where the file will be copied to.</param>
    Public Shared Function SaveResource(sName As String, sFileName As String) As Boolean
        ' Any failure, including a missing resource, returns False. FileMode.Create overwrites an
        ' existing file, and the whole resource is buffered in memory at once.
        Try
            'Gets the name of the Project from the namespace - the first part
            Dim stream As Stream = Assembly.GetExecutingAssembly().GetManifestResourceStream(String.Format("{0}.{1}", GetType(ResourceLoader).Assembly.GetName().Name, sName))
            Using stream
                Dim data As Byte() = New Byte(CInt(stream.Length) - 1) {}
                stream.Read(data, 0, data.Length)
                Using fstream As New FileStream(sFileName, FileMode.Create)
                    fstream.Write(data, 0, data.Length)
                End Using
            End Using
        Catch
            Return False
        End Try

        Return True
    End Function

End Class
