<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="detail.aspx.vb" Inherits="calendar.detail" %>
<%@ Register TagPrefix="uc" TagName="Global" Src="~/controls/Global.ascx" %>
<%@ Register TagPrefix="uc" TagName="MainNav" Src="~/controls/MainNav.ascx" %>
<%@ Register TagPrefix="uc" TagName="Footer" Src="~/controls/Footer.ascx" %>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head>
  <title>Events calendar</title>
  <uc:Global ID="Global1" runat="server" />
</head>
<body>
  <uc:MainNav ID="MainNav1" runat="server" />
  <form id="EventDetail" runat="server">
  <asp:LinkButton ID="lnkBackToCalendar" runat="server" />
  <asp:Repeater ID="rptrEventDetail" runat="server">
    <ItemTemplate>
      <div class="category"><%# Eval("category_text") %></div>
      <h1><%# Eval("event_title") %></h1>
      <p><%# Eval("short_description") %></p>
      <p><%# Eval("long_description") %></p>
    </ItemTemplate>
  </asp:Repeater>
  <asp:Repeater ID="rptrEventUrl" runat="server">
    <ItemTemplate><div><a href='<%# Eval("url_link") %>'><%# Eval("url_title") %></a></div></ItemTemplate>
  </asp:Repeater>
  <asp:Repeater ID="rptrEventDates" runat="server">
    <ItemTemplate><div class="event-dates"><%# Eval("Start_date") %> to <%# Eval("end_date") %></div></ItemTemplate>
  </asp:Repeater>
  <div><asp:Label ID="lblTime" runat="server" CssClass="heading" /> <asp:Label ID="lblTimeDate" runat="server" /></div>
  <asp:Repeater ID="rptrEventContacts" runat="server">
    <ItemTemplate><div class="contact"><%# Eval("contact_name") %> <%# Eval("contact_emailid") %> <%# Eval("contact_phoneno") %></div></ItemTemplate>
  </asp:Repeater>
  <asp:Label ID="lblSponsor" runat="server" CssClass="heading" Text="Sponsors" />
  <asp:DataList ID="dlSponsorLogo" runat="server" RepeatDirection="Horizontal">
    <ItemTemplate><img src='<%# Eval("logo_path") %>' alt="Sponsor logo" /></ItemTemplate>
  </asp:DataList>
  <asp:DataList ID="dlEventLogo" runat="server" RepeatDirection="Horizontal">
    <ItemTemplate><img src='<%# Eval("logo_path") %>' alt="Event logo" /></ItemTemplate>
  </asp:DataList>
  <h2 id="H2_1" runat="server">
    <asp:ImageButton ID="LeftArrow" runat="server" OnClick="LeftArrow_Click" ImageUrl="images/left.svg" AlternateText="Previous month" />
    <asp:Label ID="LblCurrMnth" runat="server" />
    <asp:ImageButton ID="RightArrow" runat="server" ImageUrl="images/right.svg" AlternateText="Next month" />
  </h2>
  <table id="calendarTable" runat="server" class="calendar">
    <tr><th>Sun</th><th>Mon</th><th>Tue</th><th>Wed</th><th>Thu</th><th>Fri</th><th>Sat</th></tr>
    <tr><td id="TD11" runat="server"><asp:LinkButton ID="s11" runat="server" /></td><td id="TD12" runat="server"><asp:LinkButton ID="m12" runat="server" /></td><td id="TD13" runat="server"><asp:LinkButton ID="t13" runat="server" /></td><td id="TD14" runat="server"><asp:LinkButton ID="w14" runat="server" /></td><td id="TD15" runat="server"><asp:LinkButton ID="th15" runat="server" /></td><td id="TD16" runat="server"><asp:LinkButton ID="f16" runat="server" /></td><td id="TD17" runat="server"><asp:LinkButton ID="sa17" runat="server" /></td></tr>
    <tr><td id="TD21" runat="server"><asp:LinkButton ID="s21" runat="server" /></td><td id="TD22" runat="server"><asp:LinkButton ID="m22" runat="server" /></td><td id="TD23" runat="server"><asp:LinkButton ID="t23" runat="server" /></td><td id="TD24" runat="server"><asp:LinkButton ID="w24" runat="server" /></td><td id="TD25" runat="server"><asp:LinkButton ID="th25" runat="server" /></td><td id="TD26" runat="server"><asp:LinkButton ID="f26" runat="server" /></td><td id="TD27" runat="server"><asp:LinkButton ID="sa27" runat="server" /></td></tr>
    <tr><td id="TD31" runat="server"><asp:LinkButton ID="s31" runat="server" /></td><td id="TD32" runat="server"><asp:LinkButton ID="m32" runat="server" /></td><td id="TD33" runat="server"><asp:LinkButton ID="t33" runat="server" /></td><td id="TD34" runat="server"><asp:LinkButton ID="w34" runat="server" /></td><td id="TD35" runat="server"><asp:LinkButton ID="th35" runat="server" /></td><td id="TD36" runat="server"><asp:LinkButton ID="f36" runat="server" /></td><td id="TD37" runat="server"><asp:LinkButton ID="sa37" runat="server" /></td></tr>
    <tr><td id="TD41" runat="server"><asp:LinkButton ID="s41" runat="server" /></td><td id="TD42" runat="server"><asp:LinkButton ID="m42" runat="server" /></td><td id="TD43" runat="server"><asp:LinkButton ID="t43" runat="server" /></td><td id="TD44" runat="server"><asp:LinkButton ID="w44" runat="server" /></td><td id="TD45" runat="server"><asp:LinkButton ID="th45" runat="server" /></td><td id="TD46" runat="server"><asp:LinkButton ID="f46" runat="server" /></td><td id="TD47" runat="server"><asp:LinkButton ID="sa47" runat="server" /></td></tr>
    <tr><td id="TD51" runat="server"><asp:LinkButton ID="s51" runat="server" /></td><td id="TD52" runat="server"><asp:LinkButton ID="m52" runat="server" /></td><td id="TD53" runat="server"><asp:LinkButton ID="t53" runat="server" /></td><td id="TD54" runat="server"><asp:LinkButton ID="w54" runat="server" /></td><td id="TD55" runat="server"><asp:LinkButton ID="th55" runat="server" /></td><td id="TD56" runat="server"><asp:LinkButton ID="f56" runat="server" /></td><td id="TD57" runat="server"><asp:LinkButton ID="sa57" runat="server" /></td></tr>
    <tr><td id="TD61" runat="server"><asp:LinkButton ID="s61" runat="server" /></td><td id="TD62" runat="server"><asp:LinkButton ID="m62" runat="server" /></td><td id="TD63" runat="server"><asp:LinkButton ID="t63" runat="server" /></td><td id="TD64" runat="server"><asp:LinkButton ID="w64" runat="server" /></td><td id="TD65" runat="server"><asp:LinkButton ID="th65" runat="server" /></td><td id="TD66" runat="server"><asp:LinkButton ID="f66" runat="server" /></td><td id="TD67" runat="server"><asp:LinkButton ID="sa67" runat="server" /></td></tr>
  </table>
  <asp:HiddenField ID="HiddenField1" runat="server" />
  <asp:DropDownList ID="DDMonth" runat="server">
    <asp:ListItem Value="1">January</asp:ListItem>
    <asp:ListItem Value="2">February</asp:ListItem>
    <asp:ListItem Value="3">March</asp:ListItem>
    <asp:ListItem Value="4">April</asp:ListItem>
    <asp:ListItem Value="5">May</asp:ListItem>
    <asp:ListItem Value="6">June</asp:ListItem>
    <asp:ListItem Value="7">July</asp:ListItem>
    <asp:ListItem Value="8">August</asp:ListItem>
    <asp:ListItem Value="9">September</asp:ListItem>
    <asp:ListItem Value="10">October</asp:ListItem>
    <asp:ListItem Value="11">November</asp:ListItem>
    <asp:ListItem Value="12">December</asp:ListItem>
  </asp:DropDownList>
  <asp:DropDownList ID="DDDay" runat="server"><asp:ListItem>1</asp:ListItem><asp:ListItem>2</asp:ListItem><asp:ListItem>3</asp:ListItem><asp:ListItem>4</asp:ListItem><asp:ListItem>5</asp:ListItem><asp:ListItem>6</asp:ListItem><asp:ListItem>7</asp:ListItem><asp:ListItem>8</asp:ListItem><asp:ListItem>9</asp:ListItem><asp:ListItem>10</asp:ListItem><asp:ListItem>11</asp:ListItem><asp:ListItem>12</asp:ListItem><asp:ListItem>13</asp:ListItem><asp:ListItem>14</asp:ListItem><asp:ListItem>15</asp:ListItem><asp:ListItem>16</asp:ListItem><asp:ListItem>17</asp:ListItem><asp:ListItem>18</asp:ListItem><asp:ListItem>19</asp:ListItem><asp:ListItem>20</asp:ListItem><asp:ListItem>21</asp:ListItem><asp:ListItem>22</asp:ListItem><asp:ListItem>23</asp:ListItem><asp:ListItem>24</asp:ListItem><asp:ListItem>25</asp:ListItem><asp:ListItem>26</asp:ListItem><asp:ListItem>27</asp:ListItem><asp:ListItem>28</asp:ListItem><asp:ListItem>29</asp:ListItem><asp:ListItem>30</asp:ListItem><asp:ListItem>31</asp:ListItem></asp:DropDownList>
  <asp:DropDownList ID="DDYear" runat="server"><asp:ListItem>2018</asp:ListItem><asp:ListItem>2019</asp:ListItem><asp:ListItem>2020</asp:ListItem><asp:ListItem>2021</asp:ListItem><asp:ListItem>2022</asp:ListItem><asp:ListItem>2023</asp:ListItem><asp:ListItem>2024</asp:ListItem><asp:ListItem>2025</asp:ListItem><asp:ListItem>2026</asp:ListItem><asp:ListItem>2027</asp:ListItem><asp:ListItem>2028</asp:ListItem><asp:ListItem>2029</asp:ListItem><asp:ListItem>2030</asp:ListItem></asp:DropDownList>
  <asp:ImageButton ID="DDButton" runat="server" ImageUrl="images/go.svg" AlternateText="Go to date" />
  <asp:Repeater ID="rptrDaily" runat="server">
    <HeaderTemplate><h2>Every day</h2></HeaderTemplate>
    <ItemTemplate>
      <div class="event"><a href='detail.aspx?EventId=<%# Eval("event_id") %>'><%# Eval("event_title") %></a>
        <p><%# Eval("short_description") %></p></div>
    </ItemTemplate>
  </asp:Repeater>
  </form>
  <uc:Footer ID="Footer" runat="server" />
</body>
</html>
