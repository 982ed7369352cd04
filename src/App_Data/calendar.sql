-- The calendar's schema (SQL Server): the tables and columns that calendar.aspx and detail.aspx read.
CREATE TABLE event_category (
    category_id int PRIMARY KEY,
    Category_text nvarchar(200),
    Display_order int
)
GO
CREATE TABLE event_master (
    event_id int PRIMARY KEY,
    event_title nvarchar(200),
    short_description nvarchar(max),
    long_description nvarchar(max),
    timing nvarchar(200),
    event_category int,
    status bit,
    del_status bit,
    is_everyday bit,
    iscoming_soon bit,
    dt_range_status bit,
    on_sundays bit,
    on_mondays bit,
    on_tuesdays bit,
    on_wednesdays bit,
    on_thursdays bit,
    on_fridays bit,
    on_saturdays bit
)
GO
CREATE TABLE event_daterange (
    event_id int,
    start_date datetime,
    end_date datetime
)
GO
CREATE TABLE event_contacts (
    event_id int,
    contact_name nvarchar(200),
    contact_emailid nvarchar(200),
    contact_phoneno nvarchar(50)
)
GO
CREATE TABLE event_urls (
    event_id int,
    url_title nvarchar(200),
    url_link nvarchar(500)
)
GO
CREATE TABLE event_sponsors_logo (
    event_id int,
    logo_path nvarchar(500)
)
GO
CREATE TABLE event_logo (
    event_id int,
    logo_path nvarchar(500)
)
GO
-- Holiday_Day_No: 1 = Sunday to 7 = Saturday.
CREATE TABLE WeekDayHolidays (
    Holiday_ID int PRIMARY KEY,
    Holiday_Day_No int,
    Message nvarchar(500)
)
GO
-- A range in which the weekday closing Holiday_ID (weekday_id) does not apply.
CREATE TABLE holiday_exception (
    weekday_id int,
    startdate datetime,
    enddate datetime
)
GO
CREATE TABLE SingleDayClosing (
    ClosedDate datetime,
    Message nvarchar(500)
)
GO
