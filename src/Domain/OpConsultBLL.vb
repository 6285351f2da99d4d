Namespace Cylaza.Mediware.CAS.Domain

    Public Class OpConsultBLL

        ''' <summary>True when the visit is this patient's, with this doctor.</summary>
        Public Function IsEditable(ByVal visitNo As String, ByVal ptNo As String, ByVal doCode As String) As Boolean
            ' count(*) comes back boxed and is compared to 0 late-bound; any visit row matching
            ' all three values gives True, and duplicate rows still give True.
            Return SqlDataLayer.DataAccess.Execute("SELECT count(*) FROM visit WHERE vsc_slno = @visitNo AND pt_no = @ptNo AND docode = @doCode",
                                                    New Npgsql.NpgsqlParameter("visitNo", visitNo), New Npgsql.NpgsqlParameter("ptNo", ptNo), New Npgsql.NpgsqlParameter("doCode", doCode)) > 0
        End Function

    End Class

End Namespace
