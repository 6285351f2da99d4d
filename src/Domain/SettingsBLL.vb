Namespace Cylaza.Mediware.CAS.Domain

    Public Class SettingsBLL

        Public Function GetHospitalSettings() As Core.HospitalSettingsDto
            Dim settings As New Core.HospitalSettingsDto
            ' Only the first row is read; when the table is empty, the DTO keeps its defaults.
            Dim table As Data.DataTable = SqlDataLayer.DataAccess.GetDataTable("SELECT readytoviewsms, smsresendtimelimitinhrs FROM hospital_settings LIMIT 1")
            If table.Rows.Count > 0 Then
                settings.ReadytoViewSMS = table.Rows(0)("readytoviewsms").ToString()
                ' Assigned late-bound from the column value, so a NULL here fails the conversion
                ' to Integer.
                settings.SMSResendTimeLimitInHrs = table.Rows(0)("smsresendtimelimitinhrs")
            End If
            Return settings
        End Function

    End Class

End Namespace
