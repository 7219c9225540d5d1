using System.Web.UI;
using Infragistics.WebUI.WebDropDown;
using Infragistics.WebUI.WebSchedule;

namespace Infragistics.WebUI.WebDropDown
{
	#region DropDownAlignment

	/// <summary>
	/// Position of dropdown lable.
	/// </summary>
	public enum DropDownAlignment
	{
		/// <summary>
		/// Aligns the right corner of the panel with right corner of the resizer graphics.
		/// </summary>
		Left,
		/// <summary>
		/// Aligns the left and right corners of the panel resizer graphics.
		/// </summary>
		Center,
		/// <summary>
		/// Aligns the left corner of the panel with left corner of the resizer graphics.
		/// </summary>
		Right
	}
	#endregion // DropDownAlignment

	#region ExpandEffectType

	/// <summary>
	/// Animation type to begin the panel on dropdown.
	/// </summary>
	public enum ExpandEffectType
	{
		/// <summary>
		/// Not set.
		/// </summary>
		NotSet,
		/// <summary>
		/// Gradually changes the opacity of the Slider control from 0% to 100%.
		/// </summary>
		Fade,
		/// <summary>
		/// Progressively removes a slider window in an iris pattern.
		/// If you choose None, the slider window is immediately 
		/// displayed with no animation effects.
		/// </summary>
		Iris,
		/// <summary>
		/// Slides a slider window toward the upper left corner of the display as it is made visible.
		/// </summary>
		Slide,
		/// <summary>
		/// Gradually changes the opacity of the Slider control from 0% to 100%.
		/// </summary>
		RandomDissolve,
		/// <summary>
		/// Combination wipe and blend effect, where the panel is initially rendered with 
		/// 0% opacity, then opacity changes from 0% to 100%.
		/// The area defined by the Slider control gradually appears from an edge at the top of the control.
		/// </summary>
		GradientWipe,
		/// <summary>
		/// Changes the opacity of the Slider control, beginning at 0%, 
		/// and gradually changing from pixilated to clear.
		/// </summary>
		Pixelate
	}

	#endregion // ExpandEffectType

	#region StyleType

	/// <summary>
	/// Style type.
	/// </summary>
	internal enum StyleType
	{
		/// <summary>
		/// Default, for image buttons only.
		/// </summary>
		Default,
		/// <summary>
		/// Hover, for image buttons only.
		/// </summary>
		Hover
	}

	#endregion // StyleType

	#region PanelLayout

	/// <summary>
	/// Specifies the way to determine the position the control.
	/// </summary>
	public enum PanelLayout
	{
		/// <summary>
		/// Automatically determines layout based if there is enough space around the the panel.
		/// </summary>
		Auto,
		/// <summary>
		/// Fixed layout according to panel Left and Top properties, regardless of the browser window size.
		/// </summary>
		Fixed
	}

	#endregion // PanelLayout
}


namespace Infragistics.WebUI.WebSchedule
{
	/// <summary>
	/// Specifies which calendar preset button text to use for the next and previous preset values.
	/// </summary>
	public enum CalendarPresetNextPrevFormat
	{
		/// <summary>
		/// No change.
		/// </summary>
		NoChange = -1,

		/// <summary>
		/// To use the month name as the default text.
		/// </summary>
		CustomText,

		/// <summary>
		/// To use the short version of the month name as the default text.
		/// </summary>
		ShortMonth,

		/// <summary>
		/// To use the full version of the month name as the default text.
		/// </summary>
		FullMonth,

		/// <summary>
		/// To use a small triangle as the default text.
		/// </summary>
		SmallTriangle,

		/// <summary>
		/// To use a triangle as the default text.
		/// </summary>
		Triangle
	}

	/// <summary>
	/// Specifies the predefined style choice that can be used for a preset.
	/// </summary>
	public enum CalendarStylePreset
	{
		/// <summary>
		/// No change
		/// </summary>
		NoChange = 0,

		/// <summary>
		/// Default
		/// </summary>
		Default,

		/// <summary>
		/// Simple
		/// </summary>
		Simple,

		/// <summary>
		/// Professional 1
		/// </summary>
		Professional1,

		/// <summary>
		/// Professional 2
		/// </summary>
		Professional2,

