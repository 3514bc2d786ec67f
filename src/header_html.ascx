<%@ Control Language="vb" Inherits="header_html" %>
<head><title>Online voting: manage votes</title></head>
