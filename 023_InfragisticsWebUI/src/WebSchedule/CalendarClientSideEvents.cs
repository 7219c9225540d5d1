/*
 * Keeps the seven client-side event handler strings of a calendar in one state bag that is created
 * on first use, each under its own one-letter key. Each property getter returns an empty string
 * when its key is absent or holds a non-string, and each setter writes through the bag. Tracking
 * can be switched on before the bag exists: the flag is kept, and the bag starts tracking as soon
 * as it is created. HasData, Copy, Reset and SaveViewState read the field directly, so they never
 * create the bag; an object that was never written to saves null.
 */
#region Using directives
using System;
using System.ComponentModel;
using System.Drawing.Design;
using System.Web;
using System.Web.UI;
using System.Resources;
using Infragistics.WebUI.Design;
using Infragistics.Shared;
#endregion

namespace Infragistics.WebUI.WebSchedule
{
	/// <summary>
	/// Specialized Class representing the client-side events for a <see cref="WebCalendar"/>.
	/// </summary>
	/// <seealso cref="WebCalendar.ClientSideEvents"/>
	public class CalendarClientSideEvents : IStateManager
	{
		/// <summary>
		/// Keys into the state bag. Each property reads and writes only its own key, so the values
		/// must stay distinct, and renaming one stops state saved under the old key from loading
		/// into that property.
		/// </summary>
		internal const string InitializeCalendarID = "A";
		internal const string DateClickedID = "B";
		internal const string MonthChangedID = "C";
		internal const string MonthChangingID = "D";
		internal const string ValueChangedID = "E";
		internal const string ValueChangingID = "F";
		internal const string RenderDayID = "G";

		/// <summary>
		/// Assembly-qualified type name of the design-time editor, passed as a string to the Editor
		/// attributes on every property below.
		/// </summary>
		private const string ClientSideEventEditor = "Infragistics.WebUI.Design.ClientSideEventEditor, Infragistics.WebUI.Design.v5.3, Version=5.3.20053.50, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb";

		/// <summary>
		/// Stays null until the ViewState property is first read.
		/// </summary>
		internal StateBag viewState;
		internal bool isTrackingViewState = false;

		/// <summary>
		/// Initializes a new Instance of the <see cref="CalendarClientSideEvents"/> class.
		/// </summary>
		public CalendarClientSideEvents()
		{
		}
		/// <summary>
		/// Starts tracking before any bag exists, so a value set later is recorded as changed and
		/// included in saved state.
		/// </summary>
		internal CalendarClientSideEvents(bool isTrack) 
		{
			if (isTrack) 
			{
				((IStateManager)this).TrackViewState(); 
			}
		}

