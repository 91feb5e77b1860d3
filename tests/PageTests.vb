Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports Npgsql
Imports Xunit

Public Class PageTests
    ''' <summary>
    ''' Redirects are not followed, so the login redirect can be inspected; the handler's cookie
    ''' container keeps the session cookie across calls.
    ''' </summary>
    ReadOnly Client As New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False}) With {.BaseAddress = New Uri(Environment.GetEnvironmentVariable("BASE_URL") & "src/")}
    ''' <summary>
    ''' A fresh hospital code for each test instance keeps each test's rows apart from other runs.
    ''' </summary>
    ReadOnly Hospital As String = Guid.NewGuid().ToString("N")

    ''' <summary>
    ''' Seeds four visits: 1 Arrived with no room, 2 Consulted in R9 and 3 Consulted with no room,
    ''' all on the listed day, and 4 Arrived in R5 on the day before.
    ''' </summary>
    Public Sub New()
        Sql("INSERT INTO opvisit VALUES (@h || '1', @h, 'O1', '2026-12-15', 'P1', 'Ann', 'D1', 'Arrived', NULL), (@h || '2', @h, 'O1', '2026-12-15', 'P2', 'Bob', 'D2', 'Consulted', 'R9'), " &
            "(@h || '3', @h, 'O1', '2026-12-15', 'P3', 'Cy', 'D3', 'Consulted', NULL), (@h || '4', @h, 'O1', '2026-12-14', 'P4', 'Dee', 'D4', 'Arrived', 'R5')")
    End Sub

    Function Sql(ByVal text As String, Optional ByVal visit As String = "") As String
        Using connection As New NpgsqlConnection("Host=127.0.0.1;Database=opd;Username=opd;Password=opd"), command As New NpgsqlCommand(text, connection)
            command.Parameters.AddWithValue("h", Hospital)
            command.Parameters.AddWithValue("v", Hospital & visit)
            connection.Open()
            Return Convert.ToString(command.ExecuteScalar())
        End Using
    End Function

    ''' <summary>
    ''' concat_ws skips NULLs, so an untouched visit 3 reads D3 and an assigned one reads R1/D7/U1.
    ''' </summary>
    Function Visit(ByVal number As String) As String
        Return Sql("SELECT concat_ws('/', roomcode, doctorcode, assignedby) FROM opvisit WHERE vscode = @v", number)
    End Function

    ''' <summary>
    ''' Signs in through the stub page as user U1, who later shows up as assignedby.
    ''' </summary>
    Sub SignIn()
        Client.PostAsync("../stubs/Login.aspx?ReturnUrl=%2f", New FormUrlEncodedContent(New Dictionary(Of String, String) From {{"UserCode", "U1"}, {"HoCode", Hospital}, {"OPDCode", "O1"}})).Wait()
    End Sub

    ''' <summary>
    ''' name prefixes the page, e.g. ArrivedAppointment.aspx, for the seeded hospital's day.
    ''' </summary>
    Function List(ByVal name As String) As String
        Return Client.GetStringAsync(name & "Appointment.aspx?HOCODE=" & Hospital & "&OPDCODE=O1&VSCSTATUS=&DATE=2026-12-15").Result
    End Function

    ''' <summary>
    ''' Posts the JSON that a row's assign call would send, always with doctor D7, and returns the
    ''' raw page-method reply such as {"d":"Success"}.
    ''' </summary>
    Function Assign(ByVal method As String, ByVal number As String, ByVal room As String) As String
        Dim body As String = String.Format("{{""rcode"":""{0}"",""pcode"":""P{1}"",""vscode"":""{2}{1}"",""dcode"":""D7""}}", room, number, Hospital)
        Return Client.PostAsync("AssignConsultationroom.aspx/" & method, New StringContent(body, Text.Encoding.UTF8, "application/json")).Result.Content.ReadAsStringAsync().Result
    End Function

    <Fact>
    Sub PageWithoutSessionSendsToSignIn()
        ' There is no sign-in, so the session check redirects with the raw URL encoded.
        Dim answer As HttpResponseMessage = Client.GetAsync("AssignConsultationroom.aspx?roomcode=R1").Result
        Assert.Equal("/stubs/Login.aspx?ReturnUrl=%2fsrc%2fAssignConsultationroom.aspx%3froomcode%3dR1", answer.Headers.Location.OriginalString)
    End Sub

    <Fact>
    Sub PageAfterSignInShowsTabsRoomAndScripts()
        SignIn()
        Dim html As String = Client.GetStringAsync("AssignConsultationroom.aspx?roomcode=R1&roomdesc=Room%201&date=2026-12-15").Result
        Assert.Contains(">Arrived</a>", html)
        Assert.Contains(">Consulted</a>", html)
        Assert.Contains("$(""#roomcodehidden"").val('R1')", html)
        Dim scripts As MatchCollection = Regex.Matches(html, "<script src=""([^""]+)""")
        ' Each script must also be fetchable, because GetStringAsync throws on a failing status.
        Assert.Equal(4, scripts.Count)
        For Each script As Match In scripts
            Client.GetStringAsync(script.Groups(1).Value).Wait()
        Next
    End Sub

    <Fact>
    Sub ArrivedListShowsThatDaysArrivedVisitsAndAssignsRoom()
        SignIn()
        Dim html As String = List("Arrived")
        ' The NULL room renders as an empty cell; Bob (Consulted) and Dee (another day) are
        ' excluded.
        Assert.Contains("<td>Ann</td><td>D1</td><td></td>", html)
        Assert.DoesNotContain("Bob", html)
        Assert.DoesNotContain("Dee", html)
        Assert.Contains("aspx/assignRoom'", html)
        Assert.Equal("{""d"":""Success""}", Assign("assignRoom", "1", "R1"))
        Assert.Contains("<td>Ann</td><td>D7</td><td>R1</td>", List("Arrived"))
        Assert.Equal("R1/D7/U1", Visit("1"))
    End Sub

    <Fact>
    Sub AssignRoomConsultedToRoomHeldOnlyOnAnotherDay()
        SignIn()
        ' R5 is held only by visit 4 on the previous day, so no conflict is reported.
        Assert.Equal("{""d"":""Success""}", Assign("assignRoomconsulted", "3", "R5"))
        Assert.Equal("R5/D7/U1", Visit("3"))
    End Sub

    <Fact>
    Sub ConsultedListShowsConsultedVisitsAndNamesWhoHoldsRoom()
        SignIn()
        Dim html As String = List("Consulted")
        Assert.Contains("<td>Bob</td><td>D2</td><td>R9</td>", html)
        Assert.DoesNotContain("Ann", html)
        Assert.Contains("aspx/assignRoomconsulted'", html)
        ' Bob holds R9 that day, so the reply names him and visit 3 keeps no room.
        Assert.Equal("{""d"":""Bob""}", Assign("assignRoomconsulted", "3", "R9"))
        Assert.Equal("D3", Visit("3"))
    End Sub

    <Fact>
    Sub AssignRoomWithoutSessionIsLoggedAndAnsweredFalse()
        Dim log As String = Environment.GetEnvironmentVariable("SITE_ROOT") & "/app.log"
        ' Only log text appended after this offset is checked.
        Dim before As Long = If(IO.File.Exists(log), New IO.FileInfo(log).Length, 0)
        Assert.Equal("{""d"":""False""}", Assign("assignRoom", "1", "R1"))
        Assert.Contains("Method : assignRoom , Exception: ", IO.File.ReadAllText(log).Substring(before))
        ' The failed call leaves visit 1 unchanged.
        Assert.Equal("D1", Visit("1"))
    End Sub
End Class
