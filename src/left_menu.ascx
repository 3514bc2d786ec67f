<%@ Control Language="vb" Inherits="left_menu" %>
<a href="manage_votes.aspx">Manage votes</a>
