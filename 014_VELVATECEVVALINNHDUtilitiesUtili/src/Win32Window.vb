' Wraps a raw window handle as an IWin32Window, so SessionHandler can give error dialogs an owner,
' using handle 0 when none is given.
Imports System
Imports System.Windows.Forms

Public NotInheritable Class Win32Window
  Implements IWin32Window

  Private ReadOnly _pHandle As IntPtr

  ''' <summary>
  ''' Leaves the handle at IntPtr.Zero.
  ''' </summary>
  Public Sub New()

  End Sub

  Public Sub New(iHandle As Integer)
    _pHandle = New IntPtr(iHandle)
  End Sub

  Public Sub New(pHandle As IntPtr)
    _pHandle = pHandle
  End Sub

  Public ReadOnly Property Handle As IntPtr Implements System.Windows.Forms.IWin32Window.Handle
    Get
      Return _pHandle
    End Get
  End Property

  ''' <summary>
  ''' Two wrappers are equal when their handles match, and GetHashCode uses the same handle.
  ''' </summary>
  Public Overrides Function Equals(obj As Object) As Boolean
    Equals = False
    If Not obj Is Nothing AndAlso TypeOf (obj) Is Win32Window Then
      If DirectCast(obj, Win32Window).Handle.Equals(_pHandle) Then Equals = True
    End If
    Return Equals
  End Function

  Public Overrides Function GetHashCode() As Integer
    Return _pHandle.GetHashCode()
  End Function

End Class
