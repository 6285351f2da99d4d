Namespace Cylaza.Mediware.CAS.Core

    ''' <summary>Conditions that the data layer turns into a parameterised WHERE clause.</summary>
    Public Class Criteria

        ''' <summary>
        ''' Kept in insertion order; DoctorDAL turns each entry into one comparison against its own
        ''' numbered parameter.
        ''' </summary>
        Friend ReadOnly Conditions As New List(Of Condition)

        Public Sub Add(ByVal field As String, ByVal [operator] As String, ByVal value As Object, ByVal conjunction As String)
            ' Only the value is bound as a parameter; field and operator go into the SQL text as
            ' given, and the first condition's conjunction is not used.
            Conditions.Add(New Condition With {.Field = field, .[Operator] = [operator], .Value = value, .Conjunction = conjunction})
        End Sub

        Public Sub Clear()
            Conditions.Clear()
        End Sub

        Friend Class Condition
            Public Field As String
            Public [Operator] As String
            Public Value As Object
            Public Conjunction As String
        End Class

    End Class

End Namespace
