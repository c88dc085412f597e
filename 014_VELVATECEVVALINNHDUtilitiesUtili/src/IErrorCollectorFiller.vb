''' <summary>
''' Adds ProjectException items by severity; SessionHandler's log routines cast collectors to this.
''' </summary>
Public Interface IErrorCollectorFiller

#Region "Methods"

  Sub AddError(ex As ProjectException)

  Sub AddFatal(ex As ProjectException)

  Sub AddWarning(ex As ProjectException)

#End Region

End Interface
