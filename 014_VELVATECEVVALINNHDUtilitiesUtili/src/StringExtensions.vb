''' <summary>
''' Adds TryTrim, which trims a string but returns Nothing unchanged.
''' </summary>
Public Module StringExtensions

#Region "System.String Extensions"

  <Runtime.CompilerServices.Extension()> _
  Public Function TryTrim(sValue As String) As String
    If sValue Is Nothing Then Return sValue
    Return sValue.Trim
  End Function

#End Region

End Module
