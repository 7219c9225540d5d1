namespace Infragistics.WebUI.WebSchedule
{
	using System;
	using System.ComponentModel;


	using System.ComponentModel.Design;

	using System.Globalization;

	using System.Web;
	using System.Web.UI;
	using System.Web.UI.WebControls;


    /// <summary>
    /// Base class for scheduling controls related to a Calendar
    /// and concerned with the Date and its display.
    /// </summary>
    public abstract class CalendarBase : WebControl, ICalendar
    {
        /// <summary>
        /// Gets/Sets the currently selected date for this control.
        /// </summary>
        [
        Browsable(false),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
        ]
        public virtual DateTime SelectedDate
        {
            get
            {
                // The getter always returns the current date at midnight, so reads never reflect
                // an assigned value.
                return System.DateTime.Today;
            }
            // Assigned values are discarded; nothing is stored.
            set
            {

            }
        }
    }
}
