' Declares the completion events for a client of a SOAP web service built on
' SoapHttpClientProtocol, with one event per operation name and a separate event for each numbered
' revision of an operation. The code here only declares the events. In VB, RaiseEvent is allowed
' only inside the declaring class, so only members of this class, across its partial declarations,
' can raise them. Callers attach handlers with AddHandler, or with a WithEvents field and a
' Handles clause. Each event's arguments follow the signature of its own delegate type.
Namespace WebService.BackgroundService
    Partial Public Class WebServiceV3
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' Versioned events are independent of one another. A handler attached to
        ''' SearchTitleByPeriodV2Completed is not called when SearchTitleByPeriodV3Completed is
        ''' raised, so code moving to a newer revision must subscribe to the matching event.
        ''' </summary>
        Public Event SearchTitleByPeriodV2Completed As SearchTitleByPeriodV2CompletedEventHandler
        Public Event SearchTitleByPeriodV3Completed As SearchTitleByPeriodV3CompletedEventHandler
        Public Event SearchSingleTitleCompleted As SearchSingleTitleCompletedEventHandler
        Public Event SearchSingleTitleV2Completed As SearchSingleTitleV2CompletedEventHandler
        ''' <summary>
        ''' The Strict and WithType variants are also declared as separate events, each with its own
        ''' delegate type. A handler written for one variant can be attached to another only if its
        ''' signature fits that other delegate type.
        ''' </summary>
        Public Event SearchSingleTitleStrictCompleted As SearchSingleTitleStrictCompletedEventHandler
        Public Event SearchSingleTitleStrictV2Completed As SearchSingleTitleStrictV2CompletedEventHandler
        Public Event SearchSingleTitleWithTypeCompleted As SearchSingleTitleWithTypeCompletedEventHandler
        Public Event SearchSingleTitleWithTypeV2Completed As SearchSingleTitleWithTypeV2CompletedEventHandler
        Public Event SearchSingleTitleWithTypeStrictCompleted As SearchSingleTitleWithTypeStrictCompletedEventHandler
        Public Event SearchSingleTitleWithTypeStrictV2Completed As SearchSingleTitleWithTypeStrictV2CompletedEventHandler
        ''' <summary>
        ''' Four barcode revisions exist side by side. Removing or renaming any of these events
        ''' causes a compile error in every caller that refers to it in AddHandler, RemoveHandler or
        ''' a Handles clause.
        ''' </summary>
        Public Event SearchBarcodeCompleted As SearchBarcodeCompletedEventHandler
        Public Event SearchBarcodeV2Completed As SearchBarcodeV2CompletedEventHandler
        Public Event SearchBarcodeV3Completed As SearchBarcodeV3CompletedEventHandler
        Public Event SearchBarcodeV4Completed As SearchBarcodeV4CompletedEventHandler
        Public Event SearchDiscCompleted As SearchDiscCompletedEventHandler
        Public Event SearchDiscV2Completed As SearchDiscV2CompletedEventHandler
        Public Event SearchAACSIdCompleted As SearchAACSIdCompletedEventHandler
        Public Event SearchAACSIdV2Completed As SearchAACSIdV2CompletedEventHandler
        Public Event SearchDiscIdCompleted As SearchDiscIdCompletedEventHandler
        Public Event SearchDiscIdV2Completed As SearchDiscIdV2CompletedEventHandler
        Public Event SearchDiscIdSpecificCompleted As SearchDiscIdSpecificCompletedEventHandler
        Public Event SearchDiscIdSpecificV2Completed As SearchDiscIdSpecificV2CompletedEventHandler
        Public Event SearchDiscIdSpecificV3Completed As SearchDiscIdSpecificV3CompletedEventHandler
        ''' <summary>
        ''' Subscriptions stay on the client instance until RemoveHandler is called. A long-lived
        ''' client therefore keeps every subscriber's handler reachable for as long as the client
        ''' itself lives.
        ''' </summary>
        Public Event SearchOnlineIdCompleted As SearchOnlineIdCompletedEventHandler
        Public Event SearchOnlineIdV2Completed As SearchOnlineIdV2CompletedEventHandler
        Public Event SearchIMDBIdCompleted As SearchIMDBIdCompletedEventHandler
        Public Event SearchIMDBIdV2Completed As SearchIMDBIdV2CompletedEventHandler
        Public Event SearchIMDBIdV3Completed As SearchIMDBIdV3CompletedEventHandler
        Public Event SearchIMDBIdV4Completed As SearchIMDBIdV4CompletedEventHandler
        Public Event SearchBackdropCompleted As SearchBackdropCompletedEventHandler
        Public Event SearchPosterCompleted As SearchPosterCompletedEventHandler
        Public Event SearchPosterForCountryCompleted As SearchPosterForCountryCompletedEventHandler
        Public Event SendDiscDetailsCompleted As SendDiscDetailsCompletedEventHandler
        Public Event SendDiscDetailsV2Completed As SendDiscDetailsV2CompletedEventHandler
        Public Event SendDiscDetailsV3Completed As SendDiscDetailsV3CompletedEventHandler
        Public Event SendDiscDetailsV4Completed As SendDiscDetailsV4CompletedEventHandler
        Public Event SendDiscDetailsV5Completed As SendDiscDetailsV5CompletedEventHandler
        Public Event SendDiscInfoCompleted As SendDiscInfoCompletedEventHandler
        Public Event ListTrailersCompleted As ListTrailersCompletedEventHandler
        Public Event ListTrailersV2Completed As ListTrailersV2CompletedEventHandler
        Public Event SearchTrailersCompleted As SearchTrailersCompletedEventHandler
        Public Event SearchTrailersV2Completed As SearchTrailersV2CompletedEventHandler
        Public Event LoadTrailerFeedsCompleted As LoadTrailerFeedsCompletedEventHandler
        Public Event LoadTrailerCompleted As LoadTrailerCompletedEventHandler
        ''' <summary>
        ''' If no handler is attached, RaiseEvent on any of these events does nothing. Raising an
        ''' event before any caller subscribes is therefore not an error, but that notification is
        ''' lost.
        ''' </summary>
        Public Event LoadTitleCompleted As LoadTitleCompletedEventHandler
        Public Event LoadTitleV2Completed As LoadTitleV2CompletedEventHandler
        Public Event LoadTitleV3Completed As LoadTitleV3CompletedEventHandler
        Public Event LoadPersonCompleted As LoadPersonCompletedEventHandler
        Public Event LoadLanguageFileVersionsCompleted As LoadLanguageFileVersionsCompletedEventHandler
        ''' <summary>
        ''' Every declaration uses the form As DelegateType rather than an inline parameter list, so
        ''' each new event added here needs its own delegate type.
        ''' </summary>
        Public Event LoadContributionHistoryCompleted As LoadContributionHistoryCompletedEventHandler

    End Class
End Namespace
