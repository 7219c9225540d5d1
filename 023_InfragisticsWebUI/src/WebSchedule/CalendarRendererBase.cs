namespace Infragistics.WebUI.WebSchedule
{
	using System;
	using System.Drawing;
	using System.Globalization;
	using System.Text;
	using System.Web.UI;
	using System.Web.UI.WebControls;
	using Infragistics.WebUI.Shared;
	using Style = Infragistics.WebUI.Shared.Style;

	/// <summary>
	/// Shared state of the calendar renderers: the visible month laid out as a 6x7 grid, the
	/// names of months and days, the styles of the calendar's layout, and CSS helpers.
	/// A grid index day0 is counted from the first day of the visible month (0), so the cells
	/// before it are negative and firstDay is the number of such cells.
	/// </summary>
	internal abstract class CalendarRendererBase : RendererBase
	{
		// Suffixes of the element ids of the calendar parts ("<htmlID>_<suffix>").
		protected const int TitleID = 1;
		protected const int CalendarID = 2;
		protected const int DowID = 3;
		protected const int FooterID = 4;
		protected const int PrevMonthID = 5;
		protected const int NextMonthID = 6;
		protected const int MonthDropID = 7;
		protected const int YearDropID = 8;

		protected WebCalendar calendar;
		protected string css;
		protected Style dayStyle, selectedDayStyle, otherMonthDayStyle, otherWeekendDayStyle, weekendDayStyle,
			todayDayStyle, titleStyle, footerStyle, dropDownStyle, dayHeaderStyle, nextPrevStyle;
		protected DateTime date, date0, monthBefore, monthAfter;
		protected int dow, firstDay, numOfDays, toDay, selDay, titlePattern, yearFix;
		protected bool yearFirst;
		protected string title;
		protected string[] months, monthsShort, dows;

		public override void VisitObjects(HtmlTextWriter output)
		{
			Prepare();
			RenderControl(output);
		}

		public abstract void RenderControl(HtmlTextWriter output);

		private void Prepare()
		{
			CalendarLayout layout = calendar.Layout;
			DateTimeFormatInfo format = CultureInfo.CurrentCulture.DateTimeFormat;
			css = calendar.CssClass.Length > 0 ? calendar.CssClass : null;

			dayStyle = layout.DayStyle;
			selectedDayStyle = layout.SelectedDayStyle;
			otherMonthDayStyle = layout.OtherMonthDayStyle;
			weekendDayStyle = layout.WeekendDayStyle;
			todayDayStyle = layout.TodayDayStyle;
			titleStyle = layout.TitleStyle;
			footerStyle = layout.FooterStyle;
			dropDownStyle = layout.DropDownStyle;
			dayHeaderStyle = layout.DayHeaderStyle;
			nextPrevStyle = layout.NextPrevStyle;
			// A weekend day of another month: the other-month style, with the weekend style over it.
			otherWeekendDayStyle = new Style();
			otherWeekendDayStyle.CopyFrom(weekendDayStyle);
			otherWeekendDayStyle.MergeWith(otherMonthDayStyle);

			DateTime visible = layout.GetVisibleMonth(false);
			date = new DateTime(visible.Year, visible.Month, 1);
			monthBefore = date.AddDays(-1);
			monthAfter = date.AddMonths(1);
			numOfDays = DateTime.DaysInMonth(date.Year, date.Month);
			dow = layout.FirstDayOfWeek == FirstDayOfWeek.Default ? (int)format.FirstDayOfWeek : (int)layout.FirstDayOfWeek;
			firstDay = ((int)date.DayOfWeek - dow + 7) % 7;
			date0 = date.AddDays(-firstDay);
			toDay = (int)(DateTime.Today - date).TotalDays;
			DateTime sel = calendar.SelectedDate;
			selDay = CalendarLayout.EqualDay(DateTime.MinValue, sel) ? int.MinValue : (int)(sel.Date - date).TotalDays;

			months = new string[12];
			monthsShort = new string[12];
			Array.Copy(format.MonthNames, months, 12);
			Array.Copy(format.AbbreviatedMonthNames, monthsShort, 12);
			dows = new string[7];
			for (int i = 0; i < 7; i++)
			{
				string name = format.DayNames[i];
				switch (layout.DayNameFormat)
				{
					case DayNameFormat.Short: name = format.AbbreviatedDayNames[i]; break;
					case DayNameFormat.Shortest: name = format.ShortestDayNames[i]; break;
					case DayNameFormat.FirstLetter: name = name.Substring(0, 1); break;
					case DayNameFormat.FirstTwoLetters: name = name.Substring(0, Math.Min(2, name.Length)); break;
				}
				dows[i] = name;
			}
			titlePattern = (int)layout.TitleFormat;
			title = layout.TitleFormat == TitleFormat.Month ? months[date.Month - 1] : date.ToString(format.YearMonthPattern, format);
			yearFirst = format.YearMonthPattern.TrimStart().StartsWith("y");
			yearFix = 0;
		}

		/// <summary>The hidden field the client script fills with the calendar's state for the post back.</summary>
		protected void RenderField()
		{
			w("<input type=\"hidden\" name=\"");
			w(calendar.htmlID);
			w("\" id=\"");
			w(calendar.htmlID);
			wl("\" value=\"\">");
		}

		/// <summary>The control's own style attributes as CSS text.</summary>
		protected void RenderAttributes(StringBuilder sb, WebControl control)
		{
			foreach (string key in control.Style.Keys)
				sb.Append(key).Append(':').Append(control.Style[key]).Append(';');
		}

		protected void WriteBorder(StringBuilder sb, System.Web.UI.WebControls.Style style, string defaultColor, bool control)
		{
			Color c = style.BorderColor;
			if (!c.IsEmpty)
				sb.Append("border-color:").Append(ColorTranslator.ToHtml(c)).Append(';');
			else if (defaultColor != null)
				sb.Append("border-color:").Append(defaultColor).Append(';');
			if (style.BorderStyle != BorderStyle.NotSet)
				sb.Append("border-style:").Append(borderStyleToString(style.BorderStyle)).Append(';');
			if (!style.BorderWidth.IsEmpty)
				sb.Append("border-width:").Append(style.BorderWidth.ToString(CultureInfo.InvariantCulture)).Append(';');
			else if (control && style.BorderStyle != BorderStyle.NotSet && style.BorderStyle != BorderStyle.None)
				sb.Append("border-width:1px;");
		}

		/// <summary>Appends the padding or margin that is set; false when none is.</summary>
		protected bool WriteRect(StringBuilder sb, RectSides rect)
		{
			if (rect == null || rect.IsEmpty)
				return false;
			if (!rect.Top.IsEmpty) sb.Append(rect.CssName).Append("-top:").Append(rect.Top.ToString(CultureInfo.InvariantCulture)).Append(';');
			if (!rect.Right.IsEmpty) sb.Append(rect.CssName).Append("-right:").Append(rect.Right.ToString(CultureInfo.InvariantCulture)).Append(';');
			if (!rect.Bottom.IsEmpty) sb.Append(rect.CssName).Append("-bottom:").Append(rect.Bottom.ToString(CultureInfo.InvariantCulture)).Append(';');
			if (!rect.Left.IsEmpty) sb.Append(rect.CssName).Append("-left:").Append(rect.Left.ToString(CultureInfo.InvariantCulture)).Append(';');
			return true;
		}

		/// <summary>The URL of an image; a bare file name is taken from the calendar's ImageDirectory; none gives null.</summary>
		protected string ImagePath(string url)
		{
			if (url == null || url.Length == 0)
				return null;
			if (url.StartsWith("~") || url.StartsWith("/") || url.IndexOf(':') > 0)
				return Infragistics.WebUI.Shared.Util.ClientScript.ResolveUrl(url, calendar);
			return Infragistics.WebUI.Shared.Util.ClientScript.ResolveImageDirectory(calendar.ImageDirectory, calendar) + url;
		}

		/// <summary>Text for a cell: empty text becomes a non-breaking space.</summary>
		protected static string Fix(string text)
		{
			return (text == null || text.Length == 0) ? "&nbsp;" : text;
		}
	}
}
