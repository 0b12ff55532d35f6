<%@ Page Language="C#" AutoEventWireup="false" %>
<script runat="server">
// Test data: stands for the application's other pages, which fill the session. Values come
// URL-encoded once more, so that request validation lets markup through.
protected override void OnLoad(EventArgs e) { foreach (string key in Request.QueryString) Session[key] = HttpUtility.UrlDecode(Request.QueryString[key]); }
</script>
