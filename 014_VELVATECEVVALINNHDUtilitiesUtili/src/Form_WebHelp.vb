' Displays help topics in a window whose browser control is pointed at a help portal address with
' the topic appended after "#t=". A caller uses Show on any instance, which builds a new form,
' links it to the open form whose handle matches the given owner, records it in
' BaseForm.Instance.HelpFormList and shows it modally or modelessly. The form's Load handler then
' calls SetTopic with the stored topic path. FormClosing removes the form from that list, so the
' list holds only help forms that have not yet closed.
Imports System.Text
Imports System.Reflection

Public Class Form_WebHelp

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.Register(MethodBase.GetCurrentMethod.DeclaringType)
        ' Add any initialization after the InitializeComponent() call.
        Me.Initialize()

    End Sub

    Private _bOddTopic As Boolean
    Private _bOwnerIsAppWindow As Boolean
    Private _sHelpPortalAddress As String
    Private _sHelpTopicPath As String
    Private _sURLPortal As String

    Public Property HelpPortalAddress() As String
        Get
            Return _sHelpPortalAddress
        End Get
        Set(ByVal value As String)
            _sHelpPortalAddress = value
        End Set
    End Property

    Public Property HelpTopicPath() As String
        Get
            Return _sHelpTopicPath
        End Get
        Set(ByVal value As String)
            _sHelpTopicPath = value
        End Set
    End Property

    Private Property OddTopic() As Boolean
        Get
            Return _bOddTopic
        End Get
        Set(ByVal value As Boolean)
            _bOddTopic = value
        End Set
    End Property

    Public Property OwnerIsAppWindow() As Boolean
        Get
            Return _bOwnerIsAppWindow
        End Get
        Set(ByVal value As Boolean)
            _bOwnerIsAppWindow = value
        End Set
    End Property

    ''' <summary>
    ''' The calling instance is never shown; every setting goes to a freshly created form, so the
    ''' topic and portal address must be passed here rather than set on the caller.
    ''' </summary>
    Public Overloads Sub Show(ByVal owner As IWin32Window, ByVal sHelpTopicPath As String, ByVal bModal As Boolean, ByVal sHelpPortalAddress As String)
        Dim pWebHelpForm As New Form_WebHelp
        Try
            pWebHelpForm.HelpTopicPath = sHelpTopicPath
            pWebHelpForm.Window = New Win32Window(pWebHelpForm.Handle)
            pWebHelpForm.HelpPortalAddress = sHelpPortalAddress
            ' Owner matching compares window handles as 32-bit integers and keeps only the first
            ' open form that matches; a null owner matches nothing.
            For Each pOwnerForm As Form In Application.OpenForms.Cast(Of Form)().Where(Function(pForm_Test As Form) owner IsNot Nothing AndAlso pForm_Test.Handle.ToInt32().Equals(owner.Handle.ToInt32()))
                pWebHelpForm.Owner = pOwnerForm
                Exit For
            Next
            ' True when no open form matched, that is, when the owner is absent or is not one of
            ' this application's forms.
            pWebHelpForm.OwnerIsAppWindow = (pWebHelpForm.Owner Is Nothing)
            BaseForm.Instance.HelpFormList.Add(pWebHelpForm)

            If bModal Then
                If (owner IsNot Nothing) Then
                    pWebHelpForm.ShowDialog(owner)
                Else
                    pWebHelpForm.ShowDialog()
                End If
                ' Only modal forms are disposed here; a modeless form stays alive until the user
                ' closes it.
                pWebHelpForm.Dispose()
            Else
                If (owner IsNot Nothing) Then
                    pWebHelpForm.Show(owner)
                Else
                    pWebHelpForm.Show()
                End If
            End If

        Catch ex As System.Exception
            ' The new form is hidden so it is not left on screen when any step fails; the original
            ' exception is kept as the inner exception.
            pWebHelpForm.Hide()
            Throw New System.ApplicationException("Error at Form_WebHelp::Show", ex)
        End Try
    End Sub

    Private Sub WebHelpForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        SetTopic(Me.HelpTopicPath)
    End Sub

    Private Sub WebHelpForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        BaseForm.Instance.HelpFormList.Remove(Me)
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Initialize()
        Me.HelpTopicPath = String.Empty
        Me.OddTopic = True
        Me.OwnerIsAppWindow = False
    End Sub

    Public Sub SetTopic(ByVal sHelpTopicPath As String)
        Dim pWebURI As Uri
        Dim sWebURL As String

        ' Blank topics and the literal "None" fall through to the portal's home page.
        If Not (String.IsNullOrEmpty(sHelpTopicPath.TryTrim()) OrElse (sHelpTopicPath = "None")) Then
            ' The path is turned into bytes with the system default code page and read back as
            ' UTF-8, so non-ASCII characters can change when the two encodings differ.
            Dim bArray() As Byte = Encoding.Default.GetBytes(sHelpTopicPath)
            sHelpTopicPath = Encoding.UTF8.GetString(bArray)

            ' Navigation is skipped when the current address already contains the topic, ignoring
            ' case; for example, portal P and topic a.htm give P/#t=a.htm, and a later call with
            ' A.HTM does nothing.
            If (wbHelp.Url Is Nothing) OrElse (Not wbHelp.Url.OriginalString.ToUpper().Contains(sHelpTopicPath.ToUpper())) Then
                sWebURL = String.Format("{0}/#t=", Me.HelpPortalAddress)
                sWebURL = String.Format("{0}{1}", sWebURL, sHelpTopicPath)
                pWebURI = New Uri(sWebURL)
                wbHelp.Url = pWebURI
                ' OddTopic flips on each navigation, starting from True as set in Initialize.
                Me.OddTopic = Not Me.OddTopic
            End If
        Else
            sWebURL = Me.HelpPortalAddress
            pWebURI = New Uri(sWebURL)
            wbHelp.Url = pWebURI
        End If
    End Sub

End Class
