' Client proxy for a remote ArcGIS MapServer SOAP service, plus two data classes that travel
' inside its messages. Each remote operation has three parts: a blocking function that calls
' Invoke and casts the first returned element, and two Async subs, where the short one passes
' Nothing as userState to the long one. The long sub binds a per-operation SendOrPostCallback
' field on first use and calls InvokeAsync. When the call finishes, the base class hands the
' result to the matching private On…Completed handler, which repackages it as typed event
' arguments and raises the event only if a handler is attached. The callback fields are the only
' state shared between the Async subs and their handlers, and CancelAsync reaches pending calls
' through the same userState values.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace NHDHigh_External
    
    Partial Public Class NHDHigh_MapServer
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Stays Nothing until the first QueryHTMLPopups2Async call on this instance, which stores
        ''' the delegate here; later calls reuse it instead of allocating a new delegate each time.
        ''' </summary>
        Private QueryHTMLPopups2OperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Same lazy pattern as the other callback fields: set once by GenerateDataClassesAsync,
        ''' then only read.
        ''' </summary>
        Private GenerateDataClassesOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Bound on the first QueryRasterValueAsync call and reused afterwards by every later
        ''' asynchronous raster query on this proxy.
        ''' </summary>
        Private QueryRasterValueOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Holds the completion delegate for GetMapCount; an instance that never uses the
        ''' asynchronous form keeps it Nothing for its whole life.
        ''' </summary>
        Private GetMapCountOperationCompleted As System.Threading.SendOrPostCallback
        
        Private QueryRowIDsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCacheNameOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ComputeScaleOperationCompleted As System.Threading.SendOrPostCallback
        
        Private FindOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for image export, created lazily by ExportMapImageAsync and shared
        ''' by every export call made on this instance.
        ''' </summary>
        Private ExportMapImageOperationCompleted As System.Threading.SendOrPostCallback
        
        Private QueryRelatedRecords2OperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' An empty SOAPAction, literal use and wrapped style mean the parameters become child
        ''' elements of a single wrapper element named after the operation, in the request namespace
        ''' given here.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", ResponseNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function QueryHTMLPopups2(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapName As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapTableDescription As MapTableDescription, <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlArrayItemAttribute("Int", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)> ByVal RowIDs() As Integer) As <System.Xml.Serialization.XmlArrayAttribute("Result", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlArrayItemAttribute("String", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)> String()
            ' Invoke serializes this array against the method's signature by position, so its
            ' order must match the parameter list exactly. A server fault surfaces as an exception
            ' here rather than as a return value.
            Dim results() As Object = Me.Invoke("QueryHTMLPopups2", New Object() {MapName, MapTableDescription, RowIDs})
            ' Element 0 of the returned array is the operation's result. Each popup string came
            ' back as a separate String element inside the Result element.
            Return CType(results(0),String())
        End Function
        
        Public Overloads Sub QueryHTMLPopups2Async(ByVal MapName As String, ByVal MapTableDescription As MapTableDescription, ByVal RowIDs() As Integer)
            ' Forwards with Nothing as userState, so this call cannot be told apart from other
            ' calls that also omit a state object, either when cancelling or when reading the
            ' completion event.
            Me.QueryHTMLPopups2Async(MapName, MapTableDescription, RowIDs, Nothing)
        End Sub
        
        Public Overloads Sub QueryHTMLPopups2Async(ByVal MapName As String, ByVal MapTableDescription As MapTableDescription, ByVal RowIDs() As Integer, ByVal userState As Object)
            If (Me.QueryHTMLPopups2OperationCompleted Is Nothing) Then
                ' AddressOf binds to this instance, so completions are always routed back to the
                ' proxy that started the call.
                Me.QueryHTMLPopups2OperationCompleted = AddressOf Me.OnQueryHTMLPopups2OperationCompleted
            End If
            ' Returns as soon as the request has started. The outcome arrives later through the
            ' callback, together with the userState passed here.
            Me.InvokeAsync("QueryHTMLPopups2", New Object() {MapName, MapTableDescription, RowIDs}, Me.QueryHTMLPopups2OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' The base class calls this with an InvokeCompletedEventArgs. The call is marshalled
        ''' through the synchronization context that was current when the asynchronous call began,
        ''' so on a UI thread handlers run on that thread.
        ''' </summary>
        Private Sub OnQueryHTMLPopups2OperationCompleted(ByVal arg As Object)
            ' For an event named X, VB keeps its handler delegate in a hidden field named XEvent.
            ' When that field is Nothing, no handler is attached and the completion is dropped
            ' without building an arguments object.
            If (Not (Me.QueryHTMLPopups2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are passed through unchanged. A caller
                ' must check Error and Cancelled before relying on Results.
                RaiseEvent QueryHTMLPopups2Completed(Me, New QueryHTMLPopups2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same wrapped literal binding as the other operations; only the operation name and the
        ''' typed arguments differ.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", ResponseNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GenerateDataClasses(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapName As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapTableDescription As MapTableDescription, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal DataClassificationDef As DataClassificationDef) As <System.Xml.Serialization.XmlElementAttribute("Result", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> FeatureRenderer
            ' The map name, table description and classification definition go out in this order,
            ' and the result element is deserialized as a FeatureRenderer.
            Dim results() As Object = Me.Invoke("GenerateDataClasses", New Object() {MapName, MapTableDescription, DataClassificationDef})
            Return CType(results(0),FeatureRenderer)
        End Function
        
        Public Overloads Sub GenerateDataClassesAsync(ByVal MapName As String, ByVal MapTableDescription As MapTableDescription, ByVal DataClassificationDef As DataClassificationDef)
            Me.GenerateDataClassesAsync(MapName, MapTableDescription, DataClassificationDef, Nothing)
        End Sub
        
        Public Overloads Sub GenerateDataClassesAsync(ByVal MapName As String, ByVal MapTableDescription As MapTableDescription, ByVal DataClassificationDef As DataClassificationDef, ByVal userState As Object)
            If (Me.GenerateDataClassesOperationCompleted Is Nothing) Then
                Me.GenerateDataClassesOperationCompleted = AddressOf Me.OnGenerateDataClassesOperationCompleted
            End If
            ' The arguments array is built now, so changes made to the description objects after
            ' this line but before serialization may or may not be seen; callers should not alter
            ' them until the completion event fires.
            Me.InvokeAsync("GenerateDataClasses", New Object() {MapName, MapTableDescription, DataClassificationDef}, Me.GenerateDataClassesOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Mirrors the other completion handlers: cast the argument, wrap it in the operation's own
        ''' event-args type, and raise the event only when it has subscribers.
        ''' </summary>
        Private Sub OnGenerateDataClassesOperationCompleted(ByVal arg As Object)
            If (Not (Me.GenerateDataClassesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GenerateDataClassesCompleted(Me, New GenerateDataClassesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", ResponseNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function QueryRasterValue(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapName As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal SourceTableID As Integer, <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlArrayItemAttribute("Int", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)> ByVal RowIDs() As Integer, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal FieldName As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal ImageType As ImageType) As <System.Xml.Serialization.XmlArrayAttribute("Result", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)> ImageResult()
            ' SourceTableID is a value type and is boxed into the array; RowIDs is sent as a list
            ' of Int elements, and ImageType is an enum serialized by its member name.
            Dim results() As Object = Me.Invoke("QueryRasterValue", New Object() {MapName, SourceTableID, RowIDs, FieldName, ImageType})
            ' The Result element holds one ImageResult element per returned item, which the cast
            ' here turns into an ImageResult array.
            Return CType(results(0),ImageResult())
        End Function
        
        Public Overloads Sub QueryRasterValueAsync(ByVal MapName As String, ByVal SourceTableID As Integer, ByVal RowIDs() As Integer, ByVal FieldName As String, ByVal ImageType As ImageType)
            ' Delegates to the six-argument overload, so both entry points share one callback
            ' field and one completion path.
            Me.QueryRasterValueAsync(MapName, SourceTableID, RowIDs, FieldName, ImageType, Nothing)
        End Sub
        
        Public Overloads Sub QueryRasterValueAsync(ByVal MapName As String, ByVal SourceTableID As Integer, ByVal RowIDs() As Integer, ByVal FieldName As String, ByVal ImageType As ImageType, ByVal userState As Object)
            If (Me.QueryRasterValueOperationCompleted Is Nothing) Then
                Me.QueryRasterValueOperationCompleted = AddressOf Me.OnQueryRasterValueOperationCompleted
            End If
            ' Arguments keep the same order as in the blocking QueryRasterValue, so one request
            ' shape serves both styles.
            Me.InvokeAsync("QueryRasterValue", New Object() {MapName, SourceTableID, RowIDs, FieldName, ImageType}, Me.QueryRasterValueOperationCompleted, userState)
        End Sub
        
        Private Sub OnQueryRasterValueOperationCompleted(ByVal arg As Object)
            If (Not (Me.QueryRasterValueCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raised only when subscribers exist; an unobserved failure of an asynchronous
                ' raster query is therefore silent.
                RaiseEvent QueryRasterValueCompleted(Me, New QueryRasterValueCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", ResponseNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetMapCount() As <System.Xml.Serialization.XmlElementAttribute("Result", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Integer
            ' New Object(-1) {} has an upper bound of -1, which makes a zero-length array, so the
            ' request carries only the empty wrapper element.
            Dim results() As Object = Me.Invoke("GetMapCount", New Object(-1) {})
            ' The integer comes back boxed as element 0; CType unboxes it to Integer.
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub GetMapCountAsync()
            ' Even a parameterless operation still accepts a userState so that pending calls can
            ' be identified for CancelAsync.
            Me.GetMapCountAsync(Nothing)
        End Sub
        
        Public Overloads Sub GetMapCountAsync(ByVal userState As Object)
            If (Me.GetMapCountOperationCompleted Is Nothing) Then
                Me.GetMapCountOperationCompleted = AddressOf Me.OnGetMapCountOperationCompleted
            End If
            ' Uses the same empty-array idiom as the blocking form, so both send identical
            ' requests.
            Me.InvokeAsync("GetMapCount", New Object(-1) {}, Me.GetMapCountOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetMapCountOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetMapCountCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The count itself is reached only through the typed event arguments, not through
                ' any return value of GetMapCountAsync.
                RaiseEvent GetMapCountCompleted(Me, New GetMapCountCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", ResponseNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function QueryRowIDs(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapName As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapTableDescription As MapTableDescription, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal QueryFilter As QueryFilter) As <System.Xml.Serialization.XmlArrayAttribute("Result", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlArrayItemAttribute("Int", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)> Integer()
            ' QueryFilter picks the rows on the server; only their integer IDs come back, not the
            ' row contents.
            Dim results() As Object = Me.Invoke("QueryRowIDs", New Object() {MapName, MapTableDescription, QueryFilter})
            ' Each ID came back as an Int element inside Result; the cast yields the Integer array
            ' that the serializer built from them.
            Return CType(results(0),Integer())
        End Function
        
        Public Overloads Sub QueryRowIDsAsync(ByVal MapName As String, ByVal MapTableDescription As MapTableDescription, ByVal QueryFilter As QueryFilter)
            ' Short overload; the pending call is keyed by Nothing.
            Me.QueryRowIDsAsync(MapName, MapTableDescription, QueryFilter, Nothing)
        End Sub
        
        Public Overloads Sub QueryRowIDsAsync(ByVal MapName As String, ByVal MapTableDescription As MapTableDescription, ByVal QueryFilter As QueryFilter, ByVal userState As Object)
            If (Me.QueryRowIDsOperationCompleted Is Nothing) Then
                Me.QueryRowIDsOperationCompleted = AddressOf Me.OnQueryRowIDsOperationCompleted
            End If
            ' The three request objects are placed in the same order as in QueryRowIDs so that one
            ' serialization shape serves both.
            Me.InvokeAsync("QueryRowIDs", New Object() {MapName, MapTableDescription, QueryFilter}, Me.QueryRowIDsOperationCompleted, userState)
        End Sub
        
        Private Sub OnQueryRowIDsOperationCompleted(ByVal arg As Object)
            If (Not (Me.QueryRowIDsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent QueryRowIDsCompleted(Me, New QueryRowIDsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", ResponseNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCacheName(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapName As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal LayerID As Integer) As <System.Xml.Serialization.XmlElementAttribute("Result", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> String
            ' LayerID is boxed as an Integer; MapName is sent as an unqualified element.
            Dim results() As Object = Me.Invoke("GetCacheName", New Object() {MapName, LayerID})
            ' If the response has no Result element, results(0) is Nothing and CType returns
            ' Nothing rather than throwing.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GetCacheNameAsync(ByVal MapName As String, ByVal LayerID As Integer)
            ' Passes Nothing as userState, as the other short overloads do.
            Me.GetCacheNameAsync(MapName, LayerID, Nothing)
        End Sub
        
        Public Overloads Sub GetCacheNameAsync(ByVal MapName As String, ByVal LayerID As Integer, ByVal userState As Object)
            If (Me.GetCacheNameOperationCompleted Is Nothing) Then
                Me.GetCacheNameOperationCompleted = AddressOf Me.OnGetCacheNameOperationCompleted
            End If
            ' Only two arguments travel in this request: the map name and the layer ID.
            Me.InvokeAsync("GetCacheName", New Object() {MapName, LayerID}, Me.GetCacheNameOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetCacheNameOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetCacheNameCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetCacheNameCompleted(Me, New GetCacheNameCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", ResponseNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ComputeScale(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapDescription As MapDescription, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapImageDisplay As ImageDisplay) As <System.Xml.Serialization.XmlElementAttribute("Result", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Double
            ' Unlike most operations, this one takes a full MapDescription and image display
            ' rather than a map name.
            Dim results() As Object = Me.Invoke("ComputeScale", New Object() {MapDescription, MapImageDisplay})
            ' A Double result: VB's CType converts a Nothing element to 0, so an absent value
            ' reads as a scale of 0 instead of raising an error.
            Return CType(results(0),Double)
        End Function
        
        Public Overloads Sub ComputeScaleAsync(ByVal MapDescription As MapDescription, ByVal MapImageDisplay As ImageDisplay)
            Me.ComputeScaleAsync(MapDescription, MapImageDisplay, Nothing)
        End Sub
        
        Public Overloads Sub ComputeScaleAsync(ByVal MapDescription As MapDescription, ByVal MapImageDisplay As ImageDisplay, ByVal userState As Object)
            If (Me.ComputeScaleOperationCompleted Is Nothing) Then
                Me.ComputeScaleOperationCompleted = AddressOf Me.OnComputeScaleOperationCompleted
            End If
            ' Same argument order as the blocking ComputeScale, in an array built fresh for every
            ' call.
            Me.InvokeAsync("ComputeScale", New Object() {MapDescription, MapImageDisplay}, Me.ComputeScaleOperationCompleted, userState)
        End Sub
        
        Private Sub OnComputeScaleOperationCompleted(ByVal arg As Object)
            If (Not (Me.ComputeScaleCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ComputeScaleCompleted(Me, New ComputeScaleCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", ResponseNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Find(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapDescription As MapDescription, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapImageDisplay As ImageDisplay, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal SearchString As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal Contains As Boolean, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal SearchFields As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal FindOption As esriFindOption, <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlArrayItemAttribute("Int", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)> ByVal LayerIDs() As Integer) As <System.Xml.Serialization.XmlArrayAttribute("Result", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)> MapServerFindResult()
            ' Seven arguments in signature order. Contains is boxed as a Boolean, FindOption is
            ' serialized by enum member name, and LayerIDs goes out as Int elements.
            Dim results() As Object = Me.Invoke("Find", New Object() {MapDescription, MapImageDisplay, SearchString, Contains, SearchFields, FindOption, LayerIDs})
            ' The result is an array of MapServerFindResult, one per element inside Result.
            Return CType(results(0),MapServerFindResult())
        End Function
        
        Public Overloads Sub FindAsync(ByVal MapDescription As MapDescription, ByVal MapImageDisplay As ImageDisplay, ByVal SearchString As String, ByVal Contains As Boolean, ByVal SearchFields As String, ByVal FindOption As esriFindOption, ByVal LayerIDs() As Integer)
            ' Forwards all seven search arguments unchanged and adds Nothing as userState.
            Me.FindAsync(MapDescription, MapImageDisplay, SearchString, Contains, SearchFields, FindOption, LayerIDs, Nothing)
        End Sub
        
        Public Overloads Sub FindAsync(ByVal MapDescription As MapDescription, ByVal MapImageDisplay As ImageDisplay, ByVal SearchString As String, ByVal Contains As Boolean, ByVal SearchFields As String, ByVal FindOption As esriFindOption, ByVal LayerIDs() As Integer, ByVal userState As Object)
            If (Me.FindOperationCompleted Is Nothing) Then
                Me.FindOperationCompleted = AddressOf Me.OnFindOperationCompleted
            End If
            ' The argument array must list the same seven values in the same order as the blocking
            ' Find, or the request no longer matches the declared wrapped schema.
            Me.InvokeAsync("Find", New Object() {MapDescription, MapImageDisplay, SearchString, Contains, SearchFields, FindOption, LayerIDs}, Me.FindOperationCompleted, userState)
        End Sub
        
        Private Sub OnFindOperationCompleted(ByVal arg As Object)
            If (Not (Me.FindCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The search outcome reaches subscribers only through FindCompletedEventArgs.
                RaiseEvent FindCompleted(Me, New FindCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", ResponseNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ExportMapImage(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapDescription As MapDescription, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal ImageDescription As ImageDescription) As <System.Xml.Serialization.XmlElementAttribute("Result", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> MapImage
            ' The map description and image description are sent together; the result is
            ' deserialized as a single MapImage.
            Dim results() As Object = Me.Invoke("ExportMapImage", New Object() {MapDescription, ImageDescription})
            Return CType(results(0),MapImage)
        End Function
        
        Public Overloads Sub ExportMapImageAsync(ByVal MapDescription As MapDescription, ByVal ImageDescription As ImageDescription)
            ' Short overload that passes Nothing as userState.
            Me.ExportMapImageAsync(MapDescription, ImageDescription, Nothing)
        End Sub
        
        Public Overloads Sub ExportMapImageAsync(ByVal MapDescription As MapDescription, ByVal ImageDescription As ImageDescription, ByVal userState As Object)
            If (Me.ExportMapImageOperationCompleted Is Nothing) Then
                Me.ExportMapImageOperationCompleted = AddressOf Me.OnExportMapImageOperationCompleted
            End If
            ' Exports can be slow on the server; this sub still returns at once, and the image
            ' arrives only through ExportMapImageCompleted.
            Me.InvokeAsync("ExportMapImage", New Object() {MapDescription, ImageDescription}, Me.ExportMapImageOperationCompleted, userState)
        End Sub
        
        Private Sub OnExportMapImageOperationCompleted(ByVal arg As Object)
            If (Not (Me.ExportMapImageCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ExportMapImageCompleted(Me, New ExportMapImageCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", ResponseNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function QueryRelatedRecords2(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapName As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapTableDescription As MapTableDescription, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal SourceFIDSet As FIDSet, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal RelateDescription As RelateDescription) As <System.Xml.Serialization.XmlElementAttribute("Result", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> QueryResult
            ' SourceFIDSet chooses the source features and RelateDescription the relationship to
            ' follow; a QueryResult comes back.
            Dim results() As Object = Me.Invoke("QueryRelatedRecords2", New Object() {MapName, MapTableDescription, SourceFIDSet, RelateDescription})
            Return CType(results(0),QueryResult)
        End Function
        
        Public Overloads Sub QueryRelatedRecords2Async(ByVal MapName As String, ByVal MapTableDescription As MapTableDescription, ByVal SourceFIDSet As FIDSet, ByVal RelateDescription As RelateDescription)
            ' Passes Nothing as userState, as the other short overloads do.
            Me.QueryRelatedRecords2Async(MapName, MapTableDescription, SourceFIDSet, RelateDescription, Nothing)
        End Sub
        
        Public Overloads Sub QueryRelatedRecords2Async(ByVal MapName As String, ByVal MapTableDescription As MapTableDescription, ByVal SourceFIDSet As FIDSet, ByVal RelateDescription As RelateDescription, ByVal userState As Object)
            If (Me.QueryRelatedRecords2OperationCompleted Is Nothing) Then
                Me.QueryRelatedRecords2OperationCompleted = AddressOf Me.OnQueryRelatedRecords2OperationCompleted
            End If
            ' The four arguments go out in the same order as in the blocking QueryRelatedRecords2.
            Me.InvokeAsync("QueryRelatedRecords2", New Object() {MapName, MapTableDescription, SourceFIDSet, RelateDescription}, Me.QueryRelatedRecords2OperationCompleted, userState)
        End Sub
        
        Private Sub OnQueryRelatedRecords2OperationCompleted(ByVal arg As Object)
            If (Not (Me.QueryRelatedRecords2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Wraps the outcome in the operation's own event-args type before raising the
                ' event, as every other handler does.
                RaiseEvent QueryRelatedRecords2Completed(Me, New QueryRelatedRecords2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows hides the base member but only forwards to it. The userState must be the same
        ''' object passed to an Async call for that call to be cancelled; a cancelled call still
        ''' reaches its handler, with Cancelled set.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Returns True only for a URL whose host is localhost, compared case-insensitively, on a
        ''' port of 1024 or above.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing and String.Empty return False before any Uri is built.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' The Uri constructor throws on a relative or malformed URL, so such input raises an
            ' exception instead of returning False.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Example: a localhost URL on port 8080 gives True, while a localhost URL with no port
            ' uses the HTTP default of 80 and gives False; any other host gives False whatever the
            ' port.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' XmlType places this class in the service's schema namespace; Serializable also allows binary
    ''' serialization; DebuggerStepThrough makes the debugger step over its trivial accessors.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8"),  _
     System.[Serializable]()>  _
    Public Class PropertySetProperty
        
        ''' <summary>
        ''' Name half of a key/value pair; sent as an unqualified Key element and omitted when
        ''' Nothing.
        ''' </summary>
        Private keyField As String
        
        ''' <summary>
        ''' Typed as Object, so the serializer records the runtime type of the stored value on the
        ''' element.
        ''' </summary>
        Private valueField As Object
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Key() As String
            Get
                Return Me.keyField
            End Get
            Set
                Me.keyField = value
            End Set
        End Property
        
        ''' <summary>
        ''' IsNullable True writes a Nothing value as an empty element marked nil instead of leaving
        ''' it out, so a receiver can tell "value is null" apart from "no value element".
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true)>  _
        Public Property Value() As Object
            Get
                Return Me.valueField
            End Get
            Set
                Me.valueField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Carries attachment content together with its descriptive information, a URL and a transport
    ''' type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8"),  _
     System.[Serializable]()>  _
    Public Class AttachmentData
        
        ''' <summary>
        ''' Raw attachment bytes; they are Nothing when the content travels by URL instead of
        ''' inline.
        ''' </summary>
        Private dataField() As Byte
        
        ''' <summary>
        ''' Descriptive information about the attachment, kept apart from its content.
        ''' </summary>
        Private attachmentInfoField As AttachmentInfo
        
        ''' <summary>
        ''' Location of the content when it is not embedded in Data.
        ''' </summary>
        Private uRLField As String
        
        ''' <summary>
        ''' Enum value written by its member name. As a value type it always has a value and is
        ''' never omitted; an unset field holds the enum's zero member.
        ''' </summary>
        Private transportTypeField As esriTransportType
        
        ''' <summary>
        ''' The base64Binary data type encodes the byte array as base64 text in the XML, so three
        ''' bytes become four characters; for example, a 300-byte array is sent as 400 characters.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="base64Binary")>  _
        Public Property Data() As Byte()
            Get
                Return Me.dataField
            End Get
            Set
                Me.dataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Serialized as a nested element using its own class's mapping; it is left out when
        ''' Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property AttachmentInfo() As AttachmentInfo
            Get
                Return Me.attachmentInfoField
            End Get
            Set
                Me.attachmentInfoField = value
            End Set
        End Property
        
        ''' <summary>
        ''' A plain string element; Nothing omits it from the message.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property URL() As String
            Get
                Return Me.uRLField
            End Get
            Set
                Me.uRLField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Serialized through the enum's own mapping, so only names defined in that enum are
        ''' accepted when deserializing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property TransportType() As esriTransportType
            Get
                Return Me.transportTypeField
            End Get
            Set
                Me.transportTypeField = value
            End Set
        End Property
    End Class
End Namespace
