Imports log4net

''' <summary>
''' The form the suite's forms inherit: the owner window handed to message boxes, the form's
''' logger and the open help windows shared by every form.
''' </summary>
Public Class BaseForm
    Inherits Form

    Private Shared _pInstance As BaseForm
    Private Shared ReadOnly _pList_HelpForm As New List(Of Form_WebHelp)

    Public Shared Function Instance() As BaseForm
        If _pInstance Is Nothing Then _pInstance = New BaseForm
        Return _pInstance
    End Function

    ''' <summary>The open help windows.</summary>
    Public ReadOnly Property HelpFormList As List(Of Form_WebHelp)
        Get
            Return _pList_HelpForm
        End Get
    End Property

    ''' <summary>The owner window for dialogs and message boxes.</summary>
    Public Property Window As IWin32Window

    Protected Property Log As ILog

    ''' <summary>Takes the logger of the form's type.</summary>
    Protected Sub Register(pType As Type)
        Me.Log = LogManager.GetLogger(pType)
    End Sub

End Class
