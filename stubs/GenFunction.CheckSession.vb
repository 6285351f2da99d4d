' Stand-in: the sign-in check of the wider hospital application, which is not part of this
' project. It lets every request through.
Namespace Cylaza.Mediware.CAS.Core

    Partial Public Class GenFunction

        Public Sub CheckSession()
        End Sub

    End Class

End Namespace
