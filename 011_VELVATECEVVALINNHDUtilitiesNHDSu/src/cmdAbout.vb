' An add-in button that shows an About box with the assembly version, the .NET Framework the
' assembly targets and the NHD data model version from settings. It is disabled while the busy
' setting is set.
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Desktop.AddIns
Imports System.Windows.Forms

Public Class cmdAbout
    Inherits ESRI.ArcGIS.Desktop.AddIns.Button

    Private _application As ESRI.ArcGIS.Framework.IApplication = Nothing
    Public Sub New()
        Try
            ' If reading the application fails, the error is shown and _application stays Nothing;
            ' OnClick here does not use it.
            _application = My.ArcMap.Application
        Catch exx As System.Exception
            MessageBox.Show(exx.Message & vbCrLf & exx.StackTrace)
            Exit Sub
        End Try
    End Sub


    Protected Overrides Sub OnClick()
        Dim ab As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly
        Dim ver As String = ab.GetName.Version.ToString

        MessageBox.Show(String.Format( _
          "NHD Subset by Polygon {0}{1}" & _
          "Built on .NET Framework {2}{1}" & _
          "Runs on the {3} version of the NHD model.", _
          ver, Environment.NewLine, GetFrameworkVersion(ab), _
          My.Settings.NhdDataModelVersion), String.Format("NHD Subset by Polygon {0}", ver), _
          MessageBoxButtons.OK)
    End Sub

    Protected Overrides Sub OnUpdate()
        Me.Enabled = Not My.Settings.busy
        Me.Checked = False
    End Sub

    Private Function GetFrameworkVersion(ByVal pAssembly As Reflection.Assembly) As String
        Dim frameworkAttribute As Runtime.Versioning.TargetFrameworkAttribute
        frameworkAttribute = (From a In pAssembly.GetCustomAttributes(True) _
                              Where TypeOf a Is System.Runtime.Versioning.TargetFrameworkAttribute _
                              Select CType(a, System.Runtime.Versioning.TargetFrameworkAttribute)).FirstOrDefault()
        ' Assemblies built for frameworks before 4 carry no TargetFrameworkAttribute, so a fixed
        ' range of versions is shown instead.
        If frameworkAttribute Is Nothing Then
            Return "2, 3 or 3.5"
        End If
        ' For example, ".NET Framework 4.5" becomes " 4.5", keeping the leading space.
        Return frameworkAttribute.FrameworkDisplayName.Replace(".NET Framework", "")
    End Function
End Class
