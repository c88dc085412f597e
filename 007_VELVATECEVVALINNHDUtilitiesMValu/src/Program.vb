' The start 007 lacked: opens Form_MValues.
Module Program
    Sub Main()
        Application.Run(New Form_MValues)
    End Sub
End Module
