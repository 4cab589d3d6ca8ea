Imports Xunit

' The page's five jobs, each as its user does it, from the seed.
Public Class JobTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts from a freshly reseeded
    ''' database and no hold or approval carries over.
    ''' </summary>
    Public Sub New()
        Reseed()
    End Sub

    <Fact>
    Public Sub OpenShowsTheSummaryRecordsTheTransferAndHoldsIt()
        ' Opening as U1 with the default approver DR01 both fills the page and takes U1's hold on
        ' the summary.
        Dim asha = New Browser("U1", "Asha").Open("IP001")
        Assert.Equal("Dr. Ravi Kumar", asha.Field("txtpreparedby")("value"))
        Assert.Equal("Dr. Asha Menon", asha.Field("txtSignedby")("value"))
        Assert.Equal("Dr. Asha Menon", asha.Field("txtApprovedby")("value"))
        Dim general = asha.Row("hiddeptdesc", "General Medicine")
        ' General Medicine arrives ranked 1 and ticked, while Cardiology is left unticked.
        Assert.Equal("1", asha.Field(general & "txtrankDepartment")("value"))
        Assert.True(asha.IsChecked(general & "chkSelect"))
        Assert.False(asha.IsChecked(asha.Row("hiddeptdesc", "Cardiology") & "chkSelect"))
        Assert.True(asha.IsChecked(asha.Row("hidDoctorcode", "DR01") & "chkSelectDoc"))
        ' Opening with TRSLNo=5 writes that transfer number onto summary 1.
        Assert.Equal("5", Summary("TR_SLNO", 1))
        Assert.Equal("U1", Query("SELECT USER_OPEN FROM ds_open_user WHERE IP_NO = ?", "IP001"))
        Assert.DoesNotContain("already opened", asha.Html)
    End Sub

    <Fact>
    Public Sub SaveApprovesWithTheReferralAndTheTickedDepartmentsAndDoctors()
        Dim asha = New Browser("U1", "Asha").Open("IP001")
        Dim cardiology = asha.Row("hiddeptdesc", "Cardiology")
        ' Ticking Cardiology with rank 2 and picking referral RD02 by code; together with General
        ' Medicine's rank 1, this gives the two ranked department rows checked below.
        Dim response = asha.AsyncPost("btnEdit", cardiology & "chkSelect", "on", cardiology & "txtrankDepartment", "2",
                                      "txtRefferalDoctor", "Dr. Fatima Beevi", "hdnDoCode", "RD02")
        Assert.Contains("ShowSuccess();", response)
        Assert.Contains("$('#btnEdit').attr('disabled',true);", response)
        Assert.Equal("Y", Summary("DSC_APPROVAL", 1))
        Assert.Equal("DR01", Summary("APPROVEDCODE", 1))
        Assert.Equal("RD02", Summary("REF_DO_CODE", 1))
        Assert.Equal("D01:1,D02:2", Query("SELECT GROUP_CONCAT(DP_CODE, ':', `RANK` ORDER BY DP_CODE) FROM ds_department WHERE IP_NO = ?", "IP001"))
        Assert.Equal("DR01:1", Query("SELECT GROUP_CONCAT(DO_CODE, ':', `RANK`) FROM ds_doctor WHERE IP_NO = ?", "IP001"))
    End Sub

    <Fact>
    Public Sub CancelClearsTheApproval()
        Dim ravi = New Browser("U2", "Ravi").Open("IP002", switches:="&NeedRights=Y")
        ' Ravi lacks the disapproval right under NeedRights=Y, so his cancel leaves the approval
        ' at Y.
        ravi.AsyncPost("btnCancel")
        Assert.Equal("Y", Summary("DSC_APPROVAL", 2))
        ' Ravi lets go of his hold so that Asha's open does not find another user holding the
        ' summary.
        ravi.PostBack("btnDSUser")
        Dim response = New Browser("U1", "Asha").Open("IP002").AsyncPost("btnCancel")
        Assert.Contains("ShowError('Info','Approval Cancelled')", response)
        Assert.Equal("N", Summary("DSC_APPROVAL", 2))
        ' Summary turns the cleared NULL approver into Nothing.
        Assert.Null(Summary("APPROVEDCODE", 2))
    End Sub

    <Fact>
    Public Sub ReleaseEndsTheUsersHold()
        Dim asha = New Browser("U1", "Asha").Open("IP001")
        ' The hold is one ds_open_user row, and btnDSUser deletes it again.
        Assert.Equal(1L, Query("SELECT COUNT(*) FROM ds_open_user"))
        asha.PostBack("btnDSUser")
        Assert.Equal(0L, Query("SELECT COUNT(*) FROM ds_open_user"))
    End Sub

    <Fact>
    Public Sub AuthoriseTheSignatureWithTheApproversPassword()
        ' The page method's answer is wrapped in d, and "True" comes with DSC_SIGNAUTH set to Y on
        ' summary 2.
        Assert.Equal("{""d"":""True""}", New Browser("U1", "Asha").ValidateUpdateDocSign("DR01", "asha@123", "2"))
        Assert.Equal("Y", Summary("DSC_SIGNAUTH", 2))
    End Sub

End Class
