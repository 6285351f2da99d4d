Namespace Cylaza.Mediware.CAS.Core

    Partial Public Class GenFunction

        Public Sub RunScript(ByVal page As Page, ByVal script As String, ByVal addScriptTag As Boolean)
            ' With addScriptTag set, the script is wrapped in a jQuery document-ready handler so
            ' it runs once the page has loaded.
            If addScriptTag Then script = "$(document).ready(function() {   " & script & "});"
            ' The key joins the current time, to the second, with a random fraction from Rnd, so
            ' blocks registered in the same second usually get different keys; ScriptManager skips
            ' a block whose type and key are already registered.
            ScriptManager.RegisterClientScriptBlock(page, page.GetType(), DateTime.Now.ToString("yyyyMMddHHmmss") & Rnd(1500), script, True)
        End Sub

        Public Function ConvertToDate(ByVal text As String, ByRef result As DateTime, ByVal format As String) As Boolean
            ' The text must match the format exactly under the invariant culture; on failure the
            ' function returns False and result holds DateTime.MinValue.
            Return DateTime.TryParseExact(text, format, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, result)
        End Function

        Public Function GetDateString(ByVal value As Object, ByVal format As String) As String
            Return Convert.ToDateTime(value, Globalization.CultureInfo.InvariantCulture).ToString(format, Globalization.CultureInfo.InvariantCulture)
        End Function

        Public Sub AddToLogFile(ByVal message As String, ByVal exception As Exception, ByVal moduleName As String, ByVal userName As String)
            Dim path As String = System.Configuration.ConfigurationManager.AppSettings("LogFile")
            ' A path starting with ~ is resolved against the application root; any other path is
            ' used as given.
            If path.StartsWith("~") Then path = System.Web.Hosting.HostingEnvironment.MapPath(path)
            ' The folder is created first so that AppendAllText does not fail on a missing
            ' directory.
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(path))
            Dim line As String = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & " " & message & Environment.NewLine
            If exception IsNot Nothing Then line &= exception.ToString() & Environment.NewLine
            ' Locking on the GenFunction type keeps concurrent requests from interleaving their
            ' writes.
            SyncLock GetType(GenFunction)
                IO.File.AppendAllText(path, line)
            End SyncLock
        End Sub

    End Class

End Namespace
