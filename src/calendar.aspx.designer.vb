Partial Public Class calendar

    '''<summary>
    '''Global1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Global1 As Global.System.Web.UI.UserControl

    '''<summary>
    '''MainNav1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents MainNav1 As Global.System.Web.UI.UserControl

    '''<summary>
    '''Calendars control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Calendars As Global.System.Web.UI.HtmlControls.HtmlForm

    '''<summary>
    '''ScriptManager1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ScriptManager1 As Global.System.Web.UI.ScriptManager

    '''<summary>
    '''UpdatePanel1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents UpdatePanel1 As Global.System.Web.UI.UpdatePanel

    '''<summary>
    '''btnPrevDay control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnPrevDay As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''lblCurrentDate control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblCurrentDate As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''btnNextDay control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnNextDay As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''lblHolidayMsg control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblHolidayMsg As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''rptrDefaultView control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rptrDefaultView As Global.System.Web.UI.WebControls.Repeater

    '''<summary>
    '''Upcoming control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Upcoming As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''lblToday control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblToday As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''rptrComingsoon control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rptrComingsoon As Global.System.Web.UI.WebControls.Repeater

    '''<summary>
    '''H2_1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents H2_1 As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''LeftArrow control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LeftArrow As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''LblCurrMnth control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LblCurrMnth As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''RightArrow control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents RightArrow As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''calendarTable control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents calendarTable As Global.System.Web.UI.HtmlControls.HtmlTable

    '''<summary>
    '''TD11 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TD11 As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''s11 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents s11 As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''TD12 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TD12 As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''m12 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents m12 As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''TD13 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TD13 As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''t13 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents t13 As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''TD14 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TD14 As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''w14 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents w14 As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''TD15 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TD15 As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''th15 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents th15 As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''TD16 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TD16 As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''f16 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents f16 As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''TD17 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TD17 As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''sa17 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents sa17 As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''TD21 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TD21 As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''s21 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents s21 As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''TD22 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TD22 As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''m22 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents m22 As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''TD23 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TD23 As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''t23 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents t23 As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''TD24 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TD24 As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''w24 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents w24 As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''TD25 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TD25 As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''th25 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents th25 As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''TD26 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TD26 As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''f26 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents f26 As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''TD27 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TD27 As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''sa27 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents sa27 As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''TD31 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TD31 As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''s31 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents s31 As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''TD32 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TD32 As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''m32 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents m32 As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''TD33 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TD33 As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''t33 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents t33 As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''TD34 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TD34 As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''w34 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents w34 As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''TD35 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TD35 As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''th35 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents th35 As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''TD36 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TD36 As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''f36 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents f36 As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''TD37 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TD37 As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''sa37 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents sa37 As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''TD41 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TD41 As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''s41 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents s41 As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''TD42 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TD42 As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''m42 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents m42 As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''TD43 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TD43 As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''t43 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents t43 As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''TD44 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TD44 As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''w44 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents w44 As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''TD45 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TD45 As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''th45 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents th45 As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''TD46 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TD46 As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''f46 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents f46 As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''TD47 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TD47 As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''sa47 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents sa47 As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''TD51 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TD51 As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''s51 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents s51 As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''TD52 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TD52 As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''m52 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents m52 As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''TD53 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TD53 As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''t53 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents t53 As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''TD54 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TD54 As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''w54 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents w54 As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''TD55 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TD55 As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''th55 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents th55 As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''TD56 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TD56 As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''f56 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents f56 As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''TD57 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TD57 As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''sa57 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents sa57 As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''TD61 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TD61 As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''s61 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents s61 As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''TD62 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TD62 As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''m62 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents m62 As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''TD63 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TD63 As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''t63 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents t63 As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''TD64 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TD64 As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''w64 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents w64 As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''TD65 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TD65 As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''th65 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents th65 As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''TD66 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TD66 As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''f66 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents f66 As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''TD67 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TD67 As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''sa67 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents sa67 As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''lblChooseDtError control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblChooseDtError As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''DDMonth control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents DDMonth As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''DDDay control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents DDDay As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''DDYear control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents DDYear As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''DDButton control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents DDButton As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''rptrDaily control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rptrDaily As Global.System.Web.UI.WebControls.Repeater

    '''<summary>
    '''Footer1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Footer1 As Global.System.Web.UI.UserControl
End Class
