' The start 008 lacked: opens frmBuildNetwork.
Module Program
    Sub Main()
        Application.Run(New frmBuildNetwork)
    End Sub
End Module
