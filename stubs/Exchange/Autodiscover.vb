' Stand-in for the EWS Managed API that works on a local store folder: the Autodiscover types the
' program names. Autodiscover itself is done by ExchangeService.AutodiscoverUrl from the store.
Namespace Microsoft.Exchange.WebServices.Autodiscover

    Public Class AutodiscoverService
        Public Sub New()
        End Sub
    End Class

    ' Only imported by the program, never used.
    Public NotInheritable Class GetUserSettingsResponse
        Private Sub New()
        End Sub
    End Class

End Namespace
