<%@ Control Language="vb" Inherits="header" %>
<h1>Online voting administration</h1>
