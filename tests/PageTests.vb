''' <summary>
''' Tests the page end to end over HTTP through Site, which keeps the session cookie and rebuilds
''' each post from the last response's form. Each test signs in with its own Site, searches a date
''' range and reads only the grid rows of the TEST doctors. Saved flags stay in the database between
''' tests, so the saving test uses a date that no other test here reads.
''' </summary>
Public Class PageTests

    Private Shared Function SignedIn() As Site
        Dim site As New Site()
        site.SignIn()
        Return site
    End Function

    <Fact>
    Public Sub SignInLeadsToTodaysRows()
        Dim site As New Site()
        Dim response = site.Client.GetAsync(Site.PagePath).Result
        ' Without a session, CheckSession redirects and the client follows it, so the request ends
        ' on the sign-in page.
        Assert.Equal("/Login.aspx", response.RequestMessage.RequestUri.AbsolutePath)
        site.SignIn()
        Dim today As String = DateTime.Today.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
        Assert.Equal(today, site.Fields()("txtfrom"))
        Assert.Equal(today, site.Fields()("txtto"))
        Assert.Matches(">" & today & "</span>", Regex.Match(site.Html, "<span id=""lbdate""[^>]*>[^<]*</span>").Value)
        Assert.Equal({(today, "TEST01"), (today, "TEST02")}, site.TestRows().Select(Function(r) (r.DateText, r.Code)))
    End Sub

    <Fact>
    Public Sub SearchListsEachDoctorOncePerDay()
        Dim site = SignedIn()
        site.Search("01/03/2041", "03/03/2041")
        ' Three days by two doctors give six rows, in the day-then-name order the query sorts by,
        ' all unticked.
        Dim expected = From day In {"01/03/2041", "02/03/2041", "03/03/2041"}, doctor In {("Test Doctor One", "TEST01"), ("Test Doctor Two", "TEST02")}
                       Select (day, doctor.Item1, doctor.Item2, False)
        Assert.Equal(expected, site.TestRows().Select(Function(r) (r.DateText, r.Name, r.Code, r.Cancel)))
    End Sub

    <Fact>
    Public Sub SaveStoresAndUpdatesTheFlags()
        Dim site = SignedIn()
        site.Search("10/06/2042", "10/06/2042")
        Dim rows = site.TestRows()
        Assert.Contains("Saved Successfully", site.Post(Site.PagePath, "btnsave", rows.ToDictionary(Function(r) r.Prefix & "chkcancel", Function(r) "on")))
        site.Search("10/06/2042", "10/06/2042")
        Assert.Equal({True, True}, site.TestRows().Select(Function(r) r.Cancel))

        ' Nothing drops the first row's checkbox from the post, so that row is saved unticked. The
        ' second row keeps the tick read from the page.
        Assert.Contains("Saved Successfully", site.Post(Site.PagePath, "btnsave", New Dictionary(Of String, String) From {{rows(0).Prefix & "chkcancel", Nothing}}))
        site.Search("10/06/2042", "10/06/2042")
        Assert.Equal({("TEST01", False), ("TEST02", True)}, site.TestRows().Select(Function(r) (r.Code, r.Cancel)))
    End Sub

    <Fact>
    Public Sub BadFromDateIsLoggedAndKeepsTheRows()
        Dim log As String = Path.GetFullPath(Path.Combine(AppContext.BaseDirectory, "../../../../src/App_Data/error.log"))
        Dim site = SignedIn()
        site.Search("01/03/2041", "02/03/2041")
        Dim rows = site.TestRows()
        Dim logged As Long = If(File.Exists(log), New FileInfo(log).Length, 0)
        ' A day of 3x fails ParseExact, and Search logs it and returns before rebinding. The grid
        ' therefore keeps the rows it restored on postback.
        site.Search("3x/03/2041", "02/03/2041")
        Assert.Equal(rows, site.TestRows())
        Using reader As New StreamReader(log)
            reader.BaseStream.Seek(logged, SeekOrigin.Begin)
            Assert.Contains("Method : Search", reader.ReadToEnd())
        End Using
    End Sub

    <Fact>
    Public Sub FromAfterToClearsTheGrid()
        Dim site = SignedIn()
        site.Search("01/03/2041", "02/03/2041")
        Assert.NotEmpty(site.TestRows())
        ' With from after to, the query returns no days, so the empty bind renders no repeater
        ' items at all.
        site.Search("02/03/2041", "01/03/2041")
        Assert.DoesNotContain("rptdoccall", site.Html)
    End Sub

End Class
