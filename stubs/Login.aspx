<%@ Page Language="VB" %>
<%-- Stand-in for the hospital program's sign-in: puts ?HoCode= into the session. --%>
<script runat="server">
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        Session("HoCode") = Request("HoCode")
        Response.Redirect("PendingAssessment.aspx")
    End Sub
</script>
