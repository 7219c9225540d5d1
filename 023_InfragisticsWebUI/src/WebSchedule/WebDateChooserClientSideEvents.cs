using System.Web.UI;
using System.Drawing.Design;
using Infragistics.WebUI.Design;
using System.ComponentModel;

namespace Infragistics.WebUI.WebSchedule
{
	/// <summary>
	/// The class the exposes client side events for the WebDateChooser.
	/// </summary>
	public class WebDateChooserClientSideEvents : Infragistics.WebUI.WebDropDown.ClientSideEvents
	{
		/// <summary>
		/// The editor is named by an assembly-qualified string, so this assembly needs no
		/// compile-time reference to the design assembly; the string must match the deployed design
		/// assembly exactly or the script editor will not load.
		/// </summary>
		private const string ClientSideEventEditor = "Infragistics.WebUI.Design.ClientSideEventEditor, Infragistics.WebUI.Design.v5.3, Version=5.3.20053.50, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb";

		/// <summary>
		/// Calendar-side event scripts are read from and written to this chooser's calendar, so an
		/// instance built with a null chooser can still hold its own ViewState scripts, but any
		/// Calendar* property access will throw.
		/// </summary>
		private WebDateChooser dateChooser = null;

		/// <summary>
		/// Initializes a new instance of the <see cref="WebDateChooserClientSideEvents" /> class.
		/// </summary>
		/// <param name="dateChooser">The date chooser.</param>
		public WebDateChooserClientSideEvents(WebDateChooser dateChooser)
		{
			// No copy of the calendar's events is taken here; CalendarEvents looks them up through
			// the chooser on every access, so a replaced calendar is picked up automatically.
			this.dateChooser = dateChooser;
		}

		// Variables
		#region Variables
		private CalendarClientSideEvents CalendarEvents { get { return dateChooser.Calendar.ClientSideEvents; } }
		#endregion // Variables

		// Properties
		#region Properties
		#region Public Properties
			
