Namespace Cylaza.Mediware.CAS.Domain

    Public Class PharmacyStoreBLL

        ''' <summary>The database server's clock.</summary>
        Public Function GetDate() As DateTime
            ' Uses the database server's local time, so the value lines up with the times the SQL
            ' writes through LOCALTIMESTAMP.
            Return SqlDataLayer.DataAccess.Execute("SELECT LOCALTIMESTAMP")
        End Function

    End Class

End Namespace
