' Gives the program a typed client for a SOAP map service, built on the framework's
' SoapHttpClientProtocol. Each remote operation has three parts: a blocking function, two
' asynchronous overloads, and a private completion handler. A blocking call passes the operation
' name and an argument array to the inherited Invoke. Invoke sends a wrapped, literal SOAP
' request, waits for the reply and returns the reply's parts as an object array, whose first slot
' is cast to the declared return type. An asynchronous call goes through InvokeAsync with a
' per-operation callback that is created once and kept in an instance field. When the reply
' arrives, that callback packs the outcome into typed event arguments and raises the matching
' Completed event, but only if a handler is attached.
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
        Public Function GetVirtualCacheDirectory(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapName As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal LayerID As Integer) As <System.Xml.Serialization.XmlElementAttribute("Result", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> String
            ' Invoke looks up this method's SOAP metadata by the name string, so the string must
            ' stay equal to the function's own name. The array must list the arguments in the
            ' declared parameter order, because values are matched to parameters by position, not
            ' by name. A SOAP fault or transport failure reaches the caller as an exception thrown
            ' from Invoke, never as a return value.
            Dim results() As Object = Me.Invoke("GetVirtualCacheDirectory", New Object() {MapName, LayerID})
            ' The reply carries a single Result element, so slot 0 holds the only value. The
            ' return type is String, so a Nothing in that slot passes through to the caller as
            ' Nothing.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetVirtualCacheDirectoryAsync(ByVal MapName As String, ByVal LayerID As Integer)
            ' This overload forwards Nothing as the user state, so every handler sees Nothing in
            ' UserState. Two concurrent calls made through this overload therefore cannot be told
            ' apart by their event arguments.
            Me.GetVirtualCacheDirectoryAsync(MapName, LayerID, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetVirtualCacheDirectoryAsync(ByVal MapName As String, ByVal LayerID As Integer, ByVal userState As Object)
            ' The completion delegate is created on the first asynchronous call and then reused.
            ' Every later call of this operation passes the same delegate instead of allocating a
            ' new one.
            If (Me.GetVirtualCacheDirectoryOperationCompleted Is Nothing) Then
                ' AddressOf binds to this instance, so a completion always reports through this
                ' client's own event and not through another proxy's.
                Me.GetVirtualCacheDirectoryOperationCompleted = AddressOf Me.OnGetVirtualCacheDirectoryOperationCompleted
            End If
            ' InvokeAsync returns at once and uses the same name-based method metadata as the
            ' blocking call. Per the event-based async pattern, it posts the delegate back through
            ' the synchronization context captured at call time, so a UI caller's handlers run on
            ' that caller's thread. A userState that is not Nothing serves as the key for tracking
            ' and cancelling the call, so it should be unique among this client's outstanding
            ' calls.
            Me.InvokeAsync("GetVirtualCacheDirectory", New Object() {MapName, LayerID}, Me.GetVirtualCacheDirectoryOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Receives the base class's completion record, typed only as Object because the callback
        ''' signature is fixed. It is reached only through the delegate registered in the overload
        ''' above.
        ''' </summary>
        Private Sub OnGetVirtualCacheDirectoryOperationCompleted(ByVal arg As Object)
            ' GetVirtualCacheDirectoryCompletedEvent is the hidden backing field Visual Basic
            ' keeps for the event. Testing it skips building event arguments when nobody is
            ' subscribed, so a result or error nobody listens for is dropped.
            If (Not (Me.GetVirtualCacheDirectoryCompletedEvent) Is Nothing) Then
                ' The cast depends on InvokeAsync passing an InvokeCompletedEventArgs to its
                ' callback; any other object would throw InvalidCastException here.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results carries the reply's parts, Error carries any fault or transport
                ' exception, Cancelled reports whether the call was cancelled, and UserState
                ' returns the caller's token. A failed or cancelled call has no usable reply
                ' parts, so handlers should check Error and Cancelled first.
                RaiseEvent GetVirtualCacheDirectoryCompleted(Me, New GetVirtualCacheDirectoryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", ResponseNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function QueryRowCount(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapName As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapTableDescription As MapTableDescription, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal QueryFilter As QueryFilter) As <System.Xml.Serialization.XmlElementAttribute("Result", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Integer
            ' The three arguments go in the order MapName, MapTableDescription, QueryFilter. Each
            ' is written as an unqualified child of a wrapper element named after the operation,
            ' as the Wrapped and Unqualified settings on the attributes require.
            Dim results() As Object = Me.Invoke("QueryRowCount", New Object() {MapName, MapTableDescription, QueryFilter})
            ' With a boxed Integer in slot 0 this is a plain unbox. If the slot ever held Nothing,
            ' CType would give 0 instead of throwing, so a zero count alone does not show that a
            ' value was actually returned.
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Overloads Sub QueryRowCountAsync(ByVal MapName As String, ByVal MapTableDescription As MapTableDescription, ByVal QueryFilter As QueryFilter)
            ' Count query with no state token; the count reaches the caller only through
            ' QueryRowCountCompleted, never as a return value.
            Me.QueryRowCountAsync(MapName, MapTableDescription, QueryFilter, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub QueryRowCountAsync(ByVal MapName As String, ByVal MapTableDescription As MapTableDescription, ByVal QueryFilter As QueryFilter, ByVal userState As Object)
            ' Each operation keeps its own completion field, so row-count completions are set up
            ' independently of the other operations' delegates.
            If (Me.QueryRowCountOperationCompleted Is Nothing) Then
                Me.QueryRowCountOperationCompleted = AddressOf Me.OnQueryRowCountOperationCompleted
            End If
            ' The parameter order must match the blocking QueryRowCount exactly, since both calls
            ' are serialized from the same method metadata found by name.
            Me.InvokeAsync("QueryRowCount", New Object() {MapName, MapTableDescription, QueryFilter}, Me.QueryRowCountOperationCompleted, userState)
        End Sub
        
        Private Sub OnQueryRowCountOperationCompleted(ByVal arg As Object)
            ' Raising only when subscribed means an unobserved count, including a failed one,
            ' leaves no trace.
            If (Not (Me.QueryRowCountCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The count sits in Results slot 0, the same slot the blocking overload reads.
                RaiseEvent QueryRowCountCompleted(Me, New QueryRowCountCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", ResponseNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSupportedImageReturnTypes() As <System.Xml.Serialization.XmlElementAttribute("Result", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> esriImageReturnType
            ' New Object(-1) {} declares an array whose upper bound is -1, which means zero
            ' elements. The operation takes no parameters, so the wrapper element is sent with no
            ' children.
            Dim results() As Object = Me.Invoke("GetSupportedImageReturnTypes", New Object(-1) {})
            ' The serializer has already turned the Result element's text into an
            ' esriImageReturnType value before this cast. Text that matches no member of the
            ' enumeration therefore fails inside Invoke, before this line is reached.
            Return CType(results(0),esriImageReturnType)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetSupportedImageReturnTypesAsync()
            ' The parameterless async form carries no state token, so concurrent calls through it
            ' cannot be told apart in the event.
            Me.GetSupportedImageReturnTypesAsync(Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetSupportedImageReturnTypesAsync(ByVal userState As Object)
            If (Me.GetSupportedImageReturnTypesOperationCompleted Is Nothing) Then
                Me.GetSupportedImageReturnTypesOperationCompleted = AddressOf Me.OnGetSupportedImageReturnTypesOperationCompleted
            End If
            ' Uses the same zero-length argument array as the blocking call, because the method
            ' metadata found by this name declares no parameters.
            Me.InvokeAsync("GetSupportedImageReturnTypes", New Object(-1) {}, Me.GetSupportedImageReturnTypesOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetSupportedImageReturnTypesOperationCompleted(ByVal arg As Object)
            ' As with the other handlers, event arguments are built only when a subscriber exists.
            If (Not (Me.GetSupportedImageReturnTypesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The returned enumeration value sits in Results slot 0.
                RaiseEvent GetSupportedImageReturnTypesCompleted(Me, New GetSupportedImageReturnTypesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", ResponseNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function QueryFeatureIDs(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapName As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal LayerID As Integer, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal QueryFilter As QueryFilter) As <System.Xml.Serialization.XmlElementAttribute("Result", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> FIDSet
            ' LayerID is sent as a plain Integer with no check on this side. What an unknown layer
            ' ID yields is decided by the service and, for a fault, surfaces as an exception from
            ' Invoke.
            Dim results() As Object = Me.Invoke("QueryFeatureIDs", New Object() {MapName, LayerID, QueryFilter})
            ' CType on a reference type returns the same deserialized FIDSet object and does not
            ' convert it.
            Return CType(results(0),FIDSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub QueryFeatureIDsAsync(ByVal MapName As String, ByVal LayerID As Integer, ByVal QueryFilter As QueryFilter)
            Me.QueryFeatureIDsAsync(MapName, LayerID, QueryFilter, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub QueryFeatureIDsAsync(ByVal MapName As String, ByVal LayerID As Integer, ByVal QueryFilter As QueryFilter, ByVal userState As Object)
            ' Feature-ID queries keep their own lazily created delegate, separate from the data
            ' and count queries.
            If (Me.QueryFeatureIDsOperationCompleted Is Nothing) Then
                Me.QueryFeatureIDsOperationCompleted = AddressOf Me.OnQueryFeatureIDsOperationCompleted
            End If
            ' Argument order MapName, LayerID, QueryFilter must mirror the blocking
            ' QueryFeatureIDs, or values land under the wrong parameter elements.
            Me.InvokeAsync("QueryFeatureIDs", New Object() {MapName, LayerID, QueryFilter}, Me.QueryFeatureIDsOperationCompleted, userState)
        End Sub
        
        Private Sub OnQueryFeatureIDsOperationCompleted(ByVal arg As Object)
            ' Skips event construction when no handler is attached.
            If (Not (Me.QueryFeatureIDsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The FIDSet result is carried in Results slot 0 for the typed arguments.
                RaiseEvent QueryFeatureIDsCompleted(Me, New QueryFeatureIDsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", ResponseNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function QueryData(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapName As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapTableDescription As MapTableDescription, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal QueryFilter As QueryFilter, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal QueryResultOptions As QueryResultOptions) As <System.Xml.Serialization.XmlElementAttribute("Result", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> QueryResult
            ' Four arguments in the order MapName, MapTableDescription, QueryFilter,
            ' QueryResultOptions. QueryRowCount takes the same first three parameter types, so one
            ' description and filter can be sent to both, for example to count first and fetch
            ' second.
            Dim results() As Object = Me.Invoke("QueryData", New Object() {MapName, MapTableDescription, QueryFilter, QueryResultOptions})
            ' The QueryResult object is returned as the serializer built it from the Result
            ' element.
            Return CType(results(0),QueryResult)
        End Function
        
        '''<remarks/>
        Public Overloads Sub QueryDataAsync(ByVal MapName As String, ByVal MapTableDescription As MapTableDescription, ByVal QueryFilter As QueryFilter, ByVal QueryResultOptions As QueryResultOptions)
            ' Forwards Nothing as the state token to the five-argument overload.
            Me.QueryDataAsync(MapName, MapTableDescription, QueryFilter, QueryResultOptions, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub QueryDataAsync(ByVal MapName As String, ByVal MapTableDescription As MapTableDescription, ByVal QueryFilter As QueryFilter, ByVal QueryResultOptions As QueryResultOptions, ByVal userState As Object)
            ' Lazy, one-time creation of the QueryData completion delegate, reused by all later
            ' QueryData calls on this client.
            If (Me.QueryDataOperationCompleted Is Nothing) Then
                Me.QueryDataOperationCompleted = AddressOf Me.OnQueryDataOperationCompleted
            End If
            ' The parameter order must match the blocking QueryData, because the same method
            ' metadata serializes both calls.
            Me.InvokeAsync("QueryData", New Object() {MapName, MapTableDescription, QueryFilter, QueryResultOptions}, Me.QueryDataOperationCompleted, userState)
        End Sub
        
        Private Sub OnQueryDataOperationCompleted(ByVal arg As Object)
            ' Unsubscribed completions, including failures, are discarded.
            If (Not (Me.QueryDataCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The query result travels in Results slot 0.
                RaiseEvent QueryDataCompleted(Me, New QueryDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", ResponseNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function QueryHTMLPopups(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapName As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal TableID As Integer, <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
                    System.Xml.Serialization.XmlArrayItemAttribute("Int", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)> ByVal RowIDs() As Integer) As <System.Xml.Serialization.XmlArrayAttribute("Result", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
            System.Xml.Serialization.XmlArrayItemAttribute("String", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)> String()
            ' RowIDs is written as one array element holding an Int item per ID, so an empty array
            ' sends an empty list. A Nothing array is not written as an element at all, because
            ' the XmlArray attribute leaves IsNullable at its default of false.
            Dim results() As Object = Me.Invoke("QueryHTMLPopups", New Object() {MapName, TableID, RowIDs})
            ' The reply is a list of String items, cast here to String(). Nothing in this method
            ' matches the returned entries back to the RowIDs that were sent.
            Return CType(results(0),String())
        End Function
        
        '''<remarks/>
        Public Overloads Sub QueryHTMLPopupsAsync(ByVal MapName As String, ByVal TableID As Integer, ByVal RowIDs() As Integer)
            ' No state token; results arrive only through QueryHTMLPopupsCompleted.
            Me.QueryHTMLPopupsAsync(MapName, TableID, RowIDs, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub QueryHTMLPopupsAsync(ByVal MapName As String, ByVal TableID As Integer, ByVal RowIDs() As Integer, ByVal userState As Object)
            If (Me.QueryHTMLPopupsOperationCompleted Is Nothing) Then
                Me.QueryHTMLPopupsOperationCompleted = AddressOf Me.OnQueryHTMLPopupsOperationCompleted
            End If
            ' TableID and RowIDs keep the same positions as in the blocking overload, so they
            ' serialize under the same element names.
            Me.InvokeAsync("QueryHTMLPopups", New Object() {MapName, TableID, RowIDs}, Me.QueryHTMLPopupsOperationCompleted, userState)
        End Sub
        
        Private Sub OnQueryHTMLPopupsOperationCompleted(ByVal arg As Object)
            If (Not (Me.QueryHTMLPopupsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The String array result sits in Results slot 0.
                RaiseEvent QueryHTMLPopupsCompleted(Me, New QueryHTMLPopupsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", ResponseNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCacheStorageInfo(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapName As String) As <System.Xml.Serialization.XmlElementAttribute("Result", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> CacheStorageInfo
            ' A one-element argument array, because the operation takes only MapName.
            Dim results() As Object = Me.Invoke("GetCacheStorageInfo", New Object() {MapName})
            ' Returns the CacheStorageInfo object deserialized from the Result element.
            Return CType(results(0),CacheStorageInfo)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetCacheStorageInfoAsync(ByVal MapName As String)
            Me.GetCacheStorageInfoAsync(MapName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetCacheStorageInfoAsync(ByVal MapName As String, ByVal userState As Object)
            If (Me.GetCacheStorageInfoOperationCompleted Is Nothing) Then
                Me.GetCacheStorageInfoOperationCompleted = AddressOf Me.OnGetCacheStorageInfoOperationCompleted
            End If
            ' Sends the single MapName argument with this operation's own completion delegate.
            Me.InvokeAsync("GetCacheStorageInfo", New Object() {MapName}, Me.GetCacheStorageInfoOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetCacheStorageInfoOperationCompleted(ByVal arg As Object)
            ' Event arguments are built only when a handler listens.
            If (Not (Me.GetCacheStorageInfoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetCacheStorageInfoCompleted(Me, New GetCacheStorageInfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", ResponseNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ToMapPoints(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapDescription As MapDescription, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapImageDisplay As ImageDisplay, <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
                    System.Xml.Serialization.XmlArrayItemAttribute("Int", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)> ByVal ScreenXValues() As Integer, <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
                    System.Xml.Serialization.XmlArrayItemAttribute("Int", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)> ByVal ScreenYValues() As Integer) As <System.Xml.Serialization.XmlElementAttribute("Result", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Multipoint
            ' ScreenXValues and ScreenYValues go as two separate Int arrays, in that order after
            ' MapDescription and MapImageDisplay. Both are sent unchanged, and this method does
            ' not compare their lengths.
            Dim results() As Object = Me.Invoke("ToMapPoints", New Object() {MapDescription, MapImageDisplay, ScreenXValues, ScreenYValues})
            ' The Multipoint is returned exactly as the serializer built it from the Result
            ' element.
            Return CType(results(0),Multipoint)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ToMapPointsAsync(ByVal MapDescription As MapDescription, ByVal MapImageDisplay As ImageDisplay, ByVal ScreenXValues() As Integer, ByVal ScreenYValues() As Integer)
            ' Forwards Nothing as the state token, so the completion event carries no caller
            ' context.
            Me.ToMapPointsAsync(MapDescription, MapImageDisplay, ScreenXValues, ScreenYValues, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ToMapPointsAsync(ByVal MapDescription As MapDescription, ByVal MapImageDisplay As ImageDisplay, ByVal ScreenXValues() As Integer, ByVal ScreenYValues() As Integer, ByVal userState As Object)
            If (Me.ToMapPointsOperationCompleted Is Nothing) Then
                Me.ToMapPointsOperationCompleted = AddressOf Me.OnToMapPointsOperationCompleted
            End If
            ' The same four-argument order as the blocking ToMapPoints; swapping the two
            ' coordinate arrays would swap the X and Y lists on the wire.
            Me.InvokeAsync("ToMapPoints", New Object() {MapDescription, MapImageDisplay, ScreenXValues, ScreenYValues}, Me.ToMapPointsOperationCompleted, userState)
        End Sub
        
        Private Sub OnToMapPointsOperationCompleted(ByVal arg As Object)
            If (Not (Me.ToMapPointsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The Multipoint result travels in Results slot 0.
                RaiseEvent ToMapPointsCompleted(Me, New ToMapPointsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", ResponseNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetMapName(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal Index As Integer) As <System.Xml.Serialization.XmlElementAttribute("Result", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> String
            ' Index is sent as given, with no range check on this side. An out-of-range value is
            ' judged by the service and, if it faults, surfaces as an exception from Invoke.
            Dim results() As Object = Me.Invoke("GetMapName", New Object() {Index})
            ' A Nothing in slot 0 comes back as a Nothing String rather than an error.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetMapNameAsync(ByVal Index As Integer)
            Me.GetMapNameAsync(Index, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetMapNameAsync(ByVal Index As Integer, ByVal userState As Object)
            If (Me.GetMapNameOperationCompleted Is Nothing) Then
                Me.GetMapNameOperationCompleted = AddressOf Me.OnGetMapNameOperationCompleted
            End If
            ' A single-element argument array carrying the boxed Index.
            Me.InvokeAsync("GetMapName", New Object() {Index}, Me.GetMapNameOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetMapNameOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetMapNameCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The name returned by the service sits in Results slot 0.
                RaiseEvent GetMapNameCompleted(Me, New GetMapNameCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", ResponseNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function QueryDataStatistics(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapName As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapTableDescription As MapTableDescription, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal StatisticsRequest As StatisticsRequest, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal QueryFilter As QueryFilter) As <System.Xml.Serialization.XmlElementAttribute("Result", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> RecordSet
            ' StatisticsRequest comes before QueryFilter here, unlike QueryData, where the extra
            ' argument follows the filter. Position decides which parameter each value fills, so
            ' reordering this array would break serialization.
            Dim results() As Object = Me.Invoke("QueryDataStatistics", New Object() {MapName, MapTableDescription, StatisticsRequest, QueryFilter})
            ' Returns the RecordSet deserialized from the Result element.
            Return CType(results(0),RecordSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub QueryDataStatisticsAsync(ByVal MapName As String, ByVal MapTableDescription As MapTableDescription, ByVal StatisticsRequest As StatisticsRequest, ByVal QueryFilter As QueryFilter)
            Me.QueryDataStatisticsAsync(MapName, MapTableDescription, StatisticsRequest, QueryFilter, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub QueryDataStatisticsAsync(ByVal MapName As String, ByVal MapTableDescription As MapTableDescription, ByVal StatisticsRequest As StatisticsRequest, ByVal QueryFilter As QueryFilter, ByVal userState As Object)
            If (Me.QueryDataStatisticsOperationCompleted Is Nothing) Then
                Me.QueryDataStatisticsOperationCompleted = AddressOf Me.OnQueryDataStatisticsOperationCompleted
            End If
            ' Keeps StatisticsRequest ahead of QueryFilter, exactly as the blocking overload does.
            Me.InvokeAsync("QueryDataStatistics", New Object() {MapName, MapTableDescription, StatisticsRequest, QueryFilter}, Me.QueryDataStatisticsOperationCompleted, userState)
        End Sub
        
        Private Sub OnQueryDataStatisticsOperationCompleted(ByVal arg As Object)
            If (Not (Me.QueryDataStatisticsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The RecordSet result travels in Results slot 0.
                RaiseEvent QueryDataStatisticsCompleted(Me, New QueryDataStatisticsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", ResponseNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetMapTableSubtypeInfos2(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapName As String, <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
                    System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)> ByVal LayerDescriptions() As LayerDescription) As <System.Xml.Serialization.XmlArrayAttribute("Result", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
            System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)> MapTableSubtypeInfo()
            ' LayerDescriptions is sent as an array whose items are declared non-nullable,
            ' alongside MapName, in that order.
            Dim results() As Object = Me.Invoke("GetMapTableSubtypeInfos2", New Object() {MapName, LayerDescriptions})
            ' The reply is an array of MapTableSubtypeInfo items, cast directly to that array
            ' type.
            Return CType(results(0),MapTableSubtypeInfo())
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetMapTableSubtypeInfos2Async(ByVal MapName As String, ByVal LayerDescriptions() As LayerDescription)
            Me.GetMapTableSubtypeInfos2Async(MapName, LayerDescriptions, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetMapTableSubtypeInfos2Async(ByVal MapName As String, ByVal LayerDescriptions() As LayerDescription, ByVal userState As Object)
            If (Me.GetMapTableSubtypeInfos2OperationCompleted Is Nothing) Then
                Me.GetMapTableSubtypeInfos2OperationCompleted = AddressOf Me.OnGetMapTableSubtypeInfos2OperationCompleted
            End If
            ' Same two-argument order as the blocking overload, with this operation's own lazily
            ' created delegate.
            Me.InvokeAsync("GetMapTableSubtypeInfos2", New Object() {MapName, LayerDescriptions}, Me.GetMapTableSubtypeInfos2OperationCompleted, userState)
        End Sub
        
        Private Sub OnGetMapTableSubtypeInfos2OperationCompleted(ByVal arg As Object)
            If (Not (Me.GetMapTableSubtypeInfos2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The subtype info array sits in Results slot 0.
                RaiseEvent GetMapTableSubtypeInfos2Completed(Me, New GetMapTableSubtypeInfos2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", ResponseNamespace:="http://www.esri.com/schemas/ArcGIS/10.8", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetTileCacheInfo(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal MapName As String) As <System.Xml.Serialization.XmlElementAttribute("Result", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> TileCacheInfo
            ' A single MapName argument in a one-element array, matched by position to the only
            ' declared parameter.
            Dim results() As Object = Me.Invoke("GetTileCacheInfo", New Object() {MapName})
            ' Returns the TileCacheInfo object built from the Result element.
            Return CType(results(0),TileCacheInfo)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetTileCacheInfoAsync(ByVal MapName As String)
            ' No state token, so the outcome reaches callers only through
            ' GetTileCacheInfoCompleted.
            Me.GetTileCacheInfoAsync(MapName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetTileCacheInfoAsync(ByVal MapName As String, ByVal userState As Object)
            ' The tile-cache delegate, like each other operation's, is created once per client
            ' instance and then reused.
            If (Me.GetTileCacheInfoOperationCompleted Is Nothing) Then
                Me.GetTileCacheInfoOperationCompleted = AddressOf Me.OnGetTileCacheInfoOperationCompleted
            End If
            ' Starts the request and returns immediately; the result comes back on the captured
            ' synchronization context.
            Me.InvokeAsync("GetTileCacheInfo", New Object() {MapName}, Me.GetTileCacheInfoOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetTileCacheInfoOperationCompleted(ByVal arg As Object)
            ' Does nothing when no handler is subscribed to GetTileCacheInfoCompleted.
            If (Not (Me.GetTileCacheInfoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Packs the reply parts, error, cancellation flag and caller token into the typed
                ' arguments; the TileCacheInfo itself is in Results slot 0.
                RaiseEvent GetTileCacheInfoCompleted(Me, New GetTileCacheInfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
    End Class
    
End Namespace
