Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports Npgsql
Imports Xunit

' Talks to the site that start.sh runs (SITE_URL, http://127.0.0.1:8080 by default) and to its
' database (PHYSIO_DB), where each test puts the rows it needs for a machine of its own.
Public Class AppointmentDetailsTests

    ''' <summary>
    ''' Either environment variable can be left unset; the test then falls back to the default
    ''' written here.
    ''' </summary>
    Private Shared ReadOnly SiteUrl As String = If(Environment.GetEnvironmentVariable("SITE_URL"), "http://127.0.0.1:8080")
    Private Shared ReadOnly Database As String = If(Environment.GetEnvironmentVariable("PHYSIO_DB"), "Host=127.0.0.1;Database=physio;Username=physio;Password=physio")

    ' Each booking: date, from time, to time, patient number, prefix, name, confirmed, cancelled.
    Private Shared Sub PutBookings(ByVal MachCode As String, ParamArray ByVal Bookings()() As String)
        Using con As New NpgsqlConnection(Database)
            con.Open()
            ' Deleting every row of the machine first means a rerun starts from the same data, and
            ' because each test owns its machine code, tests never see each other's rows.
            Dim del As New NpgsqlCommand("DELETE FROM PHYSIO_BOOKING WHERE MACH_CODE = @MachCode", con)
            del.Parameters.AddWithValue("MachCode", MachCode)
            del.ExecuteNonQuery()
            For Each b As String() In Bookings
                ' The time strings are added to the day inside SQL, so "31/12/2026" with "14:05"
                ' stores 2026-12-31 14:05 as BOOK_FRMTIME on the booked day itself.
                Dim cmd As New NpgsqlCommand("INSERT INTO PHYSIO_BOOKING (MACH_CODE, BOOK_DATE, BOOK_FRMTIME, BOOK_TOTIME, PT_NO, PTC_PREFIX, PTC_NAME, PTC_CONFIRM, BOOK_CANCEL, PROCNAME) " &
                                             "VALUES (@MachCode, @Day, @Day + @FromTime::time, @Day + @ToTime::time, @PtNo, @Prefix, @Name, @Confirm, @Cancel, 'Ultrasound')", con)
                cmd.Parameters.AddWithValue("MachCode", MachCode)
                cmd.Parameters.AddWithValue("Day", NpgsqlTypes.NpgsqlDbType.Date, Date.ParseExact(b(0), "dd/MM/yyyy", Nothing))
                cmd.Parameters.AddWithValue("FromTime", b(1))
                cmd.Parameters.AddWithValue("ToTime", b(2))
                ' A Nothing patient number is stored as NULL, giving a booking without PT_NO.
                cmd.Parameters.AddWithValue("PtNo", If(b(3), CObj(DBNull.Value)))
                cmd.Parameters.AddWithValue("Prefix", b(4))
                cmd.Parameters.AddWithValue("Name", b(5))
                cmd.Parameters.AddWithValue("Confirm", b(6))
                cmd.Parameters.AddWithValue("Cancel", b(7))
                cmd.ExecuteNonQuery()
            Next
        End Using
    End Sub

    Private Shared Function NewClient(ByVal SignIn As Boolean) As HttpClient
        ' Redirects are not followed, so a 302 and its Location can be checked. The cookie
        ' container keeps the session cookie, which lets later requests share Session("UserCode").
        Dim client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer, .AllowAutoRedirect = False}) With {.BaseAddress = New Uri(SiteUrl)}
        ' The sign-in call is awaited synchronously, so the session exists before the client is
        ' returned.
        If SignIn Then client.GetStringAsync("/SignIn.aspx?UserCode=U1").Wait()
        Return client
    End Function

    Private Shared Function Page(ByVal client As HttpClient, ByVal Query As String) As String
        Return client.GetStringAsync("/Physiotherapy/AppointmentDetails.aspx?" & Query).Result
    End Function

    ' The grid's data rows, each as its trimmed cell texts.
    Private Shared Function GridRows(ByVal Html As String) As List(Of String())
        Dim rows As New List(Of String())
        ' Only data rows with the class grdItemStyle DocRow or grdAltItemStyle DocRow are taken,
        ' which skips headers. Singleline lets a cell's text span lines, and the lazy groups stop
        ' at the first closing tag.
        For Each row As Match In Regex.Matches(Html, "<tr class=""grd(?:Alt)?ItemStyle DocRow"">(.*?)</tr>", RegexOptions.Singleline)
            rows.Add(Regex.Matches(row.Groups(1).Value, "<td[^>]*>(.*?)</td>", RegexOptions.Singleline).Select(Function(c) c.Groups(1).Value.Trim()).ToArray())
        Next
        Return rows
    End Function

    <Fact>
    Public Sub ListsTheBookingsOfOneMachineInTheRange()
        ' Only the two December bookings fall in the requested range; 30/11 and 01/01 lie one day
        ' outside it, and T-OTHER's booking is in range but on another machine.
        PutBookings("T-LIST",
                    {"31/12/2026", "14:05", "14:35", "P1", "Mr.X", " Smith ", "N", "N"},
                    {"01/12/2026", "09:00", "09:30", "P2", "Mrs.", "Jones", "N", "N"},
                    {"30/11/2026", "09:00", "09:30", "P3", "Dr.", "Early", "N", "N"},
                    {"01/01/2027", "09:00", "09:30", "P4", "Dr.", "Late", "N", "N"})
        PutBookings("T-OTHER", {"04/12/2026", "10:00", "10:30", "P5", "Ms.", "Other", "N", "N"})

        Dim rows = GridRows(Page(NewClient(True), "Equipment=T-LIST&FromDate=01/12/2026&ToDate=31/12/2026&Type=TOT"))

        Assert.Equal(2, rows.Count)
        Assert.Equal({"1", "Mrs. Jones", "P2", "01/12/2026", "Ultrasound", "09:00 AM", "09:30 AM", "&nbsp;"}, rows(0))
        ' The expected cells pin the page's output: rows ordered by date and numbered from 1,
        ' 14:05 shown as 02:05 PM, an empty remark shown as &nbsp;, and prefix "Mr.X" with name "
        ' Smith " shown as "Mr. Smith".
        Assert.Equal({"2", "Mr. Smith", "P1", "31/12/2026", "Ultrasound", "02:05 PM", "02:35 PM", "&nbsp;"}, rows(1))
    End Sub

    <Fact>
    Public Sub SendsAVisitorWithoutSessionToTheErrorPage()
        Dim client = NewClient(False)

        Dim response = client.GetAsync("/Physiotherapy/AppointmentDetails.aspx?Equipment=T-LIST&FromDate=01/12/2026&ToDate=31/12/2026&Type=TOT").Result

        ' Without a signed-in session the page answers 302 Found instead of rendering the grid.
        Assert.Equal(HttpStatusCode.Found, response.StatusCode)
        Assert.StartsWith("/Physiotherapy/ErrorForm.aspx?Message=Session", response.Headers.Location.OriginalString)
        Assert.Equal("Session Expired.", client.GetStringAsync(response.Headers.Location).Result)
    End Sub

    <Fact>
    Public Sub ReportsBadDatesButNotEmptyRanges()
        Dim client = NewClient(True)

        ' A date in yyyy-MM-dd form is rejected, and a missing ToDate is reported as an invalid To
        ' Date.
        Assert.StartsWith("Invalid From Date.", Page(client, "Equipment=T-LIST&FromDate=2026-12-01&ToDate=31/12/2026&Type=TOT"))
        Assert.StartsWith("Invalid To Date.", Page(client, "Equipment=T-LIST&FromDate=01/12/2026&Type=TOT"))
        ' A valid range with no bookings must give an empty grid, not a retrieval failure.
        Assert.DoesNotContain("Failed to Retrieve Appointments.", Page(client, "Equipment=T-LIST&FromDate=01/12/2025&ToDate=31/12/2025&Type=TOT"))
    End Sub

    <Fact>
    Public Sub FiltersByType()
        PutBookings("T-TYPE",
                    {"01/12/2026", "09:00", "09:30", "P1", "Mr.", "Registered", "Y", "N"},
                    {"02/12/2026", "09:00", "09:30", Nothing, "Mr.", "Unregistered", "N", "N"},
                    {"03/12/2026", "09:00", "09:30", Nothing, "Mr.", "Cancelled", "Y", "Y"})
        Dim client = NewClient(True)
        ' Returns the name column of each grid row for the given Type.
        Dim names = Function(Type As String) GridRows(Page(client, "Equipment=T-TYPE&FromDate=01/12/2026&ToDate=31/12/2026&Type=" & Type)).Select(Function(r) r(1)).ToArray()

        ' From these three rows, APP keeps the uncancelled ones, NEW those without a patient
        ' number, CON the confirmed ones and CAN the cancelled one; an unknown type lists nothing.
        Assert.Equal({"Mr. Registered", "Mr. Unregistered"}, names("APP"))
        Assert.Equal({"Mr. Unregistered"}, names("NEW"))
        Assert.Equal({"Mr. Registered"}, names("CON"))
        Assert.Equal({"Mr. Cancelled"}, names("CAN"))
        Assert.Empty(names("XYZ"))
        ' CAN on 01/12 matches no booking, and that empty result must not count as a failure.
        Assert.DoesNotContain("Failed to Retrieve Appointments.", Page(client, "Equipment=T-TYPE&FromDate=01/12/2026&ToDate=01/12/2026&Type=CAN"))
    End Sub
End Class
