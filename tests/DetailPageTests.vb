''' <summary>detail.aspx, jobs 6 to 9, with the host's clock on Tuesday 2018-03-06 and tests/data.sql.</summary>
Public Class DetailPageTests

    ''' <summary>A visitor who has opened the calendar, and so has a chosen date (today).</summary>
    Private Shared Function Visitor() As Browser
        ' Opening the calendar first gives the session a chosen date, which detail.aspx needs;
        ' without that visit it sends the visitor back to the calendar.
        Return New Browser().Open("calendar.aspx")
    End Function

    ''' <summary>
    ''' The visitor must land on calendar.aspx with lblCurrentDate showing the expected long date,
    ''' such as "Tuesday, March 6, 2018".
    ''' </summary>
    Private Shared Sub AssertOnCalendar(b As Browser, shown As String)
        Assert.Equal("/calendar.aspx", b.Url.AbsolutePath)
        Assert.Equal(shown, b.Text("lblCurrentDate"))
    End Sub

    <Fact>
    Public Sub EventDetailShowsTheEvent()
        Dim b = Visitor().Open("detail.aspx?EventId=1")
        Assert.Equal("/detail.aspx", b.Url.AbsolutePath)
        ' With (?s), .* also crosses line breaks, so the four texts need only appear in this order
        ' somewhere in the page.
        Assert.Matches("(?s)Exhibits.*Spring Exhibit.*Paintings of spring.*Forty paintings from the collection\.", b.Html)
        Assert.Contains("<a href='http://example.org/spring'>Exhibit page</a>", b.Html)
        Assert.DoesNotContain("example.org/empty", b.Html)
        ' Both date ranges are checked, each written with long weekday dates.
        Assert.Contains("Thursday, March 01, 2018 to Saturday, March 10, 2018", b.Html)
        Assert.Contains("Monday, March 05, 2018 to Tuesday, March 20, 2018", b.Html)
        Assert.Equal("Time", b.Text("lblTime"))
        Assert.Equal("10am - 5pm", b.Text("lblTimeDate"))
        Assert.Contains("Ann Lee ann@example.org 555-0100", b.Html)
        ' For event 1 the sponsor label only has to exist, while EventId=2 expects it to be
        ' absent.
        Assert.NotNull(b.Text("lblSponsor"))
        Assert.Contains("src='images/sponsor1.png'", b.Html)
        Assert.Contains("src='images/spring.png'", b.Html)
        Assert.Contains("Daily Film", b.Html)
        ' The back link names the chosen date, which is today here, not a date of the event.
        Assert.Contains(">< Back to Tuesday, March 6, 2018</a>", b.Html)
    End Sub

    <Fact>
    Public Sub EmptyTimingNoSponsorAndNoDatesAreLeftOut()
        ' Event 2: timing null, no sponsor logo, dt_range_status True. Event 3: timing ''.
        Dim b = Visitor().Open("detail.aspx?EventId=2")
        Assert.Contains("Garden Tour", b.Html)
        Assert.Equal("", b.Text("lblTime"))
        Assert.Equal("", b.Text("lblTimeDate"))
        Assert.Null(b.Text("lblSponsor"))
        ' With no dates to show, the whole event-dates block is left out, not shown empty.
        Assert.DoesNotContain("class=""event-dates""", b.Html)
        ' An empty timing string is handled like a null one.
        Assert.Equal("", b.Open("detail.aspx?EventId=3").Text("lblTime"))
    End Sub

    <Fact>
    Public Sub WithoutEventIdOrChosenDateGoesToCalendar()
        ' A new browser that never opened the calendar has no chosen date, so it is sent to the
        ' calendar.
        AssertOnCalendar(New Browser().Open("detail.aspx?EventId=1"), "Tuesday, March 6, 2018")
        AssertOnCalendar(Visitor().Open("detail.aspx"), "Tuesday, March 6, 2018")
    End Sub

    <Fact>
    Public Sub MonthGridReturnsToTheCalendar()
        ' Clicking w24 on the calendar changes the chosen date, and the back link follows that
        ' choice.
        Dim b = Visitor().Click("w24").Open("detail.aspx?EventId=1")
        Assert.Contains(">< Back to Wednesday, March 7, 2018</a>", b.Html)
        AssertOnCalendar(b.Click("f36"), "Friday, March 16, 2018")
        ' The right arrow moves the calendar to the first day of the next month.
        AssertOnCalendar(b.Open("detail.aspx?EventId=1").ClickImage("RightArrow"), "Sunday, April 1, 2018")
        ' From April back to March 1, which is before today: the calendar shows today.
        AssertOnCalendar(b.Open("detail.aspx?EventId=1").ClickImage("LeftArrow"), "Tuesday, March 6, 2018")
        AssertOnCalendar(b.Click("w24").Open("detail.aspx?EventId=1").Click("lnkBackToCalendar"), "Wednesday, March 7, 2018")
    End Sub

    <Fact>
    Public Sub GoToADateFromTheDetailPage()
        ' ChooseDate takes its arguments in the order month, day, year.
        Dim b = Visitor().Open("detail.aspx?EventId=1").ChooseDate(4, 15, 2018)
        AssertOnCalendar(b, "Sunday, April 15, 2018")
        ' April 31 does not exist: back on the calendar, the date is unchanged.
        AssertOnCalendar(b.Open("detail.aspx?EventId=1").ChooseDate(4, 31, 2018), "Sunday, April 15, 2018")
    End Sub
End Class
