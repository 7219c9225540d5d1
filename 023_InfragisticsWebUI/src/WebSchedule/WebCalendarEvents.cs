#region Using directives
using System;
using System.ComponentModel;
using System.Drawing.Design;
using System.Globalization;
using System.Resources;
using Infragistics.WebUI.Design;
using Infragistics.Shared;
#endregion
namespace Infragistics.WebUI.WebSchedule
{
	/// <summary>
	/// Event argument for events relating to the value of the WebCalendar.
	/// </summary>
	public class ValueChangedEventArgs : System.EventArgs
	{
		/// <summary>
		/// The old value is fixed at construction, while Value and Cancel are writable, so handlers
		/// can replace the new date or veto the change.
		/// </summary>
		private WebCalendar calendar = null;
		private bool cancel = false;
		private DateTime oldValue, value;
		internal ValueChangedEventArgs(WebCalendar calendar, DateTime value, DateTime oldValue) 
		{
			this.calendar = calendar;
			this.oldValue = oldValue;
			this.value = value;
		}
		/// <summary>
		/// The associated <see cref="Infragistics.WebUI.WebSchedule.WebCalendar"/> instance.
		/// </summary>
		public WebCalendar Calendar
		{
			get { return this.calendar; }
		}
		/// <summary>
		/// Specifies the previous <see cref="Infragistics.WebUI.WebSchedule.WebCalendar.Value"/>.
		/// </summary>
		public DateTime OldValue
		{
			get { return this.oldValue; }
		}
		/// <summary>
		/// Specifies the new value of the WebCalendar.
		/// </summary>
		public DateTime Value
		{
			get { return this.value; }
			set { this.value = value; }
		}
		/// <summary>
		/// True if event is canceled.
		/// </summary>
		public bool Cancel { get { return this.cancel; } set { this.cancel = value; } }
	}

	/// <summary>
	/// Event argument for the <see cref="Infragistics.WebUI.WebSchedule.WebCalendar.VisibleMonthChanged"/> event which describes the new visible month.
	/// </summary>
	public class VisibleMonthChangedEventArgs : ValueChangedEventArgs
	{
		/// <summary>
		/// Adds no members; Value and OldValue hold the new and previous visible month.
		/// </summary>
		internal VisibleMonthChangedEventArgs(WebCalendar calendar, DateTime value, DateTime oldValue) : base(calendar, value, oldValue)
		{
		}
	}

	/// <summary>
	/// Simple class representing auto-postback events for a <see cref="WebCalendar"/> instance.
	/// </summary>
	/// <seealso cref="WebCalendar.AutoPostBack"/>
	public class CalendarAutoPostBack
	{
		/// <summary>
		/// These keys live in the owner's bag, shared with the owner's own entries, so they must
		/// not clash with keys the owner uses.
		/// </summary>
		internal const string MonthChangedID = "MonthID";
		internal const string ValueChangedID = "ValueID";
		private WebCalendar owner;
		/// <summary>
		/// Initializes a new instance of the <see cref="CalendarAutoPostBack"/> class.
		/// </summary>
		/// <param name="owner">The object that is hosting this object.</param>
		public CalendarAutoPostBack(WebCalendar owner)
		{
			// A null owner is rejected here because every property reads the owner's bag.
			if (owner == null)
			{ throw new System.ArgumentException("Null parameter in constructor of CalendarAutoPostBack is not allowed"); }
			this.owner = owner;
		}
		private System.Web.UI.StateBag ViewState
		{
			// Holds no state of its own; every setting is stored in and read from the owner's bag.
			get { return this.owner.GetBag(); }
		}
		/// <summary>
		/// Determines if automatic post back functionality is enabled for the <see cref="WebCalendar.ValueChanged"/> event.
		/// </summary>
		/// <seealso cref="WebCalendar.ValueChanged"/>
		[DefaultValue(false)]
		[NotifyParentProperty(true)]
		[LocalizedDescription("LD_CalendarAutoPostBack_ValueChanged")]
		public bool ValueChanged
		{
			get 
			{
				// A missing or non-bool entry reads as false, matching the DefaultValue attribute.
				object obj = this.ViewState[ValueChangedID];
				if (!(obj is System.Boolean)) 
				{ return false; }
				return (bool)obj;
			}
			set 
			{
				this.ViewState[ValueChangedID] = value;
			}
		}
		/// <summary>
		/// Determines if automatic post back functionality is enabled for the <see cref="WebCalendar.VisibleMonthChanged"/> event.
		/// </summary>
		/// <seealso cref="WebCalendar.VisibleMonthChanged"/>
		[DefaultValue(false)]
		[NotifyParentProperty(true)]
		[LocalizedDescription("LD_CalendarAutoPostBack_VisibleMonthChanged")]
		public bool VisibleMonthChanged
		{
			get 
			{
				object obj = this.ViewState[MonthChangedID];
				if (!(obj is System.Boolean)) 
				{ return false; }
				return (bool)obj;
			}
			set 
			{
				this.ViewState[MonthChangedID] = value;
			}
		}
		/// <summary>
		/// Returns a string that represents the current object.
		/// </summary>
		/// <returns>Returns a human-readable description of the object.</returns>
		public override string ToString() 
		{
			// Example: both flags set gives "VisibleMonthChanged, ValueChanged"; neither set gives
			// an empty string.
			string str = string.Empty;
			if (this.VisibleMonthChanged) 
			{ str = "VisibleMonthChanged"; }
			if (this.ValueChanged) 
			{
				if (str.Length > 0) 
				{ str += ", "; }
				str += "ValueChanged"; 
			}
			return str;
		}
		/// <summary>
		/// Resets all of the automatic postback settings to the default value.
		/// </summary>
		public void Reset() 
		{
			// Removing the entries, rather than storing false, leaves nothing behind in the
			// owner's view state.
			if (this.ViewState[MonthChangedID] != null) 
			{ this.ViewState.Remove(MonthChangedID); }
			if (this.ViewState[ValueChangedID] != null) 
			{ this.ViewState.Remove(ValueChangedID); }
		}
		/// <summary>
		/// True if either postback flag is on.
		/// </summary>
		internal bool HasData() 
		{
			return (this.VisibleMonthChanged || this.ValueChanged);
		}
	}
}
