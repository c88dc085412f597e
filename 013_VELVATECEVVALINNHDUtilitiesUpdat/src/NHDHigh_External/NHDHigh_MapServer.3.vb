Option Strict Off
Option Explicit On

Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace NHDHigh_External
    
    Partial Public Class NHDHigh_MapServer
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        '''<remarks/>
        Public Event GetServiceConfigurationInfoCompleted As GetServiceConfigurationInfoCompletedEventHandler
        
        '''<remarks/>
        Public Event QueryFeatureCountCompleted As QueryFeatureCountCompletedEventHandler
        
        '''<remarks/>
        Public Event QueryFeatureCount2Completed As QueryFeatureCount2CompletedEventHandler
        
        '''<remarks/>
        Public Event GetCacheDescriptionInfoCompleted As GetCacheDescriptionInfoCompletedEventHandler
        
        '''<remarks/>
        Public Event IdentifyCompleted As IdentifyCompletedEventHandler
        
        '''<remarks/>
        Public Event ComputeDistanceCompleted As ComputeDistanceCompletedEventHandler
        
        '''<remarks/>
        Public Event GetDefaultMapNameCompleted As GetDefaultMapNameCompletedEventHandler
        
        '''<remarks/>
        Public Event IsFixedScaleMapCompleted As IsFixedScaleMapCompletedEventHandler
        
        '''<remarks/>
        Public Event GetLegendInfoCompleted As GetLegendInfoCompletedEventHandler
        
        '''<remarks/>
        Public Event GetLegendInfo2Completed As GetLegendInfo2CompletedEventHandler
        
        '''<remarks/>
        Public Event FromMapPointsCompleted As FromMapPointsCompletedEventHandler
        
        '''<remarks/>
        Public Event HasSingleFusedMapCacheCompleted As HasSingleFusedMapCacheCompletedEventHandler
        
        '''<remarks/>
        Public Event GetMapTileCompleted As GetMapTileCompletedEventHandler
        
        '''<remarks/>
        Public Event GetServerInfoCompleted As GetServerInfoCompletedEventHandler
        
        '''<remarks/>
        Public Event GetMapTableSubtypeInfosCompleted As GetMapTableSubtypeInfosCompletedEventHandler
        
        '''<remarks/>
        Public Event QueryAttachmentData2Completed As QueryAttachmentData2CompletedEventHandler
        
        '''<remarks/>
        Public Event QueryHTMLPopups2Completed As QueryHTMLPopups2CompletedEventHandler
        
        '''<remarks/>
        Public Event GenerateDataClassesCompleted As GenerateDataClassesCompletedEventHandler
        
        '''<remarks/>
        Public Event QueryRasterValueCompleted As QueryRasterValueCompletedEventHandler
        
        '''<remarks/>
        Public Event GetMapCountCompleted As GetMapCountCompletedEventHandler
        
        '''<remarks/>
        Public Event QueryRowIDsCompleted As QueryRowIDsCompletedEventHandler
        
        '''<remarks/>
        Public Event GetCacheNameCompleted As GetCacheNameCompletedEventHandler
        
    End Class
    
End Namespace
