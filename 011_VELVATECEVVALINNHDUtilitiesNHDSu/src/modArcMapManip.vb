' Drives the ArcMap display: selecting a collection of features on a layer, zooming to one feature
' or to the combined extent of several, clearing every layer from the focus map, and adding a
' feature class as a new layer. Each routine gets the document or application it needs as a
' parameter, and no state is shared between them. Each routine catches its own exceptions, reports
' them through ErrorMessage.ShowError and returns normally, so a caller cannot tell success from
' failure. The feature collections are VB Collections, indexed from 1.
Option Explicit On

Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Display

Module modArcMapManip
' Functions---------------
' ArcMapAddLayer(pDoc as IMxdocument, pfeatureclass as ifeatureclass)
' ArcMapClearLayers(pdoc as IMxdocument)
' ArcMapSelectCollection(pCol as Collection, pdoc as IMxDocument, pfetlay as IFeatureLayer, pTracker as frmTracker)
' ArcMapZoomFeature(pFet as IFeature, pApp as IApplication)
' ArcMapZoomFeatures(pFetCol as Collection, pApp as IApplication)

    ' Hilites all of the feature layers shown in a colllection of features.
    Public Sub ArcMapSelectCollection(ByRef pCol As Collection, ByRef pDoc As IMxDocument, ByRef pFetLay As IFeatureLayer, Optional ByRef pTracker As frmTracker = Nothing)
        Try
            ' ESRI objects:

            Dim pFetSel As IFeatureSelection
            Dim pQFlt As IQueryFilter
            Dim pFet As IFeature
            Dim pFetCls As IFeatureClass
            '---------------------------------------------------------

            Dim oidstr As String
            Dim i As Integer
            pQFlt = New QueryFilter

            ' Clear selection if has one or more elements.
            If pCol Is Nothing Then

                Exit Sub
            End If

            ' An empty collection leaves the layer's current selection in place; the selection is
            ' cleared only when there are features to replace it.
            If pCol.Count > 0 Then
                pFet = pCol(1)
                pFetCls = pFet.Class
                oidstr = CStr(pFet.OID)
                ' The layer is cast to IFeatureSelection; a layer that does not support it raises
                ' an exception, which is caught and shown below.
                pFetSel = pFetLay
                pFetSel.Clear()
                If pTracker IsNot Nothing Then
                    ' The tracker is sized to the item count, so each iterate call in the loop
                    ' advances it by one step.
                    pTracker.Reset(pCol.Count, 0, 0)
                End If
                ' The Integer counter covers every item in the collection.
                For i = 1 To pCol.Count
                    pFet = pCol(i)
                    pFetSel.Add(pFet)
                    If pTracker IsNot Nothing Then
                        pTracker.iterate()
                    End If

                    ' Lets the window repaint and the tracker redraw during long selections, but
                    ' other UI events can also run mid-loop.
                    System.Windows.Forms.Application.DoEvents()
                Next

                ' The view is refreshed once, after all features are added, rather than once per
                ' feature.
                pDoc.ActiveView.Refresh()


            End If
            pFet = Nothing
            pFetSel = Nothing
        Catch ex As Exception
            ErrorMessage.ShowError(ex)
			Exit Sub
        End Try

    End Sub

    Public Sub ArcMapZoomFeature(ByRef pFet As IFeature, ByRef pApp As IApplication)
        'procedure to zoom to an individual feature passed to the procedure.
        Try

            Dim pDoc As IMxDocument
            Dim pdisplaytrans As IDisplayTransformation
            Dim enve As IEnvelope
            Dim IsDegrees As Boolean

            'get document and maps

            pDoc = pApp.Document
            If pFet Is Nothing Then
                MsgBox("ArcMapZoomFeature: No feature submitted.")
                Exit Sub
            End If
            'output layer zoom to.
            pdisplaytrans = pDoc.ActiveView.ScreenDisplay.DisplayTransformation
            IsDegrees = False
            ' A spatial reference whose name contains "GCS_" is treated as geographic, so its
            ' coordinates are in degrees.
            If InStr(pFet.Shape.SpatialReference.Name, "GCS_") > 0 Then
                IsDegrees = True
            Else

            End If
            ' Junction features are points with a zero-size extent, so they get a fixed margin
            ' first: 0.00001 degrees, or 5 map units in projected data (IsDegrees is False on that
            ' branch, so the expansion is additive, not a ratio).
            If (pFet.FeatureType = esriFeatureType.esriFTComplexJunction Or pFet.FeatureType = esriFeatureType.esriFTSimpleJunction) Then
                enve = pFet.Extent
                If IsDegrees = True Then
                    enve.Expand(0.00001, 0.00001, False)
                Else
                    enve.Expand(5, 5, IsDegrees)
                End If
                pDoc.ActivatedView.Extent = enve
            Else
                pDoc.ActivatedView.Extent = pFet.Extent
            End If

            ' The view's extent is read back after it is set, because the view may adjust it to
            ' fit the window's shape.
            enve = pDoc.ActiveView.Extent
            ' As a ratio, 5 makes the extent five times as wide and tall around the same centre;
            ' for example, a 10-unit-wide extent becomes 50 units wide, so the feature fills about
            ' a fifth of the view.
            enve.Expand(5, 5, True)
            pdisplaytrans.VisibleBounds = enve
            pDoc.ActiveView.Refresh()

        Catch ex As Exception
            ErrorMessage.ShowError(ex)
			Exit Sub
        End Try

    End Sub


    Public Sub ArcMapZoomFeatures(ByRef pFetCol As Collection, ByRef pApp As IApplication)
        'procedure to zoom to a collection of features passed to the procedure.
        Try

            Dim pDoc As IMxDocument
            Dim pfet As IFeature
            Dim enve As IEnvelope
            Dim i As Integer
            Dim xmax As Double, xmin As Double, ymax As Double, ymin As Double
            'get document and maps
            pfet = Nothing
            pDoc = pApp.Document
            Dim pMap As IMap
            pMap = pDoc.FocusMap
            ' OrElse keeps Count from being read on a null collection.
            If pFetCol Is Nothing OrElse pFetCol.Count = 0 Then
                MsgBox("ArcMapZoomFeatures: No feature submitted.")
                Exit Sub
            End If
            'output layer zoom to.
            For i = 1 To pFetCol.Count
                pfet = pFetCol(i)
                ' A null item anywhere in the collection stops the whole zoom, and the view is
                ' left unchanged.
                If pfet Is Nothing Then
                    MsgBox("pfet is nothing")
                    Exit Sub
                End If
                ' The first feature seeds the bounds and later features only widen them; for
                ' example, X ranges 0..10 and 5..20 give 0..20.
                If i = 1 Then
                    xmax = pfet.Extent.XMax
                    ymax = pfet.Extent.YMax
                    xmin = pfet.Extent.XMin
                    ymin = pfet.Extent.YMin
                Else
                    If pfet.Extent.XMax > xmax Then
                        xmax = pfet.Extent.XMax
                    End If
                    If pfet.Extent.YMax > ymax Then
                        ymax = pfet.Extent.YMax
                    End If
                    If pfet.Extent.XMin < xmin Then
                        xmin = pfet.Extent.XMin
                    End If
                    If pfet.Extent.YMin < ymin Then
                        ymin = pfet.Extent.YMin
                    End If

                End If
            Next

            enve = New Envelope
            enve.XMax = xmax
            enve.XMin = xmin
            enve.YMax = ymax
            enve.YMin = ymin
            ' The spatial reference comes from the last feature, so the combined extent is only
            ' correct when all features share one reference.
            enve.SpatialReference = pfet.Extent.SpatialReference
            pDoc.ActivatedView.Extent = enve

            Dim pdisplaytrans As IDisplayTransformation
            'Set the active view's visible bounds to the features' extent

            pdisplaytrans = pDoc.ActiveView.ScreenDisplay.DisplayTransformation
            enve = pDoc.ActiveView.Extent

            ' A ratio of 2 doubles the width and height around the centre; for example, X 0..20
            ' becomes -10..30.
            enve.Expand(2, 2, True)
            pdisplaytrans.VisibleBounds = enve
            pDoc.ActiveView.Refresh()
        Catch ex As Exception
            ErrorMessage.ShowError(ex)
			Exit Sub
        End Try

    End Sub

    Public Sub ArcMapClearLayers(ByRef pDoc As IMxDocument)
        Try

            ' A null document is a silent no-op.
            If pDoc Is Nothing Then
                Exit Sub
            End If

            Dim pFocMap As IMap
            Dim pview As IActiveView
            ' clear layers, if the map has any
            pview = pDoc.ActiveView
            pFocMap = pview.FocusMap
            ' The refresh and the table-of-contents update run only when there were layers to
            ' remove.
            If pFocMap.LayerCount > 0 Then
                pFocMap.ClearLayers()
                pview.Refresh()
                pDoc.UpdateContents()
            End If
            pview = Nothing
            pFocMap = Nothing
        Catch ex As Exception

            ErrorMessage.ShowError(ex)
			Exit Sub
        End Try

    End Sub

    Public Sub ArcMapAddLayer(ByRef pDoc As IMxDocument, ByRef pFeatureClass As IFeatureClass)
        Try

            If pDoc Is Nothing Then
                Exit Sub
            End If
            ' A null feature class is ignored silently, and no layer is added.
            If pFeatureClass Is Nothing Then
                Exit Sub
            End If
            Dim pFeLay As IFeatureLayer
            Dim pdset As IDataset
            pFeLay = New FeatureLayer

            ' Add a layer to the map
            pFeLay.FeatureClass = pFeatureClass
            ' The feature class is cast to IDataset to read its name, so the new layer is named
            ' after its dataset.
            pdset = pFeatureClass

            pFeLay.Name = pdset.Name
            ' IMxDocument.AddLayer adds the layer to the document's focus map.
            pDoc.AddLayer(pFeLay)
            pFeLay = Nothing
            pdset = Nothing
        Catch ex As Exception

            ErrorMessage.ShowError(ex)
			Exit Sub
        End Try

    End Sub
End Module
