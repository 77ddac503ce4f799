<%-- Stand-in for the product's report viewer, which is not part of this code: it renders no report, but shows
     which report file and which parameters it was asked for, and the query that rides in a "method^query" value. --%>
<%@ Page Language="VB" %>
<!DOCTYPE html>
<html>
<head><title>Report viewer</title></head>
<body>
    <h3 id="report">Report: <%= Server.HtmlEncode(Request.QueryString("files")) %></h3>
    <dl id="parameters">
    <% For Each sKey As String In Request.QueryString.AllKeys
           Dim sValue As String = Request.QueryString(sKey)
           If sValue.Contains("^") Then sValue = sValue.Split("^"c)(0) & ": " & HttpUtility.UrlDecode(sValue.Substring(sValue.IndexOf("^"c) + 1)) %>
        <dt><%= Server.HtmlEncode(sKey) %></dt>
        <dd><%= Server.HtmlEncode(sValue) %></dd>
    <% Next %>
    </dl>
</body>
</html>
