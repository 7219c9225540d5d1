using System.Web.UI;
using Infragistics.WebUI.WebDropDown;
using Infragistics.WebUI.WebSchedule;


namespace Infragistics.WebUI.WebSchedule
{
	/// <summary>
	/// Class used by WebDataChooser to render DropDownPanel
	/// </summary>
	public class DateChooserPanel : DropDownPanel
	{
		/// <summary>
		/// The owning chooser, which supplies the calendar to host; it may be null, in which case
		/// the panel stays empty.
		/// </summary>
		private WebDateChooser parent;

		/// <summary>
		/// Constructor for DateChooserPanel, takes parent WebDateChooser object
		/// </summary>
		/// <param name="parent"></param>
		public DateChooserPanel(WebDateChooser parent) : base()
		{
			this.parent = parent;
			// A fixed ID keeps the client ID of the panel, and of the calendar inside it, the same
			// on every request.
			this.ID = "DrpPnl";
		}
		
	
		#region CreateChildControls

		/// <summary>
		/// Overridden, called by ASP.NET to render child controls
		/// </summary>
		protected override void CreateChildControls()
		{
			// Cleared first so a repeated call does not add the calendar twice.
			this.Controls.Clear();
			if (this.parent!= null)
			{
				// A custom calendar replaces the built-in one; only one of the two is ever hosted.
				if (this.parent.CustomCalendar != null)
				{
					this.Controls.Add((Control)this.parent.CustomCalendar);
					return;
				}
				this.Controls.Add(this.parent.Calendar);
			}
		}
		#endregion CreateChildControls

	}

}
