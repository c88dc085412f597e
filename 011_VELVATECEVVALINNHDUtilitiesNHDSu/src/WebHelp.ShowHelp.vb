Option Strict On


Imports System.Reflection
Imports System.IO

Imports Microsoft.Win32

Partial Public Class WebHelp

	''' <summary>
	''' WebHelp.ShowHelp() Show Help:
	''' 1. Form.ShowDialog() when modal
	''' 2. Form.Show otherwise
	''' </summary>
	''' <param name="owner"></param>
	''' <param name="sHelpTopic"></param>
	''' <param name="bModal"></param>
	Public Shared Sub ShowHelp(ByVal owner As IWin32Window, ByVal sHelpTopic As String, ByVal bModal As Boolean)
		Dim pHelpTopics As DataSet
		Dim sPortalURL As String
		Dim pHelpTopicRows As DataRow() = Nothing

		Try
			' The emulation setting is written before the help form creates its WebBrowser.
			Call InitializeBrowserEmulation()

			'Open the HelpTopics DataSet
			pHelpTopics = New DataSet("HelpTopics")

			'Read HelpTopics XML File
			Dim sInstallDir As String = Path.GetDirectoryName(Assembly.GetCallingAssembly().Location)

			' HelpTopics.xml must sit beside the calling assembly. Its first table needs Name and
			' Path columns and a URLPortal row, or reading row 0 throws.
			pHelpTopics.ReadXml(Path.Combine(sInstallDir, "HelpTopics.xml"))

			Dim utblHelpTopics As DataTable = pHelpTopics.Tables(0)

			pHelpTopicRows = utblHelpTopics.Select(String.Format("Name = '{0}'", enhd_HelpTopic.URLPortal.ToString()))
			'Capture the Portal URL
			sPortalURL = pHelpTopicRows(0)("Path").ToString()
			' Quotes are doubled for the Select filter, and Nothing becomes an empty name. An
			' unknown topic shows no form.
			pHelpTopicRows = utblHelpTopics.Select(String.Format("Name = '{0}'", If(sHelpTopic, "").Replace("'", "''")))
			Dim sHelpTopicPath As String
			If pHelpTopicRows.Count > 0 Then
				sHelpTopicPath = pHelpTopicRows(0)("Path").ToString()

				Dim frmHelp As New Form_WebHelp
				frmHelp.Show(owner, sHelpTopicPath, bModal, sPortalURL)
			End If
		Catch ex As Exception
			Throw New ApplicationException("Unable to show web help.", ex)
		End Try
	End Sub

	''' <summary>
	''' returns folder path where this class is running from
	''' </summary>
	''' <returns>Path To This Class's Binary Assembly</returns>
	Private Shared Function GetAssemblyDirectory() As String
		Dim codeBase As String = System.Reflection.Assembly.GetExecutingAssembly().CodeBase
		Dim uriBuilder As UriBuilder = New UriBuilder(codeBase)
		' CodeBase is a file URI; unescaping turns "%20" back into spaces.
		Dim pathUnescaped As String = System.Uri.UnescapeDataString(uriBuilder.Path)
		Return System.IO.Path.GetDirectoryName(pathUnescaped)
	End Function

End Class
