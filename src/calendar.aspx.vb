' Renders a month-grid calendar and lists events for one selected date, all read from a SQL Server
' database; the grid is made of fixed link buttons named by week row and weekday column. Each
' request reloads weekly and single-day closures, restores the selected date from session state,
' and on first load paints the grid and binds the lists. Every navigation handler changes
' ActiveDt, calls SetDatesForMonthYear, and then calls Events_Bind. SetDatesForMonthYear clamps
' the date, marks closed and padding cells, and stores the date back in session. Events_Bind fills
' the labels, drop-downs and repeaters. This order matters because the grid pass sets the closed
' flag that decides whether a holiday message or the day's category view is shown.
Imports System.Data.SqlClient
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Configuration

Partial Public Class calendar
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' A single connection shared by every query method. Each method opens it before its fills and
    ''' closes it at the end, so the methods must run one after another; opening an already open
    ''' connection throws.
    ''' </summary>
    Dim Conn As New SqlClient.SqlConnection
    ''' <summary>
    ''' The date last passed to Events_Bind, used there for the labels and drop-downs.
    ''' </summary>
    Dim dt As DateTime
    ''' <summary>
    ''' Weekly closure rows (weekday number 1 = Sunday to 7 = Saturday, an optional exception range
    ''' and a message). They are loaded on every request in Page_Load because both the grid pass and
    ''' the holiday message read them.
    ''' </summary>
    Dim dsWeekDayHolidays As DataSet
    ''' <summary>
    ''' Every single-day closure row with its message; narrowing to the displayed month happens in
    ''' SetDatesForMonthYear, not in the query.
    ''' </summary>
    Dim dsSingleDayHolidays As DataSet
    ''' <summary>
    ''' The selected date. Page fields do not survive between requests, so it is restored from
    ''' session in Page_Load and written back at the end of SetDatesForMonthYear.
    ''' </summary>
    Dim ActiveDt As DateTime
    ''' <summary>
    ''' Set to True by SetDatesForMonthYear when the selected date's cell is marked closed, and read
    ''' by ShowHolidayMessageFromDB, so the grid must be painted before Events_Bind in each request.
    ''' </summary>
    Dim isActiveDtClosed As Boolean = False

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Conn.ConnectionString = ConfigurationManager.ConnectionStrings("CalendarConnStr").ConnectionString
        ' Both closure sets are loaded before any handler runs, because event handlers fire after
        ' Page_Load and depend on them.
        GetHolidaysFromDB()
        GetSingleDayClosingForThisMonth()
        ' Restores the selection from session, and an empty string falls back to today; postback
        ' handlers run after this and start from the restored value.
        If Session("ActiveDt").ToString() <> "" Then
            ActiveDt = Session("ActiveDt")
        Else
            ActiveDt = Now().Date
        End If
        ' On postbacks the grid and lists are rebuilt by whichever handler fired, not here.
        If (Not IsPostBack) Then
            SetDatesForMonthYear()
            Events_Bind(ActiveDt)
        End If

    End Sub

    ''' <summary>
    ''' Keeps the selected date between today and a fixed limit date. The error label reflects the
    ''' requested date before clamping; then the date is pulled back into range and the previous or
    ''' next day button is disabled at that end. Month arrows are disabled when the date sits in
    ''' today's month or in the limit's month. RepaintCalendar must run first, since it re-enables
    ''' all four controls.
    ''' </summary>
    Private Sub LimitYears()
        Dim todayDt As DateTime = Now().Date
        Dim LimitDt As New DateTime(2018, 12, 31)
        ' Checked before clamping, so the message shows whenever a past day was requested, even
        ' though today is displayed instead.
        If (ActiveDt < Now().Date) Then
            lblChooseDtError.Visible = True
        Else
            lblChooseDtError.Visible = False
        End If
        ' Example: a date two days ago becomes today and btnPrevDay is disabled; a date past the
        ' limit becomes the limit and btnNextDay is disabled.
        If (ActiveDt <= todayDt) Then
            ActiveDt = todayDt
            btnPrevDay.Enabled = False
            btnPrevDay.Style.Add("cursor", "text")
        ElseIf (ActiveDt >= LimitDt) Then
            ActiveDt = LimitDt
            btnNextDay.Enabled = False
            btnNextDay.Style.Add("cursor", "text")
        End If
        ' Uses the clamped date, so stepping back into the current month always disables the left
        ' arrow.
        If (ActiveDt.Month = Now().Month And ActiveDt.Year = Now().Year) Then
            LeftArrow.Enabled = False
            LeftArrow.Style.Add("cursor", "text")
        ElseIf (ActiveDt.Month = LimitDt.Month And ActiveDt.Year = LimitDt.Year) Then
            RightArrow.Enabled = False
            RightArrow.Style.Add("cursor", "text")
        End If
    End Sub

    ''' <summary>
    ''' Handles every day button of the grid. Each button's CommandArgument was set to its full date
    ''' as text by SetDatesForMonthYear, and CDate parses it back with the current culture, the same
    ''' one that produced it.
    ''' </summary>
    Protected Sub MiniCalendarDate_Command(ByVal s As Object, ByVal e As CommandEventArgs) Handles s11.Command, m12.Command, t13.Command, w14.Command, th15.Command, f16.Command, sa17.Command, s21.Command, m22.Command, t23.Command, w24.Command, th25.Command, f26.Command, sa27.Command, s31.Command, m32.Command, t33.Command, w34.Command, th35.Command, f36.Command, sa37.Command, s41.Command, m42.Command, t43.Command, w44.Command, th45.Command, f46.Command, sa47.Command, s51.Command, m52.Command, t53.Command, w54.Command, th55.Command, f56.Command, sa57.Command, s61.Command, m62.Command, t63.Command, w64.Command, th65.Command, f66.Command, sa67.Command
        ActiveDt = CDate(e.CommandArgument)
        SetDatesForMonthYear()
        Events_Bind(ActiveDt)
    End Sub

    ''' <summary>
    ''' Fills the date labels and the day, month and year drop-downs, then binds the everyday and
    ''' coming-soon lists. It then shows either a closure message or the day's events by category.
    ''' It relies on isActiveDtClosed having been set by SetDatesForMonthYear in the same request.
    ''' </summary>
    Protected Sub Events_Bind(ByVal ActiveDate As Date)
        dt = ActiveDate
        ' The day is concatenated as a plain integer, so it carries no leading zero, between the
        ' month name and the four-digit year.
        lblToday.Text = Format(dt.Date, "MMMM ") & dt.Day & Format(dt.Date, ", yyyy")
        lblCurrentDate.Text = FormatDateTime(dt, DateFormat.LongDate)

        ' Each value must exist as an item in its drop-down list for the assignment to succeed.
        DDMonth.SelectedValue = dt.Month
        DDDay.SelectedValue = dt.Day
        DDYear.SelectedValue = dt.Year
        Bind_Daily(dt)
        Bind_Comming_Soon(dt)

        ' When the date is closed and a closure row matches, the message replaces the category
        ' view; otherwise the default view is bound.
        If ShowHolidayMessageFromDB() Then

        Else
            Bind_Default_View(ActiveDate)
        End If

    End Sub

    ''' <summary>
    ''' Builds the day's event list grouped by category as two tables in one DataSet, linked by a
    ''' relation. DT_COL picks the event_master flag column for the weekday of ActiveDate, as
    ''' numbered by DayNoOfWeek, so only events that run on that weekday are returned.
    ''' </summary>
    Protected Sub Bind_Default_View(ByVal ActiveDate As Date)
        Conn.Open()
        Dim sql As String
        Dim DT_COL As String = ""

        Dim da As SqlClient.SqlDataAdapter
        ' DayNoOfWeek returns 1 to 7 for every date, so exactly one branch sets the column name.
        If (DayNoOfWeek(ActiveDate) = 1) Then
            DT_COL = "on_sundays"
        ElseIf (DayNoOfWeek(ActiveDate) = 2) Then
            DT_COL = "on_mondays"
        ElseIf (DayNoOfWeek(ActiveDate) = 3) Then
            DT_COL = "on_tuesdays"
        ElseIf (DayNoOfWeek(ActiveDate) = 4) Then
            DT_COL = "on_wednesdays"
        ElseIf (DayNoOfWeek(ActiveDate) = 5) Then
            DT_COL = "on_thursdays"
        ElseIf (DayNoOfWeek(ActiveDate) = 6) Then
            DT_COL = "on_fridays"
        ElseIf (DayNoOfWeek(ActiveDate) = 7) Then
            DT_COL = "on_saturdays"
        End If
        ' New code with DateRange Start
        Dim dt_master As New DataSet
        ' The batch first collects every date range that covers the selected date, then finds, per
        ' event, the largest number of days from the selected date to a covering range's end. The
        ' final select keeps only the range row at that largest distance and returns distinct
        ' categories ordered by Display_order. Example: covering ranges ending 3 and 10 days ahead
        ' keep only the one ending 10 days ahead.
        sql = "DECLARE @tbl1 TABLE(event_id int,st_dt datetime,end_dt datetime)" _
            & "INSERT INTO @tbl1 SELECT e.event_id,d.start_date,d.end_date FROM event_master e " _
            & "JOIN event_daterange d ON e.event_id=d.event_id WHERE(d.start_date <=@ActiveDt" _
            & " And d.end_date >=@ActiveDt) " _
            & "DECLARE @tbl2 TABLE(event_id int, max_Dt int) " _
            & "INSERT INTO @tbl2 SELECT T.event_id,MAX(DATEDIFF(dd,@ActiveDt" _
            & ",T.end_dt)) FROM @tbl1 T GROUP BY T.event_id " _
            & "SELECT DISTINCT e1.event_category,c1.Category_text,c1.Display_order FROM event_master e1 " _
            & "JOIN event_category c1 ON e1.event_category=c1.category_id " _
            & "JOIN event_daterange d1 on e1.event_id=d1.event_id JOIN @tbl2 T2 on d1.event_id=T2.event_id " _
            & "WHERE e1.status='True' and e1.del_status='True' and e1." & DT_COL & "='True' " _
            & "and e1.is_everyday='False'  And DATEDIFF(dd,@ActiveDt,d1.end_date)=T2.max_Dt ORDER BY c1.Display_order"
        da = New SqlClient.SqlDataAdapter(sql, Conn)
        ' The parameter value is the ActiveDt field, as in every query of this page.
        da.SelectCommand.Parameters.AddWithValue("@ActiveDt", ActiveDt)
        da.Fill(dt_master, "Category")

        ' Uses the same filters and range choice as the category query, so each event row's
        ' category appears in the Category table. event_dt is a single space when dt_range_status
        ' is 'True'; otherwise it reads weekday, month, day and year of the start, a dash, then
        ' the same for the end.
        sql = "DECLARE @tbl1 TABLE(event_id int,st_dt datetime,end_dt datetime)" _
            & "INSERT INTO @tbl1 SELECT e.event_id,d.start_date,d.end_date FROM event_master e " _
            & "JOIN event_daterange d ON e.event_id=d.event_id WHERE(d.start_date <=@ActiveDt" _
            & " And d.end_date >=@ActiveDt) " _
            & "DECLARE @tbl2 TABLE(event_id int, max_Dt int) " _
            & "INSERT INTO @tbl2 SELECT T.event_id,MAX(DATEDIFF(dd,@ActiveDt" _
            & ",T.end_dt)) FROM @tbl1 T GROUP BY T.event_id " _
            & "SELECT DISTINCT e1.event_id,e1.event_title,e1.short_description," _
            & "e1.event_category,c1.Category_text,c1.Display_order, " _
            & "CASE(e1.dt_range_status) " _
            & "WHEN 'True' THEN ' ' " _
            & "Else " _
            & "DATENAME(weekday,d1.start_date) + ', ' + DATENAME(MM,d1.start_date) + ' ' + CAST(DATEPART(dd,d1.start_date) as CHAR(2)) + ', ' + CAST(DATEPART(yyyy,d1.start_date) as CHAR(4)) " _
            & "+ ' - ' + DATENAME(weekday,d1.end_date) + ', ' + DATENAME(MM,d1.end_date) + ' ' + CAST(DATEPART(dd,d1.end_date) as CHAR(2)) + ', ' + CAST(DATEPART(yyyy,d1.end_date) as CHAR(4)) " _
            & "END as event_dt " _
            & "FROM event_master e1 " _
            & "JOIN event_category c1 ON e1.event_category=c1.category_id " _
            & "JOIN event_daterange d1 on e1.event_id=d1.event_id JOIN @tbl2 T2 on d1.event_id=T2.event_id " _
            & "WHERE e1.status='True' and e1.del_status='True' and e1." & DT_COL & "='True' and e1.is_everyday='False' And DATEDIFF(dd,@ActiveDt" _
            & ",d1.end_date)=T2.max_Dt ORDER BY c1.Display_order"


        da = New SqlClient.SqlDataAdapter(sql, Conn)
        da.SelectCommand.Parameters.AddWithValue("@ActiveDt", ActiveDt)
        ' The relation added next links Category to Details on event_category. With default
        ' constraints its parent column must be unique, which holds because the other distinct
        ' columns come from the one category row joined by that id. Each child key must also have
        ' a parent, which the matching filters ensure. The relation name lets each category row
        ' return its event rows.
        da.Fill(dt_master, "Details")

        '' relationship newb code start
        dt_master.Relations.Add("Category_Details", _
                                dt_master.Tables("Category").Columns("event_category"), _
                                dt_master.Tables("Details").Columns("event_category"))


        ' Tables(0) is the Category table; with no categories the repeater is hidden rather than
        ' bound empty.
        If (dt_master.Tables(0).Rows.Count > 0) Then

            rptrDefaultView.DataSource = dt_master.Tables("Category")
            rptrDefaultView.DataBind()
            rptrDefaultView.Visible = True
        Else
            rptrDefaultView.Visible = False
        End If
        Conn.Close()
    End Sub

    ''' <summary>
    ''' Lists coming-soon events whose next range start falls 1 to 60 days after the selected date,
    ''' grouped by start month. The two result tables share the StartMonth text as their relation
    ''' key.
    ''' </summary>
    Protected Sub Bind_Comming_Soon(ByVal ActiveDate As Date)
        Conn.Open()
        Dim sql As String
        Dim ds As New DataSet
        Dim da4 As SqlClient.SqlDataAdapter
        ' Finds, per event, the smallest positive day distance to a range start within 60 days;
        ' the outer select keeps the range row starting at that distance. A start on the selected
        ' date itself is excluded by the > 0 test. mnth is the first of the start month and is
        ' used only for ordering: a start on the 17th moves back by -17+1 = -16 days to the 1st.
        sql = "DECLARE @tbl TABLE(event_id int,minDate int) " _
            & "INSERT INTO @tbl SELECT d1.event_id, (DateDiff(dd,@ActiveDt, d1.start_date)) " _
            & "FROM event_daterange d1 WHERE(DateDiff(dd,@ActiveDt, d1.start_date)) > 0 " _
            & "AND DateDiff(dd,@ActiveDt, d1.start_date)<=60 " _
            & "DECLARE @tbl2 TABLE(event_id int, minDate int) " _
            & "INSERT INTO @tbl2 SELECT event_id ,MIN(minDate) FROM @tbl T GROUP BY event_id " _
            & "SELECT DISTINCT DATENAME(MM,d.start_date) + ', ' + CAST(DATEPART(yyyy,d.start_date) as CHAR(4)) as StartMonth, " _
            & "DATEADD(dd,-DATEPART(dd,d.start_date)+1,d.start_date) as mnth " _
            & "FROM event_daterange d JOIN @tbl2 T on d.event_id=T.event_id AND DATEDIFF(dd,@ActiveDt,d.start_date)= T.minDate " _
            & "JOIN event_master e on d.event_id=e.event_id " _
            & "WHERE e.is_everyday='False' AND e.iscoming_soon='True' AND e.status='True' " _
            & "AND e.del_status='True' ORDER BY mnth "
        da4 = New SqlClient.SqlDataAdapter(sql, Conn)
        da4.SelectCommand.Parameters.AddWithValue("@ActiveDt", ActiveDt)
        da4.Fill(ds, "Months")

        ' Uses the same event and range selection as the month query, so each detail row's
        ' StartMonth has a parent row in Months; rows come ordered by start date.
        sql = "DECLARE @tbl TABLE(event_id int,minDate int) " _
            & "INSERT INTO @tbl SELECT d1.event_id, (DateDiff(dd,@ActiveDt, d1.start_date)) " _
            & "FROM event_daterange d1 WHERE(DateDiff(dd,@ActiveDt, d1.start_date)) > 0 " _
            & "AND DateDiff(dd,@ActiveDt, d1.start_date)<=60 " _
            & "DECLARE @tbl2 TABLE(event_id int, minDate int) " _
            & "INSERT INTO @tbl2 SELECT event_id ,MIN(minDate) FROM @tbl T GROUP BY event_id " _
            & "SELECT DISTINCT d.event_id, d.start_date, e.event_title, e.short_description, " _
            & "DATENAME(MM,d.start_date) + ', ' + CAST(DATEPART(yyyy,d.start_date) as CHAR(4)) as StartMonth, " _
            & "CASE(e.dt_range_status) " _
            & "WHEN 'True' THEN ' ' " _
            & "Else " _
            & "DATENAME(MM,d.start_date) + ' ' + CAST(DATEPART(dd,d.start_date) as CHAR(2)) + ', ' + CAST(DATEPART(yyyy,d.start_date) as CHAR(4))  " _
            & "END as event_dt,d.start_date " _
            & "FROM event_daterange d JOIN @tbl2 T on d.event_id=T.event_id AND DATEDIFF(dd,@ActiveDt,d.start_date)= T.minDate " _
            & "JOIN event_master e on d.event_id=e.event_id " _
            & "WHERE e.is_everyday='False' AND e.iscoming_soon='True' AND e.status='True' " _
            & "AND e.del_status='True' Order by d.start_date "

        Dim da5 As SqlClient.SqlDataAdapter
        da5 = New SqlClient.SqlDataAdapter(sql, Conn)
        da5.SelectCommand.Parameters.AddWithValue("@ActiveDt", ActiveDt)
        ' The relation on StartMonth needs unique month labels in Months, which the DISTINCT over
        ' label and first-of-month provides. The repeater is then bound to the whole DataSet, so
        ' it takes its first table, Months.
        da5.Fill(ds, "Details")

        'newb code
        ds.Relations.Add("Months_Details", _
                            ds.Tables("Months").Columns("StartMonth"), _
                        ds.Tables("Details").Columns("StartMonth"))


        ' The Upcoming heading is hidden together with the repeater when no month qualifies.
        If (ds.Tables(0).Rows.Count > 0) Then

            rptrComingsoon.DataSource = ds
            rptrComingsoon.DataBind()
            rptrComingsoon.Visible = True
            Upcoming.Visible = True
        Else
            rptrComingsoon.Visible = False
            Upcoming.Visible = False
        End If
        Conn.Close()
    End Sub

    ''' <summary>
    ''' Binds the events flagged to run every day; the query has no date filter, so the list is the
    ''' same for every selected date.
    ''' </summary>
    Protected Sub Bind_Daily(ByVal ActiveDate As Date)
        Conn.Open()

        Dim da3 As SqlClient.SqlDataAdapter
        Dim ds As New DataSet
        Dim sql3 As String = "Select e.event_id,e.event_title,e.short_description From event_master e Where e.status='True' and e.del_status='True' and e.is_everyday='True' "
        da3 = New SqlClient.SqlDataAdapter(sql3, Conn)
        da3.Fill(ds)

        ' Fill without a table name creates Tables(0).
        If (ds.Tables(0).Rows.Count > 0) Then
            rptrDaily.Visible = True
            rptrDaily.DataSource = ds
            rptrDaily.DataBind()
        Else
            rptrDaily.Visible = False
        End If
        Conn.Close()
    End Sub

    ''' <summary>
    ''' Repaints the month grid for ActiveDt. It clears old state, applies the date window, sizes
    ''' the grid to 4, 5 or 6 weeks, numbers the day buttons, marks closed and padding cells with
    ''' CSS classes, and stores the final date in session. Cells are addressed as
    ''' Rows(row).Cells(col - 1); row 1 to 6 matches week numbers and col 1 (Sunday) to 7 (Saturday)
    ''' matches GetWeekandDayFromDate.
    ''' </summary>
    Private Sub SetDatesForMonthYear()
        ' An unassigned Date equals its default value, so an unset date falls back to today.
        If (ActiveDt = Nothing) Then
            ActiveDt = Now().Date
        End If
        RepaintCalendar() 'Remove all old LinkButtons from the table Cells
        LimitYears() 'Limit the set of active years
        ' Read after LimitYears, which may have moved ActiveDt to today or to the limit date.
        Dim y As Integer = ActiveDt.Year
        Dim m As Integer = ActiveDt.Month
        Dim mStart As New Date(y, m, 1)
        ' Finds the month's last day. Thirty days after the 1st either stays in a 31-day month
        ' (the 31st) or spills into the next month, and subtracting the spilled day-of-month steps
        ' back to the end. Example: Feb 1 + 30 = Mar 3 in a non-leap year, minus 3 days = Feb 28;
        ' Apr 1 + 30 = May 1, minus 1 = Apr 30.
        Dim datSampleDate As Date = DateAdd(DateInterval.Day, 30, mStart)

        Dim c As Integer = 1
        Dim startCol As Integer
        Dim MonthEnd As Date
        If (datSampleDate.Month <> mStart.Month) Then
            MonthEnd = DateAdd(DateInterval.Day, (datSampleDate.Day * -1), datSampleDate)
        Else
            MonthEnd = datSampleDate
        End If

        Dim MonthEndArr As Integer() = GetWeekandDayFromDate(MonthEnd)

        ' Week 6 shows rows 5 and 6, week 5 shows row 5 and hides row 6, and week 4 hides both.
        ' Week 4 only occurs for a 28-day February starting on Sunday.
        Select Case (MonthEndArr(0) - 4)
            Case 2
                ShowInvisibleRows(6)
            Case 1
                HideEmptyRows(6)
                ShowInvisibleRows(5)
            Case 0
                HideEmptyRows(5)
        End Select
        Dim CurrMnth As Integer()
        ' Grid position of the selected date, used to style its cell.
        CurrMnth = GetWeekandDayFromDate(ActiveDt)

        'Get the Array position of the Calendar Start Date
        Dim CurrStDate As Integer()
        ' Position of the 1st; cells before it in row 1 are padding.
        CurrStDate = GetWeekandDayFromDate(mStart)
        ' DayOfWeek 0 (Sunday) to 6 (Saturday) maps to startCol 1 to 7; the numbering loop below
        ' also writes these labels.
        Dim dow = mStart.DayOfWeek
        Select Case (dow) ' The linkbutton id in calendarTable(Table) to be assigned for the Start Date of month
            Case 0
                s11.Text = 1
                startCol = 1
            Case 1
                m12.Text = 1
                startCol = 2
            Case 2
                t13.Text = 1
                startCol = 3
            Case 3
                w14.Text = 1
                startCol = 4
            Case 4
                th15.Text = 1
                startCol = 5
            Case 5
                f16.Text = 1
                startCol = 6
            Case 6
                sa17.Text = 1
                startCol = 7

        End Select
        For row As Integer = 1 To 6 ' There are 6 rows in Table

            For col As Integer = 1 To 7 'There are 7 columns in each row

                Dim foundHoliday As Boolean = False
                ' All styling below happens inside this per-control loop, so the closure rows are
                ' scanned again for each control in the cell.
                For Each ctrl As Web.UI.Control In calendarTable.Rows(row).Cells(col - 1).Controls
                    For Each dr As System.Data.DataRow In dsWeekDayHolidays.Tables(0).Rows
                        ' Picks weekly closure rows for this column's weekday; several rows can
                        ' share a weekday, one per exception range.
                        If dr("Holiday_Day_No") = col Then 'finding the current weekday
                            ' Returns the exception range clipped to the displayed month, or
                            ' Nothing if the row has none or it does not touch this month.
                            Dim HolidayExcptnsLmt() As Date = HolidayExceptionsThisMonth(MonthEnd, dr)
                            If Not HolidayExcptnsLmt Is Nothing Then
                                Dim startArr() As Integer = GetWeekandDayFromDate(HolidayExcptnsLmt(0))
                                Dim EndArr() As Integer = GetWeekandDayFromDate(HolidayExcptnsLmt(1))
                                ' A cell inside the exception range is open: its classes are
                                ' cleared, and foundHoliday keeps later rows for the same weekday
                                ' from closing it again.
                                If ClearHoliday(row, col, startArr, EndArr) Then 'if it's a holiday in that week
                                    calendarTable.Rows(row).Cells(col - 1).Attributes.Clear()
                                    foundHoliday = True
                                Else
                                    ' Outside the exception range the weekday stays closed, unless
                                    ' an earlier row already opened this cell.
                                    If foundHoliday = False Then
                                        calendarTable.Rows(row).Cells(col - 1).Attributes.Add("class", "day-off")
                                    End If
                                End If
                            Else
                                ' A weekly closure without an exception closes every matching
                                ' weekday in the month.
                                If foundHoliday = False Then
                                    calendarTable.Rows(row).Cells(col - 1).Attributes.Add("class", "day-off")
                                End If
                            End If
                        End If
                    Next
                    ' Single-day closures are applied after weekly ones, so a closed date stays
                    ' closed even when a weekly exception opened its weekday.
                    For Each dr2 As System.Data.DataRow In dsSingleDayHolidays.Tables(0).Rows
                        If Not IsDBNull(dr2("ClosedDate")) Then
                            ' Only dates within the displayed month are placed, since a grid
                            ' position is computed relative to the date's own month.
                            If dr2("ClosedDate") >= mStart And dr2("ClosedDate") <= MonthEnd Then
                                Dim HoldayArrDt = GetWeekandDayFromDate(CDate(dr2("ClosedDate")))
                                If row = HoldayArrDt(0) And col = HoldayArrDt(1) Then
                                    calendarTable.Rows(row).Cells(col - 1).Attributes.Add("class", "day-off")
                                End If
                            End If
                        End If
                    Next
                    ' Marks padding: cells after the last day in its week, and cells before the
                    ' 1st in the first week.
                    If MonthEndArr(0) = row And MonthEndArr(1) < col And MonthEndArr(1) > 0 Then
                        calendarTable.Rows(row).Cells(col - 1).Attributes.Add("class", "day-off")
                    ElseIf CurrStDate(0) = row And CurrStDate(1) > col Then
                        calendarTable.Rows(row).Cells(col - 1).Attributes.Add("class", "day-off")
                    End If

                    ' The selected date's cell becomes 'day-on' unless it is already closed. In
                    ' that case it becomes 'currentday-off' and isActiveDtClosed is set for
                    ' ShowHolidayMessageFromDB.
                    If (CurrMnth(0) = row And CurrMnth(1) = col) Then

                        If calendarTable.Rows(row).Cells(col - 1).Attributes.Count > 0 Then
                            If calendarTable.Rows(row).Cells(col - 1).Attributes("class") <> "day-off" Then
                                calendarTable.Rows(row).Cells(col - 1).Attributes.Add("class", "day-on")
                            Else
                                isActiveDtClosed = True
                                calendarTable.Rows(row).Cells(col - 1).Attributes.Add("class", "currentday-off")
                            End If
                        Else
                            calendarTable.Rows(row).Cells(col - 1).Attributes.Add("class", "day-on")
                        End If
                    End If

                    ' Only link buttons receive day numbers, matched by type name.
                    If ctrl.GetType().Name = "LinkButton" Then
                        ' Button IDs end with the row digit then the column digit; m12 is row 1,
                        ' column 2.
                        If ctrl.ID.EndsWith(row & col) Then
                            ' c is the next day number. It starts at startCol in row 1 and stops
                            ' after the month's last day, leaving later buttons blank. Example: a
                            ' month starting on Wednesday puts 1 on w14 and 5 on s21.
                            If c <= (MonthEnd.Day) Then
                                If (row > 1 Or (row = 1 And col >= startCol)) Then
                                    CType(ctrl, System.Web.UI.WebControls.LinkButton).Text = c
                                    ' Stores the full date for MiniCalendarDate_Command to parse
                                    ' back.
                                    CType(ctrl, System.Web.UI.WebControls.LinkButton).CommandArgument = New DateTime(ActiveDt.Year, ActiveDt.Month, c).ToString()
                                    c = c + 1
                                End If
                            End If
                            ' In the current month, numbered days before today are disabled and
                            ' styled 'past-date'; the button text is converted to a number for the
                            ' comparison.
                            If (ActiveDt.Month = Now().Month And ActiveDt.Year = Now().Year) Then
                                If (CType(ctrl, System.Web.UI.WebControls.LinkButton).Text <> "") Then

                                    If (CType(ctrl, System.Web.UI.WebControls.LinkButton).Text < Now().Day) Then
                                        CType(ctrl, System.Web.UI.WebControls.LinkButton).Enabled = False
                                        CType(ctrl, System.Web.UI.WebControls.LinkButton).Attributes.Add("class", "past-date")

                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
            Next


        Next
        ' Saved after LimitYears may have clamped it, so the next request starts from the date
        ' shown.
        Session("ActiveDt") = ActiveDt
        ChangeCurrDateLabelText()
    End Sub

    ''' <summary>
    ''' Tells whether grid cell (i = week row, j = weekday column) lies between arrSt and arrFn,
    ''' both week/day pairs. It compares week first, then day, and is inclusive at both ends.
    ''' Example: for start (2,3) and end (3,5), cells (2,4) and (3,1) give True, while (2,2), (3,6)
    ''' and any cell in week 1 or 4 give False.
    ''' </summary>
    Private Function ClearHoliday(ByVal i As Integer, ByVal j As Integer, ByVal arrSt As Integer(), ByVal arrFn As Integer()) As Boolean
        If (i = arrSt(0)) Then
            If i < arrFn(0) Then
                If j < arrSt(1) Then
                    Return False
                Else
                    Return True
                End If
            ElseIf i = arrFn(0) Then
                If j >= arrSt(1) And j <= arrFn(1) Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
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
    ''' Clears every link button's text and attributes, re-enables it and clears its cell's classes.
    ''' It also re-enables the month arrows and day buttons with their styles cleared, so
    ''' SetDatesForMonthYear applies only the state for the new month.
    ''' </summary>
    Private Sub RepaintCalendar()
        For row As Integer = 1 To 6 '' There are 6 rows in Table
            For col As Integer = 1 To 7 ''There are 7 columns in each row
                For Each ctrl As Web.UI.Control In calendarTable.Rows(row).Cells(col - 1).Controls

                    If ctrl.GetType().Name = "LinkButton" Then
                        CType(ctrl, System.Web.UI.WebControls.LinkButton).Text = ""
                        CType(ctrl, System.Web.UI.WebControls.LinkButton).Attributes.Clear()
                        CType(ctrl, System.Web.UI.WebControls.LinkButton).Enabled = True
                    End If
                    calendarTable.Rows(row).Cells(col - 1).Attributes.Clear()
                Next
            Next
        Next
        'If any active days were added it is removed here
        LeftArrow.Enabled = True
        LeftArrow.Style.Clear()
        btnPrevDay.Enabled = True
        btnPrevDay.Style.Clear()
        RightArrow.Enabled = True
        RightArrow.Style.Clear()
        btnNextDay.Enabled = True
        btnNextDay.Style.Clear()
    End Sub

    ''' <summary>
    ''' Clips a weekly closure's exception range to the displayed month and returns {start, end}. It
    ''' returns Nothing when either bound is null or the range misses the month. MF is the month's
    ''' last day, and the month start comes from ActiveDt. Example: an exception from the 25th of
    ''' last month to the 5th gives {1st, 5th}; one from the 10th into next month gives {10th, MF}.
    ''' </summary>
    Private Function HolidayExceptionsThisMonth(ByVal MF As Date, ByVal dr As System.Data.DataRow) As Date()
        If IsDBNull(dr("startdate")) Or IsDBNull(dr("enddate")) Then Return Nothing
        Dim MS As New Date(ActiveDt.Year, ActiveDt.Month, 1)

        Dim st As Date = CDate(dr("startdate"))
        Dim fn As Date = CDate(dr("enddate"))
        Dim rtn(1) As DateTime
        ' This branch handles a range that began on or before the 1st; it misses the month only if
        ' it also ended before the 1st.
        If MS >= st Then
            If MS <= fn Then
                rtn(0) = MS
                If MF <= fn Then
                    rtn(1) = MF
                    Return rtn
                Else
                    rtn(1) = fn
                    Return rtn
                End If
            Else
                Return Nothing
            End If
        Else
            ' This branch handles a range that begins after the 1st; it misses the month only if
            ' it starts after MF.
            rtn(0) = st
            If MF < st Then Return Nothing
            If MF >= fn Then
                rtn(1) = fn
                Return rtn
            Else
                rtn(1) = MF
                Return rtn
            End If
        End If

    End Function

    'Returns an array with week and day of the selected date
    Private Function GetWeekandDayFromDate(ByVal dt As Date) As Integer()
        ' Converts a date to its grid position {week, weekday} within its own month. The 1st's
        ' DayOfWeek (0 = Sunday) is added to the day; week = ceiling(sum / 7) and weekday = sum
        ' mod 7, with 0 read as 7. Example: in a month whose 1st is a Wednesday (3), day 4 gives
        ' 7, which is week 1, column 7; day 5 gives 8, which is week 2, column 1.
        Dim i As Integer
        Dim temp As Integer()
        'Get the first day of selected month
        Dim fDay As New Date(dt.Year, dt.Month, 1)
        'Get day of week self day of selected month
        i = fDay.DayOfWeek
        Dim DayNo As Integer = -1
        Dim WeekNo As Integer = -1
        Dim tempNo As Integer
        tempNo = dt.Day + i
        WeekNo = Math.Ceiling(tempNo / 7)
        DayNo = tempNo Mod 7
        If (DayNo = 0) Then
            DayNo = 7
        End If
        temp = New Integer(1) {WeekNo, DayNo}
        Return temp
    End Function

    ''' <summary>
    ''' Loads every weekly closure joined to its exceptions. The left join keeps closures without
    ''' exceptions, with null startdate and enddate; a closure with several exceptions yields one
    ''' row per exception.
    ''' </summary>
    Private Sub GetHolidaysFromDB()
        dsWeekDayHolidays = New DataSet
        Dim da2 As SqlClient.SqlDataAdapter
        Dim sql2 As String
        sql2 = "SELECT H.Holiday_Day_No, E.startdate,E.enddate,H.Message FROM WeekDayHolidays H LEFT JOIN holiday_exception E on H.Holiday_ID = e.weekday_id"
        da2 = New SqlClient.SqlDataAdapter(sql2, Conn)
        Conn.Open()
        da2.Fill(dsWeekDayHolidays)
        Conn.Close()
    End Sub
    ''' <summary>
    ''' Loads every single-day closure regardless of month, opening and closing the shared
    ''' connection around the fill.
    ''' </summary>
    Private Sub GetSingleDayClosingForThisMonth()
        dsSingleDayHolidays = New DataSet
        Dim da2 As SqlClient.SqlDataAdapter
        Dim sql2 As String
        sql2 = "SELECT H.ClosedDate,H.Message FROM SingleDayClosing H"
        da2 = New SqlClient.SqlDataAdapter(sql2, Conn)
        Conn.Open()
        da2.Fill(dsSingleDayHolidays)
        Conn.Close()

    End Sub

    ''' <summary>
    ''' Moves to the 1st of the previous month. LimitYears then clamps it, so going back into the
    ''' current month lands on today rather than the 1st.
    ''' </summary>
    Protected Sub LeftArrow_Click(ByVal s As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles LeftArrow.Click
        Dim m1 As New Date(ActiveDt.Year, ActiveDt.Month, 1)
        ActiveDt = DateAdd(DateInterval.Month, -1, m1)
        SetDatesForMonthYear()
        Events_Bind(ActiveDt)
    End Sub

    ''' <summary>
    ''' Moves to the 1st of the next month, so the day of month is not kept.
    ''' </summary>
    Protected Sub RightArrow_Click(ByVal s As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles RightArrow.Click
        Dim m1 As New Date(ActiveDt.Year, ActiveDt.Month, 1)
        ActiveDt = DateAdd(DateInterval.Month, 1, m1)
        SetDatesForMonthYear()
        Events_Bind(ActiveDt)
    End Sub

    ''' <summary>
    ''' Steps one day back; LimitYears keeps the date from going before today.
    ''' </summary>
    Protected Sub btnPrevDay_Click(ByVal s As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btnPrevDay.Click
        ActiveDt = DateAdd(DateInterval.Day, -1, ActiveDt)
        SetDatesForMonthYear()
        Events_Bind(ActiveDt)
    End Sub

    ''' <summary>
    ''' Steps one day forward; LimitYears caps the date at the limit date.
    ''' </summary>
    Protected Sub btnNextDay_Click(ByVal s As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btnNextDay.Click
        ActiveDt = DateAdd(DateInterval.Day, 1, ActiveDt)
        SetDatesForMonthYear()
        Events_Bind(ActiveDt)
    End Sub

    ''' <summary>
    ''' Builds the month heading from GetMnthText and the year, padded with spaces.
    ''' </summary>
    Private Sub ChangeCurrDateLabelText()
        LblCurrMnth.Text = " " & GetMnthText(ActiveDt.Month) & " " & ActiveDt.Year & " "
    End Sub
    ''' <summary>
    ''' Makes row 5's cells and day buttons visible, and row 6's as well when Rno is 6.
    ''' </summary>
    Private Sub ShowInvisibleRows(ByVal Rno As Integer)
        'ShowInvisibleRows is called if the month's last Saturday ends in 6th row 

        TD51.Visible = True
        TD52.Visible = True
        TD53.Visible = True
        TD54.Visible = True
        TD55.Visible = True
        TD56.Visible = True
        TD57.Visible = True
        s51.Visible = True
        m52.Visible = True
        t53.Visible = True
        w54.Visible = True
        th55.Visible = True
        f56.Visible = True
        sa57.Visible = True
        If (Rno = 6) Then
            TD61.Visible = True
            TD62.Visible = True
            TD63.Visible = True
            TD64.Visible = True
            TD65.Visible = True
            TD66.Visible = True
            TD67.Visible = True
            s61.Visible = True
            m62.Visible = True
            t63.Visible = True
            w64.Visible = True
            th65.Visible = True
            f66.Visible = True
            sa67.Visible = True
        End If
    End Sub


    ''' <summary>
    ''' Hides row 6's cells and day buttons, and row 5's as well when Rno is 5.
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
        If (Rno = 5) Then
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
    ''' Maps 1 to 12 to English month names; the string cases are compared after conversion to the
    ''' number, and any other value returns an empty string.
    ''' </summary>
    Private Function GetMnthText(ByVal mnth As Integer) As String
        Select Case mnth
            Case "1"
                Return "January"
            Case "2"
                Return "February"
            Case "3"
                Return "March"
            Case "4"
                Return "April"
            Case "5"
                Return "May"
            Case "6"
                Return "June"
            Case "7"
                Return "July"
            Case "8"
                Return "August"
            Case "9"
                Return "September"
            Case "10"
                Return "October"
            Case "11"
                Return "November"
            Case "12"
                Return "December"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Acts only when the grid pass marked the selected date closed. A single-day closure on that
    ''' date takes precedence over a weekly closure on its weekday. The first matching row's
    ''' message, or an empty string when it is null, goes to lblHolidayMsg and True is returned.
    ''' When nothing matches, the function ends without a Return and yields False, so Events_Bind
    ''' shows the default view.
    ''' </summary>
    Private Function ShowHolidayMessageFromDB() As Boolean
        If isActiveDtClosed Then
            For Each dr As System.Data.DataRow In dsSingleDayHolidays.Tables(0).Rows
                If Not IsDBNull(dr("ClosedDate")) Then
                    If ActiveDt = dr("ClosedDate") Then
                        If Not IsDBNull(dr("Message")) Then
                            lblHolidayMsg.Text = dr("Message")
                        Else
                            lblHolidayMsg.Text = ""
                        End If
                        Return True
                    End If
                End If
            Next
            For Each dr As System.Data.DataRow In dsWeekDayHolidays.Tables(0).Rows
                If dr("Holiday_Day_No") = DayNoOfWeek(ActiveDt) Then
                    If Not IsDBNull(dr("Message")) Then
                        lblHolidayMsg.Text = dr("Message")
                    Else
                        lblHolidayMsg.Text = ""
                    End If
                    Return True
                End If
            Next
        End If
    End Function


    ''' <summary>
    ''' Numbers weekdays 1 (Sunday) to 7 (Saturday), the same numbering used by the grid columns,
    ''' Holiday_Day_No and the DT_COL choice.
    ''' </summary>
    Private Function DayNoOfWeek(ByVal dt As Date) As Integer
        Select Case dt.DayOfWeek
            Case DayOfWeek.Sunday
                Return 1
            Case DayOfWeek.Monday
                Return 2
            Case DayOfWeek.Tuesday
                Return 3
            Case DayOfWeek.Wednesday
                Return 4
            Case DayOfWeek.Thursday
                Return 5
            Case DayOfWeek.Friday
                Return 6
            Case DayOfWeek.Saturday
                Return 7
        End Select
    End Function

    Protected Sub DDButton_Click(ByVal s As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles DDButton.Click
        ' A day that does not exist in the chosen month (31 in a 30-day month) makes the DateTime
        ' constructor throw, and the date shown stays as it was.
        Try
            ActiveDt = New DateTime(CInt(DDYear.SelectedValue), CInt(DDMonth.SelectedValue), CInt(DDDay.SelectedValue))
        Catch ex As ArgumentOutOfRangeException
        End Try
        ' Whether or not the new date was built, the grid and lists are rebuilt, and LimitYears
        ' clamps a past or too-late selection.
        SetDatesForMonthYear()
        Events_Bind(ActiveDt)
    End Sub

End Class
