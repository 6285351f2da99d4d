Namespace Cylaza.Mediware.CAS.Domain

    Public Class DoctorBLL

        Public Function Retrieve(ByVal criteria As Core.Criteria) As List(Of Core.DoctorDto)
            ' Passes the criteria straight to DoctorDAL, which builds the WHERE clause from them.
            Return New SqlDataLayer.DoctorDAL().GetDoctor(criteria)
        End Function

    End Class

End Namespace
