' Exposes remote map-service operations as SOAP calls over HTTP, each in a blocking form and an
' event-based asynchronous form. A blocking call packs its arguments into an object array in
' signature order and hands it to the base class Invoke with the operation name. It then casts the
' first returned element to the result type. An asynchronous call first stores a callback delegate
' in a per-operation field if none is set, then starts InvokeAsync. When the reply or failure
' arrives, the matching private handler wraps the outcome in a typed event-args object and raises
' that operation's Completed event, and every asynchronous call on the same instance shares these
' callback fields and events.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace NHDHigh_External
    
    Partial Public Class NHDHigh_MapServer
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Document/literal wrapped binding: the request body is one element named after the
        ''' operation, holding one child element per parameter. The empty first argument sends an
        ''' empty SOAPAction header, and Unqualified forms mean the child elements carry no
        ''' namespace prefix of their own.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", ResponseNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ComputeDistance(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapName As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal FromPoint As Point, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal ToPoint As Point, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal Units As esriUnits) As <System.Xml.Serialization.XmlElementAttribute("Result", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Double
            ' Invoke looks up this method's serialization metadata by the name string, so the
            ' string must stay equal to the method name. It matches array entries to parameters by
            ' position, so the order must follow the signature. A SOAP fault or transport failure
            ' surfaces as an exception thrown from this call.
            Dim results() As Object = Me.Invoke("ComputeDistance", New Object() {MapName, FromPoint, ToPoint, Units})
            ' results(0) holds the deserialized Result element, and the explicit CType unboxes it
            ' to Double for the caller.
            Return CType(results(0),Double)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as user state. The call still completes through ComputeDistanceCompleted,
        ''' but its event args then carry no state that would tell it apart from other pending
        ''' ComputeDistance calls.
        ''' </summary>
        Public Overloads Sub ComputeDistanceAsync(ByVal MapName As String, ByVal FromPoint As Point, ByVal ToPoint As Point, ByVal Units As esriUnits)
            Me.ComputeDistanceAsync(MapName, FromPoint, ToPoint, Units, Nothing)
        End Sub
        
        Public Overloads Sub ComputeDistanceAsync(ByVal MapName As String, ByVal FromPoint As Point, ByVal ToPoint As Point, ByVal Units As esriUnits, ByVal userState As Object)
            ' The callback delegate is created on first asynchronous use and reused by every later
            ' call on this instance, so the assignment below runs at most once per client unless
            ' the field is cleared.
            If (Me.ComputeDistanceOperationCompleted Is Nothing) Then
                Me.ComputeDistanceOperationCompleted = AddressOf Me.OnComputeDistanceOperationCompleted
            End If
            ' InvokeAsync returns at once. Its completion callback is posted through the
            ' synchronization context captured here, so under a UI context the Completed handlers
            ' run on the thread that started the call. Server faults are reported later through
            ' the event args rather than thrown from this line.
            Me.InvokeAsync("ComputeDistance", New Object() {MapName, FromPoint, ToPoint, Units}, Me.ComputeDistanceOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs when an asynchronous ComputeDistance finishes, whether it succeeded, failed or was
        ''' cancelled. The arg is the InvokeCompletedEventArgs that InvokeAsync hands to its
        ''' callback.
        ''' </summary>
        Private Sub OnComputeDistanceOperationCompleted(ByVal arg As Object)
            ' ComputeDistanceCompletedEvent is the backing delegate of the
            ' ComputeDistanceCompleted event. It is Nothing while no handler is attached, and then
            ' the outcome is discarded without raising anything.
            If (Not (Me.ComputeDistanceCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState pass through unchanged. Handlers must
                ' test Error and Cancelled before reading the result, because a failed call has no
                ' usable Results.
                RaiseEvent ComputeDistanceCompleted(Me, New ComputeDistanceCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", ResponseNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetDefaultMapName() As <System.Xml.Serialization.XmlElementAttribute("Result", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> String
            ' New Object(-1) {} declares an array whose upper bound is -1, which gives it length
            ' 0, because this operation takes no parameters. Invoke still sends the empty wrapper
            ' element named after the operation.
            Dim results() As Object = Me.Invoke("GetDefaultMapName", New Object(-1) {})
            ' If the reply carries no Result value, the deserialized entry is Nothing, and CType
            ' to String passes it through as Nothing, so callers may receive Nothing instead of a
            ' name.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GetDefaultMapNameAsync()
            ' Same as the overload below with no user state attached to the request.
            Me.GetDefaultMapNameAsync(Nothing)
        End Sub
        
        Public Overloads Sub GetDefaultMapNameAsync(ByVal userState As Object)
            ' The delegate is created only while the field is empty, following the same one-time
            ' pattern as the other operations.
            If (Me.GetDefaultMapNameOperationCompleted Is Nothing) Then
                Me.GetDefaultMapNameOperationCompleted = AddressOf Me.OnGetDefaultMapNameOperationCompleted
            End If
            ' The same empty argument array is sent as in the blocking form, so both forms produce
            ' identical request bodies.
            Me.InvokeAsync("GetDefaultMapName", New Object(-1) {}, Me.GetDefaultMapNameOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetDefaultMapNameOperationCompleted(ByVal arg As Object)
            ' With no subscriber on GetDefaultMapNameCompleted, the returned name is never
            ' delivered anywhere.
            If (Not (Me.GetDefaultMapNameCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The typed event args are built from the raw Results array, so the map name
                ' reaches the handler as its first element.
                RaiseEvent GetDefaultMapNameCompleted(Me, New GetDefaultMapNameCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", ResponseNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function IsFixedScaleMap(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapName As String) As <System.Xml.Serialization.XmlElementAttribute("Result", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Boolean
            ' MapName is the only argument, and results(0) is unboxed to the Boolean Result
            ' element.
            Dim results() As Object = Me.Invoke("IsFixedScaleMap", New Object() {MapName})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub IsFixedScaleMapAsync(ByVal MapName As String)
            ' Delegates with Nothing as user state.
            Me.IsFixedScaleMapAsync(MapName, Nothing)
        End Sub
        
        Public Overloads Sub IsFixedScaleMapAsync(ByVal MapName As String, ByVal userState As Object)
            ' The callback delegate is shared by all IsFixedScaleMap asynchronous calls on this
            ' instance.
            If (Me.IsFixedScaleMapOperationCompleted Is Nothing) Then
                Me.IsFixedScaleMapOperationCompleted = AddressOf Me.OnIsFixedScaleMapOperationCompleted
            End If
            ' userState comes back unchanged in the event args' UserState, letting a handler match
            ' overlapping IsFixedScaleMap replies to their requests.
            Me.InvokeAsync("IsFixedScaleMap", New Object() {MapName}, Me.IsFixedScaleMapOperationCompleted, userState)
        End Sub
        
        Private Sub OnIsFixedScaleMapOperationCompleted(ByVal arg As Object)
            ' If nothing is subscribed to IsFixedScaleMapCompleted, the reply is dropped.
            If (Not (Me.IsFixedScaleMapCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent IsFixedScaleMapCompleted(Me, New IsFixedScaleMapCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", ResponseNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetLegendInfo(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapName As String, <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
                    System.Xml.Serialization.XmlArrayItemAttribute("Int", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)> ByVal LayerIDs() As Integer, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal LegendPatch As MapServerLegendPatch, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal ImageType As ImageType) As <System.Xml.Serialization.XmlArrayAttribute("Result", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
            System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)> MapServerLegendInfo()
            ' LayerIDs goes out as a wrapper element whose entries are each named Int, as set by
            ' the XmlArrayItem attribute on the parameter. LegendPatch and ImageType are
            ' serialized as nested elements, in that order after the layer list.
            Dim results() As Object = Me.Invoke("GetLegendInfo", New Object() {MapName, LayerIDs, LegendPatch, ImageType})
            ' Each legend entry in the response becomes one MapServerLegendInfo element of the
            ' returned array. IsNullable false on the array items means no nil entries are written
            ' for this array.
            Return CType(results(0),MapServerLegendInfo())
        End Function
        
        Public Overloads Sub GetLegendInfoAsync(ByVal MapName As String, ByVal LayerIDs() As Integer, ByVal LegendPatch As MapServerLegendPatch, ByVal ImageType As ImageType)
            ' Same four arguments, with no user state.
            Me.GetLegendInfoAsync(MapName, LayerIDs, LegendPatch, ImageType, Nothing)
        End Sub
        
        Public Overloads Sub GetLegendInfoAsync(ByVal MapName As String, ByVal LayerIDs() As Integer, ByVal LegendPatch As MapServerLegendPatch, ByVal ImageType As ImageType, ByVal userState As Object)
            If (Me.GetLegendInfoOperationCompleted Is Nothing) Then
                Me.GetLegendInfoOperationCompleted = AddressOf Me.OnGetLegendInfoOperationCompleted
            End If
            ' The argument array must keep the same order as in GetLegendInfo so that both forms
            ' serialize identically.
            Me.InvokeAsync("GetLegendInfo", New Object() {MapName, LayerIDs, LegendPatch, ImageType}, Me.GetLegendInfoOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetLegendInfoOperationCompleted(ByVal arg As Object)
            ' With no handler on GetLegendInfoCompleted, the legend result is discarded.
            If (Not (Me.GetLegendInfoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetLegendInfoCompleted(Me, New GetLegendInfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", ResponseNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetLegendInfo2(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapDescription As MapDescription, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapImageDisplay As ImageDisplay, <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
                    System.Xml.Serialization.XmlArrayItemAttribute("Int", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)> ByVal LayerIDs() As Integer, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal LegendPatch As MapServerLegendPatch, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal ImageType As ImageType) As <System.Xml.Serialization.XmlArrayAttribute("Result", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
            System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)> MapServerLegendInfo()
            ' Unlike GetLegendInfo, this variant sends a whole MapDescription plus an ImageDisplay
            ' instead of a map name. The five arguments go in this exact order.
            Dim results() As Object = Me.Invoke("GetLegendInfo2", New Object() {MapDescription, MapImageDisplay, LayerIDs, LegendPatch, ImageType})
            ' The result type matches GetLegendInfo, an array of MapServerLegendInfo taken from
            ' results(0).
            Return CType(results(0),MapServerLegendInfo())
        End Function
        
        Public Overloads Sub GetLegendInfo2Async(ByVal MapDescription As MapDescription, ByVal MapImageDisplay As ImageDisplay, ByVal LayerIDs() As Integer, ByVal LegendPatch As MapServerLegendPatch, ByVal ImageType As ImageType)
            Me.GetLegendInfo2Async(MapDescription, MapImageDisplay, LayerIDs, LegendPatch, ImageType, Nothing)
        End Sub
        
        Public Overloads Sub GetLegendInfo2Async(ByVal MapDescription As MapDescription, ByVal MapImageDisplay As ImageDisplay, ByVal LayerIDs() As Integer, ByVal LegendPatch As MapServerLegendPatch, ByVal ImageType As ImageType, ByVal userState As Object)
            If (Me.GetLegendInfo2OperationCompleted Is Nothing) Then
                Me.GetLegendInfo2OperationCompleted = AddressOf Me.OnGetLegendInfo2OperationCompleted
            End If
            ' Five arguments are sent here as well, in the same order as the blocking call.
            Me.InvokeAsync("GetLegendInfo2", New Object() {MapDescription, MapImageDisplay, LayerIDs, LegendPatch, ImageType}, Me.GetLegendInfo2OperationCompleted, userState)
        End Sub
        
        Private Sub OnGetLegendInfo2OperationCompleted(ByVal arg As Object)
            ' No subscriber on GetLegendInfo2Completed means the reply goes unused.
            If (Not (Me.GetLegendInfo2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetLegendInfo2Completed(Me, New GetLegendInfo2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", ResponseNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FromMapPoints(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapDescription As MapDescription, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapImageDisplay As ImageDisplay, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapPoints As Multipoint, <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
                    System.Xml.Serialization.XmlArrayItemAttribute("Int", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)> ByRef ScreenYValues() As Integer) As <System.Xml.Serialization.XmlArrayAttribute("ScreenXValues", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
            System.Xml.Serialization.XmlArrayItemAttribute("Int", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)> Integer()
            ' Only the three ByVal inputs go into the request array. ScreenYValues is a ByRef
            ' output and is not sent.
            Dim results() As Object = Me.Invoke("FromMapPoints", New Object() {MapDescription, MapImageDisplay, MapPoints})
            ' Invoke returns the return element first and then each output parameter in signature
            ' order, so results(0) is ScreenXValues and results(1) is ScreenYValues. For two map
            ' points, a reply might give results(0) = {10, 20} and results(1) = {5, 15}. The
            ' caller's ScreenYValues then becomes {5, 15}, and {10, 20} is returned.
            ScreenYValues = CType(results(1),Integer())
            ' ScreenYValues is assigned before the return, so the caller's variable is updated
            ' only when Invoke succeeds. If Invoke throws, the variable keeps the array passed in.
            Return CType(results(0),Integer())
        End Function
        
        ''' <summary>
        ''' The asynchronous form has no ScreenYValues parameter. Both coordinate arrays reach the
        ''' handler only through FromMapPointsCompletedEventArgs.
        ''' </summary>
        Public Overloads Sub FromMapPointsAsync(ByVal MapDescription As MapDescription, ByVal MapImageDisplay As ImageDisplay, ByVal MapPoints As Multipoint)
            Me.FromMapPointsAsync(MapDescription, MapImageDisplay, MapPoints, Nothing)
        End Sub
        
        Public Overloads Sub FromMapPointsAsync(ByVal MapDescription As MapDescription, ByVal MapImageDisplay As ImageDisplay, ByVal MapPoints As Multipoint, ByVal userState As Object)
            If (Me.FromMapPointsOperationCompleted Is Nothing) Then
                Me.FromMapPointsOperationCompleted = AddressOf Me.OnFromMapPointsOperationCompleted
            End If
            ' The request array holds the same three inputs as the blocking form, with no output
            ' slot.
            Me.InvokeAsync("FromMapPoints", New Object() {MapDescription, MapImageDisplay, MapPoints}, Me.FromMapPointsOperationCompleted, userState)
        End Sub
        
        Private Sub OnFromMapPointsOperationCompleted(ByVal arg As Object)
            If (Not (Me.FromMapPointsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' invokeArgs.Results carries both the X and the Y arrays here, so both are handed
                ' to the event args together.
                RaiseEvent FromMapPointsCompleted(Me, New FromMapPointsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", ResponseNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function HasSingleFusedMapCache(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapName As String) As <System.Xml.Serialization.XmlElementAttribute("Result", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Boolean
            ' MapName is the only argument, and the Boolean answer comes back as the Result
            ' element in results(0).
            Dim results() As Object = Me.Invoke("HasSingleFusedMapCache", New Object() {MapName})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub HasSingleFusedMapCacheAsync(ByVal MapName As String)
            ' Delegates with Nothing as user state.
            Me.HasSingleFusedMapCacheAsync(MapName, Nothing)
        End Sub
        
        Public Overloads Sub HasSingleFusedMapCacheAsync(ByVal MapName As String, ByVal userState As Object)
            ' The callback delegate is created once and then reused for all later
            ' HasSingleFusedMapCache calls.
            If (Me.HasSingleFusedMapCacheOperationCompleted Is Nothing) Then
                Me.HasSingleFusedMapCacheOperationCompleted = AddressOf Me.OnHasSingleFusedMapCacheOperationCompleted
            End If
            Me.InvokeAsync("HasSingleFusedMapCache", New Object() {MapName}, Me.HasSingleFusedMapCacheOperationCompleted, userState)
        End Sub
        
        Private Sub OnHasSingleFusedMapCacheOperationCompleted(ByVal arg As Object)
            ' The Boolean reply is only delivered if something is subscribed to
            ' HasSingleFusedMapCacheCompleted.
            If (Not (Me.HasSingleFusedMapCacheCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent HasSingleFusedMapCacheCompleted(Me, New HasSingleFusedMapCacheCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", ResponseNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetMapTile(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapName As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal Level As Integer, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal Row As Integer, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal Column As Integer, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal Format As String) As <System.Xml.Serialization.XmlElementAttribute("Result", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="base64Binary")> Byte()
            ' Level, Row and Column are boxed Integers sent as elements in that order. Swapping
            ' Row and Column in this array would ask for a different tile without raising any
            ' error.
            Dim results() As Object = Me.Invoke("GetMapTile", New Object() {MapName, Level, Row, Column, Format})
            ' The Result element is declared base64Binary, so the serializer decodes its text into
            ' raw bytes. Those bytes are returned as they are, with no check against the requested
            ' Format.
            Return CType(results(0),Byte())
        End Function
        
        Public Overloads Sub GetMapTileAsync(ByVal MapName As String, ByVal Level As Integer, ByVal Row As Integer, ByVal Column As Integer, ByVal Format As String)
            ' Same five tile arguments, with no user state.
            Me.GetMapTileAsync(MapName, Level, Row, Column, Format, Nothing)
        End Sub
        
        Public Overloads Sub GetMapTileAsync(ByVal MapName As String, ByVal Level As Integer, ByVal Row As Integer, ByVal Column As Integer, ByVal Format As String, ByVal userState As Object)
            If (Me.GetMapTileOperationCompleted Is Nothing) Then
                Me.GetMapTileOperationCompleted = AddressOf Me.OnGetMapTileOperationCompleted
            End If
            ' When several tiles are fetched at once, a distinct userState per request is the only
            ' way the handler can tell which tile a reply belongs to.
            Me.InvokeAsync("GetMapTile", New Object() {MapName, Level, Row, Column, Format}, Me.GetMapTileOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetMapTileOperationCompleted(ByVal arg As Object)
            ' Tile bytes are discarded if nobody subscribes to GetMapTileCompleted.
            If (Not (Me.GetMapTileCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetMapTileCompleted(Me, New GetMapTileCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", ResponseNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetServerInfo(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapName As String) As <System.Xml.Serialization.XmlElementAttribute("Result", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> MapServerInfo
            ' MapName is the only argument, and the reply is deserialized into a MapServerInfo
            ' object graph.
            Dim results() As Object = Me.Invoke("GetServerInfo", New Object() {MapName})
            ' The cast only reinterprets the already deserialized object in results(0).
            Return CType(results(0),MapServerInfo)
        End Function
        
        Public Overloads Sub GetServerInfoAsync(ByVal MapName As String)
            ' Delegates with Nothing as user state.
            Me.GetServerInfoAsync(MapName, Nothing)
        End Sub
        
        Public Overloads Sub GetServerInfoAsync(ByVal MapName As String, ByVal userState As Object)
            If (Me.GetServerInfoOperationCompleted Is Nothing) Then
                Me.GetServerInfoOperationCompleted = AddressOf Me.OnGetServerInfoOperationCompleted
            End If
            ' The request body is the same as in the blocking GetServerInfo.
            Me.InvokeAsync("GetServerInfo", New Object() {MapName}, Me.GetServerInfoOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetServerInfoOperationCompleted(ByVal arg As Object)
            ' The server info is delivered only to subscribers of GetServerInfoCompleted.
            If (Not (Me.GetServerInfoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetServerInfoCompleted(Me, New GetServerInfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", ResponseNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetMapTableSubtypeInfos(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapName As String, <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
                    System.Xml.Serialization.XmlArrayItemAttribute("Int", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)> ByVal TableIDs() As Integer) As <System.Xml.Serialization.XmlArrayAttribute("Result", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
            System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)> MapTableSubtypeInfo()
            ' TableIDs is serialized like the layer lists above, as a wrapper whose entries are
            ' each named Int.
            Dim results() As Object = Me.Invoke("GetMapTableSubtypeInfos", New Object() {MapName, TableIDs})
            ' Each returned subtype entry becomes one MapTableSubtypeInfo element of the array.
            Return CType(results(0),MapTableSubtypeInfo())
        End Function
        
        Public Overloads Sub GetMapTableSubtypeInfosAsync(ByVal MapName As String, ByVal TableIDs() As Integer)
            ' Delegates with Nothing as user state.
            Me.GetMapTableSubtypeInfosAsync(MapName, TableIDs, Nothing)
        End Sub
        
        Public Overloads Sub GetMapTableSubtypeInfosAsync(ByVal MapName As String, ByVal TableIDs() As Integer, ByVal userState As Object)
            If (Me.GetMapTableSubtypeInfosOperationCompleted Is Nothing) Then
                Me.GetMapTableSubtypeInfosOperationCompleted = AddressOf Me.OnGetMapTableSubtypeInfosOperationCompleted
            End If
            ' Two arguments go in signature order, MapName then TableIDs.
            Me.InvokeAsync("GetMapTableSubtypeInfos", New Object() {MapName, TableIDs}, Me.GetMapTableSubtypeInfosOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetMapTableSubtypeInfosOperationCompleted(ByVal arg As Object)
            ' With no handler attached to GetMapTableSubtypeInfosCompleted, the subtype data is
            ' dropped.
            If (Not (Me.GetMapTableSubtypeInfosCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetMapTableSubtypeInfosCompleted(Me, New GetMapTableSubtypeInfosCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", ResponseNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function QueryAttachmentData2(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapName As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapTableDescription As MapTableDescription, <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
                    System.Xml.Serialization.XmlArrayItemAttribute("Int", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)> ByVal AttachmentIDs() As Integer, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal TransportType As esriTransportType) As <System.Xml.Serialization.XmlArrayAttribute("Result", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
            System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)> AttachmentData()
            ' AttachmentIDs goes out as a list of Int entries. TransportType is an enum, which the
            ' XML serializer writes as its member name rather than its number.
            Dim results() As Object = Me.Invoke("QueryAttachmentData2", New Object() {MapName, MapTableDescription, AttachmentIDs, TransportType})
            ' Each attachment in the reply becomes one AttachmentData element of the returned
            ' array.
            Return CType(results(0),AttachmentData())
        End Function
        
        Public Overloads Sub QueryAttachmentData2Async(ByVal MapName As String, ByVal MapTableDescription As MapTableDescription, ByVal AttachmentIDs() As Integer, ByVal TransportType As esriTransportType)
            ' Same four arguments, with no user state.
            Me.QueryAttachmentData2Async(MapName, MapTableDescription, AttachmentIDs, TransportType, Nothing)
        End Sub
        
        Public Overloads Sub QueryAttachmentData2Async(ByVal MapName As String, ByVal MapTableDescription As MapTableDescription, ByVal AttachmentIDs() As Integer, ByVal TransportType As esriTransportType, ByVal userState As Object)
            If (Me.QueryAttachmentData2OperationCompleted Is Nothing) Then
                Me.QueryAttachmentData2OperationCompleted = AddressOf Me.OnQueryAttachmentData2OperationCompleted
            End If
            ' Arguments follow the blocking form's order, so both forms send the same request
            ' body.
            Me.InvokeAsync("QueryAttachmentData2", New Object() {MapName, MapTableDescription, AttachmentIDs, TransportType}, Me.QueryAttachmentData2OperationCompleted, userState)
        End Sub
        
        Private Sub OnQueryAttachmentData2OperationCompleted(ByVal arg As Object)
            ' The attachment data reaches callers only if something is subscribed to
            ' QueryAttachmentData2Completed.
            If (Not (Me.QueryAttachmentData2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' As in every other handler, Error and Cancelled travel alongside Results, and
                ' handlers must check them before using the attachment data.
                RaiseEvent QueryAttachmentData2Completed(Me, New QueryAttachmentData2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
    End Class
    
End Namespace
