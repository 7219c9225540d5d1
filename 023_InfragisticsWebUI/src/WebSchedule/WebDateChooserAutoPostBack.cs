using System.ComponentModel;
using System.Web.UI;
using Infragistics.WebUI.Design;

namespace Infragistics.WebUI.WebSchedule
{
	/// <summary>
	/// Provides access to the <see cref="WebDateChooser"/> auto post back events.
	/// </summary>
	public class WebDateChooserAutoPostBack : IStateManager
	{
		/// <summary>
		/// Set once by TrackViewState and never cleared; a StateBag created later starts tracking
		/// at creation from this flag.
		/// </summary>
		private bool isTrackingViewState;
		private StateBag _viewState;
		/// <summary>
		/// Stays null when the parameterless constructor is used, and CalendarMonthChanged then
		/// throws on a get with no stored value and on every set.
		/// </summary>
		private WebDateChooser dateChooser;

		/// <summary>
		/// Initializes a new instance of the <see cref="WebDateChooserAutoPostBack" /> class.
		/// </summary>
		public WebDateChooserAutoPostBack()
		{
		}

		/// <summary>
		/// Initializes a new instance of the <see cref="WebDateChooserAutoPostBack"/> class.
		/// </summary>
		/// <param name="dateChooser">WebDateChooser instanec.</param>
		public WebDateChooserAutoPostBack(WebDateChooser dateChooser)
		{
			this.dateChooser = dateChooser;
		}

		#region ValueChanged
		/// <summary>
		/// Gets/sets value which determines whether to automatically post back 
		/// when the <see cref="WebDateChooser.SelectedDate"/> changed.
		/// </summary>
		[NotifyParentProperty(true)]
		[DefaultValue(false)]
		[LocalizedDescription("LD_WebDateChooserAutoPostBack_P_ValueChanged")]
		public bool ValueChanged
		{
			get
			{
				// An unset value reads as false, matching the DefaultValue.
				if (this.ViewState[ "ValueChanged" ] == null)
					return false;
				return (bool) this.ViewState[ "ValueChanged" ];
			}
			set
			{
				this.ViewState[ "ValueChanged" ] = value;
			}
		}
		#endregion

		#region CalendarMonthChanged
		/// <summary>
		/// Gets/sets value which determines whether to automatically post back 
		/// when the <see cref="WebMonthCalendar.VisibleMonth"/> changed.
		/// </summary>
		[NotifyParentProperty(true)]
		[DefaultValue(false)]
		[LocalizedDescription("LD_WebDateChooserAutoPostBack_P_CalendarMonthChanged")]
		public bool CalendarMonthChanged
		{
			get
			{
				// When nothing is stored here, the calendar's own setting is used, so the two
				// agree until this property is set.
				if (this.ViewState[ "CalendarMonthChanged" ] == null)
					return dateChooser.Calendar.AutoPostBack.VisibleMonthChanged;
				return (bool) this.ViewState[ "CalendarMonthChanged" ];
			}
			set
			{
				// Assigned to the calendar and to this StateBag in one statement so both always
				// hold the same value after a set.
				this.ViewState[ "CalendarMonthChanged" ] = dateChooser.Calendar.AutoPostBack.VisibleMonthChanged = value;
			}
		}
		#endregion

		#region ToString
		/// <summary>
		/// Overrides ToString to provide a string representation of the current settings.
		/// </summary>
		/// <returns></returns>
		public override string ToString()
		{
			// Produces a space-separated list of the enabled options, for example "ValueChanged
			// CalendarMonthChanged" when both are true and an empty string when neither is.
			string returnValue = string.Empty;

			if ( this.ValueChanged )
				returnValue = "ValueChanged";

			if ( this.CalendarMonthChanged )
			{
				// A separator is only needed when ValueChanged already wrote text.
				if (returnValue.Length > 0)
					returnValue = returnValue + " ";

				returnValue = returnValue + "CalendarMonthChanged";
			}

			return returnValue;
		}
		#endregion

		#region IStateManager Members

		#region IsTrackingViewState
		/// <summary>
		/// Gets whether or not the style is in TrackViewState mode
		/// </summary>
		protected bool IsTrackingViewState
		{
			get{ return this.isTrackingViewState; }
			set{ this.isTrackingViewState = value;	}
		}
		#endregion // IsTrackingViewState

		#region ViewState
		/// <summary>
		/// Gets the ViewState collection of this style
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		protected StateBag ViewState
		{
			get
			{
				// The StateBag is created on first use; when tracking is already on, it must start
				// tracking at once or values set now would not be saved.
				if (this._viewState == null)
				{
					// False makes key lookups case-sensitive.
					this._viewState = new StateBag( false );
					if (this.IsTrackingViewState)
						((IStateManager)this._viewState).TrackViewState();
				}

				return this._viewState;
			}
		}
		#endregion ViewState

		#region IStateManager.IsTrackingViewState
		bool IStateManager.IsTrackingViewState
		{
			get { return this.IsTrackingViewState; }
		}
		#endregion // IStateManager.IsTrackingViewState

		#region IStateManager.LoadViewState
		void IStateManager.LoadViewState( object savedState )
		{
			// Null state means nothing was saved, so the StateBag is left untouched and not
			// created.
			if ( savedState != null )
				((IStateManager)this.ViewState).LoadViewState( savedState );
		}
		#endregion // IStateManager.LoadViewState

		#region IStateManager.SaveViewState
		object IStateManager.SaveViewState()
		{
			object viewState = null;
			// Reads the field, not the property, so saving never creates an empty StateBag; with
			// no bag the saved state is null.
			if ( this._viewState != null )
				viewState = ((IStateManager)this.ViewState).SaveViewState();

			return viewState;
		}
		#endregion // IStateManager.SaveViewState

		#region IStateManager.TrackViewState
		void IStateManager.TrackViewState()
		{
			// Repeated calls are ignored once tracking has started.
			if ( this.IsTrackingViewState )
				return;

			this.IsTrackingViewState = true;

			// A bag created later starts tracking in the ViewState getter instead.
			if ( this._viewState != null )
				((IStateManager)this._viewState).TrackViewState();
		}
		#endregion

		#endregion
	}
}
