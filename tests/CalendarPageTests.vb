Imports System.Text.RegularExpressions

''' <summary>calendar.aspx, jobs 1 to 6, with the host's clock on Tuesday 2018-03-06 and tests/data.sql.</summary>
Public Class CalendarPageTests

    ''' <summary>
    ''' Grid cell ids give the week row and then the weekday column, with Sunday as column 1. March
    ''' 1, 2018 is a Thursday in row 1, so Tuesday the 6th, which is today, is TD23.
    ''' </summary>
    <Fact>
    Public Sub DayViewOpensOnToday()
        Dim b = New Browser().Open("")
        Assert.Equal("Tuesday, March 6, 2018", b.Text("lblCurrentDate"))
        Assert.Equal("March 6, 2018", b.Text("lblToday"))
        Assert.Equal(" March 2018 ", b.Text("LblCurrMnth"))
        Assert.Equal("3/6/2018", b.SelectedDate)
        Assert.Equal("day-on", b.CellClass("TD23"))
        ' Categories in Display_order; of an event's ranges, the one ending last.
        Assert.Matches("(?s)Exhibits.*Spring Exhibit\s*</a>\s*<span[^>]*>Monday, March 5 , 2018 - Tuesday, March 20, 2018</span>.*Tours.*Garden Tour", b.Html)
        Assert.DoesNotContain("Old Show", b.Html)
        Assert.Matches("(?s)Every day.*Daily Film.*The museum film", b.Html)
        Assert.Matches("(?s)March, 2018.*Harbor Walk.*March 20, 2018.*April, 2018.*Easter Fair.*April 1 , 2018", b.Html)
        ' Harbor Walk's later range starts with Easter Fair's first; only its earliest is listed.
        Assert.Equal(1, Regex.Matches(b.Html, "Harbor Walk").Count)
    End Sub

    ''' <summary>
    ''' Link ids put a weekday prefix before the same row and column digits. th15 is March 1 and m22
    ''' is March 5, both before today. After RightArrow, s21 is Sunday April 8, in a month that has
    ''' no past days.
    ''' </summary>
    <Fact>
    Public Sub PastDaysOfTheCurrentMonthAreDisabled()
        Dim b = New Browser().Open("calendar.aspx")
        Assert.False(b.Enabled("th15"))
        Assert.False(b.Enabled("m22"))
        Assert.True(b.Enabled("t23"))
        Assert.True(b.ClickImage("RightArrow").Enabled("s21"))
    End Sub

    <Fact>
    Public Sub ClosingsShadeTheirDays()
        Dim b = New Browser().Open("calendar.aspx")
        ' TD22, TD32 and TD25 are Monday the 5th, Monday the 12th and Thursday the 8th. Wednesday
        ' the 7th (TD24) is open, and an open cell gives an empty string rather than Nothing.
        Assert.Equal("day-off", b.CellClass("TD22"))
        Assert.Equal("day-off", b.CellClass("TD32"))
        Assert.Equal("day-off", b.CellClass("TD25"))
        Assert.Equal("", b.CellClass("TD24"))
        ' May 2018: Mondays are open from the 1st to the 15th (the 7th and 14th), closed after.
        b.ChooseDate(5, 2, 2018)
        Assert.Equal("", b.CellClass("TD22"))
        Assert.Equal("", b.CellClass("TD32"))
        ' May 2018 starts on a Tuesday, so TD42 and TD52 are Monday the 21st and Monday the 28th.
        Assert.Equal("day-off", b.CellClass("TD42"))
        Assert.Equal("day-off", b.CellClass("TD52"))
    End Sub

    <Fact>
    Public Sub ClosedDayShowsItsMessageInsteadOfEvents()
        ' Each new Browser means a new session whose date starts unset. th25 is Thursday March 8,
        ' and as the chosen closed day it gets currentday-off instead of day-off.
        Dim b = New Browser().Open("calendar.aspx").Click("th25")
        Assert.Equal("currentday-off", b.CellClass("TD25"))
        Assert.Equal("Closed for maintenance", b.Text("lblHolidayMsg"))
        Assert.DoesNotContain("Spring Exhibit", b.Html)
        b.ClickImage("btnNextDay")
        Assert.Equal("Friday, March 9, 2018", b.Text("lblCurrentDate"))
        Assert.DoesNotContain("Closed for maintenance", b.Html)
        Assert.Contains("Spring Exhibit", b.Html)
        b.ClickImage("btnPrevDay")
        Assert.Equal("Closed for maintenance", b.Text("lblHolidayMsg"))
        Assert.DoesNotContain("Spring Exhibit", b.Html)
        b.Click("m32")
        Assert.Equal("Closed on Mondays", b.Text("lblHolidayMsg"))
    End Sub

    <Fact>
    Public Sub PickADayInTheGrid()
        Dim b = New Browser().Open("calendar.aspx").Click("w24")
        Assert.Equal("Wednesday, March 7, 2018", b.Text("lblCurrentDate"))
        Assert.Equal("day-on", b.CellClass("TD24"))
        Assert.Equal("3/7/2018", b.SelectedDate)
        Assert.Contains("Spring Exhibit", b.Html)
        Assert.DoesNotContain("Garden Tour", b.Html)
    End Sub

    <Fact>
    Public Sub PreviousAndNextDay()
        Dim b = New Browser().Open("calendar.aspx")
        ' Today is the earliest day that can be shown, so the previous-day button starts out
        ' disabled. Two steps forward reach Thursday the 8th.
        Assert.False(b.Enabled("btnPrevDay"))
        b.ClickImage("btnNextDay").ClickImage("btnNextDay")
        Assert.Equal("Thursday, March 8, 2018", b.Text("lblCurrentDate"))
        Assert.True(b.Enabled("btnPrevDay"))
        b.ClickImage("btnPrevDay")
        Assert.Equal("Wednesday, March 7, 2018", b.Text("lblCurrentDate"))
    End Sub

    <Fact>
    Public Sub EndsOfTheRangeDisableTheirButtons()
        Dim b = New Browser().Open("calendar.aspx")
        Assert.False(b.Enabled("LeftArrow"))
        b.ChooseDate(12, 31, 2018)
        ' December 31, 2018 is the last day offered, so both forward buttons are disabled there,
        ' while LeftArrow is enabled again.
        Assert.Equal("Monday, December 31, 2018", b.Text("lblCurrentDate"))
        Assert.False(b.Enabled("btnNextDay"))
        Assert.False(b.Enabled("RightArrow"))
        Assert.True(b.Enabled("LeftArrow"))
        ' A day before today shows today, with the error label.
        b.ChooseDate(3, 2, 2018)
        Assert.Equal("Tuesday, March 6, 2018", b.Text("lblCurrentDate"))
        Assert.NotNull(b.Text("lblChooseDtError"))
        ' The error label disappears on the next postback that lands on a valid day.
        Assert.Null(b.ClickImage("btnNextDay").Text("lblChooseDtError"))
    End Sub

    <Fact>
    Public Sub MonthArrowsLandOnTheFirst()
        ' th35 is Thursday March 15. RightArrow goes to the first of the next month whatever day
        ' was shown, and LeftArrow from May lands on April 1.
        Dim b = New Browser().Open("calendar.aspx").Click("th35").ClickImage("RightArrow")
        Assert.Equal("Sunday, April 1, 2018", b.Text("lblCurrentDate"))
        Assert.Equal(" April 2018 ", b.Text("LblCurrMnth"))
        b.ClickImage("RightArrow").ClickImage("LeftArrow")
        Assert.Equal("Sunday, April 1, 2018", b.Text("lblCurrentDate"))
        ' March 1 is before today: today is shown.
        b.ClickImage("LeftArrow")
        Assert.Equal("Tuesday, March 6, 2018", b.Text("lblCurrentDate"))
        Assert.NotNull(b.Text("lblChooseDtError"))
    End Sub

    <Fact>
    Public Sub GoToADateWithTheDropdowns()
        Dim b = New Browser().Open("calendar.aspx").ChooseDate(4, 15, 2018)
        Assert.Equal("Sunday, April 15, 2018", b.Text("lblCurrentDate"))
        Assert.Equal("4/15/2018", b.SelectedDate)
        ' February 31 does not exist: nothing changes.
        b.ChooseDate(2, 31, 2018)
        Assert.Equal("Sunday, April 15, 2018", b.Text("lblCurrentDate"))
        ' The month label stays on April, so an impossible date leaves both the shown day and the
        ' grid as they were.
        Assert.Equal(" April 2018 ", b.Text("LblCurrMnth"))
    End Sub

    <Fact>
    Public Sub RowsFiveAndSixShowOnlyWhenTheMonthNeedsThem()
        Dim b = New Browser().Open("calendar.aspx")
        ' March 2018 fits in five rows, ending with Saturday the 31st in TD57, so the sixth row is
        ' not rendered and CellClass gives Nothing.
        Assert.NotNull(b.CellClass("TD57"))
        Assert.Null(b.CellClass("TD61"))
        ' September 2018 starts on a Saturday and ends in the sixth row.
        b.ChooseDate(9, 1, 2018)
        Assert.NotNull(b.CellClass("TD61"))
        Assert.Contains(">30</a>", b.Html)
        ' Returning to March checks that the sixth row is hidden again after a month that needed
        ' it.
        b.ChooseDate(3, 10, 2018)
        Assert.Null(b.CellClass("TD61"))
    End Sub
End Class
