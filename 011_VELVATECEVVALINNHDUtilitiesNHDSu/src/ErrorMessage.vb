' Shows any exception in a modal "Unexpected Application Error" box; COM exceptions also show the
' VB Err object's line, description and source ahead of the message and stack trace.
Option Strict On


Public Class ErrorMessage

	Public Shared Sub ShowError(ByVal ex As System.Exception)

		If TypeOf ex Is System.Runtime.InteropServices.COMException Then
			Dim comEx As ErrObject = Err()

			MessageBox.Show([String].Concat("Line ", comEx.Erl, " ", comEx.Description, vbCrLf, comEx.Source, vbCrLf, ex.Message, vbCrLf, ex.StackTrace),
							"Unexpected Application Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
		Else
			MessageBox.Show(ex.[GetType]().ToString() + vbCrLf & ex.Message + vbCrLf & ex.StackTrace,
							"Unexpected Application Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
		End If
	End Sub
End Class
