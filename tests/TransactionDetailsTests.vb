' Drives the started site (./start.sh) over HTTP; each run inserts rows of its own, their codes
' starting with a new prefix.
Public Class TransactionDetailsTests

    Const Site As String = "http://127.0.0.1:8080/"
    ''' <summary>
    ''' One client serves every test and keeps no state between them, and the site must already be
    ''' running at Site.
    ''' </summary>
    Shared ReadOnly Client As New HttpClient()
    ''' <summary>
    ''' Goes up from the test output folder to the site's App_Data. The tests read this file after a
    ''' request the page failed on.
    ''' </summary>
    Shared ReadOnly LogFile As String = Path.Combine(AppContext.BaseDirectory, "../../../../src/App_Data/error.log")
    ''' <summary>
    ''' xUnit builds a new instance for each Fact, so each test gets its own prefix. Rows are never
    ''' deleted, so a fresh prefix keeps runs from colliding.
    ''' </summary>
    ReadOnly Id As String = "T" & Guid.NewGuid().ToString("N").Substring(0, 10)

    ' Runs SQL in which @id stands for this run's prefix.
    Private Sub Sql(ByVal strSql As String)
        Using con As New NpgsqlConnection("Host=127.0.0.1;Database=pharmacystore;Username=pharmacy;Password=pharmacy")
            con.Open()
            Using cmd As New NpgsqlCommand(strSql, con)
                ' Only @id is bound, so the SQL builds further distinct codes from it, such as @id
                ' || 'P1'.
                cmd.Parameters.AddWithValue("id", Id)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Private Function Page(ByVal strItem As String) As String
        ' The code is not URL-escaped, which is fine for the hex-based prefixes used here.
        Return Client.GetStringAsync(Site & "transactiondetails.aspx?itemcode=" & strItem).Result
    End Function

    ' The decoded text that the page's startup script puts into the parent dialog's title, or Nothing.
    Private Shared Function DialogTitle(ByVal strPage As String) As String
        ' The capture stops at the first single quote. The title can only match whole if the page
        ' writes an apostrophe as an entity.
        Dim m As Match = Regex.Match(strPage, "window\.parent\.\$\('\.ui-dialog-title'\)\.html\('([^']*)'\);")
        Return If(m.Success, Regex.Unescape(m.Groups(1).Value), Nothing)
    End Function

    ' Opens the page for the item, then presses Show with the choice and dates.
    Private Function Show(ByVal strItem As String, ByVal strChoice As String, ByVal strFrom As String, ByVal strTo As String) As String
        Dim form As New Dictionary(Of String, String) From {{"DRPQryItem", strChoice}, {"txtFrmDate", strFrom}, {"txtToDate", strTo}, {"hidItem", strItem}, {"btnShow", "Show"}}
        ' Copies the WebForms hidden fields (names starting with __) from a fresh GET, so the
        ' postback carries the page's current state.
        For Each m As Match In Regex.Matches(Page(strItem), "name=""(__\w+)"" id=""\w+"" value=""([^""]*)""")
            form(m.Groups(1).Value) = m.Groups(2).Value
        Next
        Dim res = Client.PostAsync(Site & "transactiondetails.aspx?itemcode=" & strItem, New FormUrlEncodedContent(form)).Result
        ' A non-success status throws here, so a server error fails the test instead of being
        ' searched as HTML.
        Return res.EnsureSuccessStatusCode().Content.ReadAsStringAsync().Result
    End Function

    <Fact>
    Public Sub OpensAnItemWithItsNameInTheDialogTitle()
        ' The doubled quote is SQL for one apostrophe. The name holds &, <, > and ' to show each
        ' one HTML-encoded in the title.
        Sql("INSERT INTO item_master VALUES (@id, 'Cough & Cold <Syrup> 100''ml')")
        Dim strPage As String = Page(Id)
        Assert.Equal("Transaction Details [<span style='color:maroon;'> Item : Cough &amp; Cold &lt;Syrup&gt; 100&#39;ml</span> ]", DialogTitle(strPage))
        ' The default range runs from 1 April of last year to today, both in dd/MM/yyyy.
        Assert.Contains($"id=""txtFrmDate"" type=""text"" value=""01/04/{Now.Year - 1}""", strPage)
        Assert.Contains($"id=""txtToDate"" type=""text"" value=""{Now:dd/MM/yyyy}""", strPage)
        Assert.Contains($"id=""hidItem"" type=""hidden"" value=""{Id}""", strPage)
        ' The parent page that opens it in a dialog, and the scripts that it loads.
        Dim strParent As String = Client.GetStringAsync(Site & "items.html").Result
        Assert.Contains("transactiondetails.aspx?itemcode=", strParent)
        ' Requests each root-relative script or stylesheet. GetStringAsync throws on a failing
        ' status, so a missing file fails the test.
        For Each m As Match In Regex.Matches(strParent, "(?:src|href)=""/([^""]+)""")
            Client.GetStringAsync(Site & m.Groups(1).Value).Wait()
        Next
    End Sub

    <Fact>
    Public Sub TitleIsPlainWithoutAnItemAndLeftOutForAnUnknownOne()
        Assert.Equal("Transaction Details", DialogTitle(Page("")))
        Dim strPage As String = Page(Id)
        ' Id has no item_master row in this test, so the title script is left out and the failure
        ' is logged. The trailing space in the expected log text stops a longer path from
        ' matching.
        Assert.Null(DialogTitle(strPage))
        Assert.Contains("Method : Page_Load , Exception: There is no row at position 0. Exception Path : /transactiondetails.aspx?itemcode=" & Id & " ", File.ReadAllText(LogFile))
    End Sub

    <Fact>
    Public Sub ShowsThePurchaseOrderHistoryBetweenTheDatesBothIncluded()
        ' The range is January 2026. Rows fall on both ends (01-01, 01-31) and on the days just
        ' outside it (12-31, 02-01).
        Sql("INSERT INTO item_master VALUES (@id, 'Paracetamol'); INSERT INTO supplier VALUES (@id, 'First Supplier'); INSERT INTO outlet VALUES (@id, 'Main Outlet');" &
            "INSERT INTO po_line VALUES (@id || 'P0', '2025-12-31', @id, @id, 100, 9), (@id || 'P1', '2026-01-01', @id, @id, 10, 2), (@id || 'P2', '2026-01-31', @id, @id, 5, 0), (@id || 'P3', '2026-02-01', @id, @id, 100, 9);" &
            "INSERT INTO purchase_line VALUES ('R1', '2026-01-05', @id || 'P1', @id, @id, 6, 1), ('R2', '2026-02-01', @id || 'P2', @id, @id, 5, 0), ('R3', '2025-12-31', @id || 'P0', @id, @id, 50, 0);" &
            "INSERT INTO purchase_return_line VALUES ('N1', '2026-01-31', @id, @id, 2), ('N2', '2026-02-01', @id, @id, 7);" &
            "INSERT INTO outlet_issue_line VALUES ('I1', '2026-01-01', @id, @id, 8), ('I2', '2025-12-31', @id, @id, 50);" &
            "INSERT INTO outlet_return_line VALUES ('U1', '2026-01-15', @id, @id, 3), ('U2', '2026-02-01', @id, @id, 30);")
        Dim strPage As String = Show(Id, "1", "01/01/2026", "31/01/2026")
        ' The P1 and P2 orders give 10+5=15 ordered, free 2, pending (10-6)+(5-5)=4 and free
        ' pending 1. P0 and P3 fall outside the range, and R2 still counts against P2 although it
        ' is dated in February.
        Assert.Contains($"<tr><td>{Id}</td><td>First Supplier</td><td>15</td><td>2</td><td>4</td><td>1</td></tr>", strPage)
        ' Only R1 falls in the range, and R3 against P0 is excluded by its own date.
        Assert.Contains($"<tr><td>{Id}</td><td>First Supplier</td><td>6</td><td>1</td></tr>", strPage)
        Assert.Contains($"<tr><td>{Id}</td><td>First Supplier</td><td>2</td></tr>", strPage)
        ' I1 (8) and U1 (3) fall in the range, and I2 and U2 are outside it.
        Assert.Contains($"<tr><td>{Id}</td><td>Main Outlet</td><td>8</td><td>3</td></tr>", strPage)
        ' One row per grid shows that no out-of-range row or other run's data got in.
        Assert.Equal(4, Regex.Matches(strPage, "<tr><td>").Count)
        For Each strTitle As String In {"Purchase Orders", "Purchases", "Purchase Returns", "Outlet Issues and Returns"}
            Assert.Contains(">" & strTitle & "</div>", strPage)
        Next
    End Sub

    <Fact>
    Public Sub WarnsOnABadDateAndBindsNothingForAnotherChoice()
        ' An ISO date does not fit dd/MM/yyyy, so the page warns and binds no grid.
        Dim strPage As String = Show(Id, "1", "2026-01-01", "31/01/2026")
        Assert.Contains("ShowError('Warning','Failed to retrieve');", strPage)
        Assert.DoesNotContain("<table", strPage)
        Assert.Contains("Exception: Invalid From Date Exception Path : /transactiondetails.aspx?itemcode=" & Id & " ", File.ReadAllText(LogFile))
        strPage = Show(Id, "0", "01/01/2026", "31/01/2026")
        Assert.DoesNotContain("<table", strPage)
        ' Removing the function definition leaves only a call to match.
        Assert.DoesNotContain("ShowError(", strPage.Replace("function ShowError(", ""))
    End Sub

End Class
