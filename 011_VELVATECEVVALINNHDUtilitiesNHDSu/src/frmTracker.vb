''' <summary>
''' Progress window: callers set the range with Reset, then call iterate once per unit of work,
''' which advances the bar by one up to Maximum and pumps messages so the form repaints during long
''' work. Resizing keeps the height fixed and the width at least vBUFFER twips.
''' </summary>
Friend Class frmTracker
    Inherits System.Windows.Forms.Form
    Dim initializing As Boolean

    Const vBUFFER As Integer = 1000 'Minumum vertical space between controls
    Const BUFFER As Integer = 100 'Minimum horizontal space between controls

    Private Const c_sModuleFileName As String = "\FlowCheck\fmTracker.frm"

    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        initializing = True
        InitializeComponent()
        initializing = False
    End Sub

    Private Sub frmTracker_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        Try
            ' Height is pinned to bar plus label plus 800 twips, so resizing can only change the
            ' width.
            Me.Height = CInt(Helpers.TwipsToPixels(Helpers.PixelsToTwips(pBar.Height) + Helpers.PixelsToTwips(lbLabel.Height) + vBUFFER * 0.8))

            If Helpers.PixelsToTwips(Me.Width) < vBUFFER Then
                Me.Width = CInt(Helpers.TwipsToPixels(vBUFFER))
            End If

            ' With Left at 100 twips, the bar leaves about 300 twips free on the right.
            pBar.Width = CInt(Helpers.TwipsToPixels(Helpers.PixelsToTwips(Me.Width) - BUFFER * 4))
            lbLabel.Width = pBar.Width

            pBar.Left = CInt(Helpers.TwipsToPixels(BUFFER))
            lbLabel.Left = pBar.Left

        Catch ex As Exception
            ErrorMessage.ShowError(ex)
        End Try
    End Sub

    Public Sub iterate()
        Try
            If pBar.Value < pBar.Maximum Then pBar.Value = pBar.Value + 1
            Application.DoEvents()
        Catch ex As Exception
            ErrorMessage.ShowError(ex)
        End Try
    End Sub

    Public Sub Reset(ByVal max As Integer, ByVal min As Integer, ByVal value As Integer)
        Try
            ' Value goes to the old Minimum first so the range changes below start from a known
            ' position.
            pBar.Value = pBar.Minimum

            If max = 0 Then
                pBar.Minimum = 0
                pBar.Maximum = 1
                pBar.Value = 1
                Exit Sub
            End If

            ' When the range grows, Maximum is raised first; when it shrinks, Minimum is set
            ' first.
            If pBar.Maximum <= max Then
                pBar.Maximum = max
                pBar.Value = max

                pBar.Minimum = min
                pBar.Value = value
            Else
                pBar.Minimum = min
                pBar.Value = min

                pBar.Maximum = max
                pBar.Value = value
            End If
        Catch ex As Exception
            ErrorMessage.ShowError(ex)
        End Try
    End Sub

    Private Sub frmTracker_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Application.DoEvents()
    End Sub
End Class
