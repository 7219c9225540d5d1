/*
 * Renders a WebCalendar as HTML for browsers that get the scripted version, reading the layout,
 * styles, month names and day offsets held by the calendar and its renderer base. RenderControl
 * drives everything in a fixed order: a style block of per-calendar classes, the outer table, the
 * header row from DrawButtons, the six-week day grid from DrawCalendar, the optional footer, and
 * finally a script block. Outside design mode each day cell gets a class named from the calendar's
 * html id plus a one-digit suffix, and those suffixes must match the ones RenderStyleClasses
 * writes. The script passes three comma-separated strings to igcal_init, and the client reads each
 * field by its position.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.Globalization;
using System.Text;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using Infragistics.WebUI.Shared;


namespace Infragistics.WebUI.WebSchedule
{
	internal class CalendarRenderUpLevel : CalendarRendererBase
	{
        /// <summary>
        /// Attached to every day cell when keyboard navigation is on, so key presses on a day reach
        /// the client handler.
        /// </summary>
        private const string KEYBOARD_NAV_HANDLERS = " onkeydown=\"igcal_kbKD(event);\" ";

		public CalendarRenderUpLevel(WebCalendar calendar)
		{
			this.calendar = calendar;
		}

		private void RenderSpecificJavaScript()
		{
			// A JSFile value shorter than three characters means no script is written, so the
			// markup stays static.
			if (calendar.JSFile.Length < 3)
				return;

			// The three comma lists (dates, settings, strings) go in as separate quoted arguments;
			// a failing init only sets the window status text instead of throwing.
			StringBuilder str = new StringBuilder("<script type=\"text/javascript\">try{igcal_init(\"");
			str.Append(calendar.htmlID).Append("\", \""); 
			RenderDates(str);
			str.Append("\", \""); 
			RenderScriptMain(str);
			str.Append("\", \"");
			RenderStrings(str);
			str.Append("\");}catch(e){window.status=\"Can't init script for WebCalendar\";}</script>");
			iwl(str.ToString());
		}

		private void RenderDates(StringBuilder str)
		{
			DateTime Sel = calendar.SelectedDate;
			// A selected date on the DateTime.MinValue day means no selection. It is sent as three
			// empty fields so that the field count does not change.
			if (CalendarLayout.EqualDay(DateTime.MinValue, Sel))
				str.Append(",,,");
			else 
				str.Append(Sel.Year).Append(',').Append(Sel.Month).Append(',').Append(Sel.Day).Append(',');

			Sel = calendar.Layout.GetVisibleMonth(false);
			str.Append(Sel.Year).Append(',').Append(Sel.Month);
			
			Sel = calendar.Layout.MinDate;
			str.Append(',').Append(Sel.Year).Append(',').Append(Sel.Month).Append(',').Append(Sel.Day);
			Sel = calendar.Layout.MaxDate;
			str.Append(',').Append(Sel.Year).Append(',').Append(Sel.Month).Append(',').Append(Sel.Day);
			// The remaining code appends the difference between the year as the current culture
			// formats it and the Gregorian year, parsing the formatted digits from the right.
			Sel = DateTime.Now;

			const string s = "0123456789";
			string a = Sel.ToString("yyyy");
			int f = 1, e = 0;
			// Only three- or four-character year strings are parsed; any other length, or any
			// non-digit, leaves the offset field out.
			int i = a.Length;
			if(i < 3 || i > 4)
				return;
			while(i-- > 0){
				if(!Char.IsDigit(a[i])) return;
				// For "2024" the digits give 4*1 + 2*10 + 0*100 + 2*1000 = 2024, so a Gregorian
				// year appends 0, while a formatted "2567" for year 2024 would append 543.
				e+= f*(a[i] - s[0]);
				f*=10;
			}
			str.Append(',').Append(e - Sel.Year); 
		}

		private void RenderScriptMain(StringBuilder str)
		{
			// Boolean settings are written as '1' for true and as an empty field for false, so
			// every field keeps its comma and its position.
			str.Append(((Control)calendar).UniqueID).Append(',');
			if(calendar.Enabled)
				str.Append('1');
			str.Append(',');
			if(calendar.Layout.AllowNull)
				str.Append('1');
			str.Append(',');
			if(calendar.Layout.ReadOnly)
				str.Append('1');
			str.Append(',');
			str.Append(titlePattern); 
			str.Append(',');
			str.Append(dow).Append(',');
			// 0 means image or text arrows, 1 short month names and 2 full month names. It stays 0
			// when the arrows are hidden.
			int nextPrevSwitch = 0;
			if(calendar.Layout.ShowNextPrevMonth)
				switch(calendar.Layout.NextPrevFormat){
					case NextPrevFormat.ShortMonth: nextPrevSwitch=1; break;
					case NextPrevFormat.FullMonth:  nextPrevSwitch=2; break;
				}
			str.Append(nextPrevSwitch).Append(',');
			if(calendar.Layout.ChangeMonthToDateClicked)
				str.Append('1');
			str.Append(',');
			if(calendar.autoPostValue)
				str.Append('1');
			str.Append(',');
			if(calendar.autoPostMonth)
				str.Append('1');
			str.Append(',');
			str.Append((int)calendar.Layout.DayNameFormat).Append(',');
			str.Append((int)calendar.Layout.VisibleDayNames);
			// --- send css classes
			str.Append(',');
			// Each class field is left empty when its style has no CssClass, which keeps the six
			// class fields in a fixed order.
			string strClass = dayStyle.CssClass;
			if(strClass.Length > 0)
				str.Append(strClass);
			str.Append(',');
			strClass = selectedDayStyle.CssClass;
			if(strClass.Length > 0)
				str.Append(strClass);
			str.Append(',');
			strClass = otherMonthDayStyle.CssClass;
			if(strClass.Length > 0)
				str.Append(strClass);
			str.Append(',');
			strClass = otherWeekendDayStyle.CssClass;
			if(strClass.Length > 0)
				str.Append(strClass);
			str.Append(',');
			strClass = weekendDayStyle.CssClass;
			if(strClass.Length > 0)
				str.Append(strClass);
			str.Append(',');
			strClass = todayDayStyle.CssClass;
			if(strClass.Length > 0)
				str.Append(strClass);
			str.Append(',');
			// With keyboard navigation off, the client receives -1 instead of the control's tab
			// index.
			short tabindex = calendar.EnableKeyboardNavigation ? calendar.TabIndex : (short)-1;
			str.Append(tabindex);
		}

		private void RenderStrings(StringBuilder str)
		{
			// --- month names
			for(int i=0; i<12; i++)
				str.Append(months[i]).Append(',');
			// --- client side evants
			CalendarClientSideEvents events = calendar.ClientSideEvents;
			str.Append(events.InitializeCalendar).Append(',');
			str.Append(events.DateClicked).Append(',');
			str.Append(events.MonthChanged).Append(',');
			str.Append(events.MonthChanging).Append(',');
			str.Append(events.ValueChanged).Append(',');
			str.Append(events.ValueChanging).Append(',');
			// The last event has no trailing comma. Short month names follow with leading commas
			// only when they exist, which makes them an optional tail of twelve fields.
			str.Append(events.RenderDay);
			// --- short month names
			if(monthsShort != null)
				for(int i=0; i<12; i++)
					str.Append(',').Append(monthsShort[i]);
		}

		private void RenderClass(StringBuilder str, Infragistics.WebUI.Shared.Style s, string sName, int flag)
		{
			// For html id "cal1" and suffix "0" this produces a rule ".cal10{...}", the class that
			// day cells use outside design mode.
			str.Append("\r\n\t.").Append(calendar.htmlID).Append(sName);
			str.Append('{').Append(WriteStyle(s, flag)).Append('}');
		}

		private string RenderStyleClasses()
		{
			// Design mode gets no class block; cells there carry inline styles instead.
			if(calendar.IsDesign) return String.Empty;
			StringBuilder ret = new StringBuilder("\r<style type=text/css>");
			// Suffixes: 0 day, 1 selected, 2 other month, 3 other-month weekend, 4 weekend, 5
			// today, 7 day header. DrawDay and DrawDOW use the same codes.
			RenderClass(ret, dayStyle, "0", 0);
			RenderClass(ret, weekendDayStyle, "4", 0);
			RenderClass(ret, todayDayStyle, "5", 0);
			RenderClass(ret, selectedDayStyle, "1", 0);
			RenderClass(ret, otherMonthDayStyle, "2", 0);
			RenderClass(ret, otherWeekendDayStyle, "3", 0);
			RenderClass(ret, dayHeaderStyle, "7", 1);
            return ret.Append("\r\n</style>\r").ToString();
		}

		/// <summary>
		/// Renders the calendar.
		/// </summary>
		public override void RenderControl(HtmlTextWriter output)
		{
			// The style block and field are written ahead of the table, and the script is written
			// only after the table is closed.
			w(RenderStyleClasses());
			RenderField();
			iw(@"<table cellspacing=""0"" cellpadding=""0"" id=""igcal");
			w(calendar.htmlID);
			w("\"");
			if(!calendar.Enabled)
				w(" disabled");
			// Flag -1 makes WriteStyle also render the calendar's attributes and pass the
			// outer-control border setting.
			w(" style=\""); w(WriteStyle(calendar.ControlStyle, -1)); w("\"");
			string tt = calendar.ToolTip;
			if(tt.Length>0)
				{ w(" title=\""); w(tt); w("\""); }
			if(css!=null)
				{ w(" class=\""); w(css); w("\""); }
			wl(">");
			indent();
			DrawButtons();
			iwl("<tr><td height=\"100%\">");
			indent();
			DrawCalendar(output);
			outdent();
			iwl("");

			DrawFooter();
			outdent();
			iwl("</table>");
			if(!calendar.IsDesign)
				RenderSpecificJavaScript();
		}

		private void DrawTitle()
		{
			iw("<td nowrap align=\"center\" width=\"100%\" id=\"");
			w(calendar.htmlID);
			w("_");
			w(TitleID.ToString());
			w("\" style=\"");
			w(WriteStyle(titleStyle, 7));
			w("\"");
			string c = titleStyle.CssClass;
			if(c.Length > 0)
				{ w(" class=\""); w(c); w("\""); }
			w(">");
			w(title);
			wl("");
		}

		private void DrawButtons()
		{
			// otd is a bit set: 2 when either drop-down is shown, plus 1 for the title. A value of
			// 3 puts the title and the drop-downs on two rows.
			int otd = (calendar.Layout.ShowMonthDropDown || calendar.Layout.ShowYearDropDown) ? 2 : 0;
			if(calendar.Layout.ShowTitle) otd|=1;
			// Returns only when there is no title, no drop-down and no previous/next cell, so no
			// header table is written.
			if(otd<1 && !calendar.Layout.ShowTitle && !calendar.Layout.ShowNextPrevMonth) return;
			iwl("");
			indent();
			iw("<table width=\"100%\" height=\"100%\" cellspacing=\"0\" cellpadding=\"");
			w(calendar.Layout.CellPadding.ToString());
			w("\"");
			if(css!=null){ w(" class=\""); w(css); w("\""); }
			// With drop-downs only (otd 2) the header uses the drop-down background; otherwise it
			// uses the title background.
			Color CB = (otd==2)?dropDownStyle.BackColor:titleStyle.BackColor;
			if(!CB.IsEmpty && !CB.Equals(Color.Transparent))
				{ w(" bgcolor=\""); w(ColorTranslator.ToHtml(CB).ToString()); w("\""); }
			wl("");
			indent();
			StringBuilder tdParams = new StringBuilder("nowrap align=\"center\"");
			// When the title and the drop-downs share the header, the arrow cells span both rows
			// and sit beside the two rows.
			if(otd==3)
				tdParams.Append(" rowspan=2");

			Unit arrowSize = nextPrevStyle.Width;
			if (!arrowSize.IsEmpty)
				tdParams.Append(" width=\"").Append(arrowSize.ToString(CultureInfo.InvariantCulture)).Append("\"");

			string img = null;
			string txt = null;
    		string strTD = tdParams.ToString();
            #region Draw Next-Prev Controls
			if(calendar.Layout.ShowNextPrevMonth)
			{
				switch(calendar.Layout.NextPrevFormat)
				{
					case NextPrevFormat.ShortMonth:
						// monthBefore.Month is 1-based, so January reads index 0 of the name
						// arrays.
						txt = monthsShort[monthBefore.Month-1];
						break;
					case NextPrevFormat.FullMonth:
						txt = months[monthBefore.Month-1];
						break;
					default:
						// The default format uses the image when ImagePath returns one, and
						// otherwise the text passed through Fix.
						img = ImagePath(calendar.Layout.PrevMonthImageUrl);
						if(img == null)
							txt = Fix(calendar.Layout.PrevMonthText);
						break;
				}
				iw("<td "); w(strTD);
				w(" id=\"");
				w(calendar.htmlID);
				w("_");
				w(PrevMonthID.ToString());
				w("\" style=\"");
				w(WriteStyle(nextPrevStyle, 4));
				w("\"");
				string c = nextPrevStyle.CssClass;
				if(c.Length > 0)
					{ w(" class=\""); w(c); w("\""); }
				w(WriteTabIndex());
				w(">");
				if(img==null)
					w(txt);
				else
					{ w("<IMG border=\"0\" src=\""); w(img); w("\" align=\"middle\">"); }
				wl("");
			}
            #endregion //Draw Next-Prev Controls
			// --- Draw Month & Year Dropdowns & the Title
			if(otd==0)
			{
				// --- Draw the Title Element
				iwl("<td width=\"100%\" style=\""); w(WriteStyle(titleStyle, 7)); w("\"");
				// Without a title or drop-downs, this cell only fills the space between the
				// arrows, using the title style.
				string c = titleStyle.CssClass;
				if(c.Length > 0)
					{ w(" class=\""); w(c); w("\""); }
				wl("");
			}
			else
			{
				// Title only (1) or title plus drop-downs (3) draws the title here. Drop-downs
				// alone go in this same row, while with 3 they move to a second row after the
				// arrows.
				if((otd&0x1) == 0x1)
					DrawTitle();
				if(otd==2)
					DrawDropDown(false);
			}
			// ---
			if(calendar.Layout.ShowNextPrevMonth)
			{
				switch(calendar.Layout.NextPrevFormat)
				{
					case NextPrevFormat.ShortMonth:
						// In the month-name formats img is never assigned, so it stays null and
						// the text is written.
						txt = monthsShort[monthAfter.Month-1];
						break;
					case NextPrevFormat.FullMonth:
						txt = months[monthAfter.Month-1];
						break;
					default:
						img = ImagePath(calendar.Layout.NextMonthImageUrl);
						if(img == null)
							txt = Fix(calendar.Layout.NextMonthText);
						break;
				}
				iw("<td "); w(strTD);
				w(" id=\"");
				w(calendar.htmlID);
				w("_");
				w(NextMonthID.ToString());
				w("\" style=\"");
				w(WriteStyle(nextPrevStyle, 4));
				w("\"");
				string c = nextPrevStyle.CssClass;
				if(c.Length > 0)
					{ w(" class=\""); w(c); w("\""); }
				w(WriteTabIndex());
				w(">");
				if(img==null)
					w(txt);
				else
					{ w("<IMG border=\"0\" src=\""); w(img); w("\" align=\"middle\">"); }
				w("");
			}

			// --- Close a calendarTitleRow ---
			wl("");
			// With title plus drop-downs, the drop-downs get their own row below the title.
			if(otd==3)
				DrawDropDown(true);

			outdent();
			iwl("</table>");
			outdent();
			iwl("");
		}

		private void DrawDropDown(bool tr)
		{
			// tr chooses whether a new row is opened before the drop-down cell.
			wi();
			if(tr)
                w("<tr>");
			w("<td nowrap align=\"center\" width=\"100%\" style=\"");
			w(WriteStyle(titleStyle, 7));
			w("\"");
			string c = titleStyle.CssClass;
			if(c.Length > 0)
				{ w(" class=\""); w(c); w("\""); }
			w(">");
			wl("");
			// yearFirst decides whether the year list comes before the month list.
			if(yearFirst)
			{
				DrawDropYear();
				DrawDropMonth();
			}
			else
			{
				DrawDropMonth();
				DrawDropYear();
			}

			iw("");
			if(tr)
                w("");
			wl();
		}

		private void DrawDropMonth()
		{
			if(calendar.Layout.ShowMonthDropDown){
				indent();
				iw("<select id=\""); w(calendar.htmlID); w("_");
				w(MonthDropID.ToString());
				w("\" style=\"");
				w(WriteStyle(dropDownStyle, 8));
				w("\"");
				if(!calendar.Enabled)
					w(" disabled");
				string c = dropDownStyle.CssClass;
				if(c.Length > 0)
					{ w(" class=\""); w(c); w("\""); }
				w(WriteTabIndex());
				w(">");
				// date.Month is 1-based, so the option at index Month-1 is marked selected.
				int m = date.Month-1;
				for(int i=0; i<12; i++){
					w(i==m?"<option selected>":"<option>");
					w(months[i]);
					w("</option>");
				}
				w("</select>");
				wl("");
				outdent();
            }
		}

		private void DrawDropYear()
		{
			if(calendar.Layout.ShowYearDropDown){
				indent();
				iw("<select id=\""); w(calendar.htmlID); w("_");
				w(YearDropID.ToString());
				w("\" style=\"");
				w(WriteStyle(dropDownStyle, 9));
				w("\"");
				if(!calendar.Enabled)
					w(" disabled");
				string c = dropDownStyle.CssClass;
				if(c.Length > 0)
					{ w(" class=\""); w(c); w("\""); }
				w(WriteTabIndex());
				w(">");

				// The window size is capped at the span of years from MinDate to MaxDate.
				int ynum = calendar.Layout.DropDownYearsNumber;
				int y1 = calendar.Layout.MinDate.Year;
				int y2 = calendar.Layout.MaxDate.Year;
				if(y1+ynum>y2+1)
					ynum = y2-y1+1;

				// The window starts about half its size before the shown year and is shifted to
				// stay within MinDate and MaxDate. With ynum 10, years 1900 to 2100 and shown year
				// 2024, the options run from 2019 to 2029. For 2098 the start of 2093 is moved to
				// 2090, giving 2090 to 2100. The loop is inclusive, so ynum+1 options are written.
				int y = date.Year, yy;
				yy = y-ynum/2;
				if(y1>yy)
					yy = y1;
				if(y2<yy+ynum)
					yy = y2-ynum;

				for(y=yy; y<=yy+ynum; y++){
					w(y==date.Year?"<option selected>":"<option>");
					// The padding is chosen from the unadjusted year, while the text shows the
					// year plus yearFix.
					if(y<1000){
						w("0"); // --- fonts bug workaround ignore showleadingzero
						if(y<100)
							w("0");
					}
					w((y+yearFix).ToString(CultureInfo.InvariantCulture));
					w("</option>");
				}
				w("</select>");
				wl("");
				outdent();
			}
		}

		private void DrawCalendar(HtmlTextWriter output)
		{
			iw("<table width=\"100%\" height=\"100%\" cellspacing=\"");
			w(calendar.Layout.CellSpacing.ToString());
			w("\" cellpadding=\"");
			w(calendar.Layout.CellPadding.ToString());
			w("\"");
			if(css!=null)
				{ w(" class=\""); w(css); w("\""); }
			string rules = "none";
			string brd = "1";
			// Any grid-lines setting other than both, horizontal or vertical gives rules none and
			// border 0.
			switch(calendar.Layout.ShowGridLines)
			{
				case GridLinesType.Both: rules = "all"; break;
				case GridLinesType.Horizontal: rules = "rows"; break;
				case GridLinesType.Vertical: rules = "cols"; break;
				default: brd = "0"; break;
			}

			// The grid colour falls back to the control's border colour and then to gray.
			Color GEC = calendar.Layout.GridLineColor;
			if(GEC.IsEmpty)
				GEC = calendar.ControlStyle.BorderColor;
			if(GEC.IsEmpty)
				GEC = Color.Gray;
			w(" rules=\""); w(rules);
			w("\" style=\"border-collapse:collapse;\" border=\"");
			w(brd); w("\" bordercolor=\"");
			w(ColorTranslator.ToHtml(GEC).ToString());
			w("\"");
			w(" id=\"");
			w(calendar.htmlID);
			w("_");
			w(CalendarID.ToString());
			w("\"");
			wl(">");

			DrawDOW();
			// --- draw calendar days
			int i, weekendDay = (7 - dow) % 7, day0, day;
			// There are always six rows of seven, 42 cells, so leading and trailing cells come
			// from the neighbouring months. DrawDay receives the cell index, 0 to 41, for its id.
			for(i = 0; i<6; i++){
				iwl("<tr>");
				indent();
				for(int j=0; j<7; j++){
					// day0 is the 0-based offset from the first of the shown month; a value below
					// zero or at least numOfDays marks another month. With firstDay 3 the first
					// cell has day0 -3 and, if monthBefore.Day is 30, shows 28.
					day0 = j + i*7 - firstDay;
					day = day0 + 1;
					if(day>numOfDays)
						day-=numOfDays;
					else if(day<=0)
						day = monthBefore.Day + day;
					// -- get attributes
					DrawDay(day0+firstDay, day, (day0<0 || day0>=numOfDays),
						j==weekendDay || j == ((weekendDay+6)%7), toDay == day0, selDay == day0);
				}
				outdent();
				iwl("");
			}

			iwl("</table>");
		}

		/// <summary>
		/// Draw Day Of Week control.
		/// </summary>
		private void DrawDOW()
		{
			// Hiding the day names leaves out the whole header row.
			if (calendar.Layout.VisibleDayNames == VisibleDays.None) return; 
			iw("<tr id=\"");
			w(calendar.htmlID); w("_");
			w(DowID.ToString());
			wl("\">");
			indent();

			string extraClass = dayHeaderStyle.CssClass;
			for(int i=0; i<7; i++){
				iw("<td align=\"center\"");
				// Design mode writes the header style inline. Otherwise the cell uses the class
				// with suffix 7 plus any extra CssClass.
				if(calendar.IsDesign){
					w(" style=\"");
					w(WriteStyle(dayHeaderStyle, 2));
					if(extraClass.Length > 0)
						{ w("\" class=\""); w(extraClass); }
				}else{
					w(" class=\"");
					w(calendar.htmlID);
					w("7");
					if(extraClass.Length > 0)
						{ w(" "); w(extraClass); }
				}
				w("\">");
				// Each column's name comes from date0 plus the column index, so the header follows
				// the grid's first weekday.
				DateTime date = date0.AddDays((double)i);
				w(dows[(int)date.DayOfWeek]);
				wl("");
			}
			outdent();
			iwl("");
		}

		/// <summary>
		/// Draws the calendar footer.
		/// </summary>
		private void DrawFooter()
		{
			if(!calendar.Layout.ShowFooter)
				return;
            
			// When the calendar has child controls, they are rendered in the footer instead of the
			// formatted date, and the cell gets no id.
			bool t = calendar.HasControls();
			iw("<tr><td nowrap style=\"");
			w(WriteStyle(footerStyle, 5));
			w("\"");
			string c = footerStyle.CssClass;
			if(c.Length > 0)
				{ w(" class=\""); w(c); w("\""); }
			w(WriteTabIndex());
			if(!t){
				w(" align=\"left\" id=\"");
				w(calendar.htmlID);
				w("_");
				w(FooterID.ToString());
				w("\"");
			}
			w(">");
			if(t){
				wl();
				foreach(Control cr in calendar.Controls){
					// A child that throws NullReferenceException or HttpException is skipped, and
					// the remaining children still render.
					try{	cr.RenderControl(o);	}
					catch(System.NullReferenceException){ }
					catch(System.Web.HttpException){ }
				}
				w("\r");
				wi();
			}else{
				indent();
				// FooterFormat is a composite format string with today's date as argument 0. A
				// format that refers to any other index throws FormatException.
				w(String.Format(calendar.Layout.FooterFormat, DateTime.Today));
				wl();
				outdent();
			}
			iwl("");
		}

		private void DrawDay(int i, int day, bool other, bool weekend, bool today, bool selected)
		{
			iw("<td align=\"center\"");
			string strDay = day.ToString();
			string classNum = "0";
			Infragistics.WebUI.Shared.Style curStyle = dayStyle;
			// Precedence runs selected, then today, then other month, then weekend. Other-month
			// weekend days get a style of their own.
			if(selected){
				curStyle = selectedDayStyle;
				classNum = "1";
			}else if(today){
				curStyle = todayDayStyle;
				classNum = "5";
			}else if(other){
				curStyle = weekend ? otherWeekendDayStyle : otherMonthDayStyle;
				classNum = weekend ? "3":"2";
			}else if(weekend){
				curStyle = weekendDayStyle;
				classNum = "4";
			}
			string classStr = curStyle.CssClass;
			// Design mode has no class block, so the resolved style is written inline. Otherwise
			// the id is htmlID plus "_d" plus the cell index, and the class is htmlID plus the
			// suffix.
			if(calendar.IsDesign){
				w(" style=\"");
				w(WriteStyle(curStyle, 0));
				if(classStr.Length > 0)
                    { w("\" class=\""); w(classStr); }
			}else{
				w(" id=\"");
				w(calendar.htmlID);
				w("_d");
				w(i.ToString());
                w("\" class=\"");
				w(calendar.htmlID);
				w(classNum);
				if(classStr.Length > 0)
					{ w(" "); w(classStr); }
			}

			w("\"");
			if (calendar.EnableKeyboardNavigation)
				w(KEYBOARD_NAV_HANDLERS);

			w(">");
			w(strDay);
			wl("");
		}

		private string WriteStyle(System.Web.UI.WebControls.Style style, int flag)
		{
			// A null style yields an empty string, so callers can write the result straight into a
			// style attribute.
			if(style == null)
				return String.Empty;
			StringBuilder sb = new StringBuilder();
			// flag names the target element: -1 outer table, 0 day cell, 1 day header class, 2
			// design-mode header, 4 arrow cell, 5 footer, 7 title, 8 month list, 9 year list.
			if(flag == -1)
				RenderAttributes(sb, calendar);
			WriteFont(sb, style.Font);
			WriteBorder(sb, style, null, flag == (-1));
			string s;
			Color c = style.BackColor;
			if(!c.IsEmpty && !c.Equals(Color.Transparent))
				sb.Append("background-color:").Append(ColorTranslator.ToHtml(c).ToString()).Append(';');
			c = style.ForeColor;
			if(!c.IsEmpty && !c.Equals(Color.Transparent))
				sb.Append("color:").Append(ColorTranslator.ToHtml(c).ToString()).Append(';');

			s = null;
			// Day cells get a fixed width of 14.3%, about one seventh, and never a height; every
			// other flag may add the style's height.
			if(flag == 0){
				s = "14.3%";
			}else{
				if(flag == 5){
					s = "100%";
				}
				else if(flag == 1){
					s = "14.3%";
				} else if(flag == 8) {
					s = calendar.Layout.MonthSelectorWidth.ToString(CultureInfo.InvariantCulture);
				}
				else if(flag == 9) {
					s = calendar.Layout.YearSelectorWidth.ToString(CultureInfo.InvariantCulture);
				} else{
					// Flags without a fixed width use the style's own width when it is set.
					if(!style.Width.IsEmpty)
						s = style.Width.ToString(CultureInfo.InvariantCulture);
				}
				if(!style.Height.IsEmpty)
					sb.Append("height:").Append(style.Height.ToString(CultureInfo.InvariantCulture)).Append(';');
			}

			if(s!=null && s.Length>0)
			    sb.Append("width:").Append(s).Append(';');
            
			if(!(style is Infragistics.WebUI.Shared.Style))
				return sb.ToString();
			Infragistics.WebUI.Shared.Style st = (Infragistics.WebUI.Shared.Style)style;

			// The footer falls back to the layout's cell padding only when WriteRect returns false
			// for the style's padding.
			if(!WriteRect(sb, st.Padding))
				if(flag == 5 && calendar.Layout.CellPadding>0)
					sb.Append("padding:").Append(calendar.Layout.CellPadding.ToString()).Append(';');

			WriteRect(sb, st.Margin);
   
			Cursors cur = st.Cursor;
			// Read-only calendars always show the default cursor. Otherwise an unset cursor
			// becomes a hand on days, arrows, footer and drop-downs.
			if(calendar.Layout.ReadOnly)
				cur = Cursors.Default;
			if(cur == Cursors.NotSet){
				switch(flag){
				case 0: case 4:
				case 8: case 9: case 5:
					cur = Cursors.Hand;
					break;
				default:
					cur = Cursors.Default;
					break;
				}
			}
            // Browsers other than IE get "pointer" in place of the hand cursor name.
            s = (!calendar.IsIE && cur == Cursors.Hand) ? "pointer" : cur.ToString();
			sb.Append("cursor:").Append(s).Append(';');

			s = ImagePath(st.BackgroundImage);
			if(s != null)
				sb.Append("background-image:url(").Append(s).Append(");");
			s = st.CustomRules;
			if(s != null && s.Length > 0){
				// Custom rules are lower-cased and split on ';', and pieces of two characters or
				// fewer, such as empty ones, are dropped.
				s = s.ToLower(CultureInfo.InvariantCulture);
				foreach(string str in s.Split(';')){ // -- custom attriutes
					s = str;
					if(s.Length > 2)
						sb.Append(s).Append(';');
				}
			}
            return sb.ToString();
		}

        private string WriteTabIndex()
        {
            // Without keyboard navigation, no tabindex attribute is written.
            if (!calendar.EnableKeyboardNavigation)
                return "";

            return " tabindex=\"" + calendar.TabIndex.ToString() + " \"";
        }
	}
}
