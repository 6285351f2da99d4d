Namespace Cylaza.Mediware.CAS.Domain

    Public Class InvestigationBLL

        ''' <summary>
        ''' The query ends in WHERE TRUE so that every filter GetResults adds can begin with AND.
        ''' The result column reads 'Completed' only when tsc_checked is 'Y'; any other value, null
        ''' included, gives 'Pending'. ptage is the patient's age in whole years, taken from the
        ''' date of birth.
        ''' </summary>
        Private Const ResultsQuery As String =
            "SELECT i.type, i.pr_slno, i.bmc_slno, i.bmc_cnt, i.scan_no, i.pd_code, i.pdc_desc, i.tsc_pdcodesub, i.subpdc_desc," &
            " i.pt_no, p.ptc_ptname, p.ptc_mobile, p.ptc_sex, date_part('year', age(p.ptc_dob))::integer AS ptage, i.docode, d.docname," &
            " i.ip_no, i.vsc_slno, i.bmc_ipop, i.prd_date, i.bmd_date, i.tsd_checkdate, i.tsc_checked," &
            " CASE WHEN i.tsc_checked = 'Y' THEN 'Completed' ELSE 'Pending' END AS result," &
            " i.tdc_doctorview, i.tsc_rsltinformedpatient, i.pac_denail, i.pac_denailrem, i.bmc_nursmarked" &
            " FROM investigation i LEFT JOIN patient p ON p.pt_no = i.pt_no LEFT JOIN doctor d ON d.docode = i.docode WHERE TRUE"

        ''' <summary>
        ''' Each key compares only when its parameter is non-empty, so an empty string drops that
        ''' condition; bmc_cnt and pr_slno are compared as text because they arrive as strings. With
        ''' every key empty, every lab row matches.
        ''' </summary>
        Private Const LabKeys As String =
            " WHERE i.type = 'L' AND (@billSerial = '' OR i.bmc_slno = @billSerial) AND (@bmcCount = '' OR i.bmc_cnt::text = @bmcCount)" &
            " AND (@procCode = '' OR i.pd_code = @procCode) AND (@procCodeSub = '' OR i.tsc_pdcodesub = @procCodeSub) AND (@prSlno = '' OR i.pr_slno::text = @prSlno)"

        ''' <summary>
        ''' scanNo is an Integer, so 0 rather than an empty string means any scan; the other keys
        ''' drop out when empty, as in LabKeys.
        ''' </summary>
        Private Const RadiologyKeys As String =
            " WHERE i.type = 'R' AND (@scanNo = 0 OR i.scan_no = @scanNo) AND (@prSlno = '' OR i.pr_slno::text = @prSlno)" &
            " AND (@procCode = '' OR i.pd_code = @procCode) AND (@billSerial = '' OR i.bmc_slno = @billSerial)"

        ''' <summary>One row per investigation row, the rows of a request together, sub-procedures in code order, newest prescription first.</summary>
        Public Function GetResults(ByVal doCode As String, ByVal ptNo As String, ByVal ptName As String, ByVal searchType As String, ByVal fromDate As DateTime, ByVal toDate As DateTime,
                                   ByVal status As String, ByVal nsCode As String, ByVal callFrom As String, ByVal docList As String, ByVal reserved As String,
                                   ByVal patient As String, ByVal ipop As String, ByVal ouCode As String) As Data.DataTable
            ' The filter lambda captures both sql and parameters and appends each condition
            ' together with its parameter, so the two stay in step.
            Dim sql As New Text.StringBuilder(ResultsQuery)
            Dim parameters As New List(Of Npgsql.NpgsqlParameter)
            Dim filter = Sub(condition As String, name As String, value As Object)
                             sql.Append(" AND " & condition)
                             parameters.Add(New Npgsql.NpgsqlParameter(name, value))
                         End Sub
            ' Any searchType other than 'Prescribed' filters on the billed date.
            Dim dateColumn As String = If(searchType = "Prescribed", "i.prd_date", "i.bmd_date")

            If Not String.IsNullOrEmpty(docList) Then
                ' A comma-separated docList takes precedence over doCode. Its codes are trimmed
                ' and sent as one array matched with ANY, so 'D1, D2' matches D1 or D2.
                filter("i.docode = ANY(@docList)", "docList", docList.Split(","c).Select(Function(code) code.Trim()).ToArray())
            ElseIf Not String.IsNullOrEmpty(doCode) Then
                filter("i.docode = @doCode", "doCode", doCode)
            End If
            ' ptNo and patient both filter on pt_no; when both are given with different values, no
            ' row matches.
            If Not String.IsNullOrEmpty(ptNo) Then filter("i.pt_no = @ptNo", "ptNo", ptNo)
            If Not String.IsNullOrEmpty(patient) Then filter("i.pt_no = @patient", "patient", patient)
            ' Case-insensitive substring match on the patient name; because strpos is used instead
            ' of LIKE, any % or _ in the name is taken literally.
            If Not String.IsNullOrEmpty(ptName) Then filter("strpos(lower(p.ptc_ptname), lower(@ptName)) > 0", "ptName", ptName)
            ' A value of Date.MinValue means no lower bound.
            If fromDate <> Date.MinValue Then filter(dateColumn & " >= @fromDate", "fromDate", fromDate)
            ' The upper bound is exclusive at the midnight after toDate, so the whole of that day
            ' is included: a toDate of day 1 at 14:30 becomes < day 2 at 00:00.
            If toDate <> Date.MinValue Then filter(dateColumn & " < @toDate", "toDate", toDate.Date.AddDays(1))
            If Not String.IsNullOrEmpty(nsCode) Then filter("i.nscode = @nsCode", "nsCode", nsCode)
            If Not String.IsNullOrEmpty(ouCode) Then filter("i.oucode = @ouCode", "ouCode", ouCode)

            ' Status '0', or any value not listed, adds no filter. Statuses 5 and 6 pick completed
            ' abnormal or panic results that the doctor has not yet viewed.
            Select Case status
                Case "1" : sql.Append(" AND i.tsc_checked = 'N'")
                Case "2" : sql.Append(" AND i.tsc_checked = 'Y'")
                Case "3" : sql.Append(" AND i.tdc_doctorview = 'Yes'")
                Case "4" : sql.Append(" AND i.tsc_rsltinformedpatient = 'Yes'")
                Case "5" : sql.Append(" AND i.tsc_checked = 'Y' AND i.abnormal = 'Y' AND i.tdc_doctorview = 'No'")
                Case "6" : sql.Append(" AND i.tsc_checked = 'Y' AND i.panic = 'Y' AND i.tdc_doctorview = 'No'")
            End Select

            ' IP is forced by the ipop choice or by the EMRIP, NS and NSHOME callers, and OP by
            ' the ipop choice or by EMROP. When both apply, for example ipop OP with callFrom NS,
            ' both conditions are added and nothing matches.
            If ipop = "IP" OrElse callFrom = "EMRIP" OrElse callFrom = "NS" OrElse callFrom = "NSHOME" Then sql.Append(" AND i.bmc_ipop = 'I'")
            If ipop = "OP" OrElse callFrom = "EMROP" Then sql.Append(" AND i.bmc_ipop = 'O'")

            ' Rows of one request (procedure, patient, bill serial, bill count) stay together.
            ' Each request is ranked by its newest prescription date, requests without a date come
            ' last, and within a request the rows are in sub-procedure code order.
            sql.Append(" ORDER BY max(i.prd_date) OVER (PARTITION BY i.pd_code, i.pt_no, i.bmc_slno, i.bmc_cnt) DESC NULLS LAST," &
                       " i.pd_code, i.pt_no, i.bmc_slno, i.bmc_cnt, i.tsc_pdcodesub")
            Return SqlDataLayer.DataAccess.GetDataTable(sql.ToString(), parameters.ToArray())
        End Function

        Public Sub SaveLabRemarks(ByVal billSerial As String, ByVal bmcCount As String, ByVal procCode As String, ByVal procCodeSub As String, ByVal view As String, ByVal viewRemarks As String,
                                  ByVal inform As String, ByVal informRemarks As String, ByVal viewedDocode As String, ByVal denial As String, ByVal denialChk As String,
                                  ByVal denialRemarks As String, ByVal prSlno As String, ByVal sendSms As Boolean)
            ' Lab rows are identified by bill serial, bill count, procedure, sub-procedure and
            ' prescription serial; an empty value leaves that key out.
            SaveRemarks(LabKeys, view, viewRemarks, inform, informRemarks, viewedDocode, denial, denialChk, denialRemarks, sendSms,
                        New Npgsql.NpgsqlParameter("billSerial", billSerial), New Npgsql.NpgsqlParameter("bmcCount", bmcCount), New Npgsql.NpgsqlParameter("procCode", procCode),
                        New Npgsql.NpgsqlParameter("procCodeSub", procCodeSub), New Npgsql.NpgsqlParameter("prSlno", prSlno))
        End Sub

        Public Sub SaveRadiologyRemarks(ByVal scanNo As Integer, ByVal view As String, ByVal viewRemarks As String, ByVal inform As String, ByVal informRemarks As String,
                                        ByVal viewedDocode As String, ByVal denial As String, ByVal denialChk As String, ByVal denialRemarks As String, ByVal prSlno As String,
                                        ByVal procCode As String, ByVal billSerial As String, ByVal sendSms As Boolean)
            ' Radiology rows are keyed by scan number instead of bill count and sub-procedure.
            SaveRemarks(RadiologyKeys, view, viewRemarks, inform, informRemarks, viewedDocode, denial, denialChk, denialRemarks, sendSms,
                        New Npgsql.NpgsqlParameter("scanNo", scanNo), New Npgsql.NpgsqlParameter("prSlno", prSlno), New Npgsql.NpgsqlParameter("procCode", procCode),
                        New Npgsql.NpgsqlParameter("billSerial", billSerial))
        End Sub

        ''' <summary>Marks the matching rows viewed, informed or denied; with sendSms, queues one SMS for their patient.</summary>
        Private Sub SaveRemarks(ByVal keys As String, ByVal view As String, ByVal viewRemarks As String, ByVal inform As String, ByVal informRemarks As String,
                                ByVal viewedDocode As String, ByVal denial As String, ByVal denialChk As String, ByVal denialRemarks As String, ByVal sendSms As Boolean,
                                ByVal ParamArray keyParameters() As Npgsql.NpgsqlParameter)
            ' Each flag set to 'Y' adds one group of column assignments; a flag with any other
            ' value leaves its columns unchanged.
            Dim changes As New List(Of String)
            ' The view time comes from the database clock through LOCALTIMESTAMP.
            If view = "Y" Then changes.Add("tdc_doctorview = 'Yes', tdc_doctorviewrem = @viewRemarks, tdc_doctorviewdocode = @viewedDocode, tdc_doctorviewdate = LOCALTIMESTAMP")
            If inform = "Y" Then changes.Add("tsc_rsltinformedpatient = 'Yes', tsc_rsltinformedrem = @informRemarks")
            If denial = "Y" Then changes.Add("pac_denail = @denialChk, pac_denailrem = @denialRemarks")

            Dim sql As String = ""
            ' The same key clause, which begins with WHERE, follows the SET list and the SMS
            ' select alike, so both statements reach the same rows.
            If changes.Count > 0 Then sql = "UPDATE investigation i SET " & String.Join(", ", changes) & keys & ";"
            ' The SMS insert follows the update in the same command text. LIMIT 1 queues at most
            ' one message however many rows match, taking the description and the mobile number
            ' from one of them.
            If sendSms Then
                sql &= "INSERT INTO sms_log (type, vsc_slno, ip_no, pt_no, mobile, message, sent_on)" &
                       " SELECT i.type, i.vsc_slno, i.ip_no, i.pt_no, p.ptc_mobile, 'Your ' || i.pdc_desc || ' result is ready.', LOCALTIMESTAMP" &
                       " FROM investigation i LEFT JOIN patient p ON p.pt_no = i.pt_no" & keys & " LIMIT 1;"
            End If
            ' When there is nothing to change and no SMS to send, the database is not called.
            If sql = "" Then Return

            ' The key parameters come first, then every remark parameter whatever the flags, so
            ' each placeholder used by the chosen statements is bound.
            Dim parameters As New List(Of Npgsql.NpgsqlParameter)(keyParameters)
            parameters.Add(New Npgsql.NpgsqlParameter("viewRemarks", viewRemarks))
            parameters.Add(New Npgsql.NpgsqlParameter("viewedDocode", viewedDocode))
            parameters.Add(New Npgsql.NpgsqlParameter("informRemarks", informRemarks))
            parameters.Add(New Npgsql.NpgsqlParameter("denialChk", denialChk))
            parameters.Add(New Npgsql.NpgsqlParameter("denialRemarks", denialRemarks))
            ' Both statements are sent in one Execute call, on one command and one connection.
            SqlDataLayer.DataAccess.Execute(sql, parameters.ToArray())
        End Sub

        ''' <summary>When the last SMS of this type went out for the admission (or else the visit), as dd/MM/yyyy hh:mm:ss tt; "" if none.</summary>
        Public Function GetLatestSMSTime(ByVal type As String, ByVal vscSlno As String, ByVal ipNo As String) As String
            ' With an admission number the query matches on ip_no, otherwise on vsc_slno; max over
            ' no matching rows still returns one row holding NULL.
            Dim latest As Object = SqlDataLayer.DataAccess.Execute(
                "SELECT max(sent_on) FROM sms_log WHERE type = @type AND CASE WHEN @ipNo <> '' THEN ip_no = @ipNo ELSE vsc_slno = @vscSlno END",
                New Npgsql.NpgsqlParameter("type", type), New Npgsql.NpgsqlParameter("ipNo", ipNo), New Npgsql.NpgsqlParameter("vscSlno", vscSlno))
            ' No SMS yet: the NULL from max arrives as DBNull.
            If IsDBNull(latest) Then Return ""
            ' Uses a 12-hour clock with AM/PM, so 14:07:09 prints as 02:07:09 PM.
            Return CDate(latest).ToString("dd/MM/yyyy hh:mm:ss tt", Globalization.CultureInfo.InvariantCulture)
        End Function

    End Class

End Namespace
