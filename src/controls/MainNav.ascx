<%@ Control Language="vb" %>
<div class="nav"><a href="calendar.aspx">Events calendar</a></div>
