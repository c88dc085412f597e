''' <summary>
''' Adds a Clear extension that empties a StringBuilder, asks for zero capacity and returns the same
''' instance; Nothing is returned as is.
''' </summary>
Public Module StringBuilderExtension

#Region "System.Text.StringBuilder Extensions"

  <Runtime.CompilerServices.Extension()> _
  Public Function Clear(pStringBuilder As System.Text.StringBuilder) As System.Text.StringBuilder
    If pStringBuilder Is Nothing Then Return pStringBuilder

    'Initialize and return StringBuilder.
    pStringBuilder.Length = 0
    pStringBuilder.Capacity = 0
    Return pStringBuilder
  End Function

#End Region

End Module
