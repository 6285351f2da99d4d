Imports System.Text.RegularExpressions
Imports Xunit

''' <summary>The rules and branches that the page's jobs rest on.</summary>
Public Class RuleTests

    ''' <summary>The procedure codes that a search lists, sorted: a group as "CBC:", its sub rows and single rows by their codes.</summary>
    Private Shared Function Listed(answer As String) As String
        ' A group row yields its procedure code with a colon, while sub rows and single rows yield
        ' just their code. The alternation makes exactly one of the three groups succeed, so
        ' joining groups 2 and 3 gives that one value.
        Dim codes = Regex.Matches(answer, "width:15%'>Proc (\w+)</td>|&nbsp;&nbsp;Sub (\w+)</td>|<td>Sub (\w+)</td>").
            Select(Function(m) If(m.Groups(1).Success, m.Groups(1).Value & ":", m.Groups(2).Value & m.Groups(3).Value))
        ' The ordinal sort makes the result independent of row order: a CBC group with HB and WBC,
        ' plus an ESR row, gives 'CBC: ESR HB WBC'.
        Return String.Join(" ", codes.OrderBy(Function(code) code, StringComparer.Ordinal))
    End Function

    <Fact>
    Public Sub StatusChoicesNarrowTheList()
        Dim doCode As String = AddDoctor(), ptNo As String = AddPatient()
        ' Each row sets one distinguishing flag; AddResult's defaults leave every other row
        ' checked, unviewed, uninformed and normal.
        AddResult(doCode, ptNo, "PEND", checked:="N")
        AddResult(doCode, ptNo, "DONE")
        AddResult(doCode, ptNo, "SEEN", viewed:="Yes")
        AddResult(doCode, ptNo, "TOLD", informed:="Yes")
        AddResult(doCode, ptNo, "ABN", abnormal:="Y")
        AddResult(doCode, ptNo, "ABNSEEN", abnormal:="Y", viewed:="Yes")
        AddResult(doCode, ptNo, "PANIC", panic:="Y")

        ' Each expected string pairs a status with the codes it lists. ABNSEEN is abnormal but
        ' already viewed, so status 5 leaves it out, and PEND is the only unchecked row, so it
        ' alone is missing from status 2.
        For Each expected In {"0=ABN ABNSEEN DONE PANIC PEND SEEN TOLD", "1=PEND", "2=ABN ABNSEEN DONE PANIC SEEN TOLD", "3=ABNSEEN SEEN", "4=TOLD", "5=ABN", "6=PANIC"}
            Dim status As String = expected.Split("="c)(0)
            ' The status is posted as the cmbStatus form field.
            Assert.Equal(expected, status & "=" & Listed(Search("DoCode=" & doCode, "cmbStatus=" & status)))
        Next
    End Sub

    <Fact>
    Public Sub TheDateRangeAppliesToTheBilledOrThePrescribedDateUpToTheEndOfTheToDay()
        Dim doCode As String = AddDoctor(), ptNo As String = AddPatient()
        ' LATE was prescribed 100 days ago, but its billed date is then moved to now, so only the
        ' billed search, over Search's default 90-day range, finds it.
        AddResult(doCode, ptNo, "LATE", daysAgo:=100)
        Execute("UPDATE investigation SET bmd_date = LOCALTIMESTAMP WHERE pt_no = $1", ptNo)
        ' UNBILLED has no bill serial, so AddResult leaves its bmd_date NULL and only the
        ' prescribed-date search can find it.
        AddResult(doCode, ptNo, "UNBILLED", billSerial:=Nothing, checked:="N")

        Assert.Equal("LATE", Listed(Search("DoCode=" & doCode, "rdoSearchType=Billed")))
        Assert.Equal("UNBILLED", Listed(Search("DoCode=" & doCode, "rdoSearchType=Prescribed")))
    End Sub

    <Fact>
    Public Sub EachFromModeAndTheIpOpChoiceNarrowTheList()
        ' Two doctors and one patient; the rows differ by IP/OP, nursing station and unit, so each
        ' call mode picks a different subset.
        Dim doctorA As String = AddDoctor(), doctorB As String = AddDoctor(), ptNo As String = AddPatient()
        Dim nsCode As String = NewCode("NS"), ouCode As String = NewCode("OU")
        AddResult(doctorA, ptNo, "AIP", ipop:="I", ipNo:="IP1")
        AddResult(doctorA, ptNo, "AOP", ipop:="O", nsCode:=nsCode, ouCode:=ouCode)
        AddResult(doctorB, ptNo, "BIP", ipop:="I", ipNo:="IP1", nsCode:=nsCode, ouCode:=ouCode)
        AddResult(doctorB, ptNo, "BOTHERWARD", ipop:="I", ipNo:="IP1", nsCode:="NSX", ouCode:="OUX")

        ' With no IP/OP choice and no from mode, both of doctor A's rows are listed.
        Assert.Equal("AIP AOP", Listed(Search("DoCode=" & doctorA)))
        Assert.Equal("AIP", Listed(Search("DoCode=" & doctorA, "cmbIPOP=IP")))
        Assert.Equal("AOP", Listed(Search("DoCode=" & doctorA, "cmbIPOP=OP")))
        ' EMRIP with a doctor list covers both doctors and keeps only the IP rows.
        Assert.Equal("AIP BIP BOTHERWARD", Listed(Search("From=EMRIP&DoCode=" & doctorA & "&Doclist=" & doctorA & "," & doctorB)))
        ' EMROP keeps only doctor A's OP row.
        Assert.Equal("AOP", Listed(Search("From=EMROP&DoCode=" & doctorA)))
        ' NSIP with a nursing station code lists that station's IP row without any doctor code.
        Assert.Equal("BIP", Listed(Search("From=NSIP&NSCODE=" & nsCode)))
        ' CD with DoCode=All drops the doctor filter, and the patient ID alone selects all four
        ' rows.
        Assert.Equal("AIP AOP BIP BOTHERWARD", Listed(Search("From=CD&DoCode=All", "txtPatientID=" & ptNo)))
        ' NSHOME forces IP, and the unit and patient narrow the list to BIP, since BOTHERWARD is
        ' in another unit.
        Assert.Equal("BIP", Listed(Search("From=NSHOME&DoCode=All&patient=" & ptNo & "&OuCode=" & ouCode)))
    End Sub

    <Fact>
    Public Sub APatientNumberIsConvertedAndTheirNameFilledIn()
        ' The name's apostrophe tests both the case change and the escaping of the quote in the
        ' returned script.
        Dim doCode As String = AddDoctor(), ptNo As String = AddPatient("ANITA D'SOUZA"), otherPtNo As String = AddPatient()
        AddResult(doCode, ptNo, "MINE")
        AddResult(doCode, otherPtNo, "OTHER")

        ' The number is sent without its leading zeros and with spaces around it, so the page must
        ' trim it and pad it back.
        Dim answer As String = Search("DoCode=" & doCode, "txtPatientID= " & ptNo.TrimStart("0"c) & " ")

        Assert.Contains("$('#txtPatientID').val('" & ptNo & "');", answer)
        Assert.Contains("$('#txtPatientName').val('Anita D\u0027souza');", answer)
        Assert.Equal("MINE", Listed(answer))
        ' A non-digit ID is only trimmed and upper-cased, not padded.
        Assert.Contains("$('#txtPatientID').val('AB12');", Search("DoCode=" & doCode, "txtPatientID= ab12 "))
    End Sub

    <Fact>
    Public Sub InvalidDatesAndAReversedRangeAreWarnedOf()
        Dim doCode As String = AddDoctor()

        ' 31/02 is not a real date, and 2026-12-01 is not in dd/MM/yyyy form, so both fail to
        ' parse.
        Assert.Contains("ShowError('Warning','Invalid From Date');", Search("DoCode=" & doCode, "txtDateFrom=31/02/2026"))
        Assert.Contains("ShowError('Warning','Invalid To Date');", Search("DoCode=" & doCode, "txtDateTo=2026-12-01"))
        ' A From date one day after the To date is refused.
        Assert.Contains("ShowError('Warning','From Date should be less than or equal to To Date');",
                        Search("DoCode=" & doCode, "txtDateFrom=02/01/2026", "txtDateTo=01/01/2026"))
        ' A fresh doctor has no rows, so the default search finds nothing.
        Assert.Contains("ShowError('Warning','No data exists');", Search("DoCode=" & doCode))
    End Sub

    <Fact>
    Public Sub SavesReachTheRowsWhoseKeysMatch()
        Dim doCode As String = AddDoctor(), ptNo As String = AddPatient(), bill As String = NewCode("B"), otherBill As String = NewCode("B")
        ' prSlno is random so that the LFT save, keyed only by procedure and prescription serial,
        ' reaches this test's row alone; the scan numbers are derived from it for the same reason.
        Dim prSlno As Integer = CInt(NewCode(""))
        AddResult(doCode, ptNo, "CBC", "HB", billSerial:=bill)
        AddResult(doCode, ptNo, "CBC", "WBC", billSerial:=bill)
        AddResult(doCode, ptNo, "CBC", "HB", billSerial:=otherBill)
        ' The two radiology rows share a bill and differ only in scan number.
        AddResult(doCode, ptNo, "XRAY", type:="R", billSerial:=bill, scanNo:=prSlno + 1)
        AddResult(doCode, ptNo, "XRAY", type:="R", billSerial:=bill, scanNo:=prSlno + 2)
        AddResult(doCode, ptNo, "LFT", billSerial:=Nothing, checked:="N", prSlno:=prSlno)

        ' This lab save names no sub-procedure, so both CBC rows on this bill are informed, while
        ' the CBC on the other bill is not.
        Assert.Equal("{""d"":1}", SaveRemarks("type=L", "billSerial=" & bill, "bmcCount=1", "procCode=CBC", "prSlno=1", "inform=Y", "informRemarks=Told by phone"))
        ' The radiology save is keyed by the first scan number, so only that scan is marked
        ' viewed.
        Assert.Equal("{""d"":1}", SaveRemarks("type=R", "scanNo=" & (prSlno + 1), "prSlno=1", "procCode=XRAY", "billSerial=" & bill, "view=Y", "viewRemarks=Clear", "ViewedDocode=" & doCode))
        ' With the bill serial empty, the denial reaches the LFT row through its procedure and
        ' prescription serial.
        Assert.Equal("{""d"":1}", SaveRemarks("type=L", "procCode=LFT", "procCodeSub=LFT", "prSlno=" & prSlno, "Denial=Y", "Denialchk=Y", "DenialRemarks=Refused"))

        ' Rows are listed by type, scan number and insertion id; coalesce turns NULLs into empty
        ' strings so each column keeps its place.
        Assert.Equal($"{bill} CBC HB No Yes Told by phone N |{bill} CBC WBC No Yes Told by phone N |{otherBill} CBC HB No No  N |" &
                     $" LFT LFT No No  Y Refused|{bill} XRAY XRAY Yes No  N |{bill} XRAY XRAY No No  N ",
                     Execute("SELECT string_agg(concat_ws(' ', coalesce(bmc_slno, ''), pd_code, tsc_pdcodesub, tdc_doctorview, tsc_rsltinformedpatient," &
                             " coalesce(tsc_rsltinformedrem, ''), pac_denail, coalesce(pac_denailrem, '')), '|' ORDER BY type, scan_no, id) FROM investigation WHERE pt_no = $1", ptNo))
        ' LFT has no billed date and is unchecked, so the prescribed search with status 1 shows it
        ' together with its denial.
        Dim answer As String = Search("DoCode=" & doCode, "rdoSearchType=Prescribed", "cmbStatus=1")
        Assert.Contains("<input type='checkbox' id='chkdenial' checked='checked'/>", answer)
        Assert.Contains("<label ID='lblDenialReason'>Refused</label>", answer)
    End Sub

    <Fact>
    Public Sub AnSmsIsQueuedOnceWithinTheResendLimit()
        Dim doCode As String = AddDoctor(), ptNo As String = AddPatient(), visitNo As String = NewCode("V"), bill As String = NewCode("B")
        AddResult(doCode, ptNo, "TSH", billSerial:=bill, visitNo:=visitNo)
        ' Each save marks the TSH row viewed; whether it also queues an SMS depends on the
        ' hospital settings.
        Dim save = Function() SaveRemarks("type=L", "procCode=TSH", "procCodeSub=TSH", "prSlno=1", "billSerial=" & bill, "view=Y", "ViewedDocode=" & doCode, "VscSlno=" & visitNo)
        ' Counts SMS rows for this visit and patient that carry the mobile number AddPatient gives
        ' every patient.
        Dim queued = Function() Execute("SELECT count(*) FROM sms_log WHERE vsc_slno = $1 AND pt_no = $2 AND type = 'L' AND mobile = '9000000000'", visitNo, ptNo)
        Try
            ' With ready-to-view SMS switched off, the save succeeds but queues nothing.
            Execute("UPDATE hospital_settings SET readytoviewsms = 'N', smsresendtimelimitinhrs = 2")
            Assert.Equal("{""d"":1}", save())
            Assert.Equal("0", queued())

            Execute("UPDATE hospital_settings SET readytoviewsms = 'Y'")
            ' Once switched on, the first save queues one SMS, and the next save, within the
            ' two-hour limit, queues none.
            save()
            Assert.Equal("1", queued())
            save()
            Assert.Equal("1", queued())

            ' Backdating the SMS by three hours puts it past the two-hour limit, so the next save
            ' queues another.
            Execute("UPDATE sms_log SET sent_on = sent_on - interval '3 hours' WHERE vsc_slno = $1", visitNo)
            save()
            Assert.Equal("2", queued())
        Finally
            ' Restores the shared settings row, because the tests run one at a time against a
            ' single database.
            Execute("UPDATE hospital_settings SET readytoviewsms = 'N', smsresendtimelimitinhrs = 0")
        End Try
    End Sub

    <Fact>
    Public Sub FailingCallsAnswerNothingOrZeroAndAreLogged()
        Dim root As String = AppContext.BaseDirectory
        ' Walks up from the build folder until it finds the site's web.config, to locate the
        ' site's log file.
        Do Until IO.File.Exists(IO.Path.Combine(root, "src", "web.config"))
            root = IO.Path.GetDirectoryName(root.TrimEnd(IO.Path.DirectorySeparatorChar))
        Loop
        Dim logFile As String = IO.Path.Combine(root, "src", "App_Data", "Log", "InvestigationStatusView.log")
        ' Remembers the log's length so that only lines written during this test are read.
        Dim logged As Long = If(IO.File.Exists(logFile), New IO.FileInfo(logFile).Length, 0)

        ' An unknown doctor code makes GetDoctor answer null.
        Assert.Equal("{""d"":null}", CallMethod("GetDoctor", New Dictionary(Of String, String) From {{"DoCode", NewCode("NONE")}}))
        ' SaveRemarks with only a type and every other key missing answers 0.
        Assert.Equal("{""d"":0}", CallMethod("SaveRemarks", New Dictionary(Of String, String) From {{"type", "L"}}))

        Dim added As String = IO.File.ReadAllText(logFile).Substring(logged)
        ' Each failure writes a line holding the date, the time, the method name and the
        ' exception.
        Assert.Matches("(?m)^" & Date.Now.ToString("yyyy-MM-dd") & " \d\d:\d\d:\d\d Method : GetDoctor , Exception: ", added)
        Assert.Matches("(?m)^" & Date.Now.ToString("yyyy-MM-dd") & " \d\d:\d\d:\d\d Method : SaveRemarks , Exception: ", added)
    End Sub

End Class
