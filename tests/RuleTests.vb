Imports System.Globalization
Imports Xunit

' The rules and branches the jobs rest on, from the seed.
Public Class RuleTests

    ''' <summary>
    ''' The exact script the page emits for the cancel button is matched literally, so any change in
    ''' its spacing or quotes breaks these tests.
    ''' </summary>
    Private Const CancelEnabled As String = "$('#btnCancel').attr('disabled',false);"
    Private Const CancelDisabled As String = "$('#btnCancel').attr('disabled',true);"

    ''' <summary>
    ''' Each test gets a fresh seed, so holds taken in one test cannot block another.
    ''' </summary>
    Public Sub New()
        Reseed()
    End Sub

    <Fact>
    Public Sub AnotherUsersHoldWarnsAndDisablesUntilThatUserReleasesIt()
        Dim asha = New Browser("U1", "Asha").Open("IP001")
        Dim ravi = New Browser("U2", "Ravi").Open("IP001")
        ' The second user to open IP001 sees the holder's name, because the insert on a duplicate
        ' key keeps Asha's row.
        Assert.Contains("already opened by Asha", ravi.Html)
        Assert.Contains("$('input, select,  textarea,#btnPrev,#btnSave').attr('disabled','disabled');", ravi.Html)
        ' Once Asha releases her hold, Ravi's reopen inserts his own row, so USER_OPEN becomes U2.
        asha.PostBack("btnDSUser")
        Assert.DoesNotContain("already opened", ravi.Open("IP001").Html)
        Assert.Equal("U2", Query("SELECT USER_OPEN FROM ds_open_user WHERE IP_NO = ?", "IP001"))
    End Sub

    <Fact>
    Public Sub NeedRightsKeepsCancelDisabledWithoutTheDisapprovalRight()
        ' There are three cases: Ravi under NeedRights=Y gets Cancel disabled; without the switch
        ' no right is checked; Asha keeps it enabled even with the switch.
        Assert.Contains(CancelDisabled, New Browser("U2", "Ravi").Open("IP002", switches:="&NeedRights=Y").Html)
        Assert.Contains(CancelEnabled, New Browser("U2", "Ravi").Open("IP002").Html)
        Assert.Contains(CancelEnabled, New Browser("U1", "Asha").Open("IP002", switches:="&NeedRights=Y").Html)
    End Sub

    <Fact>
    Public Sub TheDateEditRightEnablesTheDischargeDate()
        ' Only Asha can edit the discharge date, so Ravi's field comes back disabled.
        Assert.False(New Browser("U1", "Asha").Open("IP001").IsDisabled("txtDisDate"))
        Assert.True(New Browser("U2", "Ravi").Open("IP001").IsDisabled("txtDisDate"))
    End Sub

    <Fact>
    Public Sub ADischargedAdmissionShowsItsOwnDischargeDate()
        ' IP003 is already discharged, so the page shows its stored date in dd/MM/yyyy hh:mm:ss tt
        ' form.
        Assert.Equal("01/12/2026 10:30:00 AM", New Browser("U2", "Ravi").Open("IP003", "DR05").Field("txtDisDate")("value"))
    End Sub

    <Fact>
    Public Sub PreparedAndSignedByNameHouseSurgeonsOrTheStaffMember()
        ' Surgeon=Y fills prepared-by and signed-by from house surgeons; IP002 without it shows a
        ' staff name with chkEmpMast ticked.
        Dim surgeons = New Browser("U1", "Asha").Open("IP003", "DR05", "&Surgeon=Y")
        Assert.Equal("Dr. Anil Joseph", surgeons.Field("txtpreparedby")("value"))
        Assert.Equal("Dr. Divya Pillai", surgeons.Field("txtSignedby")("value"))
        Dim staff = New Browser("U1", "Asha").Open("IP002")
        Assert.Equal("Lissy Varghese", staff.Field("txtpreparedby")("value"))
        Assert.True(staff.IsChecked("chkEmpMast"))
    End Sub

    <Fact>
    Public Sub BothDepartmentQueriesLoadTheSavedRanks()
        ' The same checks run under the default query and under NewCall=Y, so both must load
        ' Cardiology's saved rank 2.
        For Each switches In {"", "&NewCall=Y"}
            Dim asha = New Browser("U1", "Asha").Open("IP002", switches:=switches)
            Dim cardiology = asha.Row("hiddeptdesc", "Cardiology")
            Assert.Equal("2", asha.Field(cardiology & "txtrankDepartment")("value"))
            Assert.True(asha.IsChecked(cardiology & "chkSelect"))
        Next
    End Sub

    <Fact>
    Public Sub AllDrSelTicksTheApproversDepartment()
        ' With DR02 approving, General Medicine stays unticked until AllDrSel=Y ticks it.
        Dim ravi = New Browser("U1", "Asha").Open("IP001", "DR02")
        Assert.False(ravi.IsChecked(ravi.Row("hiddeptdesc", "General Medicine") & "chkSelect"))
        ravi.Open("IP001", "DR02", "&AllDrSel=Y")
        Assert.True(ravi.IsChecked(ravi.Row("hiddeptdesc", "General Medicine") & "chkSelect"))
    End Sub

    <Fact>
    Public Sub AReferralDoctorTypedWithoutACodeIsRefusedAndNothingSaved()
        ' A typed name with an empty hdnDoCode is refused before any write, so the approval stays
        ' N and no department rows appear.
        Dim response = New Browser("U1", "Asha").Open("IP001").AsyncPost("btnEdit", "txtRefferalDoctor", "Dr. Nobody", "hdnDoCode", "")
        Assert.Contains("Select valid referred doctor", response)
        Assert.Equal("N", Summary("DSC_APPROVAL", 1))
        Assert.Equal(0L, Query("SELECT COUNT(*) FROM ds_department WHERE IP_NO = ?", "IP001"))
    End Sub

    <Fact>
    Public Sub AFutureDischargeDateIsKeptAndAPastOneBecomesNow()
        ' A date three days ahead at 15:00 is posted in the page's format and must be stored
        ' exactly.
        Dim future = DateTime.Today.AddDays(3).AddHours(15)
        Dim asha = New Browser("U1", "Asha").Open("IP001")
        asha.AsyncPost("btnEdit", "txtDisDate", future.ToString("dd/MM/yyyy hh:mm:ss tt", CultureInfo.InvariantCulture))
        Assert.Equal(future, Summary("IPD_DISC", 1))
        asha.Open("IP001").AsyncPost("btnEdit", "txtDisDate", "01/12/2025 10:00:00 AM")
        ' A past date is replaced by the current time, which is checked within the five minutes
        ' before now.
        Assert.InRange(CDate(Summary("IPD_DISC", 1)), DateTime.Now.AddMinutes(-5), DateTime.Now)
    End Sub

    <Fact>
    Public Sub AWrongSigningPasswordAnswersFalseAndMarksNothing()
        ' A password other than the one the authorise test uses answers "False" and leaves
        ' DSC_SIGNAUTH at N.
        Assert.Equal("{""d"":""False""}", New Browser("U1", "Asha").ValidateUpdateDocSign("DR01", "asha@124", "2"))
        Assert.Equal("N", Summary("DSC_SIGNAUTH", 2))
    End Sub

    <Fact>
    Public Sub TheSignatureTickShowsOnlyWhenTheApproverSignsDigitally()
        Assert.Contains("id=""chksignAuth""", New Browser("U1", "Asha").Open("IP002").Html)
        ' After saving with DR03 as approver, the returned delta no longer carries the signature
        ' tick.
        Dim response = New Browser("U1", "Asha").Open("IP001", "DR03").AsyncPost("btnEdit")
        Assert.Equal("DR03", Summary("APPROVEDCODE", 1))
        Assert.DoesNotContain("id=""chksignAuth""", response)
    End Sub

End Class
