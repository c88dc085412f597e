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
    End Class

End Namespace
