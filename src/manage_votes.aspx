<%@ Page Language="vb" AutoEventWireup="false" Inherits="manage_votes" %>
<%@ Register TagPrefix="uc" TagName="header_html" Src="header_html.ascx" %>
<%@ Register TagPrefix="uc" TagName="header" Src="header.ascx" %>
<%@ Register TagPrefix="uc" TagName="left_menu" Src="left_menu.ascx" %>
<html>
<uc:header_html id="Header_html1" runat="server" />
<body>
<uc:header id="Header1" runat="server" />
<uc:left_menu id="Left_menu1" runat="server" />
<table>
<tr><th>Id<th>Name<th>Party<th>Votes
<% For Each dr1 In dt_list.Rows %>
<tr><td><%= dr1("candidate_id") %><td><%= dr1("candidate_name") %><td><%= dr1("candidate_party") %><td><%= dr1("vote_count") %>
<% Next %>
</table>
</body>
</html>
