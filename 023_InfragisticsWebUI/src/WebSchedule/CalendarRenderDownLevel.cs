namespace Infragistics.WebUI.WebSchedule
{
	using System;
	using System.Globalization;
	using System.Web;
	using System.Web.UI;

	/// <summary>
	/// Renders the calendar for browsers without script: a table of the visible month whose days
	/// and previous/next links post back "yyyyMMdd" (select a day) or "yyyyMM" (show a month).
	/// </summary>
	internal class CalendarRenderDownLevel : CalendarRendererBase
	{
		public CalendarRenderDownLevel(WebCalendar calendar)
		{
			this.calendar = calendar;
		}

		private void Link(string argument, string text)
		{
			if (calendar.Enabled && !calendar.Layout.ReadOnly && calendar.postMethod != null && calendar.postMethod.Length > 0)
			{
				w("<a href=");
				w(calendar.postMethod);
				w("'");
				w(argument);
				w("')\">");
				w(text);
				w("</a>");
			}
			else
				w(text);
		}

		public override void RenderControl(HtmlTextWriter output)
		{
			CalendarLayout layout = calendar.Layout;
			w("<table cellspacing=\"0\" cellpadding=\"");
			w(layout.CellPadding.ToString());
			w("\" id=\"igcal");
			w(calendar.htmlID);
			w("\"");
			if (css != null) { w(" class=\""); w(css); w("\""); }
			wl(">");
			indent();
			if (layout.ShowTitle || layout.ShowNextPrevMonth)
			{
				iw("<tr><td colspan=\"7\" align=\"center\" id=\"");
				w(calendar.htmlID); w("_"); w(TitleID.ToString());
				w("\">");
				if (layout.ShowNextPrevMonth)
					Link(monthBefore.ToString("yyyyMM", CultureInfo.InvariantCulture), HttpUtility.HtmlEncode(layout.PrevMonthText));
				w(" "); w(HttpUtility.HtmlEncode(title)); w(" ");
				if (layout.ShowNextPrevMonth)
					Link(monthAfter.ToString("yyyyMM", CultureInfo.InvariantCulture), HttpUtility.HtmlEncode(layout.NextMonthText));
				wl("</td></tr>");
			}
			if (layout.VisibleDayNames != VisibleDays.None)
			{
				iw("<tr>");
				for (int i = 0; i < 7; i++)
				{
					w("<th>");
					w(HttpUtility.HtmlEncode(dows[(int)date0.AddDays(i).DayOfWeek]));
					w("</th>");
				}
				wl("</tr>");
			}
			for (int week = 0; week < 6; week++)
			{
				iw("<tr>");
				for (int j = 0; j < 7; j++)
				{
					int day0 = j + week * 7 - firstDay;
					DateTime day = date.AddDays(day0);
					bool selected = day0 == selDay;
					w("<td align=\"center\"");
					if (selected) w(" class=\"selected\" style=\"font-weight:bold;\"");
					else if (day0 < 0 || day0 >= numOfDays) w(" class=\"other\"");
					w(">");
					Link(day.ToString("yyyyMMdd", CultureInfo.InvariantCulture), day.Day.ToString(CultureInfo.InvariantCulture));
					w("</td>");
				}
				wl("</tr>");
			}
			if (layout.ShowFooter)
			{
				iw("<tr><td colspan=\"7\">");
				w(HttpUtility.HtmlEncode(String.Format(layout.FooterFormat, DateTime.Today)));
				wl("</td></tr>");
			}
			outdent();
			wl("</table>");
		}
	}
}
