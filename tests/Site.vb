Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports Npgsql

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The site as start.sh runs it (PORT, default 8080), its database and its files.
''' </summary>
Public Module Site
    Public ReadOnly Root As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "src"))
    Public ReadOnly Url As String = "http://127.0.0.1:" & If(Environment.GetEnvironmentVariable("PORT"), "8080") & "/"
    Public ReadOnly WebConfig As String = Path.Combine(Root, "web.config")

    Public Function Day(ByVal offset As Integer) As String
        Return Date.Today.AddDays(offset).ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
    End Function

    Private ReadOnly Connection As String = XDocument.Load(WebConfig).Descendants("add").First(Function(e) e.@name = "Indent").@connectionString

    Public Sub Sql(ByVal text As String, ByVal ParamArray values() As Object)
        Using con As New NpgsqlConnection(Connection), cmd As New NpgsqlCommand(text, con)
            For i = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("p" & i, values(i))
            Next
            con.Open()
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Clinic MH1 (outlets OU1, OU2) and MH2 (OU3), all open to user U1. Store requests of OU1:
    ''' S1 high, approved; S2 low, yesterday, rejected; S3 low, cancelled; S4 high, pending. S5 is
    ''' OU2's, P1 a pharmacy request of OU1, M1 a request of MH2.
    ''' </summary>
    Public Sub Seed(ByVal centralStore As Boolean)
        Sql("TRUNCATE hospital_settings, clinic, outlet, user_outlet, store, requisition, requisition_item;" &
            "INSERT INTO hospital_settings VALUES (@p0);" &
            "INSERT INTO clinic VALUES ('MH1', 'GENERAL HOSPITAL'), ('MH2', 'EYE CLINIC');" &
            "INSERT INTO outlet VALUES ('OU1', 'WARD ONE', 'MH1'), ('OU2', 'WARD TWO', 'MH1'), ('OU3', 'EYE WARD', 'MH2');" &
            "INSERT INTO user_outlet VALUES ('U1', 'OU1'), ('U1', 'OU2'), ('U1', 'OU3');" &
            "INSERT INTO store VALUES ('ST1', 'MAIN STORE'), ('PH1', 'MAIN PHARMACY');" &
            "INSERT INTO requisition VALUES ('S1', 1, 'MH1', 'OU1', 'S', 'ST1', NULL, current_date, 'H', 'DR SMITH')," &
            " ('S2', 2, 'MH1', 'OU1', 'S', 'ST1', NULL, current_date - 1, 'L', 'NURSE JONES')," &
            " ('S3', 3, 'MH1', 'OU1', 'S', 'ST1', NULL, current_date, 'L', 'NURSE JONES')," &
            " ('S4', 4, 'MH1', 'OU1', 'S', 'ST1', NULL, current_date, 'H', 'DR SMITH')," &
            " ('S5', 5, 'MH1', 'OU2', 'S', 'ST1', NULL, current_date, 'H', 'DR SMITH')," &
            " ('P1', 6, 'MH1', 'OU1', 'P', NULL, 'PH1', current_date, 'H', 'DR SMITH')," &
            " ('M1', 7, 'MH2', 'OU3', 'S', 'ST1', NULL, current_date, 'L', 'DR SMITH');" &
            "INSERT INTO requisition_item (src_slno, item_no, srd_depauth, src_cancel) VALUES ('S1', 1, 'Y', NULL)," &
            " ('S2', 1, 'R', NULL), ('S3', 1, '', 'Y'), ('S4', 1, '', NULL), ('S5', 1, '', NULL), ('P1', 1, '', NULL), ('M1', 1, '', NULL)", centralStore)
    End Sub
End Module

