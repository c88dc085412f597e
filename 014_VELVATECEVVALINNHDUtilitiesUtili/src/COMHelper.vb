Imports System.Runtime.InteropServices

''' <summary>
''' Releases COM objects, and disposes or drops managed ones, without failing on either.
''' </summary>
Public Class COMHelper

    ''' <summary>
    ''' Fully releases a COM object with FinalReleaseComObject, which drops all of its
    ''' runtime-wrapper references at once. A non-COM object is disposed if it is IDisposable and
    ''' left alone otherwise.
    ''' </summary>
    Public Shared Sub ReleaseObject(ByVal pObject As Object)
        If pObject Is Nothing Then Exit Sub
        If Marshal.IsComObject(pObject) Then
            Marshal.FinalReleaseComObject(pObject)
        ElseIf TypeOf pObject Is IDisposable Then
            DirectCast(pObject, IDisposable).Dispose()
        End If
    End Sub

    Public Shared Sub DisposeObject(ByVal pObject As Object)
        If pObject Is Nothing Then Exit Sub
        ' A DataRow array is neither released nor disposed.
        If TypeOf pObject Is DataRow() Then
            Exit Sub
        ElseIf TypeOf pObject Is Xml.XmlDocument Then
            ' An XmlDocument is emptied with RemoveAll instead of being disposed.
            DirectCast(pObject, Xml.XmlDocument).RemoveAll()
        Else
            ReleaseObject(pObject)
        End If
    End Sub

End Class
