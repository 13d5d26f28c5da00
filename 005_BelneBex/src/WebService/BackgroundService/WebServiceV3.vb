Option Strict Off
Option Explicit On

Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace WebService.BackgroundService
    
    Partial Public Class WebServiceV3
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        '''<remarks/>
        Public Event SearchCDCompleted As SearchCDCompletedEventHandler
        
        '''<remarks/>
        Public Event SearchCDV2Completed As SearchCDV2CompletedEventHandler
        
        '''<remarks/>
        Public Event ContributeCDCoverCompleted As ContributeCDCoverCompletedEventHandler
        
        '''<remarks/>
        Public Event ConfirmHandShakeCompleted As ConfirmHandShakeCompletedEventHandler
        
        '''<remarks/>
        Public Event CreateHandShakeCompleted As CreateHandShakeCompletedEventHandler
        
        '''<remarks/>
        Public Event LoginCompleted As LoginCompletedEventHandler
        
        '''<remarks/>
        Public Event LoginV2Completed As LoginV2CompletedEventHandler
        
        '''<remarks/>
        Public Event ModeratorCompleted As ModeratorCompletedEventHandler
        
        '''<remarks/>
        Public Event LostPasswordCompleted As LostPasswordCompletedEventHandler
        
        '''<remarks/>
        Public Event CreateUserCompleted As CreateUserCompletedEventHandler
        
        '''<remarks/>
        Public Event CreateUserV2Completed As CreateUserV2CompletedEventHandler
        
        '''<remarks/>
        Public Event UpdateUserCompleted As UpdateUserCompletedEventHandler
        
        '''<remarks/>
        Public Event ReadGuideCompleted As ReadGuideCompletedEventHandler
        
        '''<remarks/>
        Public Event CheckTitleUpdatesCompleted As CheckTitleUpdatesCompletedEventHandler
        
        '''<remarks/>
        Public Event CheckTitleDatesCompleted As CheckTitleDatesCompletedEventHandler
        
        '''<remarks/>
        Public Event CheckTitleExistanceCompleted As CheckTitleExistanceCompletedEventHandler
        
        '''<remarks/>
        Public Event DeleteTitleCompleted As DeleteTitleCompletedEventHandler
        
        '''<remarks/>
        Public Event AddDiscIdLookupCompleted As AddDiscIdLookupCompletedEventHandler
        
        '''<remarks/>
        Public Event LockTitlePartCompleted As LockTitlePartCompletedEventHandler
        
        '''<remarks/>
        Public Event LockTitleCompleted As LockTitleCompletedEventHandler
        
        '''<remarks/>
        Public Event MarkCoverScaleCorrectCompleted As MarkCoverScaleCorrectCompletedEventHandler
        
        '''<remarks/>
        Public Event UnlockTitlePartCompleted As UnlockTitlePartCompletedEventHandler
        
        '''<remarks/>
        Public Event UnlockTitleCompleted As UnlockTitleCompletedEventHandler
        
        '''<remarks/>
        Public Event ContributeTitleCompleted As ContributeTitleCompletedEventHandler
        
        '''<remarks/>
        Public Event ContributeTitleVersioningCompleted As ContributeTitleVersioningCompletedEventHandler
        
        '''<remarks/>
        Public Event ContributeTitleVersioningV2Completed As ContributeTitleVersioningV2CompletedEventHandler
        
        '''<remarks/>
        Public Event ContributeTitleVersioningV3Completed As ContributeTitleVersioningV3CompletedEventHandler
        
        '''<remarks/>
        Public Event ContributeTitleVersioningV4Completed As ContributeTitleVersioningV4CompletedEventHandler
        
        '''<remarks/>
        Public Event ContributeCoverCompleted As ContributeCoverCompletedEventHandler
        
        '''<remarks/>
        Public Event ContributeCoverV2Completed As ContributeCoverV2CompletedEventHandler
        
        '''<remarks/>
        Public Event ContributeCoverV3Completed As ContributeCoverV3CompletedEventHandler
        
        '''<remarks/>
        Public Event ContributeCoverV4Completed As ContributeCoverV4CompletedEventHandler
        
        '''<remarks/>
        Public Event ContributeCoverV5Completed As ContributeCoverV5CompletedEventHandler
        
        '''<remarks/>
        Public Event UploadFileCompleted As UploadFileCompletedEventHandler
        
        '''<remarks/>
        Public Event UploadFileChunkCompleted As UploadFileChunkCompletedEventHandler
        
        '''<remarks/>
        Public Event UploadedFileHashCompleted As UploadedFileHashCompletedEventHandler
        
        '''<remarks/>
        Public Event FrontCoverHashCompleted As FrontCoverHashCompletedEventHandler
        
        '''<remarks/>
        Public Event CheckPersonUpdatesControlledCompleted As CheckPersonUpdatesControlledCompletedEventHandler
        
        '''<remarks/>
        Public Event CheckPersonUpdatesCompleted As CheckPersonUpdatesCompletedEventHandler
        
        '''<remarks/>
        Public Event CheckPersonDatesCompleted As CheckPersonDatesCompletedEventHandler
        
        '''<remarks/>
        Public Event ContributePersonDataCompleted As ContributePersonDataCompletedEventHandler
        
        '''<remarks/>
        Public Event ContributePersonPhotoCompleted As ContributePersonPhotoCompletedEventHandler
        
        '''<remarks/>
        Public Event ContributeFanArtCompleted As ContributeFanArtCompletedEventHandler
        
        '''<remarks/>
        Public Event ContributeLanguageCompleted As ContributeLanguageCompletedEventHandler
        
        '''<remarks/>
        Public Event ContributeLanguageV2Completed As ContributeLanguageV2CompletedEventHandler
        
        '''<remarks/>
        Public Event SearchTitleCompleted As SearchTitleCompletedEventHandler
        
        '''<remarks/>
        Public Event SearchTitleV2Completed As SearchTitleV2CompletedEventHandler
        
        '''<remarks/>
        Public Event SearchTitleV3Completed As SearchTitleV3CompletedEventHandler
        
        '''<remarks/>
        Public Event SearchTitleV4Completed As SearchTitleV4CompletedEventHandler
        
        '''<remarks/>
        Public Event SearchTitleWithTypeCompleted As SearchTitleWithTypeCompletedEventHandler
        
        '''<remarks/>
        Public Event SearchTitleWithTypeV2Completed As SearchTitleWithTypeV2CompletedEventHandler
        
        '''<remarks/>
        Public Event SearchTitleByPeriodCompleted As SearchTitleByPeriodCompletedEventHandler
        
    End Class
    
End Namespace
