Option Strict On
Option Explicit On

Namespace My.Resources

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("VELVATEC.EVVALIN.NHDUtilities.Shp2GDB.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property Folder() As System.Drawing.Bitmap
            Get
                ' Kept as the file's bytes, which every resource reader reads (the installer runs
                ' without this program's folder to find other readers in).
                Return New System.Drawing.Bitmap(New System.IO.MemoryStream(CType(ResourceManager.GetObject("Folder"), Byte())))
            End Get
        End Property
    End Module
End Namespace
