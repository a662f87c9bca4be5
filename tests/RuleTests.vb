Imports System.IO
Imports System.Threading
Imports Cylaza.Mediware.CAS.Core

''' <summary>
''' The rules, branches and error paths that the jobs rest on.
''' </summary>
Public Class RuleTests

    <Fact>
    Public Sub WithoutASignedInUserThePageSendsToSignIn()
        Dim tab As New Browser
        tab.Open("Indent/DepartmentApproval.aspx")
        ' HttpClient follows the redirect, so Address is the final page, here the SIGN_IN_URL
        ' target.
        Assert.EndsWith("/SignIn.ashx", tab.Address.AbsolutePath)
    End Sub

    <Fact>
    Public Sub ListDaysZeroOrUnsetStartYesterday()
        Seed(False)
        Dim original = File.ReadAllText(WebConfig)
        Try
            ' Two configs are tried: one with every value="7" set to 0, and one with the
            ' INDENT_APPROVAL_LIST_DAYS entry removed. Both must start the list yesterday.
            For Each config In {original.Replace("value=""7""", "value=""0"""), Regex.Replace(original, "<add key=""INDENT_APPROVAL_LIST_DAYS""[^>]*>", "")}
                File.WriteAllText(WebConfig, config)
                Assert.Equal(Day(-1), FromDateOnceRestarted(Day(-1)))
            Next
        Finally
            File.WriteAllText(WebConfig, original)
            ' Waits for the restored config to take effect, so later tests see the seven-day
            ' default.
            FromDateOnceRestarted(Day(-7))
        End Try
    End Sub

    ' The site restarts on a change of web.config; asks until the From date is the one expected.
    Private Function FromDateOnceRestarted(ByVal expected As String) As String
        Dim fromDate = ""
        ' Polls up to 60 times, 500 ms apart. A failed sign-in while the site restarts is
        ' swallowed and retried.
        For attempt = 1 To 60
            Thread.Sleep(500)
            Try
                fromDate = Browser.SignIn().Value("txtFDate")
            Catch
            End Try
            If fromDate = expected Then Exit For
        Next
        ' If the expected date never appears, the last value read is returned, so the caller's
        ' assertion shows what the page held.
        Return fromDate
    End Function

    <Fact>
    Public Sub SearchNeedsBothDatesAndAnOutletAndSurvivesABadDate()
        Seed(False)
        Dim tab = Browser.SignIn()
        Dim list = tab.Page
        ' Each case starts again from the saved list page, so only one field differs from the
        ' original form.
        tab.PostBack("imgsearch", "txtFDate", "")
        Assert.Contains("$('#divMessage').html('From Date Cannot be Null');", tab.Page)
        tab.Page = list
        tab.PostBack("imgsearch", "txtTDate", "")
        Assert.Contains("$('#divMessage').html('To Date Cannot be Null');", tab.Page)
        tab.Page = list
        tab.PostBack("imgsearch", "ddloutlet", "0")
        Assert.Contains("ShowError('Warning','Select any Outlet');", tab.Page)
        tab.Page = list
        ' ConvertToDate rejects the impossible date, and the page still lists the default rows.
        tab.PostBack("imgsearch", "txtFDate", "31/02/2026")
        Assert.Equal({"S2", "S1", "S3", "S4"}, tab.Rows())
    End Sub

    <Fact>
    Public Sub CentralStoreListsEveryOutletOfTheClinicAndNeedsAClinic()
        Seed(True)
        Dim tab = Browser.SignIn()
        Assert.Equal("--All--", tab.Options("ddloutlet")(0))
        ' The central store adds OU2's S5, while pharmacy P1 and MH2's M1 stay out.
        Assert.Equal({"S2", "S1", "S3", "S4", "S5"}, tab.Rows())
        tab.PostBack("ddlclinic", "ddlclinic", "--Select--")
        Assert.Contains("ShowError('Warning','Select any clinic');", tab.Page)
    End Sub

    <Fact>
    Public Sub APriorityWithoutRowsWarnsAndListsAllInRequestOrder()
        Seed(False)
        Sql("UPDATE requisition SET srd_priority = 'H'")
        Dim tab = Browser.SignIn()
        tab.PostBack("btnLoadSumm", "hdnFilter", "L")
        Assert.Contains("ShowError('Warning','No data found for search criteria');", tab.Page)
        ' With every request high, filter L matches nothing. The warning then comes with all four
        ' rows in sr_no order, not the date order of the first load.
        Assert.Equal({"S1", "S2", "S3", "S4"}, tab.Rows())
    End Sub

    <Fact>
    Public Sub AnEmptyListWarns()
        Seed(False)
        ' Items are deleted before their requisitions.
        Sql("DELETE FROM requisition_item; DELETE FROM requisition")
        Dim tab = Browser.SignIn()
        Assert.Contains("ShowError('Warning','No data found');", tab.Page)
        Assert.Empty(tab.Rows())
    End Sub

    <Fact>
    Public Sub EditWarnsOnlyWhenEveryLiveItemIsDecided()
        Seed(False)
        ' S4 now has one approved and one rejected item. S3 keeps its cancelled item and gains an
        ' approved one.
        Sql("UPDATE requisition_item SET srd_depauth = 'Y' WHERE src_slno = 'S4';" &
            "INSERT INTO requisition_item (src_slno, item_no, srd_depauth) VALUES ('S4', 2, 'R'), ('S3', 2, 'Y')")
        Dim tab = Browser.SignIn()
        Dim list = tab.Page
        tab.ClickEdit("S4")
        Assert.Contains("ShowError('Warning','Department approval or rejection is already Done');", tab.Page)
        tab.Page = list
        tab.ClickEdit("S3")
        ' The cancelled item of S3 is not counted, so only the approval is reported.
        Assert.Contains("ShowError('Warning','Department approval is already done');", tab.Page)
        ' The change comes after the list was loaded, so the edit check reads the database at
        ' click time.
        Sql("UPDATE requisition_item SET srd_depauth = 'R' WHERE src_slno = 'S1'")
        tab.Page = list
        tab.ClickEdit("S1")
        Assert.Contains("ShowError('Warning','Rejection is already done');", tab.Page)
    End Sub

    <Fact>
    Public Sub ADatabaseErrorIsLoggedOnce()
        Seed(False)
        Dim tab = Browser.SignIn()
        Dim log = Path.Combine(Root, "App_Data", "Error.log")
        ' Counts the log entries written for FillGrid in App_Data/Error.log, the default path of
        ' AddToLogFile.
        Dim entries = Function() If(File.Exists(log), Regex.Matches(File.ReadAllText(log), "Method : FillGrid ").Count, 0)
        Dim before = entries()
        Sql("ALTER TABLE requisition RENAME TO requisition_away")
        Try
            tab.PostBack("btnLoadSumm", "hdnFilter", "H")
        Finally
            ' Restores the table even if the post throws, so later tests find requisition again.
            Sql("ALTER TABLE requisition_away RENAME TO requisition")
        End Try
        Assert.Equal(before + 1, entries())
    End Sub

    <Fact>
    Public Sub DatesAreDayMonthYearOnEveryCulture()
        Dim gen As New GenFunction
        ' A German current culture shows that both helpers use the invariant culture with the
        ' given pattern.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
        Assert.Equal("05/03/2026", gen.GetDateString(New Date(2026, 3, 5), "dd/MM/yyyy"))
        Dim result = New Date(2000, 1, 1)
        Assert.True(gen.ConvertToDate("05/03/2026", result, "dd/MM/yyyy"))
        Assert.Equal(New Date(2026, 3, 5), result)
        Assert.False(gen.ConvertToDate("31/02/2026", result, "dd/MM/yyyy"))
        Assert.False(gen.ConvertToDate("abc", result, "dd/MM/yyyy"))
        ' Both failed parses leave result at the last good value.
        Assert.Equal(New Date(2026, 3, 5), result)
    End Sub

End Class
