<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="PendingAssessment.aspx.vb" Inherits="PAssessment_PendingAssessment" %>
<html>
<head><title>Pending Assessment</title><script src="/javascript/jquery/jquery.min.js"></script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <input type="hidden" id="hidHeight" runat="server" />
  <script>document.getElementById('hidHeight').value = Math.floor((window.innerHeight - 120) / 30);</script>
  <div id="infodiv" style="display:none">There is no pending assessment.</div>
  <asp:UpdateProgress ID="divLoadMessage" runat="server" AssociatedUpdatePanelID="updPanel1"><ProgressTemplate>Loading...</ProgressTemplate></asp:UpdateProgress>
  <asp:UpdatePanel ID="updPanel1" runat="server"><ContentTemplate>
    <asp:GridView ID="grdResults" runat="server" AllowPaging="true" AutoGenerateColumns="false"><Columns>
      <asp:BoundField DataField="PASS_NO" HeaderText="Assessment No" />
      <asp:BoundField DataField="PT_NO" HeaderText="Patient No" />
      <asp:BoundField DataField="IP_NO" HeaderText="IP No" />
      <asp:BoundField DataField="PAD_ADDDATE" HeaderText="Date Added" DataFormatString="{0:dd/MM/yyyy}" />
      <asp:BoundField DataField="PAD_STATUS" HeaderText="Status" />
      <asp:TemplateField><ItemTemplate>
        <asp:LinkButton ID="lnkOpen" runat="server" CommandName="LINK" Text="Open" />
        <asp:HiddenField ID="hidassesmentno" runat="server" Value='<%# Eval("PASS_NO") %>' />
        <asp:HiddenField ID="hidPendStatus" runat="server" Value='<%# Eval("PAD_STATUS") %>' />
        <asp:HiddenField ID="hidIPNO" runat="server" Value='<%# Eval("IP_NO") %>' />
      </ItemTemplate></asp:TemplateField>
    </Columns></asp:GridView>
  </ContentTemplate></asp:UpdatePanel>
</form>
</body>
</html>
