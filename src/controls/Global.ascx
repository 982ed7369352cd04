<%@ Control Language="vb" %>
<link rel="stylesheet" type="text/css" href="styles/calendar.css" />
