' Renders an event detail page. It reads the event id from the query string and the month being
' viewed from session. It then fills repeaters and lists with the event's description, dates,
' links, contacts and logos, plus the every-day events, and draws a six-row mini calendar for that
' month. For the calendar, GetHolidaysFromDB and GetSingleDayClosingForThisMonth load closure
' data, then SetDatesForMonthYear clears the grid, places each day with GetWeekandDayFromDate and
' marks closed cells. Every query shares one SqlConnection field. The navigation handlers store a
' new ActiveDt in session and redirect to calendar.aspx instead of redrawing here.
Imports System.Web.UI.WebControls
Imports System.Data
Imports System.Web.UI
Imports System.Data.SqlClient
Imports System.Configuration
Imports System.Data.Common

Partial Class detail
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Shared by every query method. Methods that call Open must Close before the next one opens
    ''' it, because opening an already open SqlConnection throws.
    ''' </summary>
    Private Conn As New SqlConnection
    Private dt As DateTime
    ''' <summary>
    ''' Every single-day closing row. SetDatesForMonthYear filters them to the shown month.
    ''' </summary>
    Private dsSingleDayHolidays As DataSet
    ''' <summary>
    ''' One row per weekday holiday and exception pair from the left join, so a weekday with no
    ''' exception has null startdate and enddate.
    ''' </summary>
    Private dsWeekDayHolidays As DataSet
    ''' <summary>
    ''' The month the mini calendar shows, taken from session. Only its year and month matter to the
    ''' grid.
    ''' </summary>
    Private ActiveDt As DateTime
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Conn.ConnectionString() = ConfigurationManager.ConnectionStrings("CalendarConnStr").ConnectionString()
        ' The page needs both an event id and a month from session. Otherwise the visitor goes
        ' back to the calendar page.
        If Request.QueryString("EventId") <> Nothing And Session("ActiveDt").ToString <> "" Then

            ActiveDt = Session("ActiveDt")
            ' Both holiday datasets must be loaded before SetDatesForMonthYear runs, because its
            ' cell loop reads them.
            GetHolidaysFromDB()
            GetSingleDayClosingForThisMonth()
            SetDatesForMonthYear()

            lnkBackToCalendar.Text = "< Back to " + FormatDateTime(ActiveDt, DateFormat.LongDate)

            ' The query string value is converted implicitly to Integer, so a non-numeric EventId
            ' raises an exception here.
            Dim EventID As Integer = Request.QueryString("EventId")
            Bind_Events_Detail_View(EventID)
            Bind_Event_Url(EventID)
            Bind_Events_Detail_Dates(EventID)
            Bind_Events_Detail_Contacts(EventID)
            Bind_For_DisplaySponsorLogo(EventID)
            Bind_For_DisplayEventsLogo(EventID)
            Bind_Daily()
        Else
            Response.Redirect("calendar.aspx")
        End If
    End Sub
    ''' <summary>
    ''' Joins the event to its category and binds the result. It also shows the Time caption only
    ''' when the first row has a non-null, non-empty timing.
    ''' </summary>
    Protected Sub Bind_Events_Detail_View(ByVal EventID As Integer)
        Conn.Open()
        Dim dsEvents As New DataSet
        Dim dpEvent_Title As SqlDataAdapter
        Dim sbstr As String = "Select c.category_text,e.event_title,e.short_description,e.long_description,e.timing " &
                              "From event_master e,event_category c " &
                              "Where(e.event_category = c.category_id And e.event_id = " & EventID & ")"
        dpEvent_Title = New SqlDataAdapter(sbstr, Conn)
        dpEvent_Title.Fill(dsEvents)
        If dsEvents.Tables(0).Rows.Count > 0 Then
            rptrEventDetail.DataSource = dsEvents
            rptrEventDetail.DataBind()
            ' OrElse stops the string comparison from running on a DBNull value.
            If IsDBNull(dsEvents.Tables(0).Rows(0).Item("timing")) OrElse dsEvents.Tables(0).Rows(0).Item("timing") = "" Then
                lblTime.Text = ""
                lblTimeDate.Text = ""
            Else
                lblTime.Text = "Time"
                lblTimeDate.Text = dsEvents.Tables(0).Rows(0).Item("timing")
            End If
        End If
        Conn.Close()
    End Sub
    ''' <summary>
    ''' Builds display strings in SQL. DATENAME gives the weekday and full month name, and
    ''' RIGHT(..., 9) of CONVERT style 107 keeps the " dd, yyyy" tail, giving something like
    ''' "Monday, March dd, yyyy". Only events whose dt_range_status is 'False' return rows.
    ''' </summary>
    Protected Sub Bind_Events_Detail_Dates(ByVal EventID As Integer)
        Conn.Open()
        Dim dsEvents As New DataSet
        Dim dpEvent_Title As SqlDataAdapter
        Dim sbstr As String = "Select DATENAME(weekday, d.start_date)+', '+DATENAME( MM, d.start_date) + " &
                              "RIGHT(CONVERT(VARCHAR(12), d.start_date, 107), 9) AS Start_date, DATENAME(weekday, d.end_date)+', '+DATENAME( MM, d.end_date) + " &
                              "RIGHT(CONVERT(VARCHAR(12), d.end_date, 107), 9) AS end_date " &
                              "From event_daterange d,event_master e Where e.event_id=d.event_id and e.dt_range_status='False' and d.event_id= " & EventID & ""
        dpEvent_Title = New SqlDataAdapter(sbstr, Conn)
        dpEvent_Title.Fill(dsEvents)
        ' With no rows the repeater is left unbound and renders nothing.
        If dsEvents.Tables(0).Rows.Count > 0 Then
            rptrEventDates.DataSource = dsEvents
            rptrEventDates.DataBind()
        End If
        Conn.Close()
    End Sub
    Protected Sub Bind_Events_Detail_Contacts(ByVal EventID As Integer)
        Conn.Open()
        Dim dsEvents As New DataSet
        Dim dpEvent_Title As SqlDataAdapter
        Dim sbstr As String = "Select contact_name,contact_emailid,contact_phoneno " &
                              "From event_contacts  Where event_id= " & EventID & ""
        dpEvent_Title = New SqlDataAdapter(sbstr, Conn)
        dpEvent_Title.Fill(dsEvents)
        If dsEvents.Tables(0).Rows.Count > 0 Then
            rptrEventContacts.DataSource = dsEvents
            rptrEventContacts.DataBind()
        End If
        Conn.Close()
    End Sub
    ''' <summary>
    ''' Shows the sponsor caption only when at least one logo row exists.
    ''' </summary>
    Protected Sub Bind_For_DisplaySponsorLogo(ByVal EventID As Integer)
        Dim sbstr As String = "SELECT * FROM event_sponsors_logo WHERE event_id=" & EventID & ""
        ' Conn is not opened here. SqlDataAdapter.Fill opens a closed connection itself and closes
        ' it again afterwards.
        Dim dpSponsorLogo As New SqlDataAdapter(sbstr, Conn)
        Dim dt1 As New DataTable
        dpSponsorLogo.Fill(dt1)
        If dt1.Rows.Count > 0 Then
            dlSponsorLogo.DataSource = dt1
            dlSponsorLogo.DataBind()
            lblSponsor.Visible = True
        Else
            lblSponsor.Visible = False
        End If
    End Sub
    Protected Sub Bind_For_DisplayEventsLogo(ByVal EventID As Integer)
        Dim sbstr As String = "SELECT * FROM event_logo WHERE event_id=" & EventID & ""
        Dim dpEventsLogo As New SqlDataAdapter(sbstr, Conn)
        Dim dt1 As New DataTable
        dpEventsLogo.Fill(dt1)
        ' Binds even when the table is empty, unlike the other lists.
        dlEventLogo.DataSource = dt1
        dlEventLogo.DataBind()
    End Sub
    ''' <summary>
    ''' Lists every active, non-deleted every-day event. It does not depend on the event id.
    ''' </summary>
    Protected Sub Bind_Daily()
        Conn.Open()
        Dim dsEvents As New DataSet
        Dim dpEvent_Title As SqlDataAdapter
        Dim sbstr As String = "Select e.event_id,e.event_title,e.short_description " &
                              "From event_master e WHERE e.status='True' and e.del_status='True' and is_everyday='True' "
        dpEvent_Title = New SqlDataAdapter(sbstr, Conn)
        dpEvent_Title.Fill(dsEvents)
        If dsEvents.Tables(0).Rows.Count > 0 Then
            rptrDaily.DataSource = dsEvents
            rptrDaily.DataBind()
        End If
        Conn.Close()
    End Sub
    Protected Sub Bind_Event_Url(ByVal EventID As Integer)
        Conn.Open()
        Dim dsEvents As New DataSet
        Dim dpEvent_Title As SqlDataAdapter
        ' Rows with an empty title or link are excluded, so the repeater never renders a blank
        ' link.
        Dim sbstr As String = "Select url_title,url_link " &
                              "From event_urls  Where event_id= " & EventID & "" &
                              " and url_title<>'' and url_link<>''"
        dpEvent_Title = New SqlDataAdapter(sbstr, Conn)
        dpEvent_Title.Fill(dsEvents)
        If dsEvents.Tables(0).Rows.Count > 0 Then
            rptrEventUrl.DataSource = dsEvents
            rptrEventUrl.DataBind()
        End If
        Conn.Close()
    End Sub
    ''' <summary>
    ''' Redraws the mini calendar for ActiveDt. It fills 6x7 LinkButtons with day numbers and adds
    ''' the "day-off" class to weekday holidays (unless an exception range covers them), single-day
    ''' closings and padding cells outside the month. In the current month it also disables past
    ''' days.
    ''' </summary>
    Private Sub SetDatesForMonthYear()
        ' For a DateTime, Nothing is the default MinValue, so an unset month falls back to today.
        If ActiveDt = Nothing Then
            ActiveDt = Now().Date
        End If
        ' Clearing must come first, because the loop below only adds attributes and text and never
        ' removes stale ones from the previous month.
        RepaintCalendar()
        LimitYears()

        Dim YEAR As Integer = ActiveDt.Year
        Dim MONTH As Integer = ActiveDt.Month
        Dim FirstDay As DateTime
        Dim FirstDayOfCalendar As Integer
        Dim LastDay As DateTime
        Dim LastDayOfCalendar As Integer


        FirstDay = New DateTime(YEAR, MONTH, 1)
        ' Finds the month's last day without a days-in-month table. For example, the 1st of a
        ' 28-day February plus 30 days lands on the 3rd of March, and subtracting 3 days gives the
        ' 28th. In a 31-day month, the 1st plus 30 days stays in the month and is itself the last
        ' day.
        Dim TMP As DateTime = DateAdd(DateInterval.Day, 30, FirstDay)
        If TMP.Month <> FirstDay.Month Then
            LastDay = DateAdd(DateInterval.Day, -TMP.Day, TMP)
        Else
            LastDay = TMP
        End If
        Dim CurrentDate As Integer = 1

        '-------determine which rows to show and hide --------------------'
        Dim arr() As Integer
        ' arr holds the grid row and column of the last day. It decides how many rows to show: 6
        ' shows rows five and six, 5 hides row six, and 4 (a 28-day month starting on Sunday)
        ' hides both.
        arr = GetWeekandDayFromDate(LastDay)
        Select Case arr(0)
            Case 6
                ShowInvisibleRows(6)
            Case 5
                HideEmptyRows(6)
                ShowInvisibleRows(5)
            Case 4
                HideEmptyRows(5)
        End Select

        Dim arrFD() As Integer
        arrFD = GetWeekandDayFromDate(FirstDay)
        ' DayOfWeek is 0 for Sunday, so the 1st goes in row one at column DayOfWeek + 1.
        ' FirstDayOfCalendar records that column for the numbering loop below.
        Select Case FirstDay.DayOfWeek
            Case 0
                s11.Text = 1
                FirstDayOfCalendar = 1
            Case 1
                m12.Text = 1
                FirstDayOfCalendar = 2
            Case 2
                t13.Text = 1
                FirstDayOfCalendar = 3
            Case 3
                w14.Text = 1
                FirstDayOfCalendar = 4
            Case 4
                th15.Text = 1
                FirstDayOfCalendar = 5
            Case 5
                f16.Text = 1
                FirstDayOfCalendar = 6
            Case 6
                sa17.Text = 1
                FirstDayOfCalendar = 7
        End Select

        ' Grid rows run 1 to 6 and columns 1 to 7 with Sunday as 1. Row index 0 of calendarTable
        ' is never touched, and cell index is J - 1.
        For I As Integer = 1 To 6
            For J As Integer = 1 To 7
                ' Set per cell. Once an exception range has cleared this cell, later rows for the
                ' same weekday cannot mark it "day-off" again.
                Dim blnHoliday As Boolean = False
                For Each ctrl As Control In calendarTable.Rows(I).Cells(J - 1).Controls

                    For Each dr As DataRow In dsWeekDayHolidays.Tables(0).Rows
                        ' Holiday_Day_No uses the same numbering as the columns, with Sunday as 1.
                        If dr("Holiday_Day_No") = J Then
                            Dim arrException As DateTime()
                            ' Gets the part of this exception that falls in the shown month, or
                            ' Nothing if none does. With Nothing, the cell is marked as a regular
                            ' weekday holiday.
                            arrException = Me.HolidayExceptionsThisMonth(LastDay, dr)
                            If Not arrException Is Nothing Then
                                Dim arrFirst() As Integer
                                Dim arrLast() As Integer
                                arrFirst = GetWeekandDayFromDate(arrException(0))
                                arrLast = GetWeekandDayFromDate(arrException(1))
                                ' Clearing also removes a "day-off" class added by an earlier row
                                ' for the same weekday.
                                Dim ClearIt As Boolean = Me.ClearHoliday(I, J, arrFirst, arrLast)
                                If ClearIt Then
                                    calendarTable.Rows(I).Cells(J - 1).Attributes.Clear()
                                    blnHoliday = True
                                Else
                                    If blnHoliday = False Then
                                        calendarTable.Rows(I).Cells(J - 1).Attributes.Add("class", "day-off")
                                    End If
                                End If
                            Else
                                If blnHoliday = False Then
                                    calendarTable.Rows(I).Cells(J - 1).Attributes.Add("class", "day-off")
                                End If
                            End If

                        End If

                    Next

                    'add holidays which are one day closing
                    ' sorted from before closing day, closing day and after closing day
                    ' and select the cells and apply the class day-off and insert the message
                    'in the cells
                    For Each drr As DataRow In dsSingleDayHolidays.Tables(0).Rows
                        If IsDBNull(drr("ClosedDate")) = False Then
                            ' Skips closings outside the shown month, so their row and column are
                            ' never mapped onto this grid.
                            If drr("ClosedDate") >= FirstDay And drr("ClosedDate") <= LastDay Then
                                Dim arr1() As Integer
                                arr1 = GetWeekandDayFromDate(drr("ClosedDate"))
                                If ((I = arr1(0)) And J = arr1(1)) Then
                                    calendarTable.Rows(I).Cells(J - 1).Attributes.Add("class", "day-off")
                                End If

                            End If
                        End If
                    Next

                    ' Cells after the last day in its row, and cells before the 1st in row one,
                    ' are padding and styled like closed days.
                    If (arr(0) = I And arr(1) < J And arr(1) > 0) Then
                        calendarTable.Rows(I).Cells(J - 1).Attributes.Add("class", "day-off")
                    ElseIf (arrFD(0) = I And arrFD(1) > J) Then
                        calendarTable.Rows(I).Cells(J - 1).Attributes.Add("class", "day-off")
                    End If

                    If ctrl.GetType().Name = "LinkButton" Then
                        ' Control IDs end with their row and column digits, for example "m12" is
                        ' row 1, column 2. This picks the one button that belongs to this cell.
                        If ctrl.ID.EndsWith(I & J) Then
                            If CurrentDate <= LastDay.Day Then
                                ' Numbering starts at the 1st's column in row one and stops after
                                ' the last day, so padding buttons keep empty text.
                                If I > 1 Or (I = 1 And J >= FirstDayOfCalendar) Then
                                    CType(ctrl, LinkButton).Text = CurrentDate
                                    ' The date is stored as text through an implicit conversion.
                                    ' MiniCalendarDate_Command converts it back to a DateTime.
                                    CType(ctrl, LinkButton).CommandArgument = _
                                    New DateTime(ActiveDt.Year, ActiveDt.Month, CurrentDate)
                                    CurrentDate = CurrentDate + 1
                                End If
                            End If

                            ' Only the current month has past days to disable. Earlier months
                            ' cannot be reached because LimitYears disables the left arrow.
                            If ActiveDt.Month = Now().Month And ActiveDt.Year = Now().Year Then
                                If CType(ctrl, LinkButton).Text <> "" Then
                                    If Double.Parse(CType(ctrl, LinkButton).Text) < Now().Day Then
                                        CType(ctrl, LinkButton).Enabled = False
                                        CType(ctrl, LinkButton).Attributes.Add("class", "past-date")
                                    End If

                                End If


                            End If

                        End If

                    End If
                Next
            Next

        Next

        ' The month is also exposed to the client through the hidden field.
        HiddenField1.Value = ActiveDt
        ChangeCurrDateLabelText()
    End Sub
    ''' <summary>
    ''' Returns True when cell (i, j) lies between the start position arrSt and the end position
    ''' arrFn, inclusive, reading the grid row by row. For example, with start {2,3} and end {3,2},
    ''' cell (2,5) is inside and cell (3,4) is not. Cells before the start row or after the end row
    ''' fall through to False.
    ''' </summary>
    Private Function ClearHoliday(ByVal i As Integer, ByVal j As Integer, ByVal arrSt As Integer(), _
                                  ByVal arrFn As Integer()) As Boolean
        If i = arrSt(0) Then
            If i < arrFn(0) Then
                If j < arrSt(1) Then
                    Return False
                Else
                    Return True
                End If
            ElseIf i = arrFn(0) Then
                If (j >= arrSt(1) And j <= arrFn(1)) Then
                    Return True
                Else
                    Return False
                End If

            End If

        ElseIf i > arrSt(0) Then
            If i < arrFn(0) Then
                Return True
            ElseIf i = arrFn(0) Then
                If j <= arrFn(1) Then
                    Return True
                Else
                    Return False
                End If
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Resets every day button and cell to blank, enabled and unstyled. It also re-enables both
    ''' arrows, so LimitYears starts from a clean state each time.
    ''' </summary>
    Private Sub RepaintCalendar()
        For I As Integer = 1 To 6
            For J As Integer = 1 To 7
                For Each ctrl As Control In calendarTable.Rows(I).Cells(J - 1).Controls
                    '----------------removing all date values from the table-----------------------'
                    If ctrl.GetType().Name = "LinkButton" Then
                        CType(ctrl, LinkButton).Text = ""
                        CType(ctrl, LinkButton).Attributes.Clear()
                        CType(ctrl, LinkButton).Enabled = True
                    End If
                    ' Sits inside the control loop, so only cells that contain at least one
                    ' control are cleared.
                    calendarTable.Rows(I).Cells(J - 1).Attributes.Clear()
                Next
            Next
        Next
        LeftArrow.Enabled = True
        LeftArrow.Style.Clear()
        RightArrow.Enabled = True
        RightArrow.Style.Clear()
    End Sub
    ''' <summary>
    ''' Stops navigation before the current month and after a fixed last month. Because of ElseIf,
    ''' at most one arrow is disabled per call.
    ''' </summary>
    Private Sub LimitYears()
        Dim MaxDt As DateTime
        Dim MinDt As DateTime
        MinDt = Now().Date
        MaxDt = New DateTime(2018, 12, 31)

        If ActiveDt.Month = Now().Month And ActiveDt.Year = Now().Year Then
            LeftArrow.Enabled = False
            LeftArrow.Style.Add("cursor", "text")
        ElseIf ActiveDt.Month = MaxDt.Month And ActiveDt.Year = MaxDt.Year Then
            RightArrow.Enabled = False
            RightArrow.Style.Add("cursor", "text")
        End If
    End Sub
    'return two dates  'arr(0)First day, ARR(1) LAstday of holiday exceptions period
    Private Function HolidayExceptionsThisMonth(ByVal MF As Date, ByVal dr As DataRow) As DateTime()
        ' A weekday holiday with no matching exception comes back from the left join with nulls
        ' and is treated as having no exception.
        If IsDBNull(dr("startdate")) Or IsDBNull(dr("enddate")) Then
            Return Nothing
        End If
        Dim FirstDayOfMonth As Date
        FirstDayOfMonth = New DateTime(ActiveDt.Year, ActiveDt.Month, 1)
        Dim FirstDay As Date
        Dim LAstDay As DateTime
        FirstDay = dr("startdate")
        LAstDay = dr("enddate")
        Dim arr(1) As DateTime
        If FirstDayOfMonth >= FirstDay Then
            If FirstDayOfMonth <= LAstDay Then
                arr(0) = FirstDayOfMonth
                If MF <= LAstDay Then
                    arr(1) = MF
                    Return arr
                Else
                    arr(1) = LAstDay
                    Return arr
                End If
            Else
                Return Nothing
            End If
        Else 'if the holiday range is in current month
            arr(0) = FirstDay
            ' The exception starts after this month ends, so there is no overlap.
            If MF < FirstDay Then
                Return Nothing
            ElseIf MF >= LAstDay Then
                arr(1) = LAstDay
                Return arr
            Else
                arr(1) = MF
                Return arr
            End If
        End If
    End Function


    ''' <summary>
    ''' Maps a date to {week row, column} in its month's grid, with Sunday as column 1. It adds the
    ''' weekday index of the 1st (Sunday = 0) to the day number. The row is that sum divided by 7
    ''' and rounded up, and the column is the sum mod 7 with 0 mapped to 7. For example, if the 1st
    ''' is a Tuesday (2), the 12th gives 14, so row 2, column 7 (Saturday).
    ''' </summary>
    Private Function GetWeekandDayFromDate(ByVal dt As DateTime) As Integer()

        Dim FirstDay As New DateTime(dt.Year, dt.Month, 1)
        Dim DayOFfirstDay As Integer = FirstDay.DayOfWeek

        Dim DayofWeek As Integer = -1
        Dim DayofMnth As Integer
        Dim WeekofMnth As Integer = -1
        DayofMnth = dt.Day + DayOFfirstDay
        WeekofMnth = Math.Ceiling(DayofMnth / 7)
        DayofWeek = DayofMnth Mod 7
        If DayofWeek = 0 Then DayofWeek = 7
        Dim arr() As Integer = New Integer(1) {WeekofMnth, DayofWeek}
        Return arr
    End Function
    ''' <summary>
    ''' Must run before SetDatesForMonthYear. A weekday with several exceptions produces several
    ''' rows with the same Holiday_Day_No.
    ''' </summary>
    Private Sub GetHolidaysFromDB()
        dsWeekDayHolidays = New DataSet
        Dim strquery As String = "SELECT H.Holiday_Day_No, E.startdate,E.enddate FROM WeekDayHolidays H LEFT JOIN holiday_exception E on H.Holiday_ID = e.weekday_id"
        Dim dp As New SqlDataAdapter(strquery, Conn)
        Conn.Open()
        dp.Fill(dsWeekDayHolidays)
        Conn.Close()
    End Sub
    ''' <summary>
    ''' Loads every closing regardless of month. Filtering to the shown month happens in the cell
    ''' loop.
    ''' </summary>
    Private Sub GetSingleDayClosingForThisMonth()
        dsSingleDayHolidays = New DataSet
        Dim strquery As String = "SELECT H.ClosedDate,H.Message FROM SingleDayClosing H"
        Dim dp As New SqlDataAdapter(strquery, Conn)
        Conn.Open()
        dp.Fill(dsSingleDayHolidays)
        Conn.Close()
    End Sub
    ''' <summary>
    ''' Page_Load runs before this handler and sets ActiveDt from session. Starting from the 1st
    ''' keeps the month arithmetic simple.
    ''' </summary>
    Protected Sub LeftArrow_Click(ByVal s As Object, ByVal e As System.Web.UI.ImageClickEventArgs)
        Dim FirstDayOfCurrentMonth As New DateTime(ActiveDt.Year, ActiveDt.Month, 1)

        Session("ActiveDt") = DateAdd(DateInterval.Month, -1, FirstDayOfCurrentMonth)
        Response.Redirect("calendar.aspx")

    End Sub
    Private Sub RightArrow_Click(ByVal s As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles RightArrow.Click
        Dim FirstDayOfCurrentMonth As New DateTime(ActiveDt.Year, ActiveDt.Month, 1)

        Session("ActiveDt") = DateAdd(DateInterval.Month, 1, FirstDayOfCurrentMonth)
        Response.Redirect("calendar.aspx")
    End Sub
    ''' <summary>
    ''' One handler for all 42 day buttons. It stores the clicked day as the new month to view and
    ''' returns to the calendar page.
    ''' </summary>
    Protected Sub MiniCalendarDate_Command(ByVal s As Object, ByVal e As CommandEventArgs) _
        Handles s11.Command, m12.Command, t13.Command, w14.Command, th15.Command, f16.Command, sa17.Command, _
                s21.Command, m22.Command, t23.Command, w24.Command, th25.Command, f26.Command, sa27.Command, _
                s31.Command, m32.Command, t33.Command, w34.Command, th35.Command, f36.Command, sa37.Command, _
                s41.Command, m42.Command, t43.Command, w44.Command, th45.Command, f46.Command, sa47.Command, _
                s51.Command, m52.Command, t53.Command, w54.Command, th55.Command, f56.Command, sa57.Command, _
                s61.Command, m62.Command, t63.Command, w64.Command, th65.Command, f66.Command, sa67.Command
        Session("ActiveDt") = CType(e.CommandArgument, DateTime)
        Response.Redirect("calendar.aspx")
    End Sub
    Protected Sub LinkBack_Click(ByVal s As Object, ByVal e As EventArgs) Handles lnkBackToCalendar.Click
        Response.Redirect("calendar.aspx")
    End Sub
    Private Sub ChangeCurrDateLabelText()
        LblCurrMnth.Text = " " & GetMnthText(ActiveDt.Month) & " " & ActiveDt.Year & " "
    End Sub
    ''' <summary>
    ''' Row five is always made visible, and row six too when Rno is 6.
    ''' </summary>
    Private Sub ShowInvisibleRows(ByVal Rno As Integer)
        TD51.Visible = True : TD52.Visible = True : TD53.Visible = True
        TD54.Visible = True : TD55.Visible = True : TD56.Visible = True
        TD57.Visible = True : s51.Visible = True : m52.Visible = True
        t53.Visible = True : w54.Visible = True : th55.Visible = True
        f56.Visible = True : sa57.Visible = True
        If Rno = 6 Then
            TD61.Visible = True : TD62.Visible = True : TD63.Visible = True
            TD64.Visible = True : TD65.Visible = True : TD66.Visible = True
            TD67.Visible = True : s61.Visible = True : m62.Visible = True
            t63.Visible = True : w64.Visible = True : th65.Visible = True
            f66.Visible = True : sa67.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Row six is always hidden, and row five too when Rno is 5.
    ''' </summary>
    Private Sub HideEmptyRows(ByVal Rno As Integer)
        TD61.Visible = False
        TD62.Visible = False
        TD63.Visible = False
        TD64.Visible = False
        TD65.Visible = False
        TD66.Visible = False
        TD67.Visible = False
        s61.Visible = False
        m62.Visible = False
        t63.Visible = False
        w64.Visible = False
        th65.Visible = False
        f66.Visible = False
        sa67.Visible = False
        If Rno = 5 Then
            TD51.Visible = False
            TD52.Visible = False
            TD53.Visible = False
            TD54.Visible = False
            TD55.Visible = False
            TD56.Visible = False
            TD57.Visible = False
            s51.Visible = False
            m52.Visible = False
            t53.Visible = False
            w54.Visible = False
            th55.Visible = False
            f56.Visible = False
            sa57.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Returns the English month name for 1 to 12 and an empty string for anything else.
    ''' </summary>
    Private Function GetMnthText(ByVal mnth As Integer) As String
        Select Case mnth
            Case "1" : Return "January"
            Case "2" : Return "February"
            Case "3" : Return "March"
            Case "4" : Return "April"
            Case "5" : Return "May"
            Case "6" : Return "June"
            Case "7" : Return "July"
            Case "8" : Return "August"
            Case "9" : Return "September"
            Case "10" : Return "October"
            Case "11" : Return "November"
            Case "12" : Return "December"
            Case Else : Return ""
        End Select
    End Function
    ''' <summary>
    ''' Numbers weekdays from Sunday as 1, the same scheme as the grid columns and Holiday_Day_No.
    ''' </summary>
    Private Function DayNoOfWeek(ByVal dt As DateTime) As Integer
        Select Case dt.DayOfWeek
            Case DayOfWeek.Sunday : Return 1
            Case DayOfWeek.Monday : Return 2
            Case DayOfWeek.Tuesday : Return 3
            Case DayOfWeek.Wednesday : Return 4
            Case DayOfWeek.Thursday : Return 5
            Case DayOfWeek.Friday : Return 6
            Case DayOfWeek.Saturday : Return 7
        End Select
    End Function
    ''' <summary>
    ''' An impossible drop-down combination, such as day 31 in a 30-day month, makes the DateTime
    ''' constructor throw. The Catch then redirects to detail.aspx without an EventId, and Page_Load
    ''' sends that request on to calendar.aspx. Response.Redirect ends the response, so the final
    ''' redirect is reached only on success.
    ''' </summary>
    Private Sub DDButton_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles DDButton.Click
        Try
            Session("ActiveDt") = New DateTime(CInt(DDYear.SelectedValue), CInt(DDMonth.SelectedValue), CInt(DDDay.SelectedValue))
        Catch ex As Exception
            Response.Redirect("detail.aspx")
        End Try
        Response.Redirect("calendar.aspx")
    End Sub
End Class
