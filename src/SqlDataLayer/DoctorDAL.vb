Namespace Cylaza.Mediware.CAS.SqlDataLayer

    Public Class DoctorDAL

        Public Function GetDoctor(ByVal criteria As Core.Criteria) As List(Of Core.DoctorDto)
            Dim sql As String = "SELECT salutation, docname, docqualification, speciality FROM doctor"
            Dim parameters As New List(Of Npgsql.NpgsqlParameter)
            For Each condition As Core.Criteria.Condition In criteria.Conditions
                ' The first condition opens the WHERE and its conjunction is ignored; each later
                ' condition is joined by its own conjunction, or by AND when that is empty.
                sql &= If(parameters.Count = 0, " WHERE ", " " & If(condition.Conjunction = "", "AND", condition.Conjunction) & " ")
                ' Placeholders are numbered by position before the parameter is added, so two
                ' conditions give 'WHERE a = @p0 OR b = @p1' with parameters p0 and p1.
                sql &= condition.Field & " " & condition.Operator & " @p" & parameters.Count
                parameters.Add(New Npgsql.NpgsqlParameter("p" & parameters.Count, condition.Value))
            Next

            Dim doctors As New List(Of Core.DoctorDto)
            For Each row As Data.DataRow In DataAccess.GetDataTable(sql, parameters.ToArray()).Rows
                ' Every column is converted with ToString, so a NULL becomes an empty string.
                doctors.Add(New Core.DoctorDto With {.Salutation = row("salutation").ToString(), .DocName = row("docname").ToString(),
                                                     .DocQualification = row("docqualification").ToString(), .Speciality = row("speciality").ToString()})
            Next
            Return doctors
        End Function

    End Class

End Namespace
