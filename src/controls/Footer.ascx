<%@ Control Language="vb" %>
<div class="footer">Events calendar</div>
