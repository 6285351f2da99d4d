Namespace Cylaza.Mediware.CAS.Domain

    Public Class PatientBLL

        ''' <summary>The patient number as stored: trimmed, upper case, digits alone padded with zeros to 10 characters.</summary>
        Public Function PatientNumberConvert(ByVal patientNumber As String) As String
            ' Trimming and upper-casing come first, so ' ab12 ' becomes 'AB12'.
            patientNumber = patientNumber.Trim().ToUpperInvariant()
            ' Only an all-digit number is padded, so '1234' becomes '0000001234'; an empty string
            ' stays empty, and a number of 10 or more digits is unchanged.
            If patientNumber <> "" AndAlso patientNumber.All(AddressOf Char.IsDigit) Then patientNumber = patientNumber.PadLeft(10, "0"c)
            Return patientNumber
        End Function

        Public Function GetPatientById(ByVal ptNo As String, ByVal ptName As String, ByVal mobile As String, ByVal ipNo As String, ByVal visitNo As String) As Data.DataTable
            Return SqlDataLayer.DataAccess.GetDataTable("SELECT * FROM patient WHERE pt_no = @ptNo", New Npgsql.NpgsqlParameter("ptNo", ptNo))
        End Function

    End Class

End Namespace
