' Declares the callback signatures and result holders for asynchronous calls to an XML web
' service. Each delegate takes the sender as Object and its own completion-args type as e. The
' four args classes declared at the end store an untyped results array beside the Error, Cancelled
' and UserState values kept by AsyncCompletedEventArgs. Code that completes an operation builds an
' args object through the Friend constructor and invokes a delegate of the matching type. The
' handler then reads Result, which first rethrows any failure or cancellation and only then casts
' the first array slot to an XmlNode.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace WebService.BackgroundService

    ''' <summary>
    ''' Each delegate below expects (sender As Object, e As its own args type). Visual Basic relaxed
    ''' delegate conversion still lets AddressOf target a method with no parameters at all. It also
    ''' accepts a method whose e parameter is a base type, such as AsyncCompletedEventArgs, wherever
    ''' the args class derives from it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub LoadTitleV3CompletedEventHandler(ByVal sender As Object, ByVal e As LoadTitleV3CompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub LoadTitleCompletedEventHandler(ByVal sender As Object, ByVal e As LoadTitleCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub LoadTitleCompletePercentageCompletedEventHandler(ByVal sender As Object, ByVal e As LoadTitleCompletePercentageCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub LoadTitleCompletePercentageExtendedCompletedEventHandler(ByVal sender As Object, ByVal e As LoadTitleCompletePercentageExtendedCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub LoadTitleV2CompletedEventHandler(ByVal sender As Object, ByVal e As LoadTitleV2CompletedEventArgs)

    ''' <summary>
    ''' Declaration order here carries no meaning: delegates are bound by name, so regrouping or
    ''' reordering them does not affect any caller.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SearchTitleV3CompletedEventHandler(ByVal sender As Object, ByVal e As SearchTitleV3CompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SearchTitleCompletedEventHandler(ByVal sender As Object, ByVal e As SearchTitleCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SearchTitleV4CompletedEventHandler(ByVal sender As Object, ByVal e As SearchTitleV4CompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SearchTitleWithTypeCompletedEventHandler(ByVal sender As Object, ByVal e As SearchTitleWithTypeCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SearchTitleWithTypeV2CompletedEventHandler(ByVal sender As Object, ByVal e As SearchTitleWithTypeV2CompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SearchTitleV2CompletedEventHandler(ByVal sender As Object, ByVal e As SearchTitleV2CompletedEventArgs)

    ''' <summary>
    ''' From here the attribute is written as GeneratedCode rather than GeneratedCodeAttribute.
    ''' Visual Basic resolves both spellings to System.CodeDom.Compiler.GeneratedCodeAttribute, so
    ''' mixing them changes nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SearchSingleTitleCompletedEventHandler(ByVal sender As Object, ByVal e As SearchSingleTitleCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SearchSingleTitleStrictCompletedEventHandler(ByVal sender As Object, ByVal e As SearchSingleTitleStrictCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SearchSingleTitleStrictV2CompletedEventHandler(ByVal sender As Object, ByVal e As SearchSingleTitleStrictV2CompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SearchSingleTitleV2CompletedEventHandler(ByVal sender As Object, ByVal e As SearchSingleTitleV2CompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SearchSingleTitleWithTypeCompletedEventHandler(ByVal sender As Object, ByVal e As SearchSingleTitleWithTypeCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SearchSingleTitleWithTypeStrictCompletedEventHandler(ByVal sender As Object, ByVal e As SearchSingleTitleWithTypeStrictCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SearchSingleTitleWithTypeStrictV2CompletedEventHandler(ByVal sender As Object, ByVal e As SearchSingleTitleWithTypeStrictV2CompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SearchSingleTitleWithTypeV2CompletedEventHandler(ByVal sender As Object, ByVal e As SearchSingleTitleWithTypeV2CompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SearchTitleByPeriodCompletedEventHandler(ByVal sender As Object, ByVal e As SearchTitleByPeriodCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SearchTitleByPeriodV2CompletedEventHandler(ByVal sender As Object, ByVal e As SearchTitleByPeriodV2CompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SearchTitleByPeriodV3CompletedEventHandler(ByVal sender As Object, ByVal e As SearchTitleByPeriodV3CompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SearchBarcodeCompletedEventHandler(ByVal sender As Object, ByVal e As SearchBarcodeCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SearchBarcodeV2CompletedEventHandler(ByVal sender As Object, ByVal e As SearchBarcodeV2CompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SearchBarcodeV3CompletedEventHandler(ByVal sender As Object, ByVal e As SearchBarcodeV3CompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SearchBarcodeV4CompletedEventHandler(ByVal sender As Object, ByVal e As SearchBarcodeV4CompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SearchOnlineIdCompletedEventHandler(ByVal sender As Object, ByVal e As SearchOnlineIdCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SearchOnlineIdV2CompletedEventHandler(ByVal sender As Object, ByVal e As SearchOnlineIdV2CompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SearchPosterCompletedEventHandler(ByVal sender As Object, ByVal e As SearchPosterCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SearchPosterForCountryCompletedEventHandler(ByVal sender As Object, ByVal e As SearchPosterForCountryCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SearchBackdropCompletedEventHandler(ByVal sender As Object, ByVal e As SearchBackdropCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SearchCDCompletedEventHandler(ByVal sender As Object, ByVal e As SearchCDCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SearchDiscCompletedEventHandler(ByVal sender As Object, ByVal e As SearchDiscCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SearchDiscIdSpecificCompletedEventHandler(ByVal sender As Object, ByVal e As SearchDiscIdSpecificCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SearchTrailersCompletedEventHandler(ByVal sender As Object, ByVal e As SearchTrailersCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub AddDiscIdLookupCompletedEventHandler(ByVal sender As Object, ByVal e As AddDiscIdLookupCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SearchDiscIdCompletedEventHandler(ByVal sender As Object, ByVal e As SearchDiscIdCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SearchDiscIdV2CompletedEventHandler(ByVal sender As Object, ByVal e As SearchDiscIdV2CompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SearchDiscIdSpecificV2CompletedEventHandler(ByVal sender As Object, ByVal e As SearchDiscIdSpecificV2CompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SearchDiscIdSpecificV3CompletedEventHandler(ByVal sender As Object, ByVal e As SearchDiscIdSpecificV3CompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SearchDiscV2CompletedEventHandler(ByVal sender As Object, ByVal e As SearchDiscV2CompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SearchIMDBIdCompletedEventHandler(ByVal sender As Object, ByVal e As SearchIMDBIdCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SearchIMDBIdV2CompletedEventHandler(ByVal sender As Object, ByVal e As SearchIMDBIdV2CompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SearchIMDBIdV3CompletedEventHandler(ByVal sender As Object, ByVal e As SearchIMDBIdV3CompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SearchIMDBIdV4CompletedEventHandler(ByVal sender As Object, ByVal e As SearchIMDBIdV4CompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SearchCDV2CompletedEventHandler(ByVal sender As Object, ByVal e As SearchCDV2CompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub ListTrailersV2CompletedEventHandler(ByVal sender As Object, ByVal e As ListTrailersV2CompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SearchTrailersV2CompletedEventHandler(ByVal sender As Object, ByVal e As SearchTrailersV2CompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub ListTrailersCompletedEventHandler(ByVal sender As Object, ByVal e As ListTrailersCompletedEventArgs)

    ''' <summary>
    ''' The long spelling returns here. The attribute takes a tool name and a version string and
    ''' only marks the declaration for tooling; it adds no runtime behaviour.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub LoadLanguageFileVersionsCompletedEventHandler(ByVal sender As Object, ByVal e As LoadLanguageFileVersionsCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub ContributeLanguageCompletedEventHandler(ByVal sender As Object, ByVal e As ContributeLanguageCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub ContributeLanguageV2CompletedEventHandler(ByVal sender As Object, ByVal e As ContributeLanguageV2CompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub CheckTitleUpdatesCompletedEventHandler(ByVal sender As Object, ByVal e As CheckTitleUpdatesCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub CheckTitleDatesCompletedEventHandler(ByVal sender As Object, ByVal e As CheckTitleDatesCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub CheckTitleExistanceCompletedEventHandler(ByVal sender As Object, ByVal e As CheckTitleExistanceCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub ContributeTitleVersioningV3CompletedEventHandler(ByVal sender As Object, ByVal e As ContributeTitleVersioningV3CompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub ContributeTitleVersioningCompletedEventHandler(ByVal sender As Object, ByVal e As ContributeTitleVersioningCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub ContributeTitleVersioningV4CompletedEventHandler(ByVal sender As Object, ByVal e As ContributeTitleVersioningV4CompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub ContributeTitleVersioningV2CompletedEventHandler(ByVal sender As Object, ByVal e As ContributeTitleVersioningV2CompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub CheckPersonUpdatesCompletedEventHandler(ByVal sender As Object, ByVal e As CheckPersonUpdatesCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub CheckPersonUpdatesControlledCompletedEventHandler(ByVal sender As Object, ByVal e As CheckPersonUpdatesControlledCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub CheckPersonDatesCompletedEventHandler(ByVal sender As Object, ByVal e As CheckPersonDatesCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub ContributePersonDataCompletedEventHandler(ByVal sender As Object, ByVal e As ContributePersonDataCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub LoadPersonCompletedEventHandler(ByVal sender As Object, ByVal e As LoadPersonCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub LatestReleasesCompletedEventHandler(ByVal sender As Object, ByVal e As LatestReleasesCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub LatestReleasesV2CompletedEventHandler(ByVal sender As Object, ByVal e As LatestReleasesV2CompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub ContributePersonPhotoCompletedEventHandler(ByVal sender As Object, ByVal e As ContributePersonPhotoCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub ReportIncorrectDataCompletedEventHandler(ByVal sender As Object, ByVal e As ReportIncorrectDataCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SearchAACSIdCompletedEventHandler(ByVal sender As Object, ByVal e As SearchAACSIdCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SearchAACSIdV2CompletedEventHandler(ByVal sender As Object, ByVal e As SearchAACSIdV2CompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub ContributeCDCoverCompletedEventHandler(ByVal sender As Object, ByVal e As ContributeCDCoverCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub ContributeCoverCompletedEventHandler(ByVal sender As Object, ByVal e As ContributeCoverCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub ContributeCoverV2CompletedEventHandler(ByVal sender As Object, ByVal e As ContributeCoverV2CompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub ContributeCoverV5CompletedEventHandler(ByVal sender As Object, ByVal e As ContributeCoverV5CompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub ContributeCoverV4CompletedEventHandler(ByVal sender As Object, ByVal e As ContributeCoverV4CompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub ContributeCoverV3CompletedEventHandler(ByVal sender As Object, ByVal e As ContributeCoverV3CompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub ContributeFanArtCompletedEventHandler(ByVal sender As Object, ByVal e As ContributeFanArtCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub MarkCoverScaleCorrectCompletedEventHandler(ByVal sender As Object, ByVal e As MarkCoverScaleCorrectCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub FrontCoverHashCompletedEventHandler(ByVal sender As Object, ByVal e As FrontCoverHashCompletedEventArgs)

    ''' <summary>
    ''' Short attribute spelling again, equivalent to the long one used in the block above.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub ContributeTitleCompletedEventHandler(ByVal sender As Object, ByVal e As ContributeTitleCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub LoadTrailerFeedsCompletedEventHandler(ByVal sender As Object, ByVal e As LoadTrailerFeedsCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub LoadTrailerCompletedEventHandler(ByVal sender As Object, ByVal e As LoadTrailerCompletedEventArgs)

    ''' <summary>
    ''' The underscore is part of the identifier, so AddHandler and Handles clauses must use this
    ''' full name with e typed as the matching OnlineCollection_ args class.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub OnlineCollection_SyncronizeCompletedEventHandler(ByVal sender As Object, ByVal e As OnlineCollection_SyncronizeCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub OnlineCollection_UpdateCompletedEventHandler(ByVal sender As Object, ByVal e As OnlineCollection_UpdateCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub OnlineCollection_ConfigureCompletedEventHandler(ByVal sender As Object, ByVal e As OnlineCollection_ConfigureCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub OnlineCollection_GetTitlesCompletedEventHandler(ByVal sender As Object, ByVal e As OnlineCollection_GetTitlesCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub OnlineCollection_ChangeTitleCompletedEventHandler(ByVal sender As Object, ByVal e As OnlineCollection_ChangeTitleCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub OnlineCollection_AddTitleCompletedEventHandler(ByVal sender As Object, ByVal e As OnlineCollection_AddTitleCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub OnlineCollection_RemoveTitleCompletedEventHandler(ByVal sender As Object, ByVal e As OnlineCollection_RemoveTitleCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub OnlineCollection_GetSettingsCompletedEventHandler(ByVal sender As Object, ByVal e As OnlineCollection_GetSettingsCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub OnlineCollection_UploadTitlesCompletedEventHandler(ByVal sender As Object, ByVal e As OnlineCollection_UploadTitlesCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub ReadGuideCompletedEventHandler(ByVal sender As Object, ByVal e As ReadGuideCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub DeleteTitleCompletedEventHandler(ByVal sender As Object, ByVal e As DeleteTitleCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub ModeratorCompletedEventHandler(ByVal sender As Object, ByVal e As ModeratorCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub LockTitleCompletedEventHandler(ByVal sender As Object, ByVal e As LockTitleCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub LockTitlePartCompletedEventHandler(ByVal sender As Object, ByVal e As LockTitlePartCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub LoadContributionHistoryCompletedEventHandler(ByVal sender As Object, ByVal e As LoadContributionHistoryCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub LoadHistoryDataCompletedEventHandler(ByVal sender As Object, ByVal e As LoadHistoryDataCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub RevertHistoryCompletedEventHandler(ByVal sender As Object, ByVal e As RevertHistoryCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub LoadHistoryCoversCompletedEventHandler(ByVal sender As Object, ByVal e As LoadHistoryCoversCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub LoginV2CompletedEventHandler(ByVal sender As Object, ByVal e As LoginV2CompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub LoginCompletedEventHandler(ByVal sender As Object, ByVal e As LoginCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub LostPasswordCompletedEventHandler(ByVal sender As Object, ByVal e As LostPasswordCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub CreateHandShakeCompletedEventHandler(ByVal sender As Object, ByVal e As CreateHandShakeCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub ConfirmHandShakeCompletedEventHandler(ByVal sender As Object, ByVal e As ConfirmHandShakeCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub ConfirmLicenseCompletedEventHandler(ByVal sender As Object, ByVal e As ConfirmLicenseCompletedEventArgs)

    ''' <summary>
    ''' Handlers of this delegate and of ActivateLicenseCompletedEventHandler receive the args
    ''' classes declared at the end of this file, whose Result yields an XmlNode.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub ActivateLicenseV2CompletedEventHandler(ByVal sender As Object, ByVal e As ActivateLicenseV2CompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub ActivateLicenseCompletedEventHandler(ByVal sender As Object, ByVal e As ActivateLicenseCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub PurchaseLicenseCompletedEventHandler(ByVal sender As Object, ByVal e As PurchaseLicenseCompletedEventArgs)

    ''' <summary>
    ''' This delegate and the V3 one below pair with PurchaseLicenseV2CompletedEventArgs and
    ''' PurchaseLicenseV3CompletedEventArgs, the first two args classes in this file.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub PurchaseLicenseV2CompletedEventHandler(ByVal sender As Object, ByVal e As PurchaseLicenseV2CompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub PurchaseLicenseV3CompletedEventHandler(ByVal sender As Object, ByVal e As PurchaseLicenseV3CompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub RequestActivationKeyCompletedEventHandler(ByVal sender As Object, ByVal e As RequestActivationKeyCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub RequestActivationKeyExtendedCompletedEventHandler(ByVal sender As Object, ByVal e As RequestActivationKeyExtendedCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub ReportExceptionV2CompletedEventHandler(ByVal sender As Object, ByVal e As ReportExceptionV2CompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub ReportExceptionCompletedEventHandler(ByVal sender As Object, ByVal e As ReportExceptionCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub ReportExceptionExtendedCompletedEventHandler(ByVal sender As Object, ByVal e As ReportExceptionExtendedCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub CreateUserV2CompletedEventHandler(ByVal sender As Object, ByVal e As CreateUserV2CompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub CreateUserCompletedEventHandler(ByVal sender As Object, ByVal e As CreateUserCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub RequestLicenseCompletedEventHandler(ByVal sender As Object, ByVal e As RequestLicenseCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub RequestPriorPurchaseLicenseCompletedEventHandler(ByVal sender As Object, ByVal e As RequestPriorPurchaseLicenseCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub IssueUserWarningCompletedEventHandler(ByVal sender As Object, ByVal e As IssueUserWarningCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SendDiscDetailsV3CompletedEventHandler(ByVal sender As Object, ByVal e As SendDiscDetailsV3CompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SendDiscDetailsCompletedEventHandler(ByVal sender As Object, ByVal e As SendDiscDetailsCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SendDiscDetailsV4CompletedEventHandler(ByVal sender As Object, ByVal e As SendDiscDetailsV4CompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SendDiscDetailsV2CompletedEventHandler(ByVal sender As Object, ByVal e As SendDiscDetailsV2CompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub GetMusicProviderLicenseKeyCompletedEventHandler(ByVal sender As Object, ByVal e As GetMusicProviderLicenseKeyCompletedEventArgs)

    ''' <summary>
    ''' Carries the outcome of an asynchronous call whose reply is an XML node. The base class keeps
    ''' Error, Cancelled and UserState, and the private array holds the raw return values with the
    ''' reply in slot 0. DebuggerStepThrough makes the debugger step over these members, and
    ''' DesignerCategory("code") opens the class in the code editor rather than a designer surface.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class PurchaseLicenseV2CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Set once by the constructor and never replaced. Only element 0 is ever read, so any
        ''' further elements are ignored.
        ''' </summary>
        Private results() As Object

        ''' <summary>
        ''' Friend limits construction to this assembly, so outside code can read these args but
        ''' cannot create them. If results is Nothing, Result still throws the stored failure first
        ''' whenever Error is set or Cancelled is true, and only reaches the index otherwise.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base constructor stores exception as Error, cancelled as Cancelled and userState
            ' as UserState. UserState lets a handler match this completion to the call that
            ' started it.
            MyBase.New(exception, cancelled, userState)
            ' Stores the array reference, not a copy, so later changes to that array by whoever
            ' else holds it show through Result.
            Me.results = results
        End Sub

        ''' <summary>
        ''' Read-only and re-evaluated on every access: each read repeats the error check and the
        ''' cast, so a caller that needs the node several times can keep it in a local.
        ''' </summary>
        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' Throws before any data is touched. If Error is set it raises a
                ' TargetInvocationException whose InnerException is that error; otherwise, if
                ' Cancelled is true, it raises InvalidOperationException. A handler that wants to
                ' avoid the throw should test e.Error and e.Cancelled first.
                Me.RaiseExceptionIfNecessary
                ' Worked cases: results = {node} returns node, and {Nothing} returns Nothing
                ' because CType passes a null reference through. A String in slot 0 raises
                ' InvalidCastException, an empty array raises IndexOutOfRangeException, and
                ' results = Nothing raises NullReferenceException.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Same shape as PurchaseLicenseV2CompletedEventArgs but a distinct type, so a handler declared
    ''' for one cannot receive an instance of the other. The delegate signature fixes which class a
    ''' handler sees.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class PurchaseLicenseV3CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Holds the service's return values. Slot 0 is the XML reply and is the only slot read.
        ''' </summary>
        Private results() As Object

        ''' <summary>
        ''' Example: New PurchaseLicenseV3CompletedEventArgs({node}, Nothing, False, token) gives
        ''' Error = Nothing, Cancelled = False, UserState = token and Result = node.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Error, Cancelled and UserState become read-only base properties and cannot change
            ' after this call.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' Typed as XmlNode, so the caller receives the node itself and must navigate or
        ''' deserialize it. Nothing here interprets its contents.
        ''' </summary>
        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' Example: built with exception = ex and cancelled = False, reading Result throws
                ' a TargetInvocationException with InnerException = ex, while e.Error still
                ' returns ex without throwing.
                Me.RaiseExceptionIfNecessary
                ' Index 0 is assumed to exist: a zero-length results array throws
                ' IndexOutOfRangeException here rather than returning Nothing.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Reply holder for ActivateLicenseCompletedEventHandler, with the same members as the purchase
    ''' classes above. The four classes share nothing beyond AsyncCompletedEventArgs, so code
    ''' handling several of them must read Result from each concrete type; the base exposes only
    ''' Error, Cancelled and UserState.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ActivateLicenseCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Private, so the raw array is reachable only through Result, and only its first element.
        ''' </summary>
        Private results() As Object

        ''' <summary>
        ''' If both exception and cancelled = True are supplied, Result reports the error, because
        ''' the base check tests Error before Cancelled.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' On the success path, the pattern If e.Error Is Nothing AndAlso Not e.Cancelled Then node
        ''' = e.Result guarantees the getter reaches the cast.
        ''' </summary>
        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' Cancellation case: built with cancelled = True and exception = Nothing, this
                ' throws InvalidOperationException and the array is never read, so an empty or
                ' Nothing array does no harm in that case.
                Me.RaiseExceptionIfNecessary
                ' XmlElement, XmlDocument or any other XmlNode subclass passes this cast. Result
                ' is still declared as XmlNode, so callers must cast again to reach subclass
                ' members.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Last of the four XmlNode-result classes, paired with ActivateLicenseV2CompletedEventHandler.
    ''' The classes are independent, so changing Result's type here affects only handlers of that
    ''' delegate.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ActivateLicenseV2CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Same role as in the classes above: slot 0 carries the reply, and any other slots are
        ''' never read.
        ''' </summary>
        Private results() As Object

        ''' <summary>
        ''' userState is passed through unchanged. If one object is given to two concurrent calls,
        ''' their handlers cannot tell those completions apart by UserState.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' The getter holds no cached value; everything it returns comes from the array stored by
        ''' the constructor.
        ''' </summary>
        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' The check runs on every read, not once at construction. A handler that catches
                ' the exception and reads Result again gets the same kind of exception again.
                Me.RaiseExceptionIfNecessary
                ' Returns the same node object on every read, with no clone made here, so edits
                ' made through one reference are seen through the next Result read.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class
End Namespace
