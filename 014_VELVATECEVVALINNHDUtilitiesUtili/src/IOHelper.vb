Imports System.IO
Imports System.Windows.Forms
Imports System.Security
Imports System.Security.AccessControl
Imports System.Runtime.CompilerServices
Imports System.Security.Principal


''' <summary>
''' File and folder helpers for copying and for checking access.
''' </summary>
Public Class IOHelper

    Public Overloads Shared Function CopyDirectory(sSource As String, sDestination As String) As Boolean
        Return CopyDirectory(New Win32Window(0), sSource, sDestination, False)
    End Function

    Public Overloads Shared Function CopyDirectory(pWindow As IWin32Window, sSource As String, sDestination As String) As Boolean
        Return CopyDirectory(pWindow, sSource, sDestination, False)
    End Function

    Public Overloads Shared Function CopyDirectory(sSource As String, sDestination As String, bQuiet As Boolean) As Boolean
        Return CopyDirectory(New Win32Window(0), sSource, sDestination, bQuiet)
    End Function


    ''' <summary>
    ''' Returns False only when the user declines to merge into an existing folder; other
    ''' failures throw. In quiet mode an existing folder is merged without asking, and files
    ''' already in it are overwritten.
    ''' </summary>
    Public Overloads Shared Function CopyDirectory(pWindow As IWin32Window, sSource As String, sDestination As String, bQuiet As Boolean) As Boolean
        CopyDirectory = False
        Try
            If Not Directory.Exists(sSource) Then
                Throw New DirectoryNotFoundException(String.Format("The directory '{0}' does not exist", sSource))
            End If

            'if the destination path exists, there will be an error if we attempt to create it 
            'here. ask if we should combine the contents of the two directories
            If (Directory.Exists(sDestination) AndAlso Not bQuiet) AndAlso
                    MessageBox.Show(pWindow, ResourceLoader.CreateString("msg_DirectoryAlreadyExists", {sDestination}), _
                                ResourceLoader.LoadString("title_DirectoryAlreadyExists"), _
                                MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then
                ' The catch below matches this exact message to return False without throwing;
                ' change both together.
                Throw New Exception("Directory Already Exists")
            End If

            'create the destination directory
            If Not sDestination.Substring(sDestination.Length - 1, 1) = Path.DirectorySeparatorChar Then
                sDestination += Path.DirectorySeparatorChar
            End If


            If Not Directory.Exists(sDestination) Then
                Directory.CreateDirectory(sDestination)
            End If

            Dim sPath As String
            ' Sub-folders are copied with bQuiet set, so nested folders merge without
            ' prompting.
            For Each sPath In Directory.GetFileSystemEntries(sSource)
                If Directory.Exists(sPath) Then
                    ' Copy sub-directories and their contents to new location. 
                    CopyDirectory(pWindow, sPath, sDestination & Path.GetFileName(sPath), True)
                Else
                    File.Copy(sPath, sDestination & Path.GetFileName(sPath), True)
                End If
            Next

            Return True

        Catch ex As Exception
            'catch the special case
            If Not ex.Message.Equals("Directory Already Exists") Then
                Throw New Exception(ResourceLoader.LoadErrorString("err_IOHelper_CopyDirectory"), ex)
            End If
        End Try

    End Function

    ''' <summary>
    ''' Copies files from one directory to another - Potentially excluding existing files - 
    ''' and raises events
    ''' </summary>
    ''' <param name="sDirectoryFrom">The path to the directory the files should be copied from</param>
    ''' <param name="sDirectoryTo">The path to the directory the files should be copied to</param>
    ''' <param name="bReplaceAllOnMissing">True replaces all files if a missing install file if found. 
    ''' False only copies over files that are missing </param>
    ''' <remarks></remarks>
    ''' 
    Public Shared Sub CopyFilesTo(sDirectoryFrom As String, sDirectoryTo As String, Optional bReplaceAllOnMissing As Boolean = False)

        Dim bMissingFileFound As Boolean = False

        Dim pDirectoryFrom As New DirectoryInfo(sDirectoryFrom)
        Dim pDirectoryTo As New DirectoryInfo(sDirectoryTo)

        ' The target listing is built before the Exists check, so a missing target folder
        ' throws here. Name matching is case-sensitive.
        Dim pTargetDirFiles As Dictionary(Of String, String) = (From pFileInfoTo In pDirectoryTo.GetFiles Select pFileInfoTo).ToDictionary(Function(pFileInfoTo) pFileInfoTo.Name, Function(pFileInfoTo) pFileInfoTo.Name)

        If pDirectoryFrom.Exists AndAlso pDirectoryTo.Exists Then
            Dim pFiles = pDirectoryFrom.GetFiles

            If pFiles.Length > 0 Then

                ' Only top-level files are considered; sub-folders are not copied.
                For Each pFileInfoFrom In (From pFileInfoFromTest In pFiles Where Not pTargetDirFiles.ContainsKey(pFileInfoFromTest.Name))
                    bMissingFileFound = True

                    ' Without bReplaceAllOnMissing, each missing file is copied and existing
                    ' files are never overwritten.
                    If Not bReplaceAllOnMissing Then
                        'just copy over the file - if it does not exist at the target
                        pFileInfoFrom.CopyTo(Path.Combine(pDirectoryTo.FullName, pFileInfoFrom.Name), False)
                    Else 'bReplaceAllOnMissing 
                        'if we need to replace everything, don't copy just exit the loop
                        If bMissingFileFound Then
                            ' In replace mode the first missing file is enough to decide, so
                            ' scanning stops.
                            Exit For
                        End If
                    End If
                Next

                ' Every file in the target is deleted before the source files are copied; a
                ' failing delete or copy leaves the target partly emptied.
                If bReplaceAllOnMissing Then
                    'if they want to replace everything we first need to determine
                    'if we found an instance of a missing file. if so, we delete
                    'then copy again to ensure that the new files are written
                    If bMissingFileFound Then
                        Dim pCurrentFiles = pDirectoryTo.GetFiles
                        If pCurrentFiles.Length > 0 Then
                            For Each fi As FileInfo In pCurrentFiles
                                fi.Delete()
                            Next
                        End If
                        For Each pFileInfoFrom In pFiles
                            pFileInfoFrom.CopyTo(Path.Combine(pDirectoryTo.FullName, pFileInfoFrom.Name), True)
                        Next
                    End If
                End If

            End If


        End If

    End Sub

    ''' <summary>
    ''' Picks the first drive that exists and holds at least one folder, skipping drives whose
    ''' folders cannot be listed. Falls back to C:\ when none qualifies.
    ''' </summary>
    Public Shared Function GetDefaultDrive() As String
        'OK so we're not a smart machine so set the default to C:\
        Dim sSlash As String = Path.DirectorySeparatorChar.ToString
        GetDefaultDrive = "C:" & sSlash

        For Each sStartDrive In Environment.GetLogicalDrives
            Dim pDrive As New DirectoryInfo(sStartDrive)
            If pDrive.Exists Then
                Try
                    If pDrive.GetDirectories().GetLength(0) > 0 Then
                        GetDefaultDrive = sStartDrive
                        Exit For
                    End If
                Catch
                End Try
            End If
        Next

        If Not GetDefaultDrive.Substring(GetDefaultDrive.Length - 1).Equals(sSlash) Then
            GetDefaultDrive += sSlash
        End If

    End Function

    Public Shared Function HasDirectoryWriteAccess(sDirectoryPath As String) As Boolean
        Dim bReturnValue As Boolean = Nothing

        Try
            ' The folder's rules for the current user and its groups decide, a Deny for writing
            ' outweighing any Allow. An UnauthorizedAccessException while reading them gives
            ' False; where the platform keeps no such list, an existing folder counts as writable;
            ' any other error is wrapped and thrown.
            bReturnValue = CurrentUserMayWrite(Directory.GetAccessControl(sDirectoryPath))
        Catch pEx As UnauthorizedAccessException
            bReturnValue = False
        Catch pEx As PlatformNotSupportedException
            bReturnValue = Directory.Exists(sDirectoryPath)
        Catch ex As Exception
            Throw New ApplicationException($"Unable to determine whether the application has write access to the system folder '{sDirectoryPath}'", ex)
        End Try

        Return bReturnValue
    End Function

    Public Shared Function HasFileWritePermission(sFilePath As String) As Boolean

        Try
            Return CurrentUserMayWrite(File.GetAccessControl(sFilePath))
        Catch
        End Try

        ' Any error while reading the rules gives False.
        Return False
    End Function

    ''' <summary>
    ''' Explicit and inherited rules are counted for the current user and its groups. A single
    ''' matching Deny rule for writing outweighs any Allow rule.
    ''' </summary>
    Private Shared Function CurrentUserMayWrite(pSecurity As FileSystemSecurity) As Boolean

        Dim pAllowAccess As Boolean = False
        Dim pDenyAccess As Boolean = False

        Dim pIdentity As WindowsIdentity = WindowsIdentity.GetCurrent()
        Dim pAccessRules As List(Of FileSystemAccessRule) = (From rule In pSecurity.GetAccessRules(True, True, GetType(SecurityIdentifier)) Where rule.IdentityReference.Equals(pIdentity.User) OrElse pIdentity.Groups.Contains(rule.IdentityReference) Select DirectCast(rule, FileSystemAccessRule)).ToList()

        For Each pAccessRuleField As FileSystemAccessRule In (From pAccessRule_Test In pAccessRules Where pAccessRule_Test.FileSystemRights.HasFlag(FileSystemRights.Write) OrElse pAccessRule_Test.FileSystemRights.HasFlag(FileSystemRights.FullControl) OrElse pAccessRule_Test.FileSystemRights.HasFlag(FileSystemRights.WriteData) OrElse pAccessRule_Test.FileSystemRights.HasFlag(FileSystemRights.WriteData))

            If pAccessRuleField.AccessControlType.Equals(AccessControlType.Allow) Then
                pAllowAccess = True
            ElseIf pAccessRuleField.AccessControlType.Equals(AccessControlType.Deny) Then
                pDenyAccess = True
            End If

        Next

        Return pAllowAccess AndAlso Not pDenyAccess
    End Function


End Class
