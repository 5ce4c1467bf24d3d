Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports Xunit

'-- drives the site that ./start serves, on the rows of data.sql
Public Class PageTests

    Private ReadOnly client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer, .AllowAutoRedirect = False}) With {.BaseAddress = New Uri("http://127.0.0.1:8080/")}

    Private Function SignIn(ByVal hoCode As String) As String
        client.GetAsync("Login.aspx?HoCode=" & hoCode).Result.Dispose()
        Return client.GetStringAsync("PendingAssessment.aspx").Result
    End Function

    Private Shared Function RowCount(ByVal html As String) As Integer
        Return Regex.Matches(html, "<td>A").Count
    End Function

    '-- posts the form back as the page's own __doPostBack does
    Private Function PostBack(ByVal html As String, ByVal target As String, ByVal argument As String) As HttpResponseMessage
        Dim fields As New Dictionary(Of String, String) From {{"__EVENTTARGET", target}, {"__EVENTARGUMENT", argument}, {"hidHeight", "3"}}
        For Each name In {"__VIEWSTATE", "__EVENTVALIDATION"}
            fields(name) = Regex.Match(html, "id=""" & name & """ value=""([^""]*)""").Groups(1).Value
        Next
        Return client.PostAsync("PendingAssessment.aspx", New FormUrlEncodedContent(fields)).Result
    End Function

    <Fact>
    Public Sub WithoutSessionSendsToSignIn()
        Dim response = client.GetAsync("PendingAssessment.aspx").Result
        Assert.Equal(HttpStatusCode.Found, response.StatusCode)
        Assert.EndsWith("/Login.aspx", response.Headers.Location.OriginalString)
    End Sub

    <Fact>
    Public Sub HospitalListShowsItsActiveAssessments()
        Dim html = SignIn("H1")
        Assert.Contains("<td>A00-OLDER</td>", html)
        Assert.DoesNotContain("A00-INACTIVE", html)
        Assert.DoesNotContain("A00-OTHERHOSP", html)
        Assert.Equal(10, RowCount(html))
    End Sub

    <Fact>
    Public Sub PatientListShowsOnlyItsAssessmentsOfToday()
        SignIn("H1")
        Dim html = client.GetStringAsync("PendingAssessment.aspx?Pt_No=P1").Result
        Assert.Contains("<td>A01</td>", html)
        Assert.Equal(1, RowCount(html))
        Assert.Equal(10, RowCount(client.GetStringAsync("PendingAssessment.aspx?Pt_No=").Result))
        Assert.Contains("$('#infodiv').show();", client.GetStringAsync("PendingAssessment.aspx?Pt_No=P'1").Result)
    End Sub

    <Fact>
    Public Sub EmptyListShowsInfoMessage()
        Dim html = SignIn("H9")
        Assert.Contains("$('#infodiv').show();", html)
        Assert.Equal(0, RowCount(html))
    End Sub

    <Fact>
    Public Sub PagingShowsNextPageInHidHeightRows()
        Dim html = PostBack(SignIn("H1"), "grdResults", "Page$2").Content.ReadAsStringAsync().Result
        Assert.Contains("<td>A03</td>", html)
        Assert.Equal(3, RowCount(html))
    End Sub

    <Fact>
    Public Sub OpeningAnAssessmentRedirectsByItsStatus()
        Dim html = SignIn("H1")
        Assert.EndsWith("Assessment.aspx?PAssNo=A01&Mode=E&IPNO=IP1", PostBack(html, "grdResults$ctl03$lnkOpen", "").Headers.Location.OriginalString)
        Assert.EndsWith("Assessment.aspx?PAssNo=A02&Mode=V&IPNO=IP2", PostBack(html, "grdResults$ctl04$lnkOpen", "").Headers.Location.OriginalString)
    End Sub

End Class
