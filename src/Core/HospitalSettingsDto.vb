Namespace Cylaza.Mediware.CAS.Core

    ''' <summary>
    ''' Left at Nothing and zero when the settings table has no row.
    ''' </summary>
    Public Class HospitalSettingsDto
        Public Property ReadytoViewSMS As String
        Public Property SMSResendTimeLimitInHrs As Integer
    End Class

End Namespace
