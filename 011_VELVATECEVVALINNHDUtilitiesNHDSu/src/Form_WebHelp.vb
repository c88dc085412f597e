Option Strict On


''' <summary>
''' Help window with an embedded WebBrowser that opens a topic in the help portal, or the portal
''' itself.
''' </summary>
Public Class Form_WebHelp

#Region "Member Variables"

	'My member variables
	Private _bOwnerIsAppWindow As Boolean
	Private _sHelpPortalAddress As String
	Private _sHelpTopicPath As String
	Private _pWindow As System.Windows.Forms.IWin32Window

#End Region

	''' <summary>
	''' address of the help portal
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property HelpPortalAddress() As String
		Get
			Return _sHelpPortalAddress
		End Get
		Set(ByVal value As String)
			_sHelpPortalAddress = value
		End Set
	End Property

	''' <summary>
	''' current "subject" of help
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property HelpTopicPath() As String
		Get
			Return _sHelpTopicPath
		End Get
		Set(ByVal value As String)
			_sHelpTopicPath = value
		End Set
	End Property

	''' <summary>
	''' indicates that the owner of Form_WebHelp is an APPLICATION WINDOW, not a FORM, etc.
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property OwnerIsAppWindow() As Boolean
		Get
			Return _bOwnerIsAppWindow
		End Get
		Set(ByVal value As Boolean)
			_bOwnerIsAppWindow = value
		End Set
	End Property

	''' <summary>
	''' the window that we're hosted by (the app)
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property Window() As IWin32Window
		Get
			Return _pWindow
		End Get
		Set(ByVal value As IWin32Window)
			_pWindow = value
		End Set
	End Property

	''' <summary>
	''' closes the form
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
		'close the form
		Me.DialogResult = DialogResult.OK
		Me.Close()
	End Sub

	''' <summary>
	''' loads the form
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub Form_WebHelp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
		'Navigate the WebBrowser control to the help topic or to the portal
		If Not String.IsNullOrEmpty(HelpTopicPath) AndAlso HelpTopicPath <> "None" _
		 Then
			'construct web navigation string if...
			If wbHelp.Url Is Nothing OrElse Not wbHelp.Url.OriginalString.ToUpper().Contains(HelpTopicPath.ToUpper()) Then
				' Skipped when the current URL already contains the topic, compared
				' case-insensitively. Portal P and topic T give "P#t=T".
				Dim sNavigateTo As String = String.Format("{0}#t={1}", HelpPortalAddress, HelpTopicPath)
				Dim uri1 As Uri = New Uri(sNavigateTo)
				wbHelp.Url = uri1
			End If
		Else
			Dim sNavigateTo As String = HelpPortalAddress
			' New Uri throws when the portal address is Nothing or not an absolute URI.
			Dim uri1 As Uri = New Uri(sNavigateTo)
			wbHelp.Url = uri1
		End If
	End Sub

	''' <summary>
	''' Show()
	''' </summary>
	''' <param name="Owner"></param>
	''' <param name="sHelpTopicPath"></param>
	''' <param name="bModal"></param>
	''' <param name="sHelpPortalAddress"></param>
	Public Overloads Sub Show(ByVal owner As System.Windows.Forms.IWin32Window, ByVal sHelpTopicPath As String _
	 , ByVal bModal As Boolean, ByVal sHelpPortalAddress As String)
		' A new form is built and shown; the instance this is called on is never displayed.
		Dim frmHelp As New Form_WebHelp
		Try

			With frmHelp
				.HelpTopicPath = sHelpTopicPath
				' Reading Handle forces the new form's window handle to be created.
				.Window = New Win32Window(.Handle) 'sets Window property
				.HelpPortalAddress = sHelpPortalAddress

				'ensure that we only set this collection's *owner* to a form that has an active window handle!
				For Each pForm As System.Windows.Forms.Form In System.Windows.Forms.Application.OpenForms _
				 .Cast(Of System.Windows.Forms.Form).Where(Function(pForm_Test) owner IsNot Nothing AndAlso pForm_Test.Handle.ToInt32().Equals(owner.Handle.ToInt32()))
					' The first open form whose handle equals owner's becomes Owner; if none
					' matches, Owner stays unset.
					.Owner = pForm
					Exit For
				Next

				' ShowDialog blocks until the form closes; Show returns at once.
				If bModal Then
					If owner IsNot Nothing Then
						.ShowDialog(owner)
					Else
						.ShowDialog()
					End If
					.Dispose()
				Else
					If owner IsNot Nothing Then
						.Show(owner)
					Else
						.Show()
					End If
				End If
			End With
		Catch ex As Exception
			' Hidden before rethrowing so a partly set up form does not stay on screen.
			Call frmHelp.Hide()
			Throw New ApplicationException("Unable to Show Web Help Form.", ex)
		End Try
	End Sub

End Class