		/// <summary>
		/// Occurs before the popup calendar displays.
		/// </summary>
		/// <seealso cref="WebCalendar.InitializeCalendar"/>
		[ClientSideEventArgumentsAttribute("oCalendar")]
		[LocalizedDescription("LD_CalendarClientSideEvents_InitializeCalendar")]
		[Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor))]
		[DefaultValue("")]
		[NotifyParentProperty(true)]
		public string InitializeCalendar
		{
			get 
			{
				// A missing key or a non-string value both read as empty, so callers can test
				// Length without a null check.
				object obj = ViewState[InitializeCalendarID];
				if (!(obj is System.String)) 
				{ return string.Empty; }
				return (string)obj;
			}
			set 
			{
				// Reading the ViewState property creates the bag if needed; while tracking, the
				// StateBag marks the value as changed so it is saved.
				ViewState[InitializeCalendarID] = value;
			}
		}

		/// <summary>
		/// Occurs when a day is clicked or selected.
		/// </summary>
		/// <seealso cref="WebCalendar.DateClicked"/>
		[ClientSideEventArgumentsAttribute("oCalendar, oDate, oEvent")]
		[LocalizedDescription("LD_CalendarClientSideEvents_DateClicked")]
		[Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor))]
		[DefaultValue("")]
		[NotifyParentProperty(true)]
		public string DateClicked
		{
			get 
			{
				object obj = ViewState[DateClickedID];
				if (!(obj is System.String)) 
				{ return string.Empty; }
				return (string)obj;
			}
			set 
			{
				ViewState[DateClickedID] = value;
			}
		}

		/// <summary>
		/// Occurs when the first visible month has changed.
		/// </summary>
		/// <seealso cref="WebCalendar.VisibleMonthChanged"/>
		[ClientSideEventArgumentsAttribute("oCalendar, oDate, oEvent")]
		[LocalizedDescription("LD_CalendarClientSideEvents_MonthChanged")]
		[Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor))]
		[DefaultValue("")]
		[NotifyParentProperty(true)]
		public string MonthChanged
		{
			get 
			{
				object obj = ViewState[MonthChangedID];
				if (!(obj is System.String)) 
				{ return string.Empty; }
				return (string)obj;
			}
			set 
			{
				ViewState[MonthChangedID] = value;
			}
		}

		/// <summary>
		/// Occurs before the first visible month changes.
		/// </summary>
		/// <seealso cref="WebCalendar.VisibleMonthChanging"/>
		[ClientSideEventArgumentsAttribute("oCalendar, oDate, oEvent")]
		[LocalizedDescription("LD_CalendarClientSideEvents_MonthChanging")]
		[Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor))]
		[DefaultValue("")]
		[NotifyParentProperty(true)]
		public string MonthChanging
		{
			get 
			{
				object obj = ViewState[MonthChangingID];
				if (!(obj is System.String)) 
				{ return string.Empty; }
				return (string)obj;
			}
			set 
			{
				ViewState[MonthChangingID] = value;
			}
		}

		/// <summary>
		/// Occurs after the value property has changed.
		/// </summary>
		/// <seealso cref="WebCalendar.ValueChanged"/>
		[ClientSideEventArgumentsAttribute("oCalendar, oDate, oEvent")]
		[LocalizedDescription("LD_CalendarClientSideEvents_ValueChanged")]
		[Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor))]
		[DefaultValue("")]
		[NotifyParentProperty(true)]
		public string ValueChanged
		{
			get 
			{
				object obj = ViewState[ValueChangedID];
				if (!(obj is System.String)) 
				{ return string.Empty; }
				return (string)obj;
			}
			set 
			{
				ViewState[ValueChangedID] = value;
			}
		}

		/// <summary>
		/// Occurs before the value property has changed.
		/// </summary>
		/// <seealso cref="WebCalendar.ValueChanging"/>
		[ClientSideEventArgumentsAttribute("oCalendar, oDate, oEvent")]
		[LocalizedDescription("LD_CalendarClientSideEvents_ValueChanging")]
		[Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor))]
		[DefaultValue("")]
		[NotifyParentProperty(true)]
		public string ValueChanging
		{
			get 
			{
				object obj = ViewState[ValueChangingID];
				if (!(obj is System.String)) 
				{ return string.Empty; }
				return (string)obj;
			}
			set 
			{
				ViewState[ValueChangingID] = value;
			}
		}

		/// <summary>
		/// Occurs before a day is rendered allowing for day formatting.
		/// </summary>
		/// <seealso cref="WebCalendar.RenderDay"/>
		[ClientSideEventArgumentsAttribute("oCalendar, oDay, oEvent")]
		[LocalizedDescription("LD_CalendarClientSideEvents_RenderDay")]
		[Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor))]
		[DefaultValue("")]
		[NotifyParentProperty(true)]
		public string RenderDay
		{
			get 
			{
				object obj = ViewState[RenderDayID];
				if (!(obj is System.String)) 
				{ return string.Empty; }
				return (string)obj;
			}
			set 
			{
				ViewState[RenderDayID] = value;
			}
		}

		/// <summary>
		/// Returns a string that represents the current object.
		/// </summary>
		/// <returns>returns a human-readable description of the object</returns>
		public override string ToString() 
		{
			// Stays empty when no handler is set, so a designer shows nothing for an unused
			// object.
			string str = string.Empty;
			if (this.HasData()) 
			{
				try 
				{
					// A missing resource is swallowed and leaves the empty string in place.
					str = SR.GetString("ToString_HasData"); 
				}
				catch(MissingManifestResourceException){}
			}
			return str;
		}

		/// <summary>
		/// Resets all of the client-side events contained in this object.
		/// </summary>
		public void Reset() 
		{
			// Clears entries but keeps the bag and its tracking state, so values set afterwards
			// are still tracked.
			if (this.viewState != null) 
			{
				this.viewState.Clear(); 
			}
		}
		internal bool HasData() 
		{
			// Checked first so that the property reads below cannot create the bag. Example: a bag
			// holding one key set to an empty string passes this check (count 1), but every Length
			// is 0, so the method returns false.
			if (!IsDataPossible(this))
			{ return false; }
			return ((this.InitializeCalendar.Length > 0) ||
				(this.DateClicked.Length > 0) ||
				(this.MonthChanged.Length > 0) ||
				(this.MonthChanging.Length > 0) ||
				(this.ValueChanged.Length > 0) ||
				(this.ValueChanging.Length > 0) ||
				(this.RenderDay.Length > 0));
		}
		/// <summary>
		/// Copies the settings of the specified evts.
		/// </summary>
		/// <param name="evts">The settings to be copied.</param>
		public void Copy(CalendarClientSideEvents evts)
		{
			// Returns with this object unchanged when the source is null or its bag is missing or
			// empty.
			if (!IsDataPossible(evts))
			{ return; }
			// Only non-empty values are copied, so the result is a merge: if this DateClicked is
			// "a" and the source's is empty, it stays "a".
			string str = evts.InitializeCalendar;
			if (str.Length > 0)
			{ this.InitializeCalendar = str; }
			str = evts.DateClicked;
			if (str.Length > 0)
			{ this.DateClicked = str; }
			str = evts.MonthChanged;
			if (str.Length > 0)
			{ this.MonthChanged = str; }
			str = evts.MonthChanging;
			if (str.Length > 0)
			{ this.MonthChanging = str; }
			str = evts.ValueChanged;
			if (str.Length > 0)
			{ this.ValueChanged = str; }
			str = evts.ValueChanging;
			if (str.Length > 0)
			{ this.ValueChanging = str; }
			str = evts.RenderDay;
			if (str.Length > 0)
			{ this.RenderDay = str; }
		}
		internal static bool IsDataPossible(CalendarClientSideEvents evts) 
		{
			if (evts != null) 
			{
				// Reads the field rather than the ViewState property, so the check never allocates
				// a bag.
				return ((evts.viewState != null) && (evts.viewState.Count > 0));
			}
			return false;
		}
		internal StateBag ViewState
		{
			get 
			{
				if (this.viewState == null) 
				{
					// Passing false makes key lookups case-sensitive.
					this.viewState = new StateBag(false); 
					// Applies tracking that was requested before the bag existed.
					if (this.isTrackingViewState) 
					{
						((IStateManager)this.viewState).TrackViewState();
					}
				}
				return this.viewState;
			}
		}
		bool IStateManager.IsTrackingViewState
		{
			get { return this.isTrackingViewState; }
		}
		/// <summary>
		/// Goes through the ViewState property so that a bag exists to load into.
		/// </summary>
		void IStateManager.LoadViewState(object savedState)
		{
			((IStateManager)this.ViewState).LoadViewState(savedState);
		}
		object IStateManager.SaveViewState()
		{
			// Returns null when no bag was ever created, so nothing is stored for untouched
			// events.
			if (this.viewState != null)
			{
				return ((IStateManager)this.viewState).SaveViewState();
			}
			return null;
		}
		void IStateManager.TrackViewState()
		{
			// Makes repeated calls harmless.
			if (this.isTrackingViewState)
			{ return; }
			this.isTrackingViewState = true;
			// With no bag yet, the flag alone is enough, because the ViewState getter starts
			// tracking when it creates the bag.
			if (this.viewState != null)
			{ ((IStateManager)this.viewState).TrackViewState(); }
		}
	}
}
