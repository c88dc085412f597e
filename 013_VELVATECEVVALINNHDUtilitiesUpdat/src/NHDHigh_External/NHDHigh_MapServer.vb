' Acts as a SOAP client for a map server web service, bound to the MapServerBinding WSDL binding
' and inheriting all request and response handling from SoapHttpClientProtocol. The constructor
' reads the endpoint address from application settings. The shadowed Url and UseDefaultCredentials
' properties share the useDefaultCredentialsSetExplicitly flag. That flag decides whether default
' Windows credentials, switched on automatically for a local file-system address, are dropped when
' the address later moves elsewhere. The private SendOrPostCallback fields and the public
' Completed events follow a per-operation naming pattern for asynchronous calls.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace NHDHigh_External
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="MapServerBinding", [Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(MapServerForceDeriveFromAnyType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(MapTableInfo)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(Patch)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(Element)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(PropertySetProperty()))>  _
    Partial Public Class NHDHigh_MapServer
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Each of these fields is a SendOrPostCallback, the delegate type used to post work to a
        ''' SynchronizationContext, and each is named after one service operation.
        ''' </summary>
        Private GetDocumentInfoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetTileImageInfoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private QueryFeatureData2OperationCompleted As System.Threading.SendOrPostCallback
        
        Private QueryAttachmentInfosOperationCompleted As System.Threading.SendOrPostCallback
        
        Private QueryAttachmentInfos2OperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCacheControlInfoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetDefaultLayerDrawingDescriptionsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private QueryAttachmentDataOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetSQLSyntaxInfoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ExportScaleBarOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetVirtualCacheDirectoryOperationCompleted As System.Threading.SendOrPostCallback
        
        Private QueryRowCountOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetSupportedImageReturnTypesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private QueryFeatureIDsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private QueryDataOperationCompleted As System.Threading.SendOrPostCallback
        
        Private QueryHTMLPopupsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCacheStorageInfoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ToMapPointsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetMapNameOperationCompleted As System.Threading.SendOrPostCallback
        
        Private QueryDataStatisticsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetMapTableSubtypeInfos2OperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetTileCacheInfoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private QueryRelatedRecordsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private QueryRasterValue2OperationCompleted As System.Threading.SendOrPostCallback
        
        Private QueryFeatureDataOperationCompleted As System.Threading.SendOrPostCallback
        
        Private QueryHyperlinksOperationCompleted As System.Threading.SendOrPostCallback
        
        Private HasLayerCacheOperationCompleted As System.Threading.SendOrPostCallback
        
        Private QueryFeatureIDs2OperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetLayerTileOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetServiceConfigurationInfoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private QueryFeatureCountOperationCompleted As System.Threading.SendOrPostCallback
        
        Private QueryFeatureCount2OperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCacheDescriptionInfoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private IdentifyOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ComputeDistanceOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetDefaultMapNameOperationCompleted As System.Threading.SendOrPostCallback
        
        Private IsFixedScaleMapOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetLegendInfoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetLegendInfo2OperationCompleted As System.Threading.SendOrPostCallback
        
        Private FromMapPointsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private HasSingleFusedMapCacheOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetMapTileOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetServerInfoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetMapTableSubtypeInfosOperationCompleted As System.Threading.SendOrPostCallback
        
        Private QueryAttachmentData2OperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Records whether UseDefaultCredentials is under the caller's control (True) or was only
        ''' turned on automatically by the constructor (False); the Url setter reads it before
        ''' changing credentials.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            ' The endpoint comes from the NHDHigh_External_MapServer application setting, so
            ' changing that setting retargets every new instance without touching this class.
            Me.Url = My.MySettings.Default.NHDHigh_External_MapServer
            ' For a local file-system address, default credentials are switched on and the flag
            ' stays False, so a later Url change to a non-local address can undo that automatic
            ' choice.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For any other address the flag is set True, which makes the Url setter leave
                ' UseDefaultCredentials alone from then on.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base Url so that assigning an address can also adjust credentials.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three tests must hold: the current address is local, credentials were never
                ' set by a caller, and the new address is not local. For example, an instance
                ' built on a local path has UseDefaultCredentials True and the flag False;
                ' assigning an http address then turns credentials off, while assigning another
                ' local path keeps them on.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' MyBase is written here rather than Me, because the shadowed
                    ' Me.UseDefaultCredentials setter would set the flag to True and stop later
                    ' automatic adjustments.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The address is stored only after the test, since the test reads the old value
                ' through MyBase.Url.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows the base property so that any assignment by a caller can be recorded in the
        ''' flag.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Any assignment marks the choice as explicit, even one that repeats the current
                ' value, so later Url changes never override it.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Each event is typed by a handler delegate named after its operation, giving subscribers
        ''' one event per asynchronous operation.
        ''' </summary>
        Public Event GetDocumentInfoCompleted As GetDocumentInfoCompletedEventHandler
        
        Public Event GetTileImageInfoCompleted As GetTileImageInfoCompletedEventHandler
        
        Public Event QueryFeatureData2Completed As QueryFeatureData2CompletedEventHandler
        
        Public Event QueryAttachmentInfosCompleted As QueryAttachmentInfosCompletedEventHandler
        
        Public Event QueryAttachmentInfos2Completed As QueryAttachmentInfos2CompletedEventHandler
        
        Public Event GetCacheControlInfoCompleted As GetCacheControlInfoCompletedEventHandler
        
        Public Event GetDefaultLayerDrawingDescriptionsCompleted As GetDefaultLayerDrawingDescriptionsCompletedEventHandler
        
    End Class
    
End Namespace
