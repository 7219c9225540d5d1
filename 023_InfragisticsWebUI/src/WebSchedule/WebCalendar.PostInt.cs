namespace Infragistics.WebUI.WebSchedule
{
	using System;
	using System.Globalization;

	public partial class WebCalendar
	{
		/// <summary>
		/// Reads the compact post data: "yyyyMMdd" selects that day (and shows its month),
		/// "yyyyMM" shows that month. False when the text is neither.
		/// </summary>
		private bool ProcessPostInt(string values)
		{
			DateTime d;
			if (values.Length == 8 && DateTime.TryParseExact(values, "yyyyMMdd", CultureInfo.InvariantCulture, DateTimeStyles.None, out d))
			{
				postValue = d;
				postVisMonth = new DateTime(d.Year, d.Month, 1);
				return true;
			}
			if (values.Length == 6 && DateTime.TryParseExact(values, "yyyyMM", CultureInfo.InvariantCulture, DateTimeStyles.None, out d))
			{
				postVisMonth = d;
				return true;
			}
			return false;
		}
	}
}
