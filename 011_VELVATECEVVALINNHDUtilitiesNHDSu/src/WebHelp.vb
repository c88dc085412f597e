Option Strict On


Partial Public Class WebHelp

	''' <summary>
	''' Enumeration of Help-Topic URLs
	''' </summary>
	Public Enum enhd_HelpTopic As Integer
		None = 0
		''' <summary>
		''' The member name, not its number, is matched against the Name column of HelpTopics.xml.
		''' </summary>
		URLPortal = 1
		FormatConfiguration_SubsetByPolygon = 2004
	End Enum

End Class
