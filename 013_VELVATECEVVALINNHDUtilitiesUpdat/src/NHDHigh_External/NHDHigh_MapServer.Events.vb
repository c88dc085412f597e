Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace NHDHigh_External

    Partial Public Class NHDHigh_MapServer
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        '''<remarks/>
        Public Event QueryAttachmentDataCompleted As QueryAttachmentDataCompletedEventHandler
        
        '''<remarks/>
        Public Event GetSQLSyntaxInfoCompleted As GetSQLSyntaxInfoCompletedEventHandler
        
        '''<remarks/>
        Public Event ExportScaleBarCompleted As ExportScaleBarCompletedEventHandler
        
        '''<remarks/>
        Public Event GetVirtualCacheDirectoryCompleted As GetVirtualCacheDirectoryCompletedEventHandler
        
        '''<remarks/>
        Public Event QueryRowCountCompleted As QueryRowCountCompletedEventHandler
        
        '''<remarks/>
        Public Event GetSupportedImageReturnTypesCompleted As GetSupportedImageReturnTypesCompletedEventHandler
        
        '''<remarks/>
        Public Event QueryFeatureIDsCompleted As QueryFeatureIDsCompletedEventHandler
        
        '''<remarks/>
        Public Event QueryDataCompleted As QueryDataCompletedEventHandler
        
        '''<remarks/>
        Public Event QueryHTMLPopupsCompleted As QueryHTMLPopupsCompletedEventHandler
        
        '''<remarks/>
        Public Event GetCacheStorageInfoCompleted As GetCacheStorageInfoCompletedEventHandler
        
        '''<remarks/>
        Public Event ToMapPointsCompleted As ToMapPointsCompletedEventHandler
        
        '''<remarks/>
        Public Event GetMapNameCompleted As GetMapNameCompletedEventHandler
        
        '''<remarks/>
        Public Event QueryDataStatisticsCompleted As QueryDataStatisticsCompletedEventHandler
        
        '''<remarks/>
        Public Event GetMapTableSubtypeInfos2Completed As GetMapTableSubtypeInfos2CompletedEventHandler
        
        '''<remarks/>
        Public Event GetTileCacheInfoCompleted As GetTileCacheInfoCompletedEventHandler
        
        '''<remarks/>
        Public Event QueryRelatedRecordsCompleted As QueryRelatedRecordsCompletedEventHandler
        
        '''<remarks/>
        Public Event QueryRasterValue2Completed As QueryRasterValue2CompletedEventHandler
        
        '''<remarks/>
        Public Event QueryFeatureDataCompleted As QueryFeatureDataCompletedEventHandler
        
        '''<remarks/>
        Public Event QueryHyperlinksCompleted As QueryHyperlinksCompletedEventHandler
        
        '''<remarks/>
        Public Event HasLayerCacheCompleted As HasLayerCacheCompletedEventHandler
        
        '''<remarks/>
        Public Event QueryFeatureIDs2Completed As QueryFeatureIDs2CompletedEventHandler
        
        '''<remarks/>
        Public Event GetLayerTileCompleted As GetLayerTileCompletedEventHandler
        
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
        
        '''<remarks/>
        Public Event ComputeScaleCompleted As ComputeScaleCompletedEventHandler
        
        '''<remarks/>
        Public Event FindCompleted As FindCompletedEventHandler
        
        '''<remarks/>
        Public Event ExportMapImageCompleted As ExportMapImageCompletedEventHandler
        
        '''<remarks/>
        Public Event QueryRelatedRecords2Completed As QueryRelatedRecords2CompletedEventHandler
        
    End Class

End Namespace
