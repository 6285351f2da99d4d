Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The running site (./run.sh start) and its database.</summary>
Public Module Site

    ''' <summary>
    ''' The address at which the tests expect the running site.
    ''' </summary>
    Public Const PageUrl As String = "http://127.0.0.1:8080/EMR/InvestigationStatusView.aspx"
    Private Const ConnectionString As String = "Host=localhost;Database=emr;Username=emr;Password=emr"
    ''' <summary>
    ''' One client shared by every call; the tests block on .Result because they run synchronously.
    ''' </summary>
    Private ReadOnly Client As New HttpClient()
    ''' <summary>
    ''' Used by NewCode; the assembly attribute above keeps the tests from running in parallel.
    ''' </summary>
    Private ReadOnly Random As New Random()

    Public Function GetPage(query As String) As String
        Return Client.GetStringAsync(PageUrl & "?" & query).Result
    End Function

    ''' <summary>Presses Search as the browser does: an async postback of the page's own form fields.</summary>
    Public Function Search(query As String, ParamArray fields() As String) As String
        ' The page is fetched first to collect its hidden fields, such as the view state, which
        ' the postback must send back.
        Dim page As String = GetPage(query)
        ' The defaults mirror the search form: billed dates over the last 90 days, all IP/OP,
        ' status 0. ScriptManager1 names the update panel and the button, which together with
        ' __ASYNCPOST makes this a partial postback.
        Dim form As New Dictionary(Of String, String) From {
            {"txtPatientID", ""}, {"txtPatientName", ""}, {"rdoSearchType", "Billed"}, {"cmbIPOP", "ALL"}, {"cmbStatus", "0"},
            {"txtDateFrom", Date.Today.AddDays(-90).ToString("dd/MM/yyyy")}, {"txtDateTo", Date.Today.ToString("dd/MM/yyyy")},
            {"ScriptManager1", "updPanel1|btnSearch"}, {"__EVENTTARGET", "btnSearch"}, {"__ASYNCPOST", "true"}}
        For Each input As Match In Regex.Matches(page, "<input[^>]*type=""hidden""[^>]*>")
            Dim name As String = Regex.Match(input.Value, "name=""([^""]+)""").Groups(1).Value
            ' Hidden inputs not already set are copied, HTML-decoded, so the keys set above keep
            ' their values.
            If Not form.ContainsKey(name) Then form(name) = Net.WebUtility.HtmlDecode(Regex.Match(input.Value, "value=""([^""]*)""").Groups(1).Value)
        Next
        For Each field As String In fields
            ' Each name=value field overrides a default; only the first = splits it, so a value
            ' may itself contain =.
            form(field.Split("="c)(0)) = field.Substring(field.IndexOf("="c) + 1)
        Next
        Dim request As New HttpRequestMessage(HttpMethod.Post, PageUrl & "?" & query) With {.Content = New FormUrlEncodedContent(form)}
        ' This header, with __ASYNCPOST, makes ASP.NET answer with an update-panel delta instead
        ' of a full page.
        request.Headers.Add("X-MicrosoftAjax", "Delta=true")
        Return Client.SendAsync(request).Result.Content.ReadAsStringAsync().Result
    End Function

    Public Function CallMethod(name As String, paramData As Dictionary(Of String, String)) As String
        ' Serialised as {"paramData": {...}}, matching the name of the page method's single
        ' parameter.
        Dim body As New StringContent(Text.Json.JsonSerializer.Serialize(New With {paramData}), Text.Encoding.UTF8, "application/json")
        ' Page methods are posted to the page URL followed by /MethodName.
        Return Client.PostAsync(PageUrl & "/" & name, body).Result.Content.ReadAsStringAsync().Result
    End Function

    ''' <summary>Calls SaveRemarks with every key the page sends, empty unless given.</summary>
    Public Function SaveRemarks(ParamArray pairs() As String) As String
        Dim paramData As New Dictionary(Of String, String)
        ' Every key the page sends is present and empty by default, so all of the method's
        ' parameters are bound.
        For Each key As String In {"type", "billSerial", "bmcCount", "procCode", "procCodeSub", "prSlno", "scanNo", "view", "viewRemarks", "inform", "informRemarks",
                                   "Denial", "Denialchk", "DenialRemarks", "ViewedDocode", "VscSlno", "IpNo"}
            paramData(key) = ""
        Next
        For Each pair As String In pairs
            ' Later pairs replace the defaults, each split at its first =.
            paramData(pair.Split("="c)(0)) = pair.Substring(pair.IndexOf("="c) + 1)
        Next
        Return CallMethod("SaveRemarks", paramData)
    End Function

    Public Function NewCode(prefix As String) As String
        ' The eight-digit random suffix keeps each test's rows apart from rows left by other tests
        ' and earlier runs.
        Return prefix & Random.Next(10000000, 99999999).ToString()
    End Function

    Public Function Execute(sql As String, ParamArray values() As Object) As String
        Using connection As New Npgsql.NpgsqlConnection(ConnectionString), command As New Npgsql.NpgsqlCommand(sql, connection)
            For Each value As Object In values
                ' Parameters are positional, filling $1, $2 and so on in order; Nothing becomes
                ' SQL NULL.
                command.Parameters.Add(New Npgsql.NpgsqlParameter With {.Value = If(value, DBNull.Value)})
            Next
            connection.Open()
            ' Answers the first value as text; Convert.ToString gives an empty string when there
            ' is no result or the value is NULL.
            Return Convert.ToString(command.ExecuteScalar())
        End Using
    End Function

    Public Function AddDoctor(Optional name As String = "Test Doctor") As String
        Dim doCode As String = NewCode("D")
        ' The values fill the doctor columns in table order; the salutation 'Dr.', the
        ' qualification and the speciality are fixed.
        Execute("INSERT INTO doctor VALUES ($1, 'Dr.', $2, 'MBBS MD', 'General Medicine')", doCode, name)
        Return doCode
    End Function

    Public Function AddPatient(Optional name As String = "TEST PATIENT") As String
        ' A numeric code padded to 10 characters, the form PatientNumberConvert gives digit-only
        ' numbers.
        Dim ptNo As String = NewCode("").PadLeft(10, "0"c)
        ' Every patient gets the same mobile number, which the SMS test counts by.
        Execute("INSERT INTO patient VALUES ($1, $2, 'Test', 'F', '1990-01-01', '9000000000')", ptNo, name)
        Return ptNo
    End Function

    ''' <summary>One investigation row; subCode defaults to pdCode (a single test). Billed an hour after it was prescribed, checked an hour later.</summary>
    Public Sub AddResult(doCode As String, ptNo As String, pdCode As String, Optional subCode As String = Nothing, Optional type As String = "L",
                         Optional billSerial As String = "B1", Optional checked As String = "Y", Optional ipop As String = "O", Optional daysAgo As Integer = 1,
                         Optional abnormal As String = "N", Optional panic As String = "N", Optional viewed As String = "No", Optional informed As String = "No",
                         Optional nsCode As String = Nothing, Optional ouCode As String = Nothing, Optional visitNo As String = "V1", Optional ipNo As String = Nothing,
                         Optional scanNo As Integer = 0, Optional prSlno As Integer = 1)
        ' All dates are relative to now: prescribed daysAgo days back; billed an hour later, but
        ' only when there is a bill serial; checked two hours after prescription, but only when
        ' checked is 'Y'. $5 and $6 also build the descriptions 'Proc <code>' and 'Sub <code>'
        ' that the tests match.
        Execute("INSERT INTO investigation (type, pr_slno, bmc_slno, bmc_cnt, scan_no, pd_code, pdc_desc, tsc_pdcodesub, subpdc_desc, pt_no, docode, vsc_slno, ip_no," &
                " bmc_ipop, nscode, oucode, prd_date, bmd_date, tsd_checkdate, tsc_checked, abnormal, panic, tdc_doctorview, tsc_rsltinformedpatient)" &
                " VALUES ($1, $2, $3, 1, $4, $5, 'Proc ' || $5, $6, 'Sub ' || $6, $7, $8, $9, $10, $11, $12, $13, LOCALTIMESTAMP - $14 * interval '1 day'," &
                " CASE WHEN $3::varchar IS NULL THEN NULL ELSE LOCALTIMESTAMP - $14 * interval '1 day' + interval '1 hour' END," &
                " CASE WHEN $15 = 'Y' THEN LOCALTIMESTAMP - $14 * interval '1 day' + interval '2 hour' END, $15, $16, $17, $18, $19)",
                type, prSlno, billSerial, scanNo, pdCode, If(subCode, pdCode), ptNo, doCode, visitNo, ipNo, ipop, nsCode, ouCode, daysAgo, checked, abnormal, panic, viewed, informed)
    End Sub

End Module
