' The jobs of the Token Call screen over HTTP, against the site that ./start runs, as the page's script posts them
' (async postbacks of UpdPnl), with data of a test hospital of their own.
Public Class TokenCallTests
    Private Const Ho As String = "T1"
    ''' <summary>
    ''' Name prefix of the page's controls; every posted field whose name doesn't start with "__"
    ''' gets it.
    ''' </summary>
    Private Const P As String = "ctl00$ContentPlaceHolder1$"
    Private ReadOnly client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer()})
    Private ReadOnly hidden As New Dictionary(Of String, String)
    Private page As String

    Public Sub New()
        ' Resets the test hospital's data for each test; of the five tokens only T-1 and T-2 are
        ' OP, dated today and Status 'W', so only they should be listed, while T-OLD (yesterday),
        ' T-IP (other kind) and T-DONE (status 'A') must not be.
        Db("DELETE FROM Tokens WHERE HoCode=@p0; DELETE FROM CounterRooms WHERE HoCode=@p0; DELETE FROM UserCounters WHERE HoCode=@p0;" &
           "INSERT INTO CounterRooms VALUES (@p0, 'TR1', 'Test Room 1'), (@p0, 'TR2', 'Test Room 2');" &
           "INSERT INTO Tokens (HoCode, TokenType, TokenNo, TokenDate, Status) VALUES (@p0, 'OP', 'T-1', CURDATE(), 'W'), (@p0, 'OP', 'T-2', CURDATE(), 'W')," &
           " (@p0, 'OP', 'T-OLD', CURDATE() - INTERVAL 1 DAY, 'W'), (@p0, 'IP', 'T-IP', CURDATE(), 'W'), (@p0, 'OP', 'T-DONE', CURDATE(), 'A')")
        ' Signing in also loads the page, which fills the hidden state that later posts need.
        SignIn()
    End Sub

    <Fact>
    Public Sub OpenShowsTodaysWaitingTokensRoomsAndCount()
        Assert.Contains(">OP Token Call</label>", page)
        Assert.Contains("'T-1', 'OP');"">T-1</div>", page)
        Assert.Contains("'T-2', 'OP');"">T-2</div>", page)
        Assert.DoesNotContain("T-OLD", page)
        Assert.DoesNotContain("T-IP", page)
        Assert.DoesNotContain("T-DONE", page)
        ' Two tokens qualify, T-1 and T-2, so the count label reads 2.
        Assert.Matches("lblTotTknCnt""[^>]*>2</label>", page)
        Assert.Contains("<option value=""TR1"">Test Room 1</option>", page)
        Assert.Contains("<option value=""TR2"">Test Room 2</option>", page)
        Assert.Contains("SetRoom('T1', 'TU', hidntokentype);", page)
        Assert.Contains("var hidntokentype = 'OP';", page)

        Read(client.GetAsync("http://127.0.0.1:8080/TV/TokenCall.aspx?CallFrom=Doctor's").Result)
        Assert.Contains("var hidntokentype = 'Doctor\u0027s';", page)
    End Sub

    <Fact>
    Public Sub SetAndResetCounterRoom()
        SetReset("", "")
        Assert.Contains("ShowMessage('Select Counter Room');", page)
        Assert.Equal(0, Counter().Rows.Count)

        ' With no room set and TR2 chosen, the handler stores TR2; signing in again reloads the
        ' page so PreRender shows it as set.
        SetReset("TR2", "")
        Assert.Equal("TR2", Counter().Rows(0)("RoomCode"))
        SignIn()
        Assert.Contains("<option selected=""selected"" value=""TR2"">", page)
        Assert.Contains("hidDfltCounter"" type=""hidden"" value=""TR2""", page)
        Assert.Contains(">Reset</div>", page)

        ' Because a room is shown as set, the click deletes the row even though TR2 is still
        ' chosen.
        SetReset("TR2", "TR2")
        Assert.Equal(0, Counter().Rows.Count)
        Assert.Contains(">Set</div>", page)
    End Sub

    <Fact>
    Public Sub CallThenArrived()
        CallToken("")
        Assert.Contains("ShowMessage('Set Counter Room');", page)
        Assert.Equal("W", Token()("Status"))

        ' After the call, PreRender no longer lists T-1, so the count drops from 2 to 1, and the
        ' popup field carries T-1.
        CallToken("TR1")
        Assert.Equal("C", Token()("Status"))
        Assert.Equal("TR1", Token()("RoomCode"))
        Assert.Contains("hidTokenPopUp"" type=""hidden"" value=""T-1""", page)
        Assert.DoesNotContain(">T-1</div>", page)
        Assert.Matches("lblTotTknCnt""[^>]*>1</label>", page)

        ' An ImageButton click is posted as its .x and .y coordinates, not as a name and value
        ' pair.
        Post("btnArrived", "btnArrived.x", "8", "btnArrived.y", "8", "hdnTokenSlno", Token()("SlNo"))
        Assert.Equal("A", Token()("Status"))
        Assert.Contains("hidTokenPopUp"" type=""hidden"" value=""""", page)
    End Sub

    <Fact>
    Public Sub CallThenSkipWithReason()
        CallToken("TR1")
        ' A reason of one space trims to empty, so the handler refuses it and T-1 stays 'C'.
        Post("btnServSkip", "btnServSkip", "Skip", "txtSkip", " ", "hdnTokenSlno", Token()("SlNo"))
        Assert.Contains("ShowMessage('Enter Skip Reason');", page)
        Assert.Equal("C", Token()("Status"))

        Post("btnServSkip", "btnServSkip", "Skip", "txtSkip", "Not at the counter", "hdnTokenSlno", Token()("SlNo"))
        Assert.Equal("S", Token()("Status"))
        Assert.Equal("Not at the counter", Token()("SkipReason"))
        Assert.Contains("hidTokenPopUp"" type=""hidden"" value=""""", page)
    End Sub

    Private Sub SignIn()
        Read(client.GetAsync("http://127.0.0.1:8080/SignIn.aspx?HoCode=" & Ho & "&UserCode=TU&CallFrom=OP").Result)
    End Sub

    ' CallSRmethod() with the room chosen in the list and the room that the screen shows as set.
    Private Sub SetReset(ByVal room As String, ByVal setRoom As String)
        ' Raised by __doPostBack, so the target goes in unprefixed __EVENTTARGET with the full
        ' UniqueID, and the argument must match the value the page registered at Render.
        Post("btnSetResetCounter", "__EVENTTARGET", P & "btnSetResetCounter", "__EVENTARGUMENT", Ho & "|TU|OP", "CMBOPcounterRooms", room, "hidDfltCounter", setRoom)
    End Sub

    ' A click on waiting token T-1, with the counter room that the screen shows as set.
    Private Sub CallToken(ByVal setRoom As String)
        ' A submit button's click is recognised by its name being posted, so an empty value is
        ' enough.
        Post("btnServCall", "btnServCall", "", "hdnTokenSlno", Token()("SlNo"), "hdnTokencallno", "T-1", "hdnTokenTYpee", "OP", "hidDfltCounter", setRoom)
    End Sub

    ' An async postback of UpdPnl by the control target, with the page's hidden state and the given fields.
    Private Sub Post(ByVal target As String, ByVal ParamArray fields() As Object)
        ' Starts from the latest hidden fields, such as view state, so the server accepts the
        ' post.
        Dim form As New Dictionary(Of String, String)(hidden)
        ' Tells the ScriptManager which panel to update and which control raised the async
        ' postback.
        form(P & "ScriptMgr") = P & "UpdPnl|" & P & target
        For i As Integer = 0 To fields.Length - 1 Step 2
            form(If(fields(i).StartsWith("__"), "", P) & fields(i)) = fields(i + 1).ToString()
        Next
        Dim request As New HttpRequestMessage(HttpMethod.Post, "http://127.0.0.1:8080/TV/TokenCall.aspx?CallFrom=OP") With {.Content = New FormUrlEncodedContent(form)}
        ' Makes the server answer with the async delta format instead of a whole page.
        request.Headers.Add("X-MicrosoftAjax", "Delta=true")
        Read(client.SendAsync(request).Result)
    End Sub

    ' Keeps the page, or the async postback's answer, and the hidden state of the form that it carries.
    Private Sub Read(ByVal response As HttpResponseMessage)
        page = response.EnsureSuccessStatusCode().Content.ReadAsStringAsync().Result
        ' Full pages carry hidden inputs as name="__X" ... value="..."; delta answers carry
        ' hiddenField|__X|value. Only one alternative matches, so joining groups 1 and 2 yields
        ' the name.
        For Each field As Match In Regex.Matches(page, "(?:name=""(__\w+)"" id=""\w+"" value=""|hiddenField\|(__\w+)\|)([^""|]*)")
            hidden(field.Groups(1).Value & field.Groups(2).Value) = field.Groups(3).Value
        Next
    End Sub

    Private Function Token() As DataRow
        ' Reads the row again on every call, so each assertion sees the current database state.
        Return Db("SELECT * FROM Tokens WHERE HoCode=@p0 AND TokenNo='T-1'").Rows(0)
    End Function

    Private Function Counter() As DataTable
        Return Db("SELECT RoomCode FROM UserCounters WHERE HoCode=@p0 AND UserCode='TU' AND TokenType='OP'")
    End Function

    ' Runs SQL on the site's database with the test hospital as @p0.
    Private Function Db(ByVal sql As String) As DataTable
        Dim result As New DataTable()
        Dim adapter As New MySqlDataAdapter(sql, "Server=127.0.0.1;Database=tokencall;User ID=tokencall;Password=tokencall")
        ' Each query here binds @p0 to the test hospital only.
        adapter.SelectCommand.Parameters.AddWithValue("@p0", Ho)
        adapter.Fill(result)
        Return result
    End Function
End Class
