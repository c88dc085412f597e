' Each remote map-server operation gets three public entry points: a blocking function, an Async
' overload without state, and an Async overload with a userState. The blocking function sends a
' SOAP request through the inherited Invoke and casts the first returned object to its declared
' result type. The stateless Async overload forwards Nothing as userState. The stateful one hands
' the same argument array to InvokeAsync, whose completion callback repacks the framework's
' InvokeCompletedEventArgs into an operation-specific event args object and raises the matching
' Completed event. The operation string passed to Invoke or InvokeAsync must equal the name of the
' attributed function, and the argument array must follow the function's parameter order, because
' the base class uses both to build the request.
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
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", ResponseNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
         Public Function QueryRelatedRecords(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapName As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal SourceTableID As Integer, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal SourceFIDSet As FIDSet, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal RelateDescription As RelateDescription) As <System.Xml.Serialization.XmlElementAttribute("Result", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> QueryResult
            ' Invoke blocks until the response arrives. It writes the four values as unqualified
            ' child elements of a wrapper element named after the operation, in the order of this
            ' array. A SOAP fault surfaces as an exception thrown from this call, not as a
            ' returned value.
            Dim results() As Object = Me.Invoke("QueryRelatedRecords", New Object() {MapName, SourceTableID, SourceFIDSet, RelateDescription})
            ' Element 0 of the results array holds the deserialized Result element. CType to the
            ' reference type QueryResult passes Nothing through unchanged, so an empty result
            ' reaches the caller as Nothing.
            Return CType(results(0),QueryResult)
        End Function
        
        '''<remarks/>
        Public Overloads Sub QueryRelatedRecordsAsync(ByVal MapName As String, ByVal SourceTableID As Integer, ByVal SourceFIDSet As FIDSet, ByVal RelateDescription As RelateDescription)
            ' With Nothing as userState, a QueryRelatedRecordsCompleted handler gets no
            ' caller-supplied value in UserState to tell this call apart from others.
            Me.QueryRelatedRecordsAsync(MapName, SourceTableID, SourceFIDSet, RelateDescription, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub QueryRelatedRecordsAsync(ByVal MapName As String, ByVal SourceTableID As Integer, ByVal SourceFIDSet As FIDSet, ByVal RelateDescription As RelateDescription, ByVal userState As Object)
            ' The completion delegate is created on the first asynchronous QueryRelatedRecords
            ' call and then reused. Every later call on this proxy instance therefore shares one
            ' callback.
            If (Me.QueryRelatedRecordsOperationCompleted Is Nothing) Then
                Me.QueryRelatedRecordsOperationCompleted = AddressOf Me.OnQueryRelatedRecordsOperationCompleted
            End If
            ' InvokeAsync returns at once. When the exchange ends, the framework calls the stored
            ' callback with an InvokeCompletedEventArgs holding the results array, any error, the
            ' cancelled flag and the userState given here. It posts that call through the
            ' synchronization context that was current when this method ran.
            Me.InvokeAsync("QueryRelatedRecords", New Object() {MapName, SourceTableID, SourceFIDSet, RelateDescription}, Me.QueryRelatedRecordsOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion callback for QueryRelatedRecordsAsync. It runs once per asynchronous call,
        ''' whether the call succeeded, failed or was cancelled.
        ''' </summary>
        Private Sub OnQueryRelatedRecordsOperationCompleted(ByVal arg As Object)
            ' QueryRelatedRecordsCompletedEvent is the backing delegate field Visual Basic
            ' generates for the QueryRelatedRecordsCompleted event. It stays Nothing while no
            ' handler is attached, and in that case the outcome of the call, including any error,
            ' is not passed on to anyone.
            If (Not (Me.QueryRelatedRecordsCompletedEvent) Is Nothing) Then
                ' The framework hands its InvokeCompletedEventArgs to this callback as a plain
                ' Object, so it is cast back to reach Results, Error, Cancelled and UserState.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The raw Results array is passed on without conversion, so pulling the typed
                ' QueryResult out of element 0 is left to QueryRelatedRecordsCompletedEventArgs.
                ' Error and Cancelled travel alongside, and a handler needs them to tell a failed
                ' call from a successful one.
                RaiseEvent QueryRelatedRecordsCompleted(Me, New QueryRelatedRecordsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", ResponseNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
         Public Function QueryRasterValue2(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapName As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapTableDescription As MapTableDescription, <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
            System.Xml.Serialization.XmlArrayItemAttribute("Int", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)> ByVal RowIDs() As Integer, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal FieldName As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal ImageType As ImageType) As <System.Xml.Serialization.XmlArrayAttribute("Result", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
            System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)> ImageResult()
            ' RowIDs is written as one Int child element per array entry. For example, the array
            ' {3, 7} becomes two Int elements inside the RowIDs element. MapTableDescription and
            ' ImageType are sent as complex and enumerated elements in parameter order.
            Dim results() As Object = Me.Invoke("QueryRasterValue2", New Object() {MapName, MapTableDescription, RowIDs, FieldName, ImageType})
            ' The Result element is declared as an array whose items deserialize as ImageResult,
            ' so the cast targets ImageResult() rather than a single ImageResult.
            Return CType(results(0),ImageResult())
        End Function
        
        '''<remarks/>
        Public Overloads Sub QueryRasterValue2Async(ByVal MapName As String, ByVal MapTableDescription As MapTableDescription, ByVal RowIDs() As Integer, ByVal FieldName As String, ByVal ImageType As ImageType)
            ' Forwards to the stateful overload with Nothing as userState. The request itself is
            ' identical to one started with a state value.
            Me.QueryRasterValue2Async(MapName, MapTableDescription, RowIDs, FieldName, ImageType, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub QueryRasterValue2Async(ByVal MapName As String, ByVal MapTableDescription As MapTableDescription, ByVal RowIDs() As Integer, ByVal FieldName As String, ByVal ImageType As ImageType, ByVal userState As Object)
            ' The QueryRasterValue2 callback is bound once per instance. It is checked on each
            ' call because no constructor code shown here sets it.
            If (Me.QueryRasterValue2OperationCompleted Is Nothing) Then
                Me.QueryRasterValue2OperationCompleted = AddressOf Me.OnQueryRasterValue2OperationCompleted
            End If
            ' The five arguments must stay in the same order as in the blocking QueryRasterValue2,
            ' since both paths serialize against the same attributed function.
            Me.InvokeAsync("QueryRasterValue2", New Object() {MapName, MapTableDescription, RowIDs, FieldName, ImageType}, Me.QueryRasterValue2OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Turns the framework's completion notice for QueryRasterValue2 into the
        ''' QueryRasterValue2Completed event.
        ''' </summary>
        Private Sub OnQueryRasterValue2OperationCompleted(ByVal arg As Object)
            ' Without any subscriber, the completion, including a fault, produces no event.
            If (Not (Me.QueryRasterValue2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' QueryRasterValue2CompletedEventArgs receives the untyped Results array.
                ' Converting it to ImageResult() happens there, not here.
                RaiseEvent QueryRasterValue2Completed(Me, New QueryRasterValue2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", ResponseNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
         Public Function QueryFeatureData(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapName As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal LayerID As Integer, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal QueryFilter As QueryFilter) As <System.Xml.Serialization.XmlElementAttribute("Result", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> RecordSet
            ' This operation names the layer by its integer LayerID. QueryFeatureIDs2 and
            ' QueryFeatureCount2 take a whole LayerDescription in that position instead.
            Dim results() As Object = Me.Invoke("QueryFeatureData", New Object() {MapName, LayerID, QueryFilter})
            ' The single Result element deserializes into one RecordSet object. A Nothing in
            ' element 0 is returned as Nothing.
            Return CType(results(0),RecordSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub QueryFeatureDataAsync(ByVal MapName As String, ByVal LayerID As Integer, ByVal QueryFilter As QueryFilter)
            ' Supplies Nothing as the state so that both QueryFeatureDataAsync overloads go
            ' through one InvokeAsync call site.
            Me.QueryFeatureDataAsync(MapName, LayerID, QueryFilter, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub QueryFeatureDataAsync(ByVal MapName As String, ByVal LayerID As Integer, ByVal QueryFilter As QueryFilter, ByVal userState As Object)
            ' Binds OnQueryFeatureDataOperationCompleted on first use. Each QueryFeatureData
            ' completion on this instance reuses that delegate.
            If (Me.QueryFeatureDataOperationCompleted Is Nothing) Then
                Me.QueryFeatureDataOperationCompleted = AddressOf Me.OnQueryFeatureDataOperationCompleted
            End If
            ' The argument array {MapName, LayerID, QueryFilter} matches the blocking function's
            ' parameter order exactly, which the serializer relies on.
            Me.InvokeAsync("QueryFeatureData", New Object() {MapName, LayerID, QueryFilter}, Me.QueryFeatureDataOperationCompleted, userState)
        End Sub
        
        Private Sub OnQueryFeatureDataOperationCompleted(ByVal arg As Object)
            ' Nothing is raised for QueryFeatureData results when no handler is attached to
            ' QueryFeatureDataCompleted.
            If (Not (Me.QueryFeatureDataCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error and Cancelled from the framework are carried into
                ' QueryFeatureDataCompletedEventArgs together with the raw Results.
                RaiseEvent QueryFeatureDataCompleted(Me, New QueryFeatureDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", ResponseNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
         Public Function QueryHyperlinks(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapDescription As MapDescription, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapImageDisplay As ImageDisplay, <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
            System.Xml.Serialization.XmlArrayItemAttribute("Int", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)> ByVal LayerIDs() As Integer) As <System.Xml.Serialization.XmlArrayAttribute("Result", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
            System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)> MapServerHyperlink()
            ' Unlike the MapName-based operations in this class, the map travels inside
            ' MapDescription, paired with the ImageDisplay settings. LayerIDs is written as a
            ' sequence of Int elements, one per entry.
            Dim results() As Object = Me.Invoke("QueryHyperlinks", New Object() {MapDescription, MapImageDisplay, LayerIDs})
            ' Result is an array of MapServerHyperlink items, so element 0 is cast to the array
            ' type.
            Return CType(results(0),MapServerHyperlink())
        End Function
        
        '''<remarks/>
        Public Overloads Sub QueryHyperlinksAsync(ByVal MapDescription As MapDescription, ByVal MapImageDisplay As ImageDisplay, ByVal LayerIDs() As Integer)
            ' Forwards to the four-argument overload with Nothing as userState.
            Me.QueryHyperlinksAsync(MapDescription, MapImageDisplay, LayerIDs, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub QueryHyperlinksAsync(ByVal MapDescription As MapDescription, ByVal MapImageDisplay As ImageDisplay, ByVal LayerIDs() As Integer, ByVal userState As Object)
            ' The QueryHyperlinks callback is created lazily and kept for the life of the
            ' instance.
            If (Me.QueryHyperlinksOperationCompleted Is Nothing) Then
                Me.QueryHyperlinksOperationCompleted = AddressOf Me.OnQueryHyperlinksOperationCompleted
            End If
            ' InvokeAsync gets the same three-element argument array as the blocking call, so both
            ' paths send an identical request body.
            Me.InvokeAsync("QueryHyperlinks", New Object() {MapDescription, MapImageDisplay, LayerIDs}, Me.QueryHyperlinksOperationCompleted, userState)
        End Sub
        
        Private Sub OnQueryHyperlinksOperationCompleted(ByVal arg As Object)
            ' The event backing field is tested first, so the event args object is built only when
            ' someone listens.
            If (Not (Me.QueryHyperlinksCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The typed MapServerHyperlink() array is left for
                ' QueryHyperlinksCompletedEventArgs to extract from Results.
                RaiseEvent QueryHyperlinksCompleted(Me, New QueryHyperlinksCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", ResponseNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
         Public Function HasLayerCache(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapName As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal LayerID As Integer) As <System.Xml.Serialization.XmlElementAttribute("Result", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Boolean
            ' Only the map name and the integer layer id are sent. The answer is a single Boolean
            ' Result element.
            Dim results() As Object = Me.Invoke("HasLayerCache", New Object() {MapName, LayerID})
            ' CType from Object to Boolean goes through the Visual Basic runtime conversion, so a
            ' Nothing in element 0 becomes False instead of raising an exception.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Overloads Sub HasLayerCacheAsync(ByVal MapName As String, ByVal LayerID As Integer)
            ' Starts HasLayerCache without a state object.
            Me.HasLayerCacheAsync(MapName, LayerID, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub HasLayerCacheAsync(ByVal MapName As String, ByVal LayerID As Integer, ByVal userState As Object)
            ' One delegate per instance handles every HasLayerCache completion. It is created here
            ' on the first asynchronous call.
            If (Me.HasLayerCacheOperationCompleted Is Nothing) Then
                Me.HasLayerCacheOperationCompleted = AddressOf Me.OnHasLayerCacheOperationCompleted
            End If
            ' The two-element argument array mirrors the blocking HasLayerCache call.
            Me.InvokeAsync("HasLayerCache", New Object() {MapName, LayerID}, Me.HasLayerCacheOperationCompleted, userState)
        End Sub
        
        Private Sub OnHasLayerCacheOperationCompleted(ByVal arg As Object)
            ' When HasLayerCacheCompleted has no subscribers, the asynchronous answer goes
            ' nowhere.
            If (Not (Me.HasLayerCacheCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The Boolean result stays boxed inside Results until
                ' HasLayerCacheCompletedEventArgs converts it.
                RaiseEvent HasLayerCacheCompleted(Me, New HasLayerCacheCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", ResponseNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
         Public Function QueryFeatureIDs2(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapName As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal LayerDescription As LayerDescription, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal QueryFilter As QueryFilter) As <System.Xml.Serialization.XmlElementAttribute("Result", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> FIDSet
            ' LayerDescription replaces the plain layer id used by QueryFeatureData, and
            ' QueryFilter follows it as the third child element.
            Dim results() As Object = Me.Invoke("QueryFeatureIDs2", New Object() {MapName, LayerDescription, QueryFilter})
            ' The Result element deserializes into a single FIDSet object.
            Return CType(results(0),FIDSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub QueryFeatureIDs2Async(ByVal MapName As String, ByVal LayerDescription As LayerDescription, ByVal QueryFilter As QueryFilter)
            ' Same request as the stateful overload, with Nothing as the state object.
            Me.QueryFeatureIDs2Async(MapName, LayerDescription, QueryFilter, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub QueryFeatureIDs2Async(ByVal MapName As String, ByVal LayerDescription As LayerDescription, ByVal QueryFilter As QueryFilter, ByVal userState As Object)
            ' Lazily binds OnQueryFeatureIDs2OperationCompleted so that repeated calls do not
            ' allocate a new delegate each time.
            If (Me.QueryFeatureIDs2OperationCompleted Is Nothing) Then
                Me.QueryFeatureIDs2OperationCompleted = AddressOf Me.OnQueryFeatureIDs2OperationCompleted
            End If
            ' The operation name string must stay "QueryFeatureIDs2" to match the attributed
            ' function. Renaming one without the other breaks both paths.
            Me.InvokeAsync("QueryFeatureIDs2", New Object() {MapName, LayerDescription, QueryFilter}, Me.QueryFeatureIDs2OperationCompleted, userState)
        End Sub
        
        Private Sub OnQueryFeatureIDs2OperationCompleted(ByVal arg As Object)
            ' The completion is ignored when QueryFeatureIDs2Completed has no handlers.
            If (Not (Me.QueryFeatureIDs2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Passes the framework's results, error, cancellation flag and state on unchanged.
                RaiseEvent QueryFeatureIDs2Completed(Me, New QueryFeatureIDs2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", ResponseNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
         Public Function GetLayerTile(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapName As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal LayerID As Integer, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal Level As Integer, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal Row As Integer, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal Column As Integer, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal Format As String) As <System.Xml.Serialization.XmlElementAttribute("Result", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="base64Binary")> Byte()
            ' Level, Row and Column are three separate integers sent in that order. Swapping two
            ' of them in this array would send each value under the other's element name, with no
            ' compile-time error.
            Dim results() As Object = Me.Invoke("GetLayerTile", New Object() {MapName, LayerID, Level, Row, Column, Format})
            ' Result is declared base64Binary, so the serializer decodes the response text into
            ' the raw byte array returned here. Its content is whatever the server produced for
            ' the requested Format string.
            Return CType(results(0),Byte())
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetLayerTileAsync(ByVal MapName As String, ByVal LayerID As Integer, ByVal Level As Integer, ByVal Row As Integer, ByVal Column As Integer, ByVal Format As String)
            ' Starts the tile request with Nothing as userState. Callers fetching several tiles at
            ' once can use the other overload to pass something such as the level, row and column,
            ' so each completion can be matched to its request.
            Me.GetLayerTileAsync(MapName, LayerID, Level, Row, Column, Format, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetLayerTileAsync(ByVal MapName As String, ByVal LayerID As Integer, ByVal Level As Integer, ByVal Row As Integer, ByVal Column As Integer, ByVal Format As String, ByVal userState As Object)
            ' Binds the tile completion callback once per proxy instance.
            If (Me.GetLayerTileOperationCompleted Is Nothing) Then
                Me.GetLayerTileOperationCompleted = AddressOf Me.OnGetLayerTileOperationCompleted
            End If
            ' The six arguments are packed in the same order as the blocking GetLayerTile.
            Me.InvokeAsync("GetLayerTile", New Object() {MapName, LayerID, Level, Row, Column, Format}, Me.GetLayerTileOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetLayerTileOperationCompleted(ByVal arg As Object)
            ' Tile results are dropped when GetLayerTileCompleted has no handlers.
            If (Not (Me.GetLayerTileCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The byte array stays inside Results for GetLayerTileCompletedEventArgs to
                ' extract.
                RaiseEvent GetLayerTileCompleted(Me, New GetLayerTileCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", ResponseNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
         Public Function GetServiceConfigurationInfo() As <System.Xml.Serialization.XmlElementAttribute("Result", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> PropertySet
            ' New Object(-1) {} creates an array whose upper bound is -1, which means it has zero
            ' elements. This operation sends no parameters, so the request wrapper element is
            ' empty.
            Dim results() As Object = Me.Invoke("GetServiceConfigurationInfo", New Object(-1) {})
            ' The single Result element deserializes into a PropertySet.
            Return CType(results(0),PropertySet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetServiceConfigurationInfoAsync()
            ' Forwards with Nothing as the state. The parameterless overload is the only way to
            ' call this operation without a state object.
            Me.GetServiceConfigurationInfoAsync(Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetServiceConfigurationInfoAsync(ByVal userState As Object)
            ' The callback is created once and reused for every asynchronous configuration request
            ' on this instance.
            If (Me.GetServiceConfigurationInfoOperationCompleted Is Nothing) Then
                Me.GetServiceConfigurationInfoOperationCompleted = AddressOf Me.OnGetServiceConfigurationInfoOperationCompleted
            End If
            ' Like the blocking call, it passes an empty argument array because the operation
            ' takes no input.
            Me.InvokeAsync("GetServiceConfigurationInfo", New Object(-1) {}, Me.GetServiceConfigurationInfoOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetServiceConfigurationInfoOperationCompleted(ByVal arg As Object)
            ' Without a subscriber to GetServiceConfigurationInfoCompleted, nothing observes the
            ' result.
            If (Not (Me.GetServiceConfigurationInfoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Hands the untyped Results array to
                ' GetServiceConfigurationInfoCompletedEventArgs.
                RaiseEvent GetServiceConfigurationInfoCompleted(Me, New GetServiceConfigurationInfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", ResponseNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
         Public Function QueryFeatureCount(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapName As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal LayerID As Integer, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal QueryFilter As QueryFilter) As <System.Xml.Serialization.XmlElementAttribute("Result", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Integer
            ' The filter is applied to the layer named by its integer id. Only a count comes back,
            ' not the records.
            Dim results() As Object = Me.Invoke("QueryFeatureCount", New Object() {MapName, LayerID, QueryFilter})
            ' The Visual Basic runtime converts the boxed value to Integer, so a Nothing in
            ' element 0 yields 0 rather than an exception.
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Overloads Sub QueryFeatureCountAsync(ByVal MapName As String, ByVal LayerID As Integer, ByVal QueryFilter As QueryFilter)
            ' Starts QueryFeatureCount with Nothing as the state object.
            Me.QueryFeatureCountAsync(MapName, LayerID, QueryFilter, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub QueryFeatureCountAsync(ByVal MapName As String, ByVal LayerID As Integer, ByVal QueryFilter As QueryFilter, ByVal userState As Object)
            ' Lazily creates the delegate that all QueryFeatureCount completions on this instance
            ' share.
            If (Me.QueryFeatureCountOperationCompleted Is Nothing) Then
                Me.QueryFeatureCountOperationCompleted = AddressOf Me.OnQueryFeatureCountOperationCompleted
            End If
            ' The three arguments keep the order MapName, LayerID, QueryFilter, matching the
            ' attributed function.
            Me.InvokeAsync("QueryFeatureCount", New Object() {MapName, LayerID, QueryFilter}, Me.QueryFeatureCountOperationCompleted, userState)
        End Sub
        
        Private Sub OnQueryFeatureCountOperationCompleted(ByVal arg As Object)
            ' Skips building event args when QueryFeatureCountCompleted has no handlers.
            If (Not (Me.QueryFeatureCountCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The count stays boxed in Results until QueryFeatureCountCompletedEventArgs
                ' converts it.
                RaiseEvent QueryFeatureCountCompleted(Me, New QueryFeatureCountCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", ResponseNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
         Public Function QueryFeatureCount2(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapName As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal LayerDescription As LayerDescription, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal QueryFilter As QueryFilter) As <System.Xml.Serialization.XmlElementAttribute("Result", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Integer
            ' Same filter and count semantics as QueryFeatureCount, except that the layer is given
            ' as a LayerDescription rather than an integer id.
            Dim results() As Object = Me.Invoke("QueryFeatureCount2", New Object() {MapName, LayerDescription, QueryFilter})
            ' As in QueryFeatureCount, a Nothing in element 0 converts to 0.
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Overloads Sub QueryFeatureCount2Async(ByVal MapName As String, ByVal LayerDescription As LayerDescription, ByVal QueryFilter As QueryFilter)
            ' Starts QueryFeatureCount2 without a state object.
            Me.QueryFeatureCount2Async(MapName, LayerDescription, QueryFilter, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub QueryFeatureCount2Async(ByVal MapName As String, ByVal LayerDescription As LayerDescription, ByVal QueryFilter As QueryFilter, ByVal userState As Object)
            ' Creates the QueryFeatureCount2 callback on first use. It is separate from the
            ' QueryFeatureCount callback, so the two operations' events do not mix.
            If (Me.QueryFeatureCount2OperationCompleted Is Nothing) Then
                Me.QueryFeatureCount2OperationCompleted = AddressOf Me.OnQueryFeatureCount2OperationCompleted
            End If
            ' The argument array must match the blocking QueryFeatureCount2 parameter order.
            Me.InvokeAsync("QueryFeatureCount2", New Object() {MapName, LayerDescription, QueryFilter}, Me.QueryFeatureCount2OperationCompleted, userState)
        End Sub
        
        Private Sub OnQueryFeatureCount2OperationCompleted(ByVal arg As Object)
            ' No event is raised when QueryFeatureCount2Completed has no subscribers.
            If (Not (Me.QueryFeatureCount2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Passes results, error, cancellation and state through to
                ' QueryFeatureCount2CompletedEventArgs.
                RaiseEvent QueryFeatureCount2Completed(Me, New QueryFeatureCount2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", ResponseNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
         Public Function GetCacheDescriptionInfo(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapName As String) As <System.Xml.Serialization.XmlElementAttribute("Result", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> CacheDescriptionInfo
            ' The argument array has exactly one element, the map name.
            Dim results() As Object = Me.Invoke("GetCacheDescriptionInfo", New Object() {MapName})
            ' Result deserializes into a single CacheDescriptionInfo object. A Nothing in element
            ' 0 is returned as Nothing.
            Return CType(results(0),CacheDescriptionInfo)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetCacheDescriptionInfoAsync(ByVal MapName As String)
            ' Starts GetCacheDescriptionInfo with Nothing as userState.
            Me.GetCacheDescriptionInfoAsync(MapName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetCacheDescriptionInfoAsync(ByVal MapName As String, ByVal userState As Object)
            ' Binds the cache description callback once per instance.
            If (Me.GetCacheDescriptionInfoOperationCompleted Is Nothing) Then
                Me.GetCacheDescriptionInfoOperationCompleted = AddressOf Me.OnGetCacheDescriptionInfoOperationCompleted
            End If
            ' Sends the one-element argument array that matches the blocking call.
            Me.InvokeAsync("GetCacheDescriptionInfo", New Object() {MapName}, Me.GetCacheDescriptionInfoOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetCacheDescriptionInfoOperationCompleted(ByVal arg As Object)
            ' Completion results are discarded when GetCacheDescriptionInfoCompleted has no
            ' handlers.
            If (Not (Me.GetCacheDescriptionInfoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The CacheDescriptionInfo stays untyped in Results for the event args class to
                ' extract.
                RaiseEvent GetCacheDescriptionInfoCompleted(Me, New GetCacheDescriptionInfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", ResponseNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
         Public Function Identify(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapDescription As MapDescription, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapImageDisplay As ImageDisplay, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal SearchShape As [Geometry], <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal Tolerance As Integer, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal IdentifyOption As esriIdentifyOption, <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
            System.Xml.Serialization.XmlArrayItemAttribute("Int", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)> ByVal LayerIDs() As Integer) As <System.Xml.Serialization.XmlArrayAttribute("Result", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
            System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)> MapServerIdentifyResult()
            ' Sends six values in declared order: the map description, the display settings, the
            ' search geometry, the integer tolerance, the identify option and the LayerIDs array
            ' written as Int elements.
            Dim results() As Object = Me.Invoke("Identify", New Object() {MapDescription, MapImageDisplay, SearchShape, Tolerance, IdentifyOption, LayerIDs})
            ' Result is an array of MapServerIdentifyResult items, so element 0 is cast to that
            ' array type.
            Return CType(results(0),MapServerIdentifyResult())
        End Function
        
        '''<remarks/>
        Public Overloads Sub IdentifyAsync(ByVal MapDescription As MapDescription, ByVal MapImageDisplay As ImageDisplay, ByVal SearchShape As [Geometry], ByVal Tolerance As Integer, ByVal IdentifyOption As esriIdentifyOption, ByVal LayerIDs() As Integer)
            ' Forwards with Nothing as userState to the seven-parameter overload below.
            Me.IdentifyAsync(MapDescription, MapImageDisplay, SearchShape, Tolerance, IdentifyOption, LayerIDs, Nothing)
        End Sub
        
        ''' <summary>
        ''' Performs the asynchronous Identify work. [Geometry] in the other overload and Geometry
        ''' here name the same type; the brackets only escape the identifier.
        ''' </summary>
        Public Overloads Sub IdentifyAsync(ByVal MapDescription As MapDescription, ByVal MapImageDisplay As ImageDisplay, ByVal SearchShape As Geometry, ByVal Tolerance As Integer, ByVal IdentifyOption As esriIdentifyOption, ByVal LayerIDs() As Integer, ByVal userState As Object)
            ' The Identify callback is created on first use and shared by every later asynchronous
            ' Identify call on this instance.
            If (Me.IdentifyOperationCompleted Is Nothing) Then
                Me.IdentifyOperationCompleted = AddressOf Me.OnIdentifyOperationCompleted
            End If
            ' Passes the same six-element argument array as the blocking Identify, followed by the
            ' shared callback and the caller's state.
            Me.InvokeAsync("Identify", New Object() {MapDescription, MapImageDisplay, SearchShape, Tolerance, IdentifyOption, LayerIDs}, Me.IdentifyOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Receives the framework's completion notice for each asynchronous Identify call.
        ''' </summary>
        Private Sub OnIdentifyOperationCompleted(ByVal arg As Object)
            ' When IdentifyCompleted has no subscribers, the result and any error of the call go
            ' unreported.
            If (Not (Me.IdentifyCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The Results array is passed raw, so converting it to MapServerIdentifyResult()
                ' is left to IdentifyCompletedEventArgs. Error and Cancelled come along unchanged.
                RaiseEvent IdentifyCompleted(Me, New IdentifyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
    End Class
    
End Namespace
