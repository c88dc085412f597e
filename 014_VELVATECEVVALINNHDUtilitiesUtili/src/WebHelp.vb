Imports System.Windows.Forms
Imports System.IO
Imports System.Reflection
Imports Microsoft.Win32

''' <summary>
''' Opens context help pages listed in HelpTopics.xml and keeps the embedded browser's emulation
''' mode set in the registry.
''' </summary>
Public Class WebHelp


    'control the version of IE the web control acts like
    Public Shared Sub InitializeBrowserEmulation(sApplicationName As String)
        FixBrowserVersion(sApplicationName)
    End Sub

    ''' <summary>
    ''' ShowHelp looks topics up by member name, so each name must match a Name entry in
    ''' HelpTopics.xml; renaming a member breaks its lookup. Values are grouped by thousands per
    ''' tool area.
    ''' </summary>
    Public Enum enhdUtility_HelpTopic
        None = 0
        URLPortal = 1

        'General
        NHDUtilitiesOverview = 2
        Installation = 3

        'Network Manipulation
        NetwokManipulation_NetworkBuilder = 1001
        NetwokManipulation_BuildFlow = 1002
        NetwokManipulation_MValuesUtility = 1003

        'Format Configuration
        FormatConfiguration_PGDB2SHP = 2001
        FormatConfiguration_SHP2GDB = 2002
        FormatConfiguration_DatasetMerge = 2003
        FormatConfiguration_SubsetByPolygon = 2004

        'Transfer and Transaction
        TransferTransaction_XMLExtract = 3001
        TransferTransaction_XML2GDB = 3002
    End Enum

    Public Shared Sub ShowHelp(owner As IWin32Window, pHelpTopic As enhdUtility_HelpTopic, bModal As Boolean, sApplicationName As String, Optional sHelpPortalAddress As String = Nothing)
        ShowHelp(owner, pHelpTopic.ToString, bModal, sApplicationName, sHelpPortalAddress)

    End Sub

    ''' <summary>Shows the web help form with the help topic displayed on app Help/Documentation </summary>
    ''' <param name="owner">The owner of the web help form</param>
    ''' <param name="sHelpTopic">The requested help topic</param>
    ''' <param name="bModal">Should we show the form modally?</param>
    ''' <param name="sHelpPortalAddress">The path to the user portal for search and download.  
    ''' If this parameter is not passed in the method will use "URLPortal" as the default 
    ''' </param>
    ''' <remarks></remarks>
    Public Shared Sub ShowHelp(owner As IWin32Window, sHelpTopic As String, bModal As Boolean, sApplicationName As String, Optional sHelpPortalAddress As String = Nothing)
        Dim bActivateExistingHelp As Boolean = False
        Dim iFoundHelpForm As Integer = -1
        Dim pFoundRows As DataRow() = Nothing
        Dim pHelpDS As DataSet = Nothing
        Try
            ' The registry value is checked on every call so it is in place before a help form
            ' creates its browser.
            InitializeBrowserEmulation(sApplicationName)

            pHelpDS = New DataSet("HelpTopics")

            ' HelpTopics.xml is read from the folder of the calling assembly; when reached
            ' through the enum overload, that is this assembly.
            Dim sHelpTopicsXMLPath As String = System.IO.Path.GetDirectoryName(Assembly.GetCallingAssembly.Location)
            pHelpDS.ReadXml(System.IO.Path.Combine(sHelpTopicsXMLPath, "HelpTopics.xml"))

            ' Only the first table is used, and it needs Name and Path columns.
            Dim pHelpDT As DataTable = pHelpDS.Tables(0)

            If String.IsNullOrEmpty(sHelpPortalAddress) Then
                'get the help portal address if one wasn't passed in
                pFoundRows = pHelpDT.Select(String.Format("Name = '{0}'", enhdUtility_HelpTopic.URLPortal.ToString))
                ' With no URLPortal row this indexing throws, and the caller gets the wrapped
                ' exception below.
                sHelpPortalAddress = pFoundRows(0)("Path").ToString
            End If

            'get the help topic path
            pFoundRows = pHelpDT.Select(String.Format("Name = '{0}'", If(sHelpTopic, String.Empty).Replace("'", "''")))

            'determine if the owner is the app window
            Dim bIsAppWindow As Boolean = Not Application.OpenForms.Cast(Of Form).Any(Function(pForm) pForm.Handle.ToInt32.Equals(owner.Handle.ToInt32))

            ' An unknown topic still opens a new form with the raw topic string and never
            ' reuses an open window.
            If pFoundRows.Count <= 0 Then
                'show the help form for the help topic (can be anything or nothing for the help spec)
                Dim pWebHelpForm As New Form_WebHelp
                pWebHelpForm.Show(owner, sHelpTopic, bModal, sHelpPortalAddress)
            Else
                ' Every branch ends in Exit For, so only the first matching row is shown.
                For Each sFoundHelpTopic As String In (From pDataRow_Test In pFoundRows Select sPath = pDataRow_Test("Path").ToString)
                    'search the HelpFormList to determine if this help topic already exists and if so, reset the topic
                    'and make sure the window gets focus.  if it doesn't exist, show it.

                    'get the number of help windows
                    Select Case BaseForm.Instance.HelpFormList.Count
                        Case 0
                            'if the list is empty, we know we should create a new web help form 
                            'show the help form for the help topic
                            Dim pWebHelpForm As New Form_WebHelp
                            pWebHelpForm.Show(owner, sFoundHelpTopic, bModal, sHelpPortalAddress)
                            'exit the for..next
                            Exit For
                        Case Else

                            ' Exit For inside this loop leaves only the inner loop;
                            ' bActivateExistingHelp carries the result out to the outer one.
                            For index = 0 To BaseForm.Instance.HelpFormList.Count - 1

                                'we can only reset the help topic on a non-modal window. 
                                'if the owner is the app window, index which is the array position so we have something to get
                                If Not BaseForm.Instance().HelpFormList(index).OwnerIsAppWindow Then

                                    'if not the app window, check the handles for ownership as web help windows will have .Owner set
                                    'since the modal window is the app window, it won't have a
                                    'second check of handles to ensure we interrogate the correct value
                                    If BaseForm.Instance().HelpFormList(index).Owner.Handle.ToInt32.Equals(owner.Handle.ToInt32) Then
                                        ' A help window already owned by the same window is
                                        ' reused with the new topic instead of opening
                                        ' another.
                                        BaseForm.Instance.HelpFormList(index).SetTopic(sFoundHelpTopic)
                                        bActivateExistingHelp = True
                                        Exit For
                                    End If
                                Else
                                    ' Keeps the last help window owned by the app window, for
                                    ' reuse below.
                                    iFoundHelpForm = index
                                End If
                            Next


                    End Select

                    If bActivateExistingHelp Then
                        Exit For
                    End If

                    ' bIsAppWindow is True when the owner is not one of this application's
                    ' open forms.
                    If bIsAppWindow AndAlso iFoundHelpForm >= 0 Then
                        'if none of the web help belong to the parent form, but the request is modal AND 
                        'there is an existing non-modal help form, use that one and change the help topic
                        BaseForm.Instance().HelpFormList(iFoundHelpForm).SetTopic(sFoundHelpTopic)
                        Exit For
                    End If

                    Dim pNewWebHelpForm As New Form_WebHelp
                    pNewWebHelpForm.Show(owner, sFoundHelpTopic, bModal, sHelpPortalAddress)
                    Exit For
                Next

            End If

        Catch ex As Exception
            ' Any failure, including a missing XML file or portal row, reaches the caller as
            ' this exception.
            Throw New ApplicationException("Unable to show Web Help.", ex)
        Finally
            COMHelper.DisposeObject(pFoundRows)
            COMHelper.DisposeObject(pHelpDS)
        End Try

    End Sub

    Public Shared Function ValidateHelpTopic(pHelpTopic As enhdUtility_HelpTopic, sRootApplicationPath As String) As Boolean
        Return ValidateHelpTopic(pHelpTopic.ToString, sRootApplicationPath)
    End Function



    ''' <summary>
    ''' The relative file name resolves against the process's current directory, not the
    ''' assembly folder. Any error, including an XML file with no tables, gives False.
    ''' </summary>
    Public Shared Function ValidateHelpSystem() As Boolean
        Dim pHelpDS As DataSet = Nothing
        Try
            pHelpDS = New DataSet("HelpTopics")
            pHelpDS.ReadXml("HelpTopics.xml")
            Return pHelpDS.Tables(0).Rows.Count > 0
        Catch
            Return False
        Finally
            COMHelper.DisposeObject(pHelpDS)
        End Try
    End Function

    Public Shared Function ValidateHelpTopic(sHelpTopic As String, sRootApplicationPath As String) As Boolean

        Dim pFoundRows As DataRow() = Nothing
        Dim pHelpDS As DataSet = Nothing
        Try

            pHelpDS = New DataSet("HelpTopics")
            pHelpDS.ReadXml(System.IO.Path.Combine(sRootApplicationPath, "HelpTopics.xml"))
            pFoundRows = pHelpDS.Tables(0).Select("Name = '" & If(sHelpTopic, String.Empty).Replace("'", "''") & "'")

            ' True when any row matches; the loop then makes the result depend on the first
            ' row's Path being non-empty.
            ValidateHelpTopic = pFoundRows.Count > 0

            For Each sHelpPath As String In (From pDataRow In pFoundRows Select sPath = pDataRow("Path").ToString)
                ValidateHelpTopic = Not String.IsNullOrEmpty(sHelpPath) AndAlso Not String.IsNullOrEmpty(sHelpPath.TryTrim)
                Exit For
            Next

        Catch ex As Exception
            ValidateHelpTopic = False
            ' Unlike ValidateHelpSystem, read or filter errors reach the caller rather than
            ' returning False.
            Throw New ApplicationException("Help Validation Error", ex)
        Finally
            COMHelper.DisposeObject(pFoundRows)
            COMHelper.DisposeObject(pHelpDS)
        End Try
    End Function

    ''' <summary>
    ''' Maps the installed major version to a FEATURE_BROWSER_EMULATION value: 11 gives 11000, 9
    ''' gives 9999, 8 gives 8888, and 7 or an undetected version gives 7000.
    ''' </summary>
    Private Shared Function GetEmbVersion() As Integer
        'modify this if ever needed.
        ' http://msdn.microsoft.com/en-us/library/ee330730.aspx#browser_emulation
        Dim ieVersion = GetBrowserVersion()
        If ieVersion > 9 Then Return ieVersion * 1000
        If ieVersion > 7 Then Return ieVersion * 1111
        Return 7000
    End Function

    Private Shared Sub FixBrowserVersion(sAppName As String)
        FixBrowserVersion(sAppName, GetEmbVersion())
    End Sub

    Private Shared Sub FixBrowserVersion(sAppName As String, iIeVersion As Integer)
        ' Writing under HKEY_LOCAL_MACHINE usually needs elevation; a failed write is ignored
        ' and the HKEY_CURRENT_USER write is still tried.
        FixBrowserVersion_Internal("HKEY_LOCAL_MACHINE", $"{sAppName}.exe", iIeVersion)
        FixBrowserVersion_Internal("HKEY_CURRENT_USER", $"{sAppName}.exe", iIeVersion)

        'fixes vshost.exe version. You need to restart VS if browser version changes.
        FixBrowserVersion_Internal("HKEY_LOCAL_MACHINE", $"{sAppName}.vshost.exe", iIeVersion)
        FixBrowserVersion_Internal("HKEY_CURRENT_USER", $"{sAppName}.vshost.exe", iIeVersion)
    End Sub

    Private Shared Sub FixBrowserVersion_Internal(sRoot As String, sAppName As String, iIeVersion As Integer)
        Dim pRegistryKey As RegistryKey = Nothing
        Try

            ' On 64-bit Windows the machine's Wow6432Node path is the registry view that 32-bit
            ' processes read; the current user's SOFTWARE key is one view for both.
            Dim sFeatureControlRegKey = If(Environment.Is64BitOperatingSystem AndAlso sRoot = "HKEY_LOCAL_MACHINE", "SOFTWARE\Wow6432Node\Microsoft\Internet Explorer\Main\FeatureControl\" _
                    , "SOFTWARE\Microsoft\Internet Explorer\Main\FeatureControl\") & "FEATURE_BROWSER_EMULATION"

            Select Case sRoot
                Case "HKEY_LOCAL_MACHINE"
                    ' OpenSubKey returns Nothing when the key is missing; the check below is
                    ' then skipped and SetValue creates the key.
                    pRegistryKey = Registry.LocalMachine.OpenSubKey(sFeatureControlRegKey, True)
                Case "HKEY_CURRENT_USER"
                    pRegistryKey = Registry.CurrentUser.OpenSubKey(sFeatureControlRegKey, True)
                Case Else
                    Throw New ApplicationException("unable to determine registry root")
            End Select

            ' Writing is skipped when the value already equals the target, so repeated calls
            ' do not rewrite the registry.
            If pRegistryKey IsNot Nothing AndAlso (From pRegKeyName In pRegistryKey.GetValueNames()).Contains(sAppName) Then
                Dim pFoundValue = pRegistryKey.GetValue(sAppName)
                ' A stored value that cannot convert to an integer throws, and the empty Catch
                ' then leaves it unchanged.
                If pFoundValue IsNot Nothing AndAlso Convert.ToInt32(pFoundValue).Equals(iIeVersion) Then
                    Exit Sub
                End If
            End If

            ' SetValue with an Integer stores a DWORD.
            Registry.SetValue($"{sRoot}\{sFeatureControlRegKey}", sAppName, iIeVersion)

        Catch
            'ignore, web help should still work
        Finally

            If pRegistryKey IsNot Nothing Then
                pRegistryKey.Close()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Returns the highest major version found across the four values, for example
    ''' "11.0.9600.16428" gives 11; returns 0 when none parse.
    ''' </summary>
    Private Shared Function GetBrowserVersion() As Integer
        Dim pRegValues = {"svcVersion", "svcUpdateVersion", "Version", "W2kVersion"}
        Dim iBrowserVer = 0

        For index = 0 To pRegValues.Length - 1
            ' GetValue returns the "0" default for a missing value and Nothing when the key
            ' itself is missing.
            Dim sBrowserVal = Convert.ToString(Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Internet Explorer", pRegValues(index), "0"))

            If sBrowserVal IsNot Nothing Then
                Dim i = sBrowserVal.IndexOf(".", StringComparison.InvariantCulture)

                ' Only the part before the first dot is parsed; a leading dot leaves the text
                ' whole, so it fails to parse and is ignored.
                If i > 0 Then
                    sBrowserVal = sBrowserVal.Substring(0, i)
                End If

                Dim iPropBrowserVal = 0
                If Integer.TryParse(sBrowserVal, iPropBrowserVal) Then
                    iBrowserVer = Math.Max(iBrowserVer, iPropBrowserVal)
                End If
            End If
        Next

        Return iBrowserVer
    End Function

End Class