		/// <summary>
		/// Classic
		/// </summary>
		Classic,

		/// <summary>
		/// Colorful 1
		/// </summary>
		Colorful1,

		/// <summary>
		/// Colorful 2
		/// </summary>
		Colorful2,

		/// <summary>
		/// Blue 1
		/// </summary>
		Blue1,

		/// <summary>
		/// Blue 2
		/// </summary>
		Blue2,

		/// <summary>
		/// BLue 3
		/// </summary>
		Blue3,

		/// <summary>
		/// Rose
		/// </summary>
		Rose,

		/// <summary>
		/// Silver
		/// </summary>
		Silver,

		/// <summary>
		/// Metal
		/// </summary>
		Metal,

		/// <summary>
		/// Light Gray 1
		/// </summary>
		LightGray1,

		/// <summary>
		/// Light Gray 2
		/// </summary>
		LightGray2,

		/// <summary>
		/// Light Gray 3
		/// </summary>
		LightGray3,

		/// <summary>
		/// Light Gray with Borders
		/// </summary>
		LightGrayWithBorders,

		/// <summary>
		/// Blue with Borders
		/// </summary>
		BlueWithBorders,

		/// <summary>
		/// Black
		/// </summary>
		Black
	}

	/// <summary>
	/// Determines the display format of the calendar column header.
	/// </summary>
	public enum DateFormat
	{
		/// <summary>
		/// Specifies the short form of the date.
		/// </summary>
		Short,

		/// <summary>
		/// Specifies the long form of the date.
		/// </summary>
		Long
	}

	/// <summary>
	/// Specifies the which grid lines should be displayed in the month area of the calendar.
	/// </summary>
	public enum GridLinesType
	{
		/// <summary>
		/// No grid lines.
		/// </summary>
		None = 0,		

		/// <summary>
		/// Vertical grid lines.
		/// </summary>
		Vertical = 1,		

		/// <summary>
		/// Horizontal grid lines.
		/// </summary>
		Horizontal = 2,

		/// <summary>
		/// Both horizontal and vertical grid lines.
		/// </summary>
		Both = Horizontal | Vertical
	}

	/// <summary>
	/// Interface used to check if the value in the combo box is a valid date or not.
	/// </summary>
	public interface ICalendar
	{
		/// <summary>
		/// Gets or sets the selected date on the calendar
		/// </summary>
		System.DateTime SelectedDate{ get; set;	}
	}

	/// <summary>
	/// Interface used to determine if the WebCalendar dropdown is currently visible
	/// </summary>
	public interface ICanDropDown
	{
		/// <summary>
		/// Specifies whether the dropdown portion of the WebCalendar is visible
		/// </summary>
		bool DropDownVisible{ get; set; }
	}

	/// <summary>
	/// Tri-state post-back choice: None leaves the setting unchanged, while On and Off set it
	/// explicitly.
	/// </summary>
	internal enum PostChange
	{
		None,
		On,
		Off,
		Invalid
	}

	/// <summary>
	/// Delegate for handling a change of the selected value.
	/// </summary>
	public delegate void ValueChangedHandler(object sender, ValueChangedEventArgs e);

	/// <summary>
	/// Which days to display in the month visible area.
	/// </summary>
	public enum VisibleDays
	{
		/// <summary>
		/// All days of the week.
		/// </summary>
		AllDays,

		/// <summary>
		/// Days not including weekends.
		/// </summary>
		WeekDays,

		/// <summary>
		/// No days.
		/// </summary>
		None
	}

	/// <summary>
	/// Delegate for handling a change of the visible month.
	/// </summary>
	public delegate void VisibleMonthChangedHandler(object sender, VisibleMonthChangedEventArgs e);

	#region BrowserTarget

	/// <summary>
	/// Target browser type.
	/// </summary>
	public enum BrowserTarget
	{
		/// <summary>
		/// Uplevel clients.
		/// </summary>
		UpLevel,

		/// <summary>
		/// Downlevel clients.
		/// </summary>
		DownLevel,

		/// <summary>
		/// Browser type is automatically detected and appropriate features are enabled.
		/// </summary>
		Auto
	}

	#endregion // BrowserTarget
}