''' <summary>
''' Drives the page over HTTP as a browser does: cookies, redirects and postbacks of the form.
''' </summary>
Public Class Browser
    Private Const Prefix As String = "ctl00$DoctorContentPlaceHolder$"
    Private ReadOnly Client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer()})
    Public Page As String
    Public Address As Uri

    ''' <summary>
    ''' Signs in through the stand-in, which opens the department-approval page.
    ''' </summary>
    Public Shared Function SignIn() As Browser
        Dim browser As New Browser
        browser.Open("SignIn.ashx?UserCode=U1&HoCode=MH1&IndentOutletCode=OU1")
        Return browser
    End Function

    Public Sub Open(ByVal path As String)
        Take(Client.GetAsync(Site.Url & path).Result)
    End Sub

    Private Sub Take(ByVal response As HttpResponseMessage)
        Assert.Equal(HttpStatusCode.OK, response.StatusCode)
        Page = response.Content.ReadAsStringAsync().Result
        Address = response.RequestMessage.RequestUri
    End Sub

    ''' <summary>
    ''' Posts the form back with __EVENTTARGET set to the control; changes are pairs of a field
    ''' (an ID on the page, or a full name) and its new value. Async posts as the update panel does.
    ''' </summary>
    Public Sub PostBack(ByVal target As String, ByVal ParamArray changes() As String)
        PostForm(target, False, changes)
    End Sub

    Public Sub PostForm(ByVal target As String, ByVal async As Boolean, ByVal ParamArray changes() As String)
        Dim fields = Form()
        fields("__EVENTTARGET") = If(target = "", "", Prefix & target)
        For i = 0 To changes.Length - 1 Step 2
            fields(If(changes(i).Contains("$"), changes(i), Prefix & changes(i))) = changes(i + 1)
        Next
        If async Then
            fields("ctl00$ScriptManager1") = Prefix & "upd1|" & fields("__EVENTTARGET")
            fields("__ASYNCPOST") = "true"
        End If
        Dim request As New HttpRequestMessage(HttpMethod.Post, Address) With {.Content = New FormUrlEncodedContent(fields)}
        If async Then request.Headers.Add("X-MicrosoftAjax", "Delta=true")
        Take(Client.SendAsync(request).Result)
    End Sub

    ''' <summary>
    ''' Clicks the image button of the row that lists the request, as the edit button does.
    ''' </summary>
    Public Sub ClickEdit(ByVal srcSlNo As String)
        Dim name = Regex.Match(Page, "value=""" & srcSlNo & """[\s\S]*?name=""([^""]*imgedit)""").Groups(1).Value
        PostBack("", name & ".x", "5", name & ".y", "5")
    End Sub

    ' What the browser would post: named inputs but buttons, checked radios, selected options.
    Private Function Form() As Dictionary(Of String, String)
        Dim fields As New Dictionary(Of String, String)
        For Each input As Match In Regex.Matches(Page, "<input ([^>]*)>")
            Dim a = input.Groups(1).Value
            Dim name = Attribute(a, "name"), type = Attribute(a, "type")
            If name = "" OrElse a.Contains("disabled=") OrElse {"button", "image", "submit"}.Contains(type) OrElse (type = "radio" AndAlso Not a.Contains("checked=")) Then Continue For
            fields(name) = WebUtility.HtmlDecode(Attribute(a, "value"))
        Next
        For Each list As Match In Regex.Matches(Page, "<select name=""([^""]*)""[^>]*>([\s\S]*?)</select>")
            Dim chosen = Regex.Match(list.Groups(2).Value, "<option selected=""selected"" value=""([^""]*)""")
            fields(list.Groups(1).Value) = If(chosen.Success, chosen, Regex.Match(list.Groups(2).Value, "value=""([^""]*)""")).Groups(1).Value
        Next
        Return fields
    End Function

    Private Shared Function Attribute(ByVal attributes As String, ByVal name As String) As String
        Return Regex.Match(attributes, "(?:^|\s)" & name & "=""([^""]*)""").Groups(1).Value
    End Function

    ''' <summary>
    ''' The src_slno of each listed row, in order.
    ''' </summary>
    Public Function Rows() As String()
        Return RowValues("hiddsrcslno")
    End Function

    ''' <summary>
    ''' The status box of each row that shows one.
    ''' </summary>
    Public Function Statuses() As String()
        Return RowValues("txtStatus")
    End Function

    ' The value of the row control with this ID, in each row that renders it.
    Public Function RowValues(ByVal id As String) As String()
        Return Regex.Matches(Page, "\$" & id & """ [^>]*value=""([^""]*)""").Cast(Of Match).Select(Function(m) m.Groups(1).Value).ToArray()
    End Function

    Public Function Text(ByVal id As String) As String
        Return Regex.Match(Page, "id=""[^""]*_" & id & """[^>]*>\s*([^<]*?)\s*<").Groups(1).Value
    End Function

    Public Function Value(ByVal id As String) As String
        Return Regex.Match(Page, "id=""[^""]*_" & id & """[^>]*value=""([^""]*)""").Groups(1).Value
    End Function

    Public Function Options(ByVal id As String) As String()
        Dim list = Regex.Match(Page, "id=""[^""]*_" & id & """[^>]*>([\s\S]*?)</select>").Groups(1).Value
        Return Regex.Matches(list, ">([^<]*)</option>").Cast(Of Match).Select(Function(m) m.Groups(1).Value).ToArray()
    End Function
End Class
