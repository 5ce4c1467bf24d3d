Partial Class PAssessment_PendingAssessment
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Dim sClinicalUser As String = ""

    ''' <summary>
    ''' Every request first checks the session. The grid is filled only on the first load. Postbacks
    ''' rely on view state until paging reloads it.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim objgencls As New GenFunction
        objgencls.CheckSession()

        If Not IsPostBack Then
            Call LoadPendingAssessment()
        End If

    End Sub

    ''' <summary>
    ''' Builds a filter fragment and passes it with "Y" to GetPendingAssessment. The resulting table
    ''' is bound to grdResults, or, when it is empty, the info panel is shown on the client.
    ''' </summary>
    Private Sub LoadPendingAssessment()

        Dim ObjPAss As New Cylaza.Sysatro.CAS.Domain.PAssessmentBLL
        Dim dttab As New DataTable
        Dim ObjGen As New GenFunction

        '-- if Pt_No is passed via Query string, just retrive the pending assessment details
        '-- for the patient
        If Request("Pt_No") <> "" Then
            ' A patient number narrows the list to that patient, the session's HoCode and rows
            ' added today. Today's date is formatted dd/MM/yyyy with invariant culture so it
            ' always matches the to_date mask. Quotes in the number are doubled to keep the
            ' literal closed.
            dttab = ObjPAss.GetPendingAssessment("  PATIENTASSESSMENT.PT_NO ='" & Request("PT_NO").Trim.Replace("'", "''") & "' AND PATIENTASSESSMENT.mh_code='" & Session("HoCode").ToString().Trim() & "'  AND  Trim(PATIENTASSESSMENT.PAD_ADDDATE)=to_date('" & Today.ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "','dd/MM/yyyy')  ", "Y")
        Else
            ' Without a patient number, every pending assessment for the session's HoCode is
            ' listed, with no date limit.
            dttab = ObjPAss.GetPendingAssessment(" PATIENTASSESSMENT.mh_code='" & Session("HoCode").ToString().Trim() & "'", "Y")
        End If

        If dttab.Rows.Count() > 0 Then
            ' Val gives 0 for empty or non-numeric text, so the grid's default page size stays
            ' unless hidHeight holds more than 1; for example, "12" gives 12 rows per page.
            If Val(hidHeight.Value) > 1 Then
                grdResults.PageSize = Val(hidHeight.Value)
            End If
            grdResults.DataSource = dttab
            grdResults.DataBind()
        Else
            ' With no rows, the grid stays unbound and #infodiv is revealed by script.
            Call ObjGen.RunScript(Me, "$('#infodiv').show();", True)
        End If

    End Sub

    Protected Sub grdResults_PageIndexChanging(sender As Object, e As System.Web.UI.WebControls.GridViewPageEventArgs) Handles grdResults.PageIndexChanging
        ' The new index must be set before reloading, because the table is fetched again rather
        ' than kept between requests.
        grdResults.PageIndex = e.NewPageIndex
        Call LoadPendingAssessment()
    End Sub

    Protected Sub grdResults_RowCommand(sender As Object, e As System.Web.UI.WebControls.GridViewCommandEventArgs) Handles grdResults.RowCommand
        If e.CommandName = "LINK" Then
            Dim link As System.Web.UI.Control = CType(e.CommandSource, System.Web.UI.Control)
            ' The command control sits inside a container within the cell, so the row is its
            ' parent's NamingContainer.
            Dim gvr As System.Web.UI.WebControls.GridViewRow = CType(link.Parent.NamingContainer, System.Web.UI.WebControls.GridViewRow)

            Dim hidAssesmentNo As System.Web.UI.WebControls.HiddenField = CType(grdResults.Rows(gvr.RowIndex).FindControl("hidassesmentno"), System.Web.UI.WebControls.HiddenField)
            Dim hidPendStatus As System.Web.UI.WebControls.HiddenField = CType(grdResults.Rows(gvr.RowIndex).FindControl("hidPendStatus"), System.Web.UI.WebControls.HiddenField)
            Dim hidIPno As System.Web.UI.WebControls.HiddenField = CType(grdResults.Rows(gvr.RowIndex).FindControl("hidIPNO"), System.Web.UI.WebControls.HiddenField)
            Dim PassNo As String = hidAssesmentNo.Value
            Dim ipno As String = hidIPno.Value
            Dim Mode As String = ""

            ' Pending opens the assessment for editing (E) and Completed opens it for viewing (V).
            ' Any other status sends an empty Mode.
            If hidPendStatus.Value = "Pending" Then
                Mode = "E"
            ElseIf hidPendStatus.Value = "Completed" Then
                Mode = "V"
            End If

            ' Redirect with only a URL ends the current response, so nothing after it runs.
            Response.Redirect("Assessment.aspx?PAssNo=" & PassNo & "&Mode=" & Mode & "&IPNO=" & ipno)

        End If

    End Sub

    Private Sub RunScript(ByVal Script As String, Optional ByVal addScriptTag As Boolean = False)
        If addScriptTag Then
            ' The flag only wraps the script in a jQuery document-ready handler. The script tags
            ' come from the final True passed to RegisterClientScriptBlock.
            Script = "$(document).ready(function() {   " & Script & "});"
        End If

        ' The key joins the current second with a random number, so blocks registered within the
        ' same second still get different keys.
        ScriptManager.RegisterClientScriptBlock(Me, Me.GetType(), DateTime.Now.ToString("yyyyMMddHHmmss") & Rnd(1500), Script, True)
    End Sub

End Class
