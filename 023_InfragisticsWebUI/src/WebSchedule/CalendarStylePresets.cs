namespace Infragistics.WebUI.WebSchedule
{
	using System.Drawing;
	using System.Web.UI.WebControls;

	/// <summary>
	/// The ready-made looks of a WebCalendar: each preset sets the colours of the calendar's
	/// styles; the next/previous format sets how the month links read.
	/// </summary>
	internal static class CalendarStylePresets
	{
		// back colour of calendar, title, day header, selected day; fore colour of title, selected day, other-month days
		private static readonly string[][] Colors = new string[][]
		{
			new string[] { "White", "#C0C0C0", "#E0E0E0", "#316AC5", "Black", "White", "Gray" },		// Default
			new string[] { "White", "White", "White", "#D0D0D0", "Black", "Black", "Silver" },			// Simple
			new string[] { "#F7F7F7", "#5D7B9D", "#E8EEF4", "#FFCC66", "White", "Black", "#999999" },	// Professional1
			new string[] { "White", "#507CD1", "#EFF3FB", "#333399", "White", "White", "#999999" },	// Professional2
			new string[] { "#FFFFCC", "#990000", "#FFCC66", "#CCCCFF", "#FFFFCC", "Black", "#CC9966" },	// Classic
		};

		internal static void Preset(WebCalendar calendar, CalendarStylePreset preset, CalendarPresetNextPrevFormat nextPrev, bool reset)
		{
			CalendarLayout layout = calendar.Layout;
			if (reset)
				layout.ResetAppearance();
			if (preset != CalendarStylePreset.NoChange)
			{
				int i = (int)preset - (int)CalendarStylePreset.Default;
				if (i >= 0 && i < Colors.Length)
				{
					string[] c = Colors[i];
					layout.CalendarStyle.BackColor = ColorTranslator.FromHtml(c[0]);
					layout.TitleStyle.BackColor = ColorTranslator.FromHtml(c[1]);
					layout.DropDownStyle.BackColor = ColorTranslator.FromHtml(c[1]);
					layout.DayHeaderStyle.BackColor = ColorTranslator.FromHtml(c[2]);
					layout.SelectedDayStyle.BackColor = ColorTranslator.FromHtml(c[3]);
					layout.TitleStyle.ForeColor = ColorTranslator.FromHtml(c[4]);
					layout.NextPrevStyle.ForeColor = ColorTranslator.FromHtml(c[4]);
					layout.SelectedDayStyle.ForeColor = ColorTranslator.FromHtml(c[5]);
					layout.OtherMonthDayStyle.ForeColor = ColorTranslator.FromHtml(c[6]);
					calendar.preset = preset;
				}
			}
			switch (nextPrev)
			{
				case CalendarPresetNextPrevFormat.CustomText: layout.NextPrevFormat = NextPrevFormat.CustomText; break;
				case CalendarPresetNextPrevFormat.ShortMonth: layout.NextPrevFormat = NextPrevFormat.ShortMonth; break;
				case CalendarPresetNextPrevFormat.FullMonth: layout.NextPrevFormat = NextPrevFormat.FullMonth; break;
				case CalendarPresetNextPrevFormat.SmallTriangle:
				case CalendarPresetNextPrevFormat.Triangle:
					layout.NextPrevFormat = NextPrevFormat.CustomText;
					layout.PrevMonthText = nextPrev == CalendarPresetNextPrevFormat.Triangle ? "&#9664;" : "&lt;";
					layout.NextMonthText = nextPrev == CalendarPresetNextPrevFormat.Triangle ? "&#9654;" : "&gt;";
					break;
			}
		}
	}
}