		#region InitializeCombo
		/// <summary>
		/// Identifies a script block that will be called before the WebDateChooser is rendered on the client.
		/// </summary>
		/// <remarks>
		/// <p class="body">The script block identified in this property will be run right before the WebDateChooser is rendered to the client.
		/// You should use this event to perform any start-up needs for the control such as setting default properties for the calendar or to populate it with dynamic data.
		/// </p>
		/// </remarks>
		[DefaultValue("")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public string InitializeCombo { get { return ""; } }
		#endregion //InitializeCombo
		
		#region InitializeDateChooser

		/// <summary>
		/// Identifies a script block that will be called before the WebDateChooser is rendered on the client.
		/// </summary>
		/// <remarks>
		/// <p class="body">The script block identified in this property will be run right before the WebDateChooser is rendered to the client.
		/// You should use this event to perform any start-up needs for the control such as setting default properties for the calendar or to populate it with dynamic data.
		/// </p>
		/// </remarks>
		[DefaultValue("")]
		[ClientSideEventArguments("oDropDown, oEvent")]
		[Editor(ClientSideEventEditor, typeof(UITypeEditor))]
		[NotifyParentProperty(true)]
		[LocalizedDescription("LD_WebDateChooserClientSideEvents_P_InitializeDateChooser")]
		public string InitializeDateChooser
		{
			get
			{
				// ViewState only holds entries that were set, so a missing key means no script and
				// reads back as an empty string, matching the DefaultValue.
				object inObj = this.ViewState["InitializeDateChooser"];
				if (inObj == null)
					return "";
				else
					return(string)inObj;
			}

			set
			{
				// Stored through ViewState so the script survives postbacks once tracking has
				// started; a null value removes the script and later reads return an empty string.
				this.ViewState["InitializeDateChooser"] = value;
			}
		}
		#endregion //InitializeDateChooser

		#region OnBlur

		/// <summary>
		/// Identifies a script block that will be called when the value in the text box portion of the WebDateChooser loses user focus.
		/// </summary>
		[DefaultValue("")]
		[ClientSideEventArguments("oDropDown, oEvent")]
		[Editor(ClientSideEventEditor, typeof(UITypeEditor))]
		[NotifyParentProperty(true)]
		[LocalizedDescription("LD_WebDateChooserClientSideEvents_P_OnBlur")]
		public string OnBlur
		{
			get
			{
				// Same missing-key rule as InitializeDateChooser: nothing stored reads as an empty
				// string.
				object inObj = this.ViewState["OnBlur"];
				if (inObj == null)
					return "";
				else
					return(string)inObj;
			}

			set
			{
				this.ViewState["OnBlur"] = value;
			}
		}
		#endregion

		#region InvalidDateEntered

		/// <summary>
		/// Identifies a script block that will be called when the text in the textbox portion of the WebDateChooser control is
		/// invalid.
		/// </summary>
		/// <remarks>
		/// <p class="body">The values in the script block identified in this property will be run right when the text in the text box
		/// portion of the calendar is invalid. It can be used for custom validation or to display a different UI to notify the user
		/// that the value the text seen is not a valid input.</p>
		/// </remarks>
		[DefaultValue("")]
		[ClientSideEventArguments("oDropDown,oInvalidEventArgs,oEvent")]
		[NotifyParentProperty(true)]
		[LocalizedDescription("LD_WebDateChooserClientSideEvents_P_InvalidDateEntered")]
		[Editor(ClientSideEventEditor, typeof(UITypeEditor))]
		public string InvalidDateEntered
		{
			get
			{
				// Same missing-key rule: nothing stored reads as an empty string.
				object inObj = this.ViewState["InvalidDateEntered"];
				if (inObj == null)
					return "";
				else
					return(string)inObj;
			}

			set
			{
				this.ViewState["InvalidDateEntered"] = value;
			}
		}
		#endregion

		#region CalendarDateClicked

		/// <summary>
		/// A client script to invoke when a date is clicked.
		/// </summary>
		[DefaultValue("")]
		[Editor(ClientSideEventEditor, typeof(UITypeEditor))]
		[ClientSideEventArguments("oCalendar, dateClicked, oEvent")]
		[LocalizedDescription("LD_WebDateChooserClientSideEvents_P_CalendarDateClicked")]
		[NotifyParentProperty(true)]
		public string CalendarDateClicked
		{
			// This and the other Calendar* properties own no state; they forward to the calendar's
			// own client-side events, which persist them in the calendar's ViewState and are saved
			// as the second slot in SaveViewState.
			get { return this.CalendarEvents.DateClicked; }
			set { this.CalendarEvents.DateClicked = value; }
		}
		#endregion //CalendarDateClicked

		#region CalendarMonthChanged

		/// <summary>
		/// A client script to invoke when the What To Render month in the calendar is changed.
		/// </summary>
		[DefaultValue("")]
		[Editor(ClientSideEventEditor, typeof(UITypeEditor))]
		[ClientSideEventArguments("oCalendar, month, oEvent")]
		[LocalizedDescription("LD_WebDateChooserClientSideEvents_P_CalendarMonthChanged")]
		[NotifyParentProperty(true)]
		public string CalendarMonthChanged
		{
			get { return this.CalendarEvents.MonthChanged; }
			set { this.CalendarEvents.MonthChanged = value; }
		}
		#endregion //CalendarMonthChanged

		#region CalendarMonthChanging

		/// <summary>
		/// A client script to invoke when the What To Render month is changing (within the calendar).
		/// </summary>
		[DefaultValue("")]
		[Editor(ClientSideEventEditor, typeof(UITypeEditor))]
		[ClientSideEventArguments("oCalendar, month, oEvent")]
		[LocalizedDescription("LD_WebDateChooserClientSideEvents_P_CalendarMonthChanging")]
		[NotifyParentProperty(true)]
		public string CalendarMonthChanging
		{
			get { return this.CalendarEvents.MonthChanging; }
			set { this.CalendarEvents.MonthChanging = value; }
		}
		#endregion //CalendarMonthChanging

		#region CalendarValueChanged

		/// <summary>
		/// A client script to invoke when the selected date is changed (within the calendar).
		/// </summary>
		[DefaultValue("")]
		[Editor(ClientSideEventEditor, typeof(UITypeEditor))]
		[ClientSideEventArguments("oCalendar, newValue, oEvent")]
		[LocalizedDescription("LD_WebDateChooserClientSideEvents_P_CalendarValueChanged")]
		[NotifyParentProperty(true)]
		public string CalendarValueChanged
		{
			get { return this.CalendarEvents.ValueChanged; }
			set { this.CalendarEvents.ValueChanged = value; }
		}
		#endregion //CalendarValueChanged

		#region CalendarValueChanging

		/// <summary>
		/// A client script to invoke when the selected date is changing (within the calendar).
		/// </summary>
		[DefaultValue("")]
		[Editor(ClientSideEventEditor, typeof(UITypeEditor))]
		[ClientSideEventArguments("oCalendar, newValue, oEvent")]
		[LocalizedDescription("LD_WebDateChooserClientSideEvents_P_CalendarValueChanging")]
		[NotifyParentProperty(true)]
		public string CalendarValueChanging
		{
			get { return this.CalendarEvents.ValueChanging; }
			set { this.CalendarEvents.ValueChanging = value; }
		}
		#endregion //CalendarValueChanging

		#region CalendarRenderDay
		/// <summary>
		/// A client script to invoke when each date in the calendar is rendered.
		/// </summary>
		[DefaultValue("")]
		[Editor(ClientSideEventEditor, typeof(UITypeEditor))]
		[ClientSideEventArguments("oCalendar, day, oEvent")]
		[LocalizedDescription("LD_WebDateChooserClientSideEvents_P_CalendarRenderDay")]
		[NotifyParentProperty(true)]
		public string CalendarRenderDay
		{
			get { return this.CalendarEvents.RenderDay; }
			set { this.CalendarEvents.RenderDay = value; }
		}
		#endregion //CalendarRenderDay


		#endregion // Public Properties
		#endregion // Properties

		// Overrides
		#region Overrides

		#region LoadViewState
		/// <summary>
		/// Loads ViewState data into the <see cref="WebDateChooserClientSideEvents"/> object.
		/// </summary>
		/// <param name="savedState">Pre-populated ViewState data</param>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override void LoadViewState(object savedState)
		{
			// State that is not an object array, including null, is ignored, so everything keeps
			// its default values.
			if (savedState is object[])
			{
				object[] state = (object[])savedState;

				// Slot 0 is always this object's own state and slot 1 the calendar events' state,
				// matching the layout written by SaveViewState; a shorter array only restores slot
				// 0.
				if (state.Length > 0)
				{
					// Base state is loaded first so the drop-down scripts are restored even when
					// no calendar state was saved.
					base.LoadViewState(state[0]);
					if (state.Length > 1)
						((IStateManager)this.CalendarEvents).LoadViewState(state[1]);
				}
			}
		}
		#endregion // LoadViewState

		#region SaveViewState
		/// <summary>
		/// Saves the properties of this object to ViewState
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override object SaveViewState()
		{
			// Always two slots, so LoadViewState can rely on a fixed order: [0] own scripts, [1]
			// calendar scripts or null.
			object[] obj = new object[2];
			obj[0]	= base.SaveViewState();
			// Calendar state is saved only when the calendar already exists and has scripts, which
			// avoids creating a calendar just to persist nothing; otherwise slot 1 is null.
			obj[1]	= (this.dateChooser != null && this.dateChooser.calendar != null && this.dateChooser.calendar.ClientSideEvents.HasData()) ? ((IStateManager)this.CalendarEvents).SaveViewState() : null;
			return obj;
		}
		#endregion // SaveViewState

		#region TrackViewState

		/// <summary>
		/// Stores changes to the ViewState property
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override void TrackViewState()
		{
			base.TrackViewState();
			// Tracking is started on the calendar events only under the same condition used when
			// saving, so state that is never saved is not tracked either.
			if (this.dateChooser != null && this.dateChooser.calendar != null && this.dateChooser.calendar.ClientSideEvents.HasData())
				((IStateManager)this.CalendarEvents).TrackViewState();
		}
		#endregion // TrackViewState

		#endregion // Overrides 
	}
}
