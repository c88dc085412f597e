' Calls a remote map service over SOAP. Each operation has a blocking function that sends its
' arguments and casts the single returned value, plus two asynchronous overloads that start the
' same request without waiting and later raise a completion event. The blocking path goes through
' the base class's Invoke. The non-blocking path goes through InvokeAsync, then a per-operation
' callback delegate, then a private handler that repackages the base completion data into an
' operation-specific event argument type. The operation name string, the order of the argument
' array and the method signature must stay in step, or the request cannot be built correctly.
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
        Public Function GetDocumentInfo() As <System.Xml.Serialization.XmlElementAttribute("Result", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> PropertySet
            ' Invoke looks up the operation by this name among the class's SOAP-attributed methods
            ' and serializes the array items as its parameters, by position. New Object(-1) {} is
            ' a zero-length array, because -1 is the upper bound; this matches the empty parameter
            ' list, so the request's wrapper element has no children.
            Dim results() As Object = Me.Invoke("GetDocumentInfo", New Object(-1) {})
            ' Element 0 of the returned array holds the value read from the unqualified Result
            ' element. A SOAP fault from the service has already surfaced as an exception thrown
            ' by Invoke, so this line runs only on a successful reply.
            Return CType(results(0),PropertySet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetDocumentInfoAsync()
            ' Passing Nothing as user state means handlers see Nothing in UserState, so
            ' overlapping GetDocumentInfo calls started through this overload cannot be told apart
            ' by their state.
            Me.GetDocumentInfoAsync(Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetDocumentInfoAsync(ByVal userState As Object)
            ' The callback field starts empty. Creating the delegate once here and keeping it on
            ' the instance lets every later asynchronous GetDocumentInfo call reuse it instead of
            ' allocating a new one.
            If (Me.GetDocumentInfoOperationCompleted Is Nothing) Then
                Me.GetDocumentInfoOperationCompleted = AddressOf Me.OnGetDocumentInfoOperationCompleted
            End If
            ' InvokeAsync returns at once. When the reply or an error arrives, the base class
            ' calls the stored delegate with an InvokeCompletedEventArgs. userState is carried
            ' through unchanged, so the handler can match the reply to this call, and the base
            ' CancelAsync method can target the call by that same value.
            Me.InvokeAsync("GetDocumentInfo", New Object(-1) {}, Me.GetDocumentInfoOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs when an asynchronous GetDocumentInfo call finishes, whether it succeeded, failed or
        ''' was cancelled. It turns the base class's generic completion data into the event argument
        ''' type that GetDocumentInfoCompleted handlers receive.
        ''' </summary>
        Private Sub OnGetDocumentInfoOperationCompleted(ByVal arg As Object)
            ' In VB, an event's handler list lives in a hidden field named after the event with
            ' Event appended. Testing it for Nothing skips the cast and the event-argument
            ' allocation when nobody is listening, since RaiseEvent would do nothing in that case
            ' anyway.
            If (Not (Me.GetDocumentInfoCompletedEvent) Is Nothing) Then
                ' The base class hands its completion data to the callback through a plain Object
                ' parameter, so this cast is where the concrete type is recovered.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are forwarded as they are. A failed call
                ' still raises the event, with Error set instead of a usable result, so handlers
                ' need to check Error and Cancelled before reading the result.
                RaiseEvent GetDocumentInfoCompleted(Me, New GetDocumentInfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", ResponseNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetTileImageInfo(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapName As String) As <System.Xml.Serialization.XmlElementAttribute("Result", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> TileImageInfo
            ' MapName is the only child of the wrapper element and is written unqualified, so it
            ' carries no namespace prefix in the request body.
            Dim results() As Object = Me.Invoke("GetTileImageInfo", New Object() {MapName})
            Return CType(results(0),TileImageInfo)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetTileImageInfoAsync(ByVal MapName As String)
            ' Forwards to the overload below with Nothing as user state. Both overloads share one
            ' callback field and one completion event.
            Me.GetTileImageInfoAsync(MapName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetTileImageInfoAsync(ByVal MapName As String, ByVal userState As Object)
            If (Me.GetTileImageInfoOperationCompleted Is Nothing) Then
                Me.GetTileImageInfoOperationCompleted = AddressOf Me.OnGetTileImageInfoOperationCompleted
            End If
            ' The argument array holds MapName in the same position as in the synchronous
            ' signature, so the blocking and non-blocking paths send an identical request body.
            Me.InvokeAsync("GetTileImageInfo", New Object() {MapName}, Me.GetTileImageInfoOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' The base class posts this callback to the synchronization context captured when
        ''' InvokeAsync was called. In a forms application started from the UI thread,
        ''' GetTileImageInfoCompleted handlers therefore run on that thread and can touch controls
        ''' directly.
        ''' </summary>
        Private Sub OnGetTileImageInfoOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetTileImageInfoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetTileImageInfoCompleted(Me, New GetTileImageInfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", ResponseNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function QueryFeatureData2(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapName As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal LayerDescription As LayerDescription, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal QueryFilter As QueryFilter, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal QueryResultOptions As QueryResultOptions) As <System.Xml.Serialization.XmlElementAttribute("Result", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> QueryResult
            ' The four arguments become four child elements of the wrapper in this exact order:
            ' MapName, LayerDescription, QueryFilter, QueryResultOptions. Reordering the array
            ' without reordering the signature would pair values with the wrong parameters, so
            ' serialization fails on a type mismatch or the service receives wrong data.
            Dim results() As Object = Me.Invoke("QueryFeatureData2", New Object() {MapName, LayerDescription, QueryFilter, QueryResultOptions})
            Return CType(results(0),QueryResult)
        End Function
        
        '''<remarks/>
        Public Overloads Sub QueryFeatureData2Async(ByVal MapName As String, ByVal LayerDescription As LayerDescription, ByVal QueryFilter As QueryFilter, ByVal QueryResultOptions As QueryResultOptions)
            ' Convenience overload that leaves the user state as Nothing. It still shares the
            ' QueryFeatureData2 callback and event with the overload below.
            Me.QueryFeatureData2Async(MapName, LayerDescription, QueryFilter, QueryResultOptions, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub QueryFeatureData2Async(ByVal MapName As String, ByVal LayerDescription As LayerDescription, ByVal QueryFilter As QueryFilter, ByVal QueryResultOptions As QueryResultOptions, ByVal userState As Object)
            ' Concurrent QueryFeatureData2 calls all share this one delegate. The only thing
            ' telling their completions apart is the userState each call was started with.
            If (Me.QueryFeatureData2OperationCompleted Is Nothing) Then
                Me.QueryFeatureData2OperationCompleted = AddressOf Me.OnQueryFeatureData2OperationCompleted
            End If
            ' Uses the same four-item array, in the same order, as the synchronous
            ' QueryFeatureData2, so both paths produce the same request.
            Me.InvokeAsync("QueryFeatureData2", New Object() {MapName, LayerDescription, QueryFilter, QueryResultOptions}, Me.QueryFeatureData2OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises QueryFeatureData2Completed for every finished asynchronous query, including
        ''' failed or cancelled ones, after wrapping the base completion data in
        ''' QueryFeatureData2CompletedEventArgs.
        ''' </summary>
        Private Sub OnQueryFeatureData2OperationCompleted(ByVal arg As Object)
            If (Not (Me.QueryFeatureData2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent QueryFeatureData2Completed(Me, New QueryFeatureData2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", ResponseNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function QueryAttachmentInfos(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapName As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal TableID As Integer, <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlArrayItemAttribute("Int", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)> ByVal RowIDs() As Integer) As <System.Xml.Serialization.XmlArrayAttribute("Result", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)> AttachmentInfo()
            ' RowIDs is written as a RowIDs element holding one Int child per entry, so {3, 7}
            ' becomes two Int children. IsNullable False on the items means each entry is written
            ' as a plain value element. TableID, an Integer, is always sent and cannot be left
            ' out.
            Dim results() As Object = Me.Invoke("QueryAttachmentInfos", New Object() {MapName, TableID, RowIDs})
            ' The Result element is read back as a list, one array item per child element, and the
            ' cast here is to the array type AttachmentInfo(), not to a single item.
            Return CType(results(0),AttachmentInfo())
        End Function
        
        '''<remarks/>
        Public Overloads Sub QueryAttachmentInfosAsync(ByVal MapName As String, ByVal TableID As Integer, ByVal RowIDs() As Integer)
            ' Leaves the user state as Nothing and defers to the full overload below.
            Me.QueryAttachmentInfosAsync(MapName, TableID, RowIDs, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub QueryAttachmentInfosAsync(ByVal MapName As String, ByVal TableID As Integer, ByVal RowIDs() As Integer, ByVal userState As Object)
            ' The delegate is created on the first asynchronous QueryAttachmentInfos call made on
            ' this instance and kept for every later call.
            If (Me.QueryAttachmentInfosOperationCompleted Is Nothing) Then
                Me.QueryAttachmentInfosOperationCompleted = AddressOf Me.OnQueryAttachmentInfosOperationCompleted
            End If
            ' The three values go out in the same order as in the synchronous
            ' QueryAttachmentInfos, including the RowIDs array with its Int item naming.
            Me.InvokeAsync("QueryAttachmentInfos", New Object() {MapName, TableID, RowIDs}, Me.QueryAttachmentInfosOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Converts the base completion data into QueryAttachmentInfosCompletedEventArgs and raises
        ''' QueryAttachmentInfosCompleted, even when the call ended in an error or a cancellation.
        ''' </summary>
        Private Sub OnQueryAttachmentInfosOperationCompleted(ByVal arg As Object)
            If (Not (Me.QueryAttachmentInfosCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent QueryAttachmentInfosCompleted(Me, New QueryAttachmentInfosCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", ResponseNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function QueryAttachmentInfos2(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapName As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapTableDescription As MapTableDescription, <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlArrayItemAttribute("Int", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)> ByVal RowIDs() As Integer) As <System.Xml.Serialization.XmlArrayAttribute("Result", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)> AttachmentInfo()
            ' Has the same shape as QueryAttachmentInfos, except that the second argument is a
            ' MapTableDescription object, serialized as its own element, in place of an Integer.
            ' RowIDs keeps the same Int item naming.
            Dim results() As Object = Me.Invoke("QueryAttachmentInfos2", New Object() {MapName, MapTableDescription, RowIDs})
            Return CType(results(0),AttachmentInfo())
        End Function
        
        '''<remarks/>
        Public Overloads Sub QueryAttachmentInfos2Async(ByVal MapName As String, ByVal MapTableDescription As MapTableDescription, ByVal RowIDs() As Integer)
            ' Forwards with Nothing as the user state, which makes overlapping
            ' QueryAttachmentInfos2 calls indistinguishable in their completion events.
            Me.QueryAttachmentInfos2Async(MapName, MapTableDescription, RowIDs, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub QueryAttachmentInfos2Async(ByVal MapName As String, ByVal MapTableDescription As MapTableDescription, ByVal RowIDs() As Integer, ByVal userState As Object)
            If (Me.QueryAttachmentInfos2OperationCompleted Is Nothing) Then
                Me.QueryAttachmentInfos2OperationCompleted = AddressOf Me.OnQueryAttachmentInfos2OperationCompleted
            End If
            ' The array order here must match the synchronous QueryAttachmentInfos2 signature:
            ' MapName, then MapTableDescription, then RowIDs.
            Me.InvokeAsync("QueryAttachmentInfos2", New Object() {MapName, MapTableDescription, RowIDs}, Me.QueryAttachmentInfos2OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Wraps the completion data for QueryAttachmentInfos2 and raises its event. The check on
        ''' the hidden event field avoids building the argument object when there are no handlers.
        ''' </summary>
        Private Sub OnQueryAttachmentInfos2OperationCompleted(ByVal arg As Object)
            If (Not (Me.QueryAttachmentInfos2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent QueryAttachmentInfos2Completed(Me, New QueryAttachmentInfos2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", ResponseNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCacheControlInfo(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapName As String) As <System.Xml.Serialization.XmlElementAttribute("Result", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> CacheControlInfo
            ' Sends only MapName and reads back a single CacheControlInfo from slot 0 of the
            ' result array.
            Dim results() As Object = Me.Invoke("GetCacheControlInfo", New Object() {MapName})
            Return CType(results(0),CacheControlInfo)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetCacheControlInfoAsync(ByVal MapName As String)
            ' Short form of the asynchronous call, with Nothing as the user state.
            Me.GetCacheControlInfoAsync(MapName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetCacheControlInfoAsync(ByVal MapName As String, ByVal userState As Object)
            If (Me.GetCacheControlInfoOperationCompleted Is Nothing) Then
                Me.GetCacheControlInfoOperationCompleted = AddressOf Me.OnGetCacheControlInfoOperationCompleted
            End If
            ' Starts GetCacheControlInfo without blocking. The result arrives later through
            ' OnGetCacheControlInfoOperationCompleted and the GetCacheControlInfoCompleted event.
            Me.InvokeAsync("GetCacheControlInfo", New Object() {MapName}, Me.GetCacheControlInfoOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs on the captured synchronization context once GetCacheControlInfo finishes, and
        ''' passes results, error, cancellation flag and user state on to subscribers.
        ''' </summary>
        Private Sub OnGetCacheControlInfoOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetCacheControlInfoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetCacheControlInfoCompleted(Me, New GetCacheControlInfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", ResponseNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetDefaultLayerDrawingDescriptions(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapName As String, <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlArrayItemAttribute("Int", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)> ByVal LayerIDs() As Integer, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal SymbolOutputOptions As ServerSymbolOutputOptions) As <System.Xml.Serialization.XmlArrayAttribute("Result", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)> LayerDrawingDescription()
            ' LayerIDs uses the same Int item naming as RowIDs, with one Int element per ID.
            ' SymbolOutputOptions follows as a third element. The reply is read as an array of
            ' LayerDrawingDescription, one item per child of Result.
            Dim results() As Object = Me.Invoke("GetDefaultLayerDrawingDescriptions", New Object() {MapName, LayerIDs, SymbolOutputOptions})
            Return CType(results(0),LayerDrawingDescription())
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetDefaultLayerDrawingDescriptionsAsync(ByVal MapName As String, ByVal LayerIDs() As Integer, ByVal SymbolOutputOptions As ServerSymbolOutputOptions)
            ' Forwards to the full overload with Nothing as the user state.
            Me.GetDefaultLayerDrawingDescriptionsAsync(MapName, LayerIDs, SymbolOutputOptions, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetDefaultLayerDrawingDescriptionsAsync(ByVal MapName As String, ByVal LayerIDs() As Integer, ByVal SymbolOutputOptions As ServerSymbolOutputOptions, ByVal userState As Object)
            If (Me.GetDefaultLayerDrawingDescriptionsOperationCompleted Is Nothing) Then
                Me.GetDefaultLayerDrawingDescriptionsOperationCompleted = AddressOf Me.OnGetDefaultLayerDrawingDescriptionsOperationCompleted
            End If
            ' The argument order MapName, LayerIDs, SymbolOutputOptions matches the synchronous
            ' signature, so both paths send the same XML.
            Me.InvokeAsync("GetDefaultLayerDrawingDescriptions", New Object() {MapName, LayerIDs, SymbolOutputOptions}, Me.GetDefaultLayerDrawingDescriptionsOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Repackages the completion data as GetDefaultLayerDrawingDescriptionsCompletedEventArgs
        ''' and raises the event only if a handler is attached.
        ''' </summary>
        Private Sub OnGetDefaultLayerDrawingDescriptionsOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetDefaultLayerDrawingDescriptionsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetDefaultLayerDrawingDescriptionsCompleted(Me, New GetDefaultLayerDrawingDescriptionsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", ResponseNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function QueryAttachmentData(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapName As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal TableID As Integer, <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlArrayItemAttribute("Int", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)> ByVal AttachmentIDs() As Integer, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal TransportType As esriTransportType) As <System.Xml.Serialization.XmlArrayAttribute("Result", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)> AttachmentData()
            ' TransportType is an enumeration. XmlSerializer writes enum members by name, or by an
            ' XmlEnum override, rather than by numeric value, so member names must match the
            ' values the service accepts. AttachmentIDs uses the Int item naming.
            Dim results() As Object = Me.Invoke("QueryAttachmentData", New Object() {MapName, TableID, AttachmentIDs, TransportType})
            ' The array of AttachmentData comes back in slot 0 and is cast as a whole array.
            Return CType(results(0),AttachmentData())
        End Function
        
        '''<remarks/>
        Public Overloads Sub QueryAttachmentDataAsync(ByVal MapName As String, ByVal TableID As Integer, ByVal AttachmentIDs() As Integer, ByVal TransportType As esriTransportType)
            ' Leaves the user state as Nothing and defers to the overload below.
            Me.QueryAttachmentDataAsync(MapName, TableID, AttachmentIDs, TransportType, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub QueryAttachmentDataAsync(ByVal MapName As String, ByVal TableID As Integer, ByVal AttachmentIDs() As Integer, ByVal TransportType As esriTransportType, ByVal userState As Object)
            If (Me.QueryAttachmentDataOperationCompleted Is Nothing) Then
                Me.QueryAttachmentDataOperationCompleted = AddressOf Me.OnQueryAttachmentDataOperationCompleted
            End If
            ' The four values go out in signature order. Keeping TransportType last here matches
            ' the synchronous QueryAttachmentData.
            Me.InvokeAsync("QueryAttachmentData", New Object() {MapName, TableID, AttachmentIDs, TransportType}, Me.QueryAttachmentDataOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises QueryAttachmentDataCompleted for every finished asynchronous request, after
        ''' wrapping the base completion data.
        ''' </summary>
        Private Sub OnQueryAttachmentDataOperationCompleted(ByVal arg As Object)
            If (Not (Me.QueryAttachmentDataCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent QueryAttachmentDataCompleted(Me, New QueryAttachmentDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", ResponseNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSQLSyntaxInfo(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapName As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal LayerID As Integer) As <System.Xml.Serialization.XmlElementAttribute("Result", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> SQLSyntaxInfo
            ' LayerID is sent as a plain Integer element after MapName. Unlike a reference-typed
            ' argument it cannot be omitted, so a caller that leaves it at its default sends 0.
            Dim results() As Object = Me.Invoke("GetSQLSyntaxInfo", New Object() {MapName, LayerID})
            Return CType(results(0),SQLSyntaxInfo)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetSQLSyntaxInfoAsync(ByVal MapName As String, ByVal LayerID As Integer)
            ' Forwards with Nothing as the user state.
            Me.GetSQLSyntaxInfoAsync(MapName, LayerID, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetSQLSyntaxInfoAsync(ByVal MapName As String, ByVal LayerID As Integer, ByVal userState As Object)
            If (Me.GetSQLSyntaxInfoOperationCompleted Is Nothing) Then
                Me.GetSQLSyntaxInfoOperationCompleted = AddressOf Me.OnGetSQLSyntaxInfoOperationCompleted
            End If
            ' Uses the same two-item array as the synchronous GetSQLSyntaxInfo, in the same order.
            Me.InvokeAsync("GetSQLSyntaxInfo", New Object() {MapName, LayerID}, Me.GetSQLSyntaxInfoOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Builds GetSQLSyntaxInfoCompletedEventArgs from the base completion data and raises
        ''' GetSQLSyntaxInfoCompleted when it has subscribers.
        ''' </summary>
        Private Sub OnGetSQLSyntaxInfoOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetSQLSyntaxInfoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetSQLSyntaxInfoCompleted(Me, New GetSQLSyntaxInfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", ResponseNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ExportScaleBar(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal ScaleBar As ScaleBar, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapDescription As MapDescription, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapDisplay As ImageDisplay, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal BackGroundColor As Color, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal ImageDescription As ImageDescription) As <System.Xml.Serialization.XmlElementAttribute("Result", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ImageResult
            ' Unlike the other operations in this file, ExportScaleBar takes no MapName. Its five
            ' arguments are sent as five wrapper children, in the order of the signature:
            ' ScaleBar, MapDescription, MapDisplay, BackGroundColor, ImageDescription.
            Dim results() As Object = Me.Invoke("ExportScaleBar", New Object() {ScaleBar, MapDescription, MapDisplay, BackGroundColor, ImageDescription})
            ' The Result element is read as ImageResult. A fault returned by the service surfaces
            ' from Invoke as an exception before this cast runs.
            Return CType(results(0),ImageResult)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ExportScaleBarAsync(ByVal ScaleBar As ScaleBar, ByVal MapDescription As MapDescription, ByVal MapDisplay As ImageDisplay, ByVal BackGroundColor As Color, ByVal ImageDescription As ImageDescription)
            ' Short form with Nothing as the user state. It shares the ExportScaleBar callback and
            ' event with the full overload.
            Me.ExportScaleBarAsync(ScaleBar, MapDescription, MapDisplay, BackGroundColor, ImageDescription, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ExportScaleBarAsync(ByVal ScaleBar As ScaleBar, ByVal MapDescription As MapDescription, ByVal MapDisplay As ImageDisplay, ByVal BackGroundColor As Color, ByVal ImageDescription As ImageDescription, ByVal userState As Object)
            If (Me.ExportScaleBarOperationCompleted Is Nothing) Then
                Me.ExportScaleBarOperationCompleted = AddressOf Me.OnExportScaleBarOperationCompleted
            End If
            ' The five-item array mirrors the synchronous call exactly, so both paths produce the
            ' same request body.
            Me.InvokeAsync("ExportScaleBar", New Object() {ScaleBar, MapDescription, MapDisplay, BackGroundColor, ImageDescription}, Me.ExportScaleBarOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Final completion handler in the class. It follows the same pattern as the others: skip
        ''' when there are no handlers, recover InvokeCompletedEventArgs, then raise
        ''' ExportScaleBarCompleted with the four forwarded values.
        ''' </summary>
        Private Sub OnExportScaleBarOperationCompleted(ByVal arg As Object)
            If (Not (Me.ExportScaleBarCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ExportScaleBarCompleted(Me, New ExportScaleBarCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
    End Class
    
End Namespace
