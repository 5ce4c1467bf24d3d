Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports Xunit

Public Class PageTests

    ''' <summary>
    ''' Cookies are kept so the session from SignIn carries into later requests, and redirects are
    ''' not followed so tests can read the Location header; the site must be serving at this local
    ''' address.
    ''' </summary>
    Private ReadOnly client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer, .AllowAutoRedirect = False}) With {.BaseAddress = New Uri("http://127.0.0.1:8080/")}

    Private Function Html(url As String) As String
        Return client.GetStringAsync(url).Result
    End Function

    ''' <summary>
    ''' Requests the login page with the code, then returns the list page fetched under the
    ''' resulting session.
    ''' </summary>
    Private Function SignIn(hoCode As String) As String
        client.GetAsync("Login.aspx?HoCode=" & hoCode).Wait()
        Return Html("PendingAssessment.aspx")
    End Function

    ''' <summary>
    ''' Counts cells whose text starts with A, which is how assessment numbers such as A01 appear.
    ''' </summary>
    Private Shared Function Rows(html As String) As Integer
        Return Regex.Matches(html, "<td>A").Count
    End Function

    ''' <summary>
    ''' Replays a WebForms postback by copying the view state and event validation fields out of an
    ''' earlier page; hidHeight is posted as 3, which the paging test expects as its page size.
    ''' </summary>
    Private Function PostBack(html As String, target As String, argument As String) As HttpResponseMessage
        Dim fields As New Dictionary(Of String, String) From {{"__EVENTTARGET", target}, {"__EVENTARGUMENT", argument}, {"hidHeight", "3"}}
        For Each name In {"__VIEWSTATE", "__EVENTVALIDATION"}
            fields(name) = Regex.Match(html, "id=""" & name & """ value=""([^""]*)""").Groups(1).Value
        Next
        Return client.PostAsync("PendingAssessment.aspx", New FormUrlEncodedContent(fields)).Result
    End Function

    <Fact>
    Public Sub WithoutSessionSendsToSignIn()
        Assert.EndsWith("/Login.aspx", client.GetAsync("PendingAssessment.aspx").Result.Headers.Location.OriginalString)
    End Sub

    <Fact>
    Public Sub HospitalListShowsItsActiveAssessments()
        Dim page = SignIn("H1")
        Assert.Contains("<td>A00-OLDER</td>", page)
        Assert.DoesNotContain("A00-INACTIVE", page)
        Assert.DoesNotContain("A00-OTHERHOSP", page)
    End Sub

    <Fact>
    Public Sub PatientListShowsItsAssessmentsOfToday()
        SignIn("H1")
        Dim page = Html("PendingAssessment.aspx?Pt_No=P1")
        Assert.Contains("<td>A01</td>", page)
        Assert.Equal(1, Rows(page))
        ' An empty Pt_No is expected to give ten rows, and a quote in it the empty-list message
        ' instead of an error.
        Assert.Equal(10, Rows(Html("PendingAssessment.aspx?Pt_No=")))
        Assert.Contains("$('#infodiv').show();", Html("PendingAssessment.aspx?Pt_No=P'1"))
    End Sub

    <Fact>
    Public Sub EmptyListShowsInfoMessage()
        Assert.Contains("$('#infodiv').show();", SignIn("H9"))
    End Sub

    <Fact>
    Public Sub PagingShowsNextPageInHidHeightRows()
        Dim list = SignIn("H1")
        Dim page = PostBack(list, "grdResults", "Page$2").Content.ReadAsStringAsync().Result
        Assert.Contains("<td>A03</td>", page)
        Assert.Equal(3, Rows(page))
        ' Visiting Login.aspx without a code is expected to end the session, so replaying the old
        ' postback must redirect to sign-in.
        client.GetAsync("Login.aspx").Wait()
        Assert.EndsWith("/Login.aspx", PostBack(list, "grdResults", "Page$2").Headers.Location.OriginalString)
    End Sub

    <Fact>
    Public Sub OpeningAnAssessmentRedirectsByItsStatus()
        Dim page = SignIn("H1")
        Assert.EndsWith("Assessment.aspx?PAssNo=A01&Mode=E&IPNO=IP1", PostBack(page, "grdResults$ctl03$lnkOpen", "").Headers.Location.OriginalString)
        Assert.EndsWith("Assessment.aspx?PAssNo=A02&Mode=V&IPNO=IP2", PostBack(page, "grdResults$ctl04$lnkOpen", "").Headers.Location.OriginalString)
    End Sub

End Class
