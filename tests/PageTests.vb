Imports Xunit

''' <summary>One test for each job of the page.</summary>
Public Class PageTests

    <Fact>
    Public Sub OpeningThePageShowsTheDoctorsNameAndSpeciality()
        ' AddDoctor stores the salutation 'Dr.' and the speciality 'General Medicine', which the
        ' label checks rely on.
        Dim doCode As String = AddDoctor("Meera Pillai")

        Dim page As String = GetPage("DoCode=" & doCode)

        ' The name label shows a space between the salutation and the name.
        Assert.Matches("id=""lblDoctorName""[^>]*>Dr\. Meera Pillai</label>", page)
        Assert.Matches("id=""lblSpeciality""[^>]*>General Medicine</label>", page)
    End Sub

    <Fact>
    Public Sub SearchListsAGroupWithItsHiddenSubRowsAndASingleRow()
        Dim doCode As String = AddDoctor(), ptNo As String = AddPatient()
        ' Two sub-procedures under CBC on bill B1 form one group. ESR on bill B2 was prescribed
        ' two days ago, so it stands alone and sorts after the newer group.
        AddResult(doCode, ptNo, "CBC", "HB")
        AddResult(doCode, ptNo, "CBC", "WBC")
        AddResult(doCode, ptNo, "ESR", billSerial:="B2", daysAgo:=2)

        Dim answer As String = Search("DoCode=" & doCode)

        ' The group row's id joins the bill serial and the procedure code, and its hidden sub rows
        ' carry that id as their class.
        Assert.Contains("<tr id='trB1CBC'", answer)
        Assert.Contains("<td style='font-weight:bold;width:15%'>Proc CBC</td>", answer)
        ' Sub rows are numbered from 1, in sub-procedure code order.
        Assert.Matches("<tr style='display:none;' class='trB1CBC' data-rowsub='Yes'>[\s\S]*\(1\)</label> &nbsp;&nbsp;Sub HB[\s\S]*\(2\)</label> &nbsp;&nbsp;Sub WBC", answer)
        Assert.Contains("<td>Sub ESR</td>", answer)
        Assert.True(answer.IndexOf("Proc CBC") < answer.IndexOf("Sub ESR"), "newest prescription first")
        Assert.Matches("<td style='width:12%' >\d\d/\d\d/\d{4} \d\d:\d\d:\d\d [AP]M</td>", answer)
        Assert.Contains("hideData();", answer)
    End Sub

    <Fact>
    Public Sub ReportsShowThePendingListAndMoveUnreadRowsToTop()
        Dim doCode As String = AddDoctor(), ptNo As String = AddPatient()
        ' LFT is unchecked, so it is pending; TSH is checked and on another bill, so it must stay
        ' out of the pending list.
        AddResult(doCode, ptNo, "LFT", checked:="N")
        AddResult(doCode, ptNo, "TSH", checked:="Y", billSerial:="B2")

        ' From=RPT, with an admission date five days back, opens the page in report mode.
        Dim page As String = GetPage("DoCode=" & doCode & "&From=RPT&AdmitDate=" & Date.Today.AddDays(-5).ToString("dd/MM/yyyy"))

        ' Only the markup from the pending list onward is searched.
        Dim pendingList As String = page.Substring(page.IndexOf("id=""divPendingItemList"""))
        Assert.Contains("<td>Sub LFT</td>", pendingList)
        Assert.DoesNotContain("Sub TSH", pendingList)
        Assert.Contains("MoveUnReadRowsToTop()", page)
    End Sub

    <Fact>
    Public Sub SaveRemarksMarksTheRowViewedWithItsRemarks()
        Dim doCode As String = AddDoctor(), ptNo As String = AddPatient()
        ' A fresh bill serial keeps rows from other tests from matching the save keys.
        Dim billSerial As String = NewCode("B")
        AddResult(doCode, ptNo, "UREA", billSerial:=billSerial)

        ' viewRemarks ends in a space that the stored remark must not have.
        Dim answer As String = SaveRemarks("type=L", "billSerial=" & billSerial, "bmcCount=1", "procCode=UREA", "procCodeSub=UREA", "prSlno=1",
                                           "view=Y", "viewRemarks=Seen, normal ", "ViewedDocode=" & doCode, "VscSlno=V1")

        ' {"d":1} is the JSON wrapping ASP.NET gives a page-method result of 1.
        Assert.Equal("{""d"":1}", answer)
        Assert.Equal("Yes|Seen, normal|" & doCode, Execute("SELECT tdc_doctorview || '|' || tdc_doctorviewrem || '|' || tdc_doctorviewdocode FROM investigation WHERE pt_no = $1", ptNo))
    End Sub

    <Fact>
    Public Sub GetDoctorAnswersTheDisplayName()
        Dim doCode As String = AddDoctor("Ravi Kumar")

        Dim answer As String = CallMethod("GetDoctor", New Dictionary(Of String, String) From {{"DoCode", doCode}})

        ' Here the salutation runs into the name without a space, and the qualification follows.
        Assert.Equal("{""d"":""Dr.Ravi Kumar MBBS MD""}", answer)
    End Sub

End Class
