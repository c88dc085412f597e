Option Strict On


''' <summary>
''' Registry operations
''' </summary>
''' <remarks></remarks>
Partial Public Class WebHelp

	''' <summary>
	''' AppDomain FeatureControl Modifications
	''' </summary>
	''' <remarks>
	'''   1. FeatureControl Is A Branch In The Windows Registry
	'''      https://msdn.Microsoft.com/En-Us/Library/Ee330720(V=Vs.85).Aspx
	'''   2. A Windows User Application Can Programmatically Modify Its App Domain's FeatureControl
	'''      https://Stackoverflow.com/Questions/17922616/Programmatically-Setting-Ie10-Document-Mode
	''' </remarks>
	Public Shared Sub InitializeBrowserEmulation()
		' The setting is keyed by executable name, so it applies to every WebBrowser hosted in
		' ArcMap.exe.
		FixBrowserVersion("ArcMap")
	End Sub

	''' <summary>
	''' passes in the current "best" browser version to FixBrowserVersion()
	''' </summary>
	''' <param name="sAppName"></param>
	''' <remarks>
	'''   https://Stackoverflow.com/Questions/17922616/Programmatically-Setting-Ie10-Document-Mode
	''' </remarks>
	Private Shared Sub FixBrowserVersion(ByVal sAppName As String)
		FixBrowserVersion(sAppName, GetEmbVersion())
	End Sub

	''' <summary>
	''' gets the "best" browser version
	''' </summary>
	''' <returns></returns>
	''' <remarks>
	''' see:
	''' https://Blogs.msdn.com/b/patrickdaniels/archive/2010/09/27/discovering-which-version-of-ie-is-running.aspx
	''' https://MSDN.microsoft.com/en-us/library/ee330730(v=VS.85).aspx
	''' </remarks>
	Private Shared Function GetEmbVersion() As Integer
		'supposed to default to the highest supported value.  If "highest" is 10 then maybe use 11000
		Dim iHighestSupportedVersion As Integer = GetBrowserVersion()
		Dim iReturnVersion As Integer

		' Version 11 gives 11000, 9 gives 9999, 8 gives 8888, and 7 or below (including 0 when
		' nothing was found) gives 7000.
		If iHighestSupportedVersion > 9 Then
			iReturnVersion = iHighestSupportedVersion * 1000
		Else
			If iHighestSupportedVersion > 7 Then
				iReturnVersion = iHighestSupportedVersion * 1111
			Else
				iReturnVersion = 7000
			End If
		End If

		Return iReturnVersion
	End Function

	''' <summary>
	'''  Changes the FEATURE_BROWSER_EMULATION to enable emulation
	''' </summary>
	''' <param name="sAppName"></param>
	''' <remarks>
	''' see:
	''' https://Blogs.msdn.com/b/ie/archive/2011/03/30/controlling-web-page-rendering-and-script-execution-using-x-ua-compatible-and-feature-control.aspx
	''' </remarks>
	Private Shared Sub FixBrowserVersion(ByVal sAppName As String, ByVal iIeVersion As Integer)
		' Written under both hives and also for the debug host name; each write fails quietly on
		' its own.
		FixBrowserVersion_Internal("HKEY_LOCAL_MACHINE", String.Format("{0}.exe", sAppName), iIeVersion)
		FixBrowserVersion_Internal("HKEY_CURRENT_USER", String.Format("{0}.exe", sAppName), iIeVersion)

		'this handles the VSHost version used for debugging
		FixBrowserVersion_Internal("HKEY_LOCAL_MACHINE", String.Format("{0}.vshost.exe", sAppName), iIeVersion)
		FixBrowserVersion_Internal("HKEY_CURRENT_USER", String.Format("{0}.vshost.exe", sAppName), iIeVersion)
	End Sub

	''' <summary>
	''' Internal - changes FEATURE_BROWSER_EMULATION for a specific user and app
	''' </summary>
	''' <param name="sRoot"></param>
	''' <param name="sAppName"></param>
	''' <param name="iIeVersion"></param>
	''' <remarks></remarks>
	Private Shared Sub FixBrowserVersion_Internal(ByVal sRoot As String, ByVal sAppName As String, ByVal iIeVersion As Integer)
		Dim regKey As Microsoft.Win32.RegistryKey = Nothing
		Try
			Dim sKeyName As String
			'For 64 bit machine; the current user's SOFTWARE key is one view for 32 and 64 bit
			If Environment.Is64BitOperatingSystem AndAlso sRoot = "HKEY_LOCAL_MACHINE" Then
				sKeyName = "SOFTWARE\Wow6432Node\Microsoft\Internet Explorer\Main\FeatureControl\FEATURE_BROWSER_EMULATION"
			Else 'For 32 bit machine
				sKeyName = "SOFTWARE\Microsoft\Internet Explorer\Main\FeatureControl\FEATURE_BROWSER_EMULATION"
			End If


			Select Case sRoot
				Case "HKEY_LOCAL_MACHINE"
					regKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(sKeyName, True)
				Case "HKEY_CURRENT_USER"
					regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(sKeyName, True)
				Case Else
					Throw New ApplicationException("unable to determine registry root")
			End Select


			'If the path is not present, the key is created by SetValue below; if the user doesn't have Administrator rights, an exception will be thrown
			If regKey IsNot Nothing AndAlso regKey.GetValueNames.Contains(sAppName) Then
				Dim keyValue = regKey.GetValue(sAppName)
				If keyValue IsNot Nothing Then
					Dim keyReg As Integer = Convert.ToInt32(keyValue)
					' A value that already matches is left untouched.
					If keyReg.Equals(iIeVersion) Then
						'Key already set correctly, don't muck with it now
						Return
					End If
				End If
			End If

			' An Integer value is stored as a DWORD.
			Microsoft.Win32.Registry.SetValue(String.Format("{0}\{1}", sRoot, sKeyName), sAppName, iIeVersion)

		Catch
		Finally
			If regKey IsNot Nothing Then
				regKey.Close()
			End If
		End Try
	End Sub

	''' <summary>
	''' determines which browser version is the best that we support
	''' </summary>
	''' <returns></returns>
	''' <remarks>
	''' see:
	''' https://Blogs.msdn.com/b/asiatech/archive/2005/06/20/430467.aspx
	''' </remarks>
	Private Shared Function GetBrowserVersion() As Integer

		Dim aServiceVersions() As String
		Dim iHighestVersion As Integer = 0

		' ReDim with an upper bound of 3 gives four elements, indexes 0 to 3.
		ReDim aServiceVersions(3)
		aServiceVersions(0) = "svcVersion"
		aServiceVersions(1) = "svcUpdateVersion"
		aServiceVersions(2) = "Version"
		aServiceVersions(3) = "W2kVersion" '//win2k

		'HKLM\SOFTWARE\Microsoft\Internet Explorer "svcVersion"
		'HKLM\SOFTWARE\Microsoft\Internet Explorer "version"


		'the "svcVersion" can have more than one dot in it, so for VB.NET we just want to
		'grab the part before the first dot if there is one.
		'Also, there could be other parts of the build number that are after the second dot
		'that we don't care about, so we'll ignore them for maturity level

		For i As Integer = 0 To aServiceVersions.Length - 1
			' A value that is absent reads as "0" and so never raises the maximum.
			Dim sValue As String = Convert.ToString(Microsoft.Win32.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Internet Explorer", aServiceVersions(i), "0"))

			If sValue IsNot Nothing Then
				' Keeps the part before the first dot, e.g. "11.0.9600" gives "11". A leading dot
				' leaves the string whole, so it fails to parse and is skipped.
				Dim dotPos As Integer = sValue.IndexOf(".", StringComparison.InvariantCulture)
				If dotPos > 0 Then
					sValue = sValue.Substring(0, dotPos)
				End If
				Dim iBrowserVersionNumber As Integer = 0
				If Integer.TryParse(sValue, iBrowserVersionNumber) Then
					'capture highest available browser version in iHighestVersion
					iHighestVersion = Math.Max(iHighestVersion, iBrowserVersionNumber)
				End If
			End If
		Next

		' Zero when no value parses.
		Return iHighestVersion
	End Function

End Class
