' An add-in button that, for the chosen geodatabase, adds the CustomArea feature class to the
' focus map as a layer if it is not there yet, then opens the subset-by-polygon form. OnUpdate
' enables the button only when the database opens and CustomArea holds at least one row, so an
' open is attempted on every update. The busy setting is raised during OnClick, which disables
' this and the other buttons until the click ends. Each call opens its own clsGeoDatabase and
' closes it before returning.
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Desktop.AddIns
Imports System.Windows.Forms

Public Class cmdSubsetData
    Inherits ESRI.ArcGIS.Desktop.AddIns.Button

    Private _application As ESRI.ArcGIS.Framework.IApplication = Nothing
    ''' <summary>
    ''' The path of the last database that failed to open in OnUpdate, kept so the failure message
    ''' is shown once per path rather than on every update.
    ''' </summary>
    Private _lastFailedPath As String = Nothing

    Public Sub New()
        Try
            _application = My.ArcMap.Application
        Catch exx As System.Exception
            MessageBox.Show(exx.Message & vbCrLf & exx.StackTrace)
            Exit Sub
        End Try
    End Sub
    Protected Overrides Sub OnClick()
        Dim pArcMap As IMxDocument
        Dim pGeoDatabase As clsGeoDatabase


        ' Set before any work and cleared in Finally, so it is reset on every exit, including the
        ' early Exit Sub.
        My.Settings.busy = True
        Try

            pGeoDatabase = New clsGeoDatabase

            If pGeoDatabase.OpenDB(NHDAppState.DatabasePath) <> 1 Then
                MsgBox("Could not open geodatabase: " & NHDAppState.DatabasePath)
                pGeoDatabase = Nothing
                ' Finally still runs, but pGeoDatabase is already Nothing, so CloseDB is skipped.
                Exit Sub
            Else
                'p_pGeoDatabase is open and ready to go

                Dim pForm As New frmSubsetbyPoly
                Dim pFeatureClass As IFeatureClass
                Dim pGFeatureLayer As IFeatureLayer
                Dim pEnumLayer As IEnumLayer
                Dim pLayer As IFeatureLayer
                Dim pNextLayer As ILayer
                Dim Ds1, Ds2 As IDataset
                Dim bFoundFC As Boolean

                ' Without a CustomArea feature class nothing is added and the form is not opened;
                ' the click only closes the database.
                If pGeoDatabase.FeatureClassExists("CustomArea") Then
                    pFeatureClass = pGeoDatabase.GetFeatureClass("CustomArea")
                    pGFeatureLayer = New FeatureLayer
                    pGFeatureLayer.FeatureClass = pFeatureClass
                    pGFeatureLayer.Name = "CustomArea"
                    Ds1 = CType(pFeatureClass, ESRI.ArcGIS.Geodatabase.IDataset)
                    pArcMap = CType(_application.Document, IMxDocument)

                    With pArcMap.FocusMap
                        'See if the layer is already part of the map
                        pEnumLayer = .Layers(Nothing, True)
                        pEnumLayer.Reset()
                        pNextLayer = pEnumLayer.Next
                        pLayer = TryCast(pNextLayer, IFeatureLayer)
                        bFoundFC = False
                        Do Until pNextLayer Is Nothing Or bFoundFC = True
                            If pLayer IsNot Nothing AndAlso pLayer.FeatureClass IsNot Nothing Then
                                Ds2 = CType(pLayer.FeatureClass, ESRI.ArcGIS.Geodatabase.IDataset)
                                ' A layer matches when its feature class comes from a workspace
                                ' with the same path and the layer is named CustomArea. Layers
                                ' that are not feature layers are skipped.
                                If Ds1.Workspace.PathName = Ds2.Workspace.PathName And pGFeatureLayer.Name = pLayer.Name Then
                                    bFoundFC = True
                                End If
                            End If
                            pNextLayer = pEnumLayer.Next
                            pLayer = TryCast(pNextLayer, IFeatureLayer)
                        Loop
                        If Not bFoundFC Then
                            .AddLayer(pGFeatureLayer)
                            ' Moves the new layer to the last position, which draws it beneath the
                            ' other layers.
                            .MoveLayer(pGFeatureLayer, .LayerCount - 1)
                        End If
                        pArcMap.ActivatedView.Refresh()
                        ' The database is closed right after this call returns.
                        pForm.OpenWithMode(_application)
                    End With
                End If

                pGeoDatabase.CloseDB()
                pGeoDatabase = Nothing

            End If

            Exit Sub
        Catch ex As Exception
            ErrorMessage.ShowError(ex)
        Finally
            If pGeoDatabase IsNot Nothing Then
                ' After a normal close this runs CloseDB a second time; it then finds no workspace
                ' and returns 0.
                pGeoDatabase.CloseDB()
            End If
            My.Settings.busy = False
        End Try

    End Sub
    Protected Overrides Sub OnUpdate()
        Dim pGeoDatabase As clsGeoDatabase


        Me.Checked = False
        If My.Settings.busy Then
            Me.Enabled = False
            Exit Sub
        End If

        Try
            If NHDAppState.DatabasePath = "< unset >" Then
                Me.Enabled = False
            Else

                pGeoDatabase = New clsGeoDatabase

                If pGeoDatabase.OpenDB(NHDAppState.DatabasePath) <> 1 Then
                    ' String.Equals treats Nothing as unequal to any set path, so the first
                    ' failure always shows the message.
                    If Not String.Equals(_lastFailedPath, NHDAppState.DatabasePath) Then
                        _lastFailedPath = NHDAppState.DatabasePath
                        MsgBox("Could not open geodatabase: " & NHDAppState.DatabasePath)
                    End If
                    Me.Enabled = False
                    pGeoDatabase = Nothing
                    Exit Sub
                Else
                    ' Clearing this lets a later failure of the same path be reported again.
                    _lastFailedPath = Nothing

                    'p_pGeoDatabase is open and ready to go
                    Dim pTable As ITable
                    Dim pQueryFilter As IQueryFilter
                    Dim iRowCount As Integer
                    Me.Enabled = False
                    If pGeoDatabase.FeatureClassExists("CustomArea") Then
                        pTable = CType(pGeoDatabase.GetFeatureClass("CustomArea"), ITable)
                        pQueryFilter = New QueryFilter
                        ' Counts the rows with a positive ObjectID; for example, an empty feature
                        ' class gives 0 and the button stays disabled.
                        pQueryFilter.WhereClause = "Objectid > 0"

                        ' Any exception goes to ErrorMessage, and the button stays disabled
                        ' from the line above.
                        iRowCount = pTable.RowCount(pQueryFilter)
                        If (iRowCount > 0) Then
                            Me.Enabled = True
                        End If

                    End If
                    pGeoDatabase.CloseDB()
                    pGeoDatabase = Nothing
                End If

            End If

        Catch ex As Exception
            ErrorMessage.ShowError(ex)
        End Try
    End Sub
End Class
