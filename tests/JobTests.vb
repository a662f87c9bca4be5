''' <summary>
''' One test a job of ../shared/JOBS.md, through the running site.
''' </summary>
Public Class JobTests

    <Fact>
    Public Sub J1_OpenListsTheSessionOutletsRequestsWithCountsAndStatus()
        Seed(False)
        Dim tab = Browser.SignIn()
        ' Seed(False) sets no central store, and the sign-in is U1 at MH1 and OU1, so only OU1's
        ' store requests show. S2 comes first because it is dated yesterday, then S1, S3 and S4 of
        ' today by sr_no. S5 (OU2), P1 (pharmacy) and M1 (MH2) stay out.
        Assert.Equal({"S2", "S1", "S3", "S4"}, tab.Rows())
        ' High S1 and S4, plus low S2 and S3, give 2, 2 and 4.
        Assert.Equal({"2", "2", "4"}, {tab.Text("divHigReq"), tab.Text("divLowReq"), tab.Text("divtotReq")})
        ' Only rows that render a status box are counted: rejected S2 and cancelled S3.
        Assert.Equal({"Rejected", "Cancelled"}, tab.Statuses())
        Assert.StartsWith(Day(-1), tab.RowValues("hiddsrddate")(0))
        Assert.Equal(Day(-7), tab.Value("txtFDate"))
        Assert.Equal(Day(0), tab.Value("txtTDate"))
        ' OU3 belongs to MH2, so only U1's two MH1 outlets follow --Select--; without a central
        ' store no clinic list renders.
        Assert.Equal({"--Select--", "WARD ONE", "WARD TWO"}, tab.Options("ddloutlet"))
        Assert.DoesNotContain("ddlclinic", tab.Page)
        Assert.Contains("General Hospital", tab.Page)
    End Sub

    <Fact>
    Public Sub J2_SearchListsThePharmacyRequestsInAPartialPostback()
        Seed(False)
        Dim tab = Browser.SignIn()
        ' The reply is an update-panel delta for upd1, not a full page.
        tab.PostForm("imgsearch", True, "ctl00$DoctorContentPlaceHolder$MainRad", "radPharmecy")
        Assert.Contains("|updatePanel|ctl00_DoctorContentPlaceHolder_upd1|", tab.Page)
        Assert.Equal({"P1"}, tab.Rows())
        Assert.Contains("$('#typePharma').addClass('ActiveButton');", tab.Page)
    End Sub

    <Fact>
    Public Sub J3_ChangeClinicListsThatClinicsOutlets()
        Seed(True)
        Dim tab = Browser.SignIn()
        Assert.Equal({"--Select--", "EYE CLINIC", "GENERAL HOSPITAL"}, tab.Options("ddlclinic"))
        tab.PostBack("ddlclinic", "ddlclinic", "MH2")
        ' With a central store the first outlet entry is --All--, and MH2 has only OU3.
        Assert.Equal({"--All--", "EYE WARD"}, tab.Options("ddloutlet"))
    End Sub

    <Fact>
    Public Sub J4_CountClickFiltersByPriority()
        Seed(False)
        Dim tab = Browser.SignIn()
        ' The filter narrows the rows, but the total still counts all four requests.
        tab.PostBack("btnLoadSumm", "hdnFilter", "H")
        Assert.Equal({"S1", "S4"}, tab.Rows())
        Assert.Equal("4", tab.Text("divtotReq"))
    End Sub

    <Fact>
    Public Sub J5_RefreshResetsTheDatesAndReloads()
        Seed(False)
        Dim tab = Browser.SignIn()
        tab.PostBack("btnRefresh", "txtFDate", "01/01/2020", "txtTDate", "02/01/2020")
        Assert.Equal(Day(-7), tab.Value("txtFDate"))
        Assert.Equal(Day(0), tab.Value("txtTDate"))
        ' Without a central store Refresh lists the session outlet's requests of the chosen type.
        Assert.Equal({"S2", "S1", "S3", "S4"}, tab.Rows())
    End Sub

    <Fact>
    Public Sub J6_ClearResetsToYesterdayAndTheSessionOutlet()
        Seed(False)
        Dim tab = Browser.SignIn()
        ' The pharmacy type stays, but the posted date and OU2 are dropped. P1 is the pharmacy
        ' request of session outlet OU1.
        tab.PostBack("btnClear", "txtFDate", "01/01/2020", "ddloutlet", "OU2", "ctl00$DoctorContentPlaceHolder$MainRad", "radPharmecy")
        Assert.Equal(Day(-1), tab.Value("txtFDate"))
        Assert.Equal(Day(0), tab.Value("txtTDate"))
        Assert.Contains("<option selected=""selected"" value=""0"">--Select--</option>", tab.Page)
        Assert.Equal({"P1"}, tab.Rows())
    End Sub

    <Fact>
    Public Sub J7_EditOpensAPendingRequestAndWarnsOnAnApprovedOne()
        Seed(False)
        Dim tab = Browser.SignIn()
        Dim list = tab.Page
        ' S4 is pending, so Display gets its src_slno, outlet, clinic and type.
        tab.ClickEdit("S4")
        Assert.Contains("Display('S4','OU1','MH1','S');", tab.Page)
        ' Restores the list, so the next click posts the list's form and not the first reply.
        tab.Page = list
        tab.ClickEdit("S1")
        Assert.Contains("ShowError('Warning','Department approval is already done');", tab.Page)
        Assert.DoesNotContain("Display('", tab.Page)
    End Sub

    <Fact>
    Public Sub J8_PopupShowsTheClientsWarningEncoded()
        Seed(False)
        Dim tab = Browser.SignIn()
        ' An empty target with .x and .y posts the image button. The quote and backslash return
        ' JavaScript-escaped.
        tab.PostBack("", "txthdnalert", "Ward 'A' \ full", "ctl00$DoctorContentPlaceHolder$btnDisplayPopup.x", "1", "ctl00$DoctorContentPlaceHolder$btnDisplayPopup.y", "1")
        Assert.Contains("ShowError('Warning','Ward \u0027A\u0027 \\ full')", tab.Page)
    End Sub

End Class
