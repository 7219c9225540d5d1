/*
 * Provides a server-side date picker control that pairs a drop-down host with a calendar and keeps
 * a single date value, which may be DBNull when nulls are allowed. Most appearance and behavior
 * settings forward to the drop-down or the calendar layout, and a few are kept in this control's
 * own ViewState. Every assignment to Value goes through convertToDateTime and then isValidDate; a
 * rejected value becomes an InvalidDateEntered event at run time and is rethrown at design time.
 * On postback LoadPostData reads either a plain text field or URL-encoded XML client state, and
 * RaisePostDataChangedEvent raises ValueChanged and puts the old value back if a handler cancels.
 * OnPreRender runs before Render on a live page and picks the up-level or down-level renderer,
 * names the client object and registers the scripts.
 */
using System;
using System.IO;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Drawing.Design;
using System.Globalization;
using System.Security.Permissions;
using System.Web;
using System.Web.UI;
using System.Web.UI.Design;
using System.Web.UI.Design.WebControls;
using System.Web.UI.WebControls;
using System.Xml;
using System.Xml.Serialization;
using System.Collections.Specialized;
using System.ComponentModel.Design.Serialization;
using System.Reflection;
using System.Diagnostics;


using Infragistics.WebUI.Shared;
using Infragistics.WebUI.Shared.Util;
using Infragistics.WebUI.Design;
using Infragistics.WebUI.WebDropDown;
using Infragistics.WebUI.WebSchedule.Util;
using Infragistics.WebUI.WebSchedule;
using Infragistics.WebUI.Util.Serialization;

#pragma warning disable 1591

namespace Infragistics.WebUI.WebSchedule
{
	/// <summary>
	/// 	<para>
	/// 		 For nested DateChooser functionality, use this class - it combines a WebDropDown control
	/// 		with a WebCalendar control that you customize.
	/// 	</para>
	/// </summary>
	/// <seealso cref="WebDropDown" />
	/// <seealso cref="WebCalendar" />
	[ ToolboxData("<{0}:WebDateChooser runat=server></{0}:WebDateChooser>") ]
	[ Designer("Infragistics.WebUI.WebSchedule.Design.WebDateChooserDesigner, Infragistics.WebUI.WebDateChooser.v5.3.Design, Version=5.3.20053.50, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb") ]
	[ DefaultProperty("Value") ]
	[ ValidationProperty("Text") ]
	[ LicenseProvider(typeof(UltraLicenseProvider)), UltraLicense("WebDateChooser") ]
	[ ToolboxBitmap(typeof(WebDateChooser)) ]
	[ IntellisenseTargetNamespace("http://schemas.vendor.example/ASPNET/WebControls/WebSchedule") ]
	public class WebDateChooser : WebControl, IPostBackDataHandler, IPostBackEventHandler, INamingContainer, IProvidesEmbeddableEditor, IGetClientSideEvents, IUltraLicensedComponent, ICanDropDown, ISupportPresetSerialization
	{
		/// <summary>
		/// Script file name for the drop-down; it is joined to the folder below to form the default
		/// path and is also passed on its own when the include is registered in OnPreRender.
		/// </summary>
		internal const string JS_FileNameDropDown		= "ig_webdropdown.js";
		/// <summary>
		/// These default paths back the DefaultValue of JavaScriptFileName and
		/// JavaScriptFileNameCommon, and the first is the fallback argument when the drop-down
		/// include is registered.
		/// </summary>
		internal const string DefDropDownJavaScript		= "/ig_common/20053/scripts/" + JS_FileNameDropDown;
		internal const string DefDropDownJavaScriptCommon	= "/ig_common/20053/scripts/" + "ig_shared.js";

		/// <summary>
		/// Fallback MaxDate when none is stored in ViewState; LoadPostData also resets MaxDate to
		/// it when the client posts a MaxDate with fewer than three parts. A MaxDate equal to
		/// DateTime.MinValue turns off the upper bound in isValidDate.
		/// </summary>
		private static DateTime maxDateDef;

		#region Events

		/// <summary>
		/// Raised from RaisePostDataChangedEvent after a postback changed the value; a handler that
		/// sets Cancel makes the control restore the value it had before the postback.
		/// </summary>
		public event ValueChangedEventHandler ValueChanged;
		/// <summary>
		/// Raised through OnInvalidDateString or OnInvalidDateValue when the Value setter rejects
		/// its input outside design mode; the rejected value is not stored.
		/// </summary>
		public event InvalidDateEnteredEventHandler InvalidDateEntered;
		/// <summary>
		/// Re-raised by OnVisibleMonthChanged for each VisibleMonthChanged of the embedded
		/// calendar, with the calendar's sender passed through unchanged.
		/// </summary>
		public event VisibleMonthChangedHandler CalendarVisibleMonthChanged;

		#endregion //Events

		#region Event Handlers

		public delegate				void ValueChangedEventHandler(object sender, WebDateChooserEventArgs e);
		public delegate				void InvalidDateEnteredEventHandler(object sender, InvalidDateEventArgs e);

		#endregion //Event Handlers

		#region Event Args

		/// <summary>
		/// Reason codes carried by InvalidDateEventArgs; the Value setter maps DateFormatException,
		/// NullDateException and DateOutOfRangeException onto them.
		/// </summary>
		public enum InvalidDate
		{
			DateOutOfRange = 0,
			NullValue = 1,
			ImproperDateFormat = 2,
		}

		/// <summary>
		/// Payload of InvalidDateEntered: a bad date string fills Text and leaves Value null, while
		/// null and out-of-range failures leave Text empty and carry the rejected object in Value.
		/// </summary>
		public class InvalidDateEventArgs
		{
			string					text;
			object					date;
			InvalidDate				reason;

			public InvalidDateEventArgs(InvalidDate reason, string text, object date)
			{
				this.text = text;
				this.date = date;
				this.reason = reason;
			}

			public string Text { get { return text; } }

			public object Value { get { return date; } }

			public InvalidDate Reason { get { return reason; } }
		}

		/// <summary>
		/// Payload of ValueChanged; Cancel starts false and OnValueChanged reads it back after
		/// every handler has run.
		/// </summary>
		public class WebDateChooserEventArgs
		{
			string	text;
			object	date;
			object	oldValue = null;
			bool	cancel;

			public WebDateChooserEventArgs(string text, object newValue, object oldValue):this(text, newValue)
			{
				this.oldValue = oldValue;
			}
			public WebDateChooserEventArgs(string text, object date)
			{
				this.text = text;
				this.date = date;
			}

			public string Text { get { return text; } }

			public object Value { get { return date; } }

			public object OldValue { get { return oldValue; } }


			public bool Cancel { get { return cancel; } set { cancel = value; } }
		}
		#endregion // Event Args


		#region Members

		/// <summary>
		/// Embedded calendar, created in the constructor and recreated by the Calendar getter if it
		/// is ever null; its owner field points back at this control.
		/// </summary>
		internal WebCalendar		calendar;
		/// <summary>
		/// The drop-down host keeps the actual date (Value reads and writes its Value), and its rp
		/// object keeps the client name, drop button, expand effects and script paths.
		/// </summary>
		private WebDropDown.WebDropDown	dropdown;

		/// <summary>
		/// Created on the first OnPreRender or Render and reused afterwards, so the up-level or
		/// down-level choice is made once for this instance.
		/// </summary>
		private ComboRendererBase		renderer;
		private WebDateChooserClientSideEvents	clientSideEvents;
		private WebDateChooserAutoPostBack	autoPostBack;

		private void OnVisibleMonthChanged(object sender, VisibleMonthChangedEventArgs e)
		{
			if (CalendarVisibleMonthChanged != null)
				CalendarVisibleMonthChanged(sender, e);
		}
		#endregion // Members

		#region Constructor
		UltraLicense	license = null;
		/// <summary>
		/// postValue holds the value after LoadPostData; oldValue holds the value before it, and
		/// RaisePostDataChangedEvent writes it back when ValueChanged is cancelled.
		/// </summary>
		object postValue			= null;
		object oldValue				= null;

		public WebDateChooser() : base()
                {
			// LicenseManager.Validate throws a LicenseException when no valid license is found, so
			// construction fails in that case; the result is returned by
			// IUltraLicensedComponent.License.
			license = LicenseManager.Validate(typeof(WebDateChooser), this) as UltraLicense;
                        this.dropdown = new Infragistics.WebUI.WebDropDown.WebDropDown();		
			this.calendar = new WebCalendar();
                        // The back-reference lets the calendar reach this control.
                        this.calendar.owner = this;
                        this.DropDown.ID = this.ID;
			// Provisional client name; OnPreRender replaces it with the UniqueID in ClientID form
			// once the control sits in its naming container.
			this.DropDown.rp.Name = this.UniqueID;
			this.Calendar.ID = "Calendar1";

			// Both handlers are attached to the calendar built here; a calendar assigned later
			// through the Calendar setter does not get them from this constructor.
			Calendar.VisibleMonthChanged += new VisibleMonthChangedHandler(OnVisibleMonthChanged);
			Calendar.ValueChanged += new ValueChangedHandler(OnDownLevelCalendarValueChanged);	
		}
		#endregion // Constructor


		private ICalendar customCalendar = null;

		/// <summary>
		/// Cached preset mask; it stays null until the embedded resource loads, so a missing
		/// resource or a failed load is tried again on the next access.
		/// </summary>
		XmlDocument filterDoc = null;
		XmlDocument ISupportPresetSerialization.FilterDocument
		{
			get
			{
				if (filterDoc != null)
					return filterDoc;

				XmlDocument xdoc = null;
				System.IO.Stream stream = null;
				XmlTextReader reader = null;
				try
				{
					stream = typeof(WebDateChooser).Assembly.GetManifestResourceStream("Infragistics.WebUI.WebSchedule.WebDateChooserPresetMask.xml");
					// A missing resource returns null without caching anything.
					if (stream == null) return null;

					reader = new XmlTextReader( stream );
					if ( reader != null )
					{
						xdoc = new XmlDocument();
						xdoc.Load( reader );
					}

					filterDoc = xdoc;
				}
				catch
				{
				}
				finally // ensure the handles are closed
				{
					// The finally block closes the reader and then the stream whether or not the
					// load succeeded.
					if ( reader != null ) reader.Close();
					reader = null;
					if ( stream != null ) stream.Close();
					stream = null;
				}

				return filterDoc;
			}
		}

		/// <summary>
		/// 	Saves the control's settings as a preset to a file.
		/// </summary>
		/// <param name="filePath">path of the file to save to</param>
		/// <param name="name"> name of preset</param>
		/// <param name="desc">	desc of preset </param>
		/// <param name="presetType">type of preset to be saved </param>
		public void SavePreset( string filePath, string name, string desc, PresetType presetType )
		{
			// Each SavePreset and LoadPreset overload passes this control and its target straight
			// to Serializer; nothing else happens in these methods.
			Serializer.SavePreset( this, filePath, name, desc, presetType );
		}
		/// <summary>
		/// 	Saves the control's settings as a preset to a text writer.
		/// </summary>
		/// <param name="xtw">TextWriter to save to</param>
		/// <param name="name">name of preset</param>
		/// <param name="desc">desc of preset </param>
		/// <param name="presetType">type of preset to be saved </param>
		public void SavePreset( System.IO.TextWriter xtw, string name, string desc, PresetType presetType )
		{
			Serializer.SavePreset( this, xtw, name, desc, presetType );
		}
		/// <summary>
		/// 	Saves the control's settings as a preset to a stream.
		/// </summary>
		/// <param name="stream">Stream to save to </param>
		/// <param name="name"> name of preset</param>
		/// <param name="desc">	desc of preset</param>
		/// <param name="presetType"> type of preset to be saved </param>
		public void SavePreset( System.IO.Stream stream, string name, string desc, PresetType presetType )
		{
			Serializer.SavePreset( this, stream, name, desc, presetType );
		}

		/// <summary>
		/// 	Loads a preset from a file.
		/// </summary>
		/// <param name="filePath"> filePath to load preset </param>
		/// <param name="reset">reset existing state first</param>
		public void LoadPreset( string filePath, bool reset )
		{
			Serializer.LoadPreset( this, filePath, reset );
		}

		/// <summary>
		/// 	Loads a preset from a stream.
		/// </summary>
		/// <param name="xtw">Stream to load from</param>
		/// <param name="reset">reset existing state first</param>
		public void LoadPreset( System.IO.Stream xtw, bool reset )
		{
			Serializer.LoadPreset( this, xtw, reset );
		}

		/// <summary>
		/// 	Loads a preset from a text reader.
		/// </summary>
		/// <param name="xtw">TextReader to load from</param>
		/// <param name="reset">reset existing state first</param>
		public void LoadPreset( System.IO.TextReader xtw, bool reset ) 
		{
			Serializer.LoadPreset( this, xtw, reset );
		}


		[
		DesignOnly(true),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
		EditorBrowsable(EditorBrowsableState.Never),
		LocalizedCategory("LC_Design"),
		LocalizedDescription("LD_WebDateChooserEventArgs_P_About"),
		Editor("Infragistics.WebUI.Shared.AboutDialogEditor, Infragistics.WebUI.Design.v5.3, Version=5.3.20053.50, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb",typeof(System.Drawing.Design.UITypeEditor))
		]
		[ParenthesizePropertyName (true)]
		public object About
		{
			// Returns null in every case; the property exists only so the designer can show its
			// editor.
			get{ return null; }
		}

		#region IUltraLicensedComponent
		UltraLicense IUltraLicensedComponent.License { get { return this.license; } }
		#endregion //IUltraLicensedComponent

		protected override void CreateChildControls()
		{
			// Clearing first keeps repeated calls, such as the direct call from the CustomCalendar
			// setter, from stacking several panels.
			this.Controls.Clear(); 

			// The panel is built around this control and set as the drop-down's panel, and it is
			// also the only child added here.
			DateChooserPanel panel = new DateChooserPanel( this );
			this.dropdown._panel = panel;
			this.Controls.Add(this.dropdown._panel);
		}

		internal WebCalendar Calendar
		{
			get
			{
				// EnsureChildControls runs first, so touching the calendar also builds the panel
				// through CreateChildControls on first use.
				this.EnsureChildControls();
				if ( this.calendar == null)
				{
					this.calendar = new WebCalendar();
					// A calendar created after tracking has begun starts tracking too, so later
					// changes to it reach ViewState.
					if ( this.IsTrackingViewState)
						((IStateManager)this.calendar).TrackViewState();

				}
				return this.calendar;
			}
            set
            {
                calendar = value;
                if( IsTrackingViewState )
					((IStateManager)this.calendar).TrackViewState();
            }

		}

		internal WebDropDown.WebDropDown DropDown
		{
			get
			{
				if ( this.dropdown == null)
				{
					this.dropdown = new Infragistics.WebUI.WebDropDown.WebDropDown();
					// Same pattern as the calendar: a recreated drop-down starts tracking if this
					// control already is.
					if ( this.IsTrackingViewState)
						((IStateManager)this.dropdown).TrackViewState();
				}
				return this.dropdown;
			}
			set
			{
				this.dropdown = value;
				if( IsTrackingViewState )
					((IStateManager)this.dropdown).TrackViewState();
			}

		}

		#region Property table

		[
		DefaultValue(BrowserTarget.Auto),
		LocalizedDescription("LD_WebDateChooserEventArgs_P_BrowserTarget"),
		LocalizedCategory("LC_Behavior"),
		]
		public BrowserTarget BrowserTarget			
		{
			get 
			{ 
				// A missing entry means Auto, which lets IsDownLevel decide from the calendar's
				// client capabilities.
				if (this.ViewState["BrowserTarget"] == null)
					return BrowserTarget.Auto;
				else
					return (BrowserTarget)this.ViewState["BrowserTarget"];
			}
			set
			{
				this.ViewState["BrowserTarget"]=value; 
			}
		}

		[
		DefaultValue(true),
		LocalizedDescription("LD_WebDateChooserEventArgs_P_AllowNull"),
		LocalizedCategory("LC_Behavior"),
		]
		public bool AllowNull
		{
			get
			{
				if (this.ViewState["AllowNull"] == null)
					return true;
				else
					return (bool)this.ViewState["AllowNull"];
			}
			set
			{
				// Value is read before the flag is stored; turning nulls off while the value is
				// null or DBNull first sets today's date at midnight. If that date falls outside
				// MinDate or MaxDate the setter raises InvalidDateEntered and the value stays
				// null.
				object val = Value;
				if(value == false) // user NOT allowning nulls now
				{
					if(val == DBNull.Value || val == null) // but previous val was null
						Value = DateTime.Now.Date; // then SET the new val to some initial value
				}

				this.ViewState["AllowNull"]=value; 
				// The flag is mirrored into CalendarLayout so the calendar applies the same null
				// rule.
				CalendarLayout.AllowNull = value; 
			}
		}

		#region ShowDropDown

		[
		DefaultValue(false),
		LocalizedCategory("LC_Appearance"),
		LocalizedDescription("LD_WebDateChooserEventArgs_P_ShowDropDown")
		]
		public bool ShowDropDown			
		{
			get 
			{ 
				// ShowDropDown, AutoCloseUp, DropDownAlignment, Editable, ReadOnly, HideDropDowns
				// and both script file names are kept by the drop-down, not in this control's
				// ViewState.
				return this.DropDown.ShowDropDown; 
			}
			set 
			{ 
				this.DropDown.ShowDropDown = value;
			}
		}

#endregion

		#region AutoCloseUp

		[
		DefaultValue(true),
		LocalizedCategory("LC_Behavior"),
		LocalizedDescription("LD_WebDateChooserEventArgs_P_AutoCloseUp")
		]
		public bool AutoCloseUp			
		{
			get 
			{ 
				return this.DropDown.AutoCloseUp;
			}
			set 
			{ 
				this.DropDown.AutoCloseUp = value;
			}
		}

		#endregion AutoCloseUp

		#region DropDownAlignment

		[
		DefaultValue(DropDownAlignment.Left),
		LocalizedDescription("LD_WebDateChooserEventArgs_P_DropDownAlignment"),
		LocalizedCategory("LC_Appearance")
		]
		public DropDownAlignment DropDownAlignment			
		{
			get 
			{ 
				return this.DropDown.DropDownAlignment; 
			}
			set 
			{ 
				this.DropDown.DropDownAlignment = value;
			}
		}

		#endregion DropDownAlignment

		#region ExpandEffects

		[
		LocalizedCategory("LC_Behavior"),
		NotifyParentProperty(true),
		PersistenceMode(PersistenceMode.InnerProperty),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		TypeConverter( typeof( ExpandableObjectConverter ) ),
		LocalizedDescription("LD_WebDateChooserEventArgs_P_ExpandEffects")
		]
		public ExpandEffects ExpandEffects
		{
			get
			{
				// ExpandEffects has no setter and lives on the drop-down's rp; the designer writes
				// it only when ShouldSerializeExpandEffects sees HasData.
				return this.DropDown.rp.ExpandEffects;

			}
		}

		/// <summary>
		///	This is used by the web form design for persisting.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		protected bool ShouldSerializeExpandEffects() { return this.ExpandEffects.HasData(); }

		/// <summary>
		///	Use this method to easily reset the ExpandEffects.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ResetExpandEffects() 
		{
			this.ExpandEffects.Reset();
			Infragistics.WebUI.Shared.Style.UpdateDesigner(this, "ExpandEffects");
		}

		#endregion ExpandEffects

		#region DropButton

		[
		LocalizedCategory("LC_Appearance"),
		NotifyParentProperty(true),
		PersistenceMode(PersistenceMode.InnerProperty),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		TypeConverter( typeof( ExpandableObjectConverter ) ),
		LocalizedDescription("LD_WebDateChooserEventArgs_P_DropButton")
		]
		public DropButton DropButton
		{
			get
			{
				// Setting owner on each read points the button object back at this control before
				// the caller uses it.
				DropButton db = this.DropDown.rp.DropButton;
				db.owner = this;
				return db;
			}
		}
		/// <summary>
		///	This is used by the web form design for persisting.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		protected bool ShouldSerializeDropButton() { return this.DropButton.HasData(); }

		/// <summary>
		///	Use this method to easily reset the DropButton.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ResetDropButton() 
		{
			this.DropButton.Reset();
			Infragistics.WebUI.Shared.Style.UpdateDesigner(this, "DropButton");
		}
		#endregion DropButton

		#region Editable

		[
		DefaultValue(true),
		LocalizedDescription("LD_WebDateChooserEventArgs_P_Editable"),
		LocalizedCategory("LC_Behavior"),
		]
		public bool Editable			
		{
			get 
			{ 
				return this.DropDown.Editable;
			}
			set 
			{ 
				this.DropDown.Editable = value;
			}
		}
		#endregion

		#region ReadOnly

		[
		DefaultValue(false),
		LocalizedDescription("LD_WebDateChooserEventArgs_P_ReadOnly"),
		LocalizedCategory("LC_Behavior"),
		]
		public bool ReadOnly			
		{
			get 
			{ 
				return this.DropDown.ReadOnly;
			}
			set 
			{ 
				this.DropDown.ReadOnly = value;
			}
		}

		#endregion ReadOnly

		#region Format

		[
		DefaultValue(DateFormat.Short),
		LocalizedDescription("LD_WebDateChooserEventArgs_P_Format"),
		LocalizedCategory("LC_Behavior"),
		]
		public DateFormat Format				
		{
			get
			{
				if (this.ViewState["Format"] == null)
					return DateFormat.Short;
				else
					return (DateFormat)this.ViewState["Format"];
			}
			set
			{
				// Format only chooses the string form used by Text: Short gives the short date
				// string and any other value gives the long one.
				this.ViewState["Format"]=value; 
			}
		}
		#endregion


		#region HideDropDowns

		[
		DefaultValue(true),
		LocalizedCategory("LC_Behavior"),
		LocalizedDescription("LD_WebDateChooserEventArgs_P_HideDropDowns")

		]
		public bool HideDropDowns
		{
			get
			{ 
				return this.DropDown.HideDropDowns; 
			}
			set
			{ 
				this.DropDown.HideDropDowns = value; 
			}
		}

		#endregion

		#region MaxDate
		[
		DefaultValue(typeof(DateTime),"9998-12-31"),
		LocalizedCategory("LC_Behavior"),
		LocalizedDescription("LD_WebDateChooserEventArgs_P_MaxDate")
		]
		public DateTime MaxDate				
		{
			get
			{
				// No stored entry falls back to maxDateDef.
				if (this.ViewState["MaxDate"] == null)
					return maxDateDef;
				else
					return (DateTime)this.ViewState["MaxDate"];
			}
			set
			{
				this.ViewState["MaxDate"]=value; 
				// The calendar layout gets the same bound, so the server check and the calendar
				// agree.
				CalendarLayout.MaxDate = value;
			}
		}
		#endregion

		#region MinDate
		[
		DefaultValue(typeof(DateTime),""),
		LocalizedCategory("LC_Behavior"),
		LocalizedDescription("LD_WebDateChooserEventArgs_P_MinDate")
		]
		public DateTime MinDate				
		{
			get
			{
				// DateTime.MinValue means no lower bound; isValidDate skips the check for it.
				if (this.ViewState["MinDate"] == null)
					return DateTime.MinValue;
				else
					return (DateTime)this.ViewState["MinDate"];
			}
			set
			{
				this.ViewState["MinDate"]=value; 
				// Mirrored into the calendar layout like MaxDate.
				CalendarLayout.MinDate = value;
			}
		}
		#endregion


		[
		DefaultValue("Null"),
		LocalizedCategory("LC_Behavior"),
		LocalizedDescription("LD_WebDateChooserEventArgs_P_NullDateLabel")
		]
		public string NullDateLabel				
		{
			get
			{
				// The label is shown by Text for any non-date value, and typing it back into the
				// field clears the date in convertToDateTime.
				if (this.ViewState["NullDateLabel"] == null)
					return "Null";
				else
					return (string)this.ViewState["NullDateLabel"];
			}
			set
			{
				this.ViewState["NullDateLabel"]=value; 
			}
		}

		#region ImageDirectory
		[
		DefaultValue("/ig_common/images/"),
		Description("Reflects the ImageDirectory property for the embedded default Calendar control"),
		LocalizedCategory("LC_JavaScript Files")
		]
		public string ImageDirectory
		{
			get
			{
				// Falls back to the calendar's own ImageDirectory when nothing has been set here.
				if (this.Calendar == null)
					return String.Empty;

				if (this.ViewState["ImageDirectory"] == null)
					return this.Calendar.ImageDirectory;
				else
					return (string)this.ViewState["ImageDirectory"];
			}

			set
			{
				// The setter stores nothing unless a calendar exists; with one, it updates both
				// the calendar and this control's ViewState.
				if (this.Calendar != null)
				{
					this.Calendar.ImageDirectory = value;
					this.ViewState["ImageDirectory"]=value; 
				}
			}
		}
		#endregion

		#region JavaScriptFileName
		[
		DefaultValue("/ig_common/20053/scripts/ig_calendar.js"),
		LocalizedDescription("LD_CalendarJavaScriptFileName"),
		LocalizedCategory("LC_JavaScript Files")
		]
		public string CalendarJavaScriptFileName
		{
			get
			{
				// Unset here means the calendar's own script file name is reported.
				if (this.ViewState["CalendarJavaScriptFileName"] == null)
					return this.Calendar.JavaScriptFileName;
				else
					return (string)this.ViewState["CalendarJavaScriptFileName"];
			}
			set
			{
				this.Calendar.JavaScriptFileName = value;
				this.ViewState["CalendarJavaScriptFileName"]=value; 
			}
		}
		#endregion

		#region JavaScriptFileName
		[
		DefaultValue(DefDropDownJavaScript),
		LocalizedCategory("LC_JavaScript Files"),
		LocalizedDescription("LD_WebDateChooserEventArgs_P_JavaScriptFileName")
		]
		public string JavaScriptFileName			
		{
			get 
			{ 
				return this.DropDown.JavaScriptFileName;
			}
			set 
			{ 
				this.DropDown.JavaScriptFileName = value;
			}
		}
		#endregion

		#region JavaScriptFileNameCommon
		[
		DefaultValue(DefDropDownJavaScriptCommon),
		LocalizedCategory("LC_JavaScript Files"),
		LocalizedDescription("LD_WebDateChooserEventArgs_P_JavaScriptFileNameCommon")
		]
		public string JavaScriptFileNameCommon			
		{
			get 
			{ 
				return this.DropDown.JavaScriptFileNameCommon;
			}
			set 
			{ 
				this.DropDown.JavaScriptFileNameCommon = value;
			}
		}
		#endregion

		#region Text
		[
		DefaultValue(""),
		LocalizedDescription("LD_WebDateChooserEventArgs_P_Text"),
		LocalizedCategory("LC_Data")
		]
		public string Text				
		{
			get
			{
				// Anything that is not a DateTime, such as DBNull, shows NullDateLabel; a date is
				// formatted with the current culture, so the short form differs between cultures.
				if (!(Value is DateTime))
					return NullDateLabel;
				else
				{
					if (this.Format != DateFormat.Short)
						return ((DateTime)Value).ToLongDateString();
					else
						return ((DateTime)Value).ToShortDateString();
				}
			}
		}
		#endregion


		#endregion Property table

		/// <summary>
		/// Binds a data source object to the control, after initializing any embedded control
		/// </summary>
		public override void DataBind() 
		{
			// Child controls are built before binding so the panel and calendar exist when binding
			// reaches them.
			base.EnsureChildControls();
			base.DataBind();
		}


		#region Value
		[
		Bindable(true),
		TypeConverter(typeof(DateTimeConverter)),
	
		LocalizedDescription("LD_WebDateChooserEventArgs_P_Value"),
		LocalizedCategory("LC_Data"),
		Editor(typeof(DateValueEditor),typeof(System.Drawing.Design.UITypeEditor))

		]
		public object Value				
		{
			get 
			{
				// The drop-down holds the value, so reading it needs no conversion and may return
				// DBNull.
				return this.DropDown.Value;
			}
			set 
			{
				try
				{
					// Conversion runs first and may already throw; only a true result from
					// isValidDate stores the value, so every failure leaves the previous value in
					// place.
					object checkedValue = convertToDateTime(value);
					if(isValidDate(checkedValue))
					{
						this.DropDown.Value = checkedValue;
					}
				}
				catch(DateFormatException ex)
				{
					// If we're in the design environment, we should throw
					if (this.Page != null)
						if (this.Page.Site != null)
							if (this.Page.Site.DesignMode)
								throw ex;

					// The cast holds because DateFormatException comes only from string input in
					// convertToDateTime and isValidDate.
					OnInvalidDateString((string)value);
				}
				catch(NullDateException ex)
				{
					if (this.Page != null)
						if (this.Page.Site != null)
							if (this.Page.Site.DesignMode)
								throw ex;

					// A null refused because AllowNull is false.
					OnInvalidDateValue(value, InvalidDate.NullValue);
				}
				catch(DateOutOfRangeException ex)
				{		
					if (this.Page != null)
						if (this.Page.Site != null)
							if (this.Page.Site.DesignMode)
								throw ex;

					// A date outside MinDate or MaxDate.
					OnInvalidDateValue(value, InvalidDate.DateOutOfRange);
				}
			}
		}
		/// <summary>
		/// Maps input to a DateTime or DBNull: DateTime.MinValue, null, DBNull, empty or whitespace
		/// strings, the null label and any other object type all give DBNull. For example " Null "
		/// with the default label becomes DBNull, while an unparsable string throws
		/// DateFormatException.
		/// </summary>
		private object convertToDateTime(object val)
		{
			// Return any valid DateTime
			if( val is DateTime && (DateTime)val != DateTime.MinValue )
				return val;

			// If reset to db null or DateTime.MinValue (by design)
			// return DBNull
			if (val == null ||
				val == DBNull.Value ||
				val is DateTime && (DateTime)val == DateTime.MinValue)
			{
				return DBNull.Value;
			}

			if(val is string)
			{
				string strVal = ((string)val).Trim();
				DateTime newDate;

				// Attempt to parse the date
				if (strVal.Length > 0)
				{
					// Compare the string to the null text - if it matches, return a null.
					if (strVal.Equals(this.NullDateLabel) || strVal.Equals(this.NullDateLabel.Trim())) 
						return DBNull.Value;

					try
					{
						// DateTime.Parse uses the current culture; any parse failure becomes
						// DateFormatException carrying the trimmed text.
						newDate = DateTime.Parse(strVal);
					}
					catch
					{
						throw new DateFormatException(strVal);
					}				

					return newDate;
				}
			}

			// Set val to null
			return DBNull.Value;
		}

		/// <summary>
		/// Returns true for an accepted value, false for an unsupported type, and throws for a
		/// refused null, a bad string or an out-of-range date.
		/// </summary>
		private bool isValidDate(object date)
		{
			if(date == DBNull.Value || date == null)
			{
				// A refused null throws; when nulls are allowed the method returns true.
				if (!this.AllowNull)
					throw new NullDateException();

				return this.AllowNull;
			}

			if(date is string)
			{
				string strVal = (string)date;

				// Attempt to parse the date
				if (strVal.Length <= 0)
					// An empty string represents a null date
					return isValidDate(null);

				DateTime newDate;
				try
				{
					newDate = DateTime.Parse(strVal);					
				}
				catch(FormatException) 
				{
					throw new DateFormatException(strVal);
				}

				// A parsed string goes through the DateTime range checks below.
				return isValidDate(newDate);
			}

			if(date is DateTime)
			{
				DateTime newDate = (DateTime)date;
				bool isValid = true;

				// Check if the date is within range.
				DateTime minDate = this.MinDate;
				// The lower bound drops MinDate's time of day: a MinDate of the 5th at 14:30
				// becomes the 5th at 00:00, so the 5th at 08:00 passes.
				if (!minDate.Equals(DateTime.MinValue)) 
					isValid = newDate >= new DateTime(minDate.Year, minDate.Month, minDate.Day);								

				// The variable is reused for MaxDate, whose bound is stretched to 23:59:59.999 of
				// that day: a MaxDate of the 10th at 10:00 still accepts the 10th at 18:00.
				minDate = this.MaxDate;
				if ( isValid && !minDate.Equals(DateTime.MinValue))
					isValid = newDate <= new DateTime(minDate.Year, minDate.Month, minDate.Day, 23, 59, 59, 999);						

				// The exception carries the full MinDate and MaxDate values, not the rounded
				// bounds.
				if (!isValid) 
					throw new DateOutOfRangeException(newDate, this.MinDate, this.MaxDate);				
				
				return true;
			}

			// Other types return false, so the Value setter stores nothing and raises no event.
			return false;
			
		}
		#endregion Value

		#region ClientSideEvents

		[
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		NotifyParentProperty(true),
		PersistenceMode(PersistenceMode.InnerProperty),
		TypeConverter( typeof( ExpandableObjectConverter ) ),
		LocalizedDescription("LD_WebDateChooserEventArgs_P_ClientSideEvents"),
		]
		public WebDateChooserClientSideEvents ClientSideEvents
		{
			get
			{
				// Created on first read, so callers never see null here.
				if ( this.clientSideEvents == null )
					this.clientSideEvents = new WebDateChooserClientSideEvents( this );

				return this.clientSideEvents;
			}
		}
		#endregion ClientSideEvents

		#region CustomCalendar

		[
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
		EditorBrowsable(EditorBrowsableState.Never),
		Browsable(false),
		Bindable(false),
		LocalizedDescription("LD_WebDateChooserEventArgs_P_CustomCalendar"),
		NotifyParentProperty(true)
		]
		public ICalendar CustomCalendar
		{
			get { return customCalendar; }
			set
			{
				// The calendar must be a Control so it can sit in the control tree; the panel is
				// rebuilt right away through CreateChildControls.
				if(!(value is Control))
					throw new ArgumentException(SR.GetString("LE_V2_Exception_0"));

				customCalendar = value;
				CreateChildControls();
			}
		}
		#endregion CustomCalendar

		#region CalendarLayout
		[
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		PersistenceMode(PersistenceMode.InnerProperty),
		TypeConverter(typeof(ExpandableObjectConverter)),
		LocalizedCategory("LC_Appearance"),
		LocalizedDescription("LD_WebDateChooser_Layout"),
		NotifyParentProperty(true)
		]
		public CalendarLayout CalendarLayout
		{
			// Goes through the Calendar getter, so reading the layout also builds child controls.
			get	{ return this.Calendar.Layout; }
		}

		/// <summary>
		///	This is used by the web form design for persisting.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		protected bool ShouldSerializeCalendarLayout() { return this.CalendarLayout.HasData(); }

		/// <summary>
		///	Use this method to easily reset the Calendar layout.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ResetCalendarLayout() 
		{
			this.CalendarLayout.Reset();
			Infragistics.WebUI.Shared.Style.UpdateDesigner(this, "CalendarLayout");
		}
		#endregion CalendarLayout

		#region DropDownStyle
		[
		Editor("Infragistics.WebUI.Design.StyleEditor, Infragistics.WebUI.Design.v5.3, Version=5.3.20053.50, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor)),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		NotifyParentProperty(true),
		PersistenceMode(PersistenceMode.InnerProperty),
		TypeConverter( typeof( ExpandableObjectConverter ) ),
		LocalizedDescription("LD_WebDateChooserEventArgs_P_DropDownStyle"),
		LocalizedCategory("LC_Appearance"),
		]
		public Infragistics.WebUI.Shared.Style	DropDownStyle
		{
			// The drop-down's panel style; ShouldSerializeDropDownStyle writes it only when it
			// holds data.
			get { return this.dropdown.PanelStyle; }
		}

		/// <summary>
		///	This is used by the web form design for persisting.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		protected bool ShouldSerializeDropDownStyle() { return Infragistics.WebUI.Shared.Style.HasData(this.DropDownStyle); }

		/// <summary>
		///	Use this method to easily reset the DropDownStyle.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ResetDropDownStyle() 
		{
			this.DropDownStyle.Reset();
			Infragistics.WebUI.Shared.Style.UpdateDesigner(this, "DropDownStyle");
		}
		#endregion DropDownStyle

		#region EditStyle
		[
		Editor("Infragistics.WebUI.Design.StyleEditor, Infragistics.WebUI.Design.v5.3, Version=5.3.20053.50, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor)),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		NotifyParentProperty(true),
		PersistenceMode(PersistenceMode.InnerProperty),
		TypeConverter( typeof( ExpandableObjectConverter ) ),
		LocalizedDescription("LD_WebDateChooserEventArgs_P_EditStyle"),
		LocalizedCategory("LC_Appearance"),
		]
		public Infragistics.WebUI.Shared.Style	EditStyle
		{
			get { return this.dropdown.EditStyle; }
		}
		internal Infragistics.WebUI.Shared.Style	EditStyleResolved
		{
			get
			{	// resolve with WebDateChooser styles
				// Builds a new style from EditStyle and fills in colors from this control: an
				// empty BackColor takes the control's BackColor, while ForeColor is copied only
				// when the control has one set.
				Infragistics.WebUI.Shared.Style style = new Infragistics.WebUI.Shared.Style();
				style.CopyFrom(this.EditStyle);

				if(this.EditStyle.BackColor == Color.Empty)
					style.BackColor	= this.BackColor;
				if(this.EditStyle.ForeColor == Color.Empty && this.ForeColor != Color.Empty)
					style.ForeColor	= this.ForeColor;

				return style;
			}
		}

		/// <summary>
		///	This is used by the web form design for persisting.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		protected bool ShouldSerializeEditStyle() { return Infragistics.WebUI.Shared.Style.HasData(this.EditStyle); }

		/// <summary>
		///	Use this method to easily reset the EditStyle.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ResetEditStyle() 
		{
			this.EditStyle.Reset();
			Infragistics.WebUI.Shared.Style.UpdateDesigner(this, "EditStyle");
		}
		#endregion EditStyle

		#region AutoPostBack
		[
		NotifyParentProperty(true),
		PersistenceMode(PersistenceMode.InnerProperty),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		TypeConverter( typeof( ExpandableObjectConverter ) ),
		LocalizedDescription("LD_WebDateChooserEventArgs_P_AutoPostBack"),
		LocalizedCategory("LC_Behavior")
		]
		public WebDateChooserAutoPostBack	AutoPostBack
		{
			get
			{
				if ( this.autoPostBack == null )
				{
					this.autoPostBack = new WebDateChooserAutoPostBack( this );
					if ( this.IsTrackingViewState)
						((IStateManager)this.autoPostBack).TrackViewState();
				}
				return this.autoPostBack;
			}
		}

		/// <summary>
		///	This is used by the web form design for persisting.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		protected bool ShouldSerializeAutoPostBack() 
		{ 
			// Persisted only when the object exists and at least one of its two flags is true.
			return ( ( this.autoPostBack != null && ( this.autoPostBack.CalendarMonthChanged || this.autoPostBack.ValueChanged) )); 
		}

		/// <summary>
		///	Use this method to easily reset the AutoPostBack.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ResetAutoPostBack() 
		{
			// Both flags are cleared through the getter, which creates the object if needed.
			this.AutoPostBack.CalendarMonthChanged = false;
			this.AutoPostBack.ValueChanged = false;
			Infragistics.WebUI.Shared.Style.UpdateDesigner(this, "AutoPostBack");
		}
		#endregion

		#region Render
		/// <summary>
		/// Design-mode cache used by IsDesign: 0 is unknown, 1 is design time, -1 is run time.
		/// </summary>
		int designModeFlag				= 0;

		protected override void Render(HtmlTextWriter output)
		{
			// Records run time if IsDesign found no designer, and copies the flag into the
			// calendar when the calendar's own flag is still unset.
			if (designModeFlag == 0 && !this.IsDesign) designModeFlag = -1;
			if (this.calendar != null && this.calendar.designModeFlag == 0)this.calendar.designModeFlag = this.designModeFlag;
			this.EnsureChildControls();

			// Covers cases where OnPreRender created no renderer, such as the designer, where
			// OnPreRender returns before that step.
			if (this.renderer == null) 
                this.renderer = getRenderer();

			this.renderer.Render(output);
		}
		#endregion
		#region OnDownLevelCalendarValueChanged
		private void OnDownLevelCalendarValueChanged(object sender, ValueChangedEventArgs e)
		{
			// Only down-level rendering takes the value from the server-side calendar; up-level
			// values arrive through client state in LoadPostData. The drop-down is closed when
			// AutoCloseUp is on.
			if (IsDownLevel) 
			{
				Value = e.Value;
				if (AutoCloseUp) this.ShowDropDown = false;
			}
		}
		#endregion // OnDownLevelCalendarValueChanged

		#region ClientID

		/// <summary>
		/// Gets the ClientID of the control.
		/// </summary>
		public override string ClientID
		{
			get
			{
                // ':' and '_' both become 'x', so a UniqueID of "Panel1:Chooser_1" gives the
                // ClientID "Panel1xChooserx1".
                string uniqueId = this.UniqueID;
				uniqueId = uniqueId.Replace(":", "x");
				uniqueId = uniqueId.Replace("_", "x");
                return uniqueId;
			}
		}
		#endregion //ClientID
		#region OnPreRender
		

		protected override void OnPreRender(EventArgs e)
		{
			base.OnPreRender(e);

			// Nothing client-side is prepared at design time.
			if ( IsDesign) return; // dont do client side stuff on design time ;-)

			// Same flag handling as Render, done here because OnPreRender runs first on a live
			// page.
			if (this.designModeFlag == 0) this.designModeFlag = -1;
			if (this.calendar != null && this.calendar.designModeFlag == 0)this.calendar.designModeFlag = this.designModeFlag;

			if (this.renderer == null) 
                this.renderer = getRenderer();

			// Initialize combo (transfer all the properties)
			this.DropDown.rp.combo = this.DropDown;

            // The client name uses the same replacements as ClientID, and EditorClientID reports
            // this name to embedding controls.
            this.DropDown.rp.Name = this.UniqueID;
			this.DropDown.rp.Name = DropDown.rp.Name.Replace(":", "x");
			this.DropDown.rp.Name = this.DropDown.rp.Name.Replace("_", "x");
			// The rp also keeps the unaltered UniqueID.
			DropDown.rp.UniqueID	= this.UniqueID;

			// Register postback for the control.
			Page p = this.Page;
			if (p == null) return;

			// Posted data comes from fields named UniqueID plus "_hidden" or "_input", not from a
			// field named UniqueID, so the page must be told to call LoadPostData on every
			// postback.
			p.RegisterRequiresPostBack(this);
			// Requesting a reference makes the page emit its postback script, which the client
			// uses to reach RaisePostBackEvent.
			p.GetPostBackEventReference(this);

			// Render general java script
			string js = renderer.RenderGeneralJavaScript();
			// If the renderer returns no general script, no script files or blocks are registered.
			if (js == null || js.Length == 0) return;

			ClientScript.RegisterCommonScriptResource(p, this.dropdown.rp.JavaScriptFileNameCommon );
			ClientScript.ResolveAndRegisterClientScriptInclude(DefDropDownJavaScript, string.Empty, this.DropDown.rp.JavaScriptFileName, JS_FileNameDropDown, this, "IGWBS");
		 	
			// Blocks are registered by key, so a page with several choosers emits each keyed block
			// once.
			p.RegisterClientScriptBlock("IGDTC", js);
			// The startup script runs after the form markup and writes to the status bar if the
			// client function fails.
			js = "<script type=\"text/javascript\">"+
				"try{igmask_event(0);}"+
				"catch(e){window.status=\"Can't init0 script for WebDateChooser\";}"+
				"</script>";			
			p.RegisterStartupScript("IGMASK0", js);
		}

		#endregion // OnPreRender


		private string JavaScriptFolder
		{
			get
			{
				// Removes the file name from the script path: "/scripts/dd.js" gives "/scripts/".
				string fileName = Path.GetFileName(this.JavaScriptFileName);
				return this.JavaScriptFileName.Replace(fileName, "");
			}
		}

		#region getRenderer()
		private ComboRendererBase getRenderer()
		{
			// The renderer type follows IsDownLevel.
			if (IsDownLevel) 
				return new RenderDownLevelDateChooser(this);

			return new RenderUpLevelDateChooser(this);
		}
		#endregion // getRenderer()

		#region IsDownLevel
		private bool IsDownLevel 
		{ 
			get
			{
				// An explicit BrowserTarget wins; Auto treats the designer and a missing calendar
				// as up-level, and otherwise asks the calendar's client detection.
				switch (BrowserTarget) 
				{
					case BrowserTarget.DownLevel:
						return true;

					case BrowserTarget.UpLevel:
						return false;

					default:
						if (this.IsDesign)
							return false;
						
						if (null == this.calendar)
							return false;

						return !this.calendar.Client.IsUpLevel;
				}
			} 
		}
		#endregion IsDownLevel

		#region IProvidesEmbeddableEditor Members

		string Infragistics.WebUI.Shared.IProvidesEmbeddableEditor.EditorID
		{
			get{ return this.ID; }
		}

		string Infragistics.WebUI.Shared.IProvidesEmbeddableEditor.EditorClientID
		{
			get
			{
				// Falls back to UniqueID while no drop-down exists; otherwise returns the rp name
				// set in OnPreRender.
				return (this.dropdown == null) ? this.UniqueID : this.dropdown.rp.Name;
			}
		}
		bool Infragistics.WebUI.Shared.IProvidesEmbeddableEditor.CanEditType(Type type)
		{
			// Only DateTime columns can be edited with this control.
			return type == typeof(DateTime);
		}
		bool Infragistics.WebUI.Shared.IProvidesEmbeddableEditor.CanRenderType(Type type)
		{
			return false;
		}

		string Infragistics.WebUI.Shared.IProvidesEmbeddableEditor.RenderValue(object value)
		{
			// providing this lets you embed the control in an editor control
			return null;
		}

		#endregion

		#region IGetClientSideEvents Members

		object IGetClientSideEvents.GetClientSideEvents()
		{
			return this.ClientSideEvents;
		}

		string IGetClientSideEvents.GetClientSideControlName()
		{
			return this.ID;
		}

		#endregion

		#region IPostBackEventHandler Members

		void IPostBackEventHandler.RaisePostBackEvent(string eventArgument)
		{
			// The client posts an argument whose first ':'-separated part names the action; only
			// "ToggleDropDown" is handled, by flipping ShowDropDown.
			string[] args = eventArgument.Split(':');
			if (args == null || args.Length < 1) return;

			if (args[0] == "ToggleDropDown") // Checks if we're being notified by the client side that we need to toggle the drop down
			{
				ShowDropDown = !ShowDropDown;
			}
		}

		#endregion

		#region IPostBackDataHandler Members

		internal bool IsDesign
		{
			get
			{
				// if it's set, use that flag to determine whether we're in design time
				if (this.designModeFlag != 0) return this.designModeFlag > 0;

				// Also check the ISite->DesignMode and the page status, if we are in browse (runtime mode)
				if ((this.Site != null && this.Site.DesignMode)
					|| (this.Page != null && this.Page.Site != null && this.Page.Site.DesignMode))
					return (this.designModeFlag = 1) > 0;

				return false;
			}
		}

		bool IPostBackDataHandler.LoadPostData(string postDataKey, NameValueCollection values)
		{
			bool result = false;

			string xHtml;

			// Get the hidden field data
			string postedValue = values[this.UniqueID + (IsDownLevel ? "_input" : "_hidden")];
			if (postedValue == null || postedValue.Length == 0) return false;

			// Kept for RaisePostDataChangedEvent.
			oldValue = Value;

			if(this.IsDownLevel)
			{
                
				// Assigning the string runs the normal parse and validation; a bad string raises
				// InvalidDateEntered and the value stays as before.
				Value = postedValue;
				//Date.ValueChanged event - raised below
				postValue = Value;

				// Reference equality is a quick check; boxed dates are then compared with Equals.
				// Two separately boxed copies of the same date differ by reference but are Equal,
				// so no change is reported.
				if (oldValue == postValue)
					return false;
				else
					if (oldValue == null)
						return (postValue != null);
					else
						return (!oldValue.Equals(postValue));
			}
			else
			{	// proccess uplevel (client state) postback data and update the month/year dropdown selections
				#region Process Client-State
				XmlDocument xd = new XmlDocument();
				// With no resolver the parser fetches no external resources such as DTDs.
				xd.XmlResolver = null;
				XmlNode itemInfo = null;

				// The posted text is URL-decoded and trimmed before it is parsed as XML.
				xd.LoadXml( System.Web.HttpUtility.UrlDecode(postedValue).Trim() );
				
				// find the DateChooser XML node
				if(xd.HasChildNodes)
				{
					// Looks for the first top-level node named "DateChooser".
					itemInfo = xd.FirstChild;
					while(itemInfo != null && itemInfo.Name != "DateChooser")
						itemInfo = itemInfo.NextSibling;
				}

				if(itemInfo != null && itemInfo.Name == "DateChooser")
				{
					try
					{
						#region Parse XML
						// 1st: MinDate
						if(itemInfo.Attributes["MinDate"] != null)
						{
							// MinDate and MaxDate are applied before Value so a new value is
							// checked against the posted range.
							xHtml = System.Web.HttpUtility.UrlDecode( itemInfo.Attributes["MinDate"].Value );
							string[] dateParts = xHtml.Trim().Split(',');
							// A value with fewer than three comma-separated parts clears the lower
							// bound.
							if(dateParts == null || dateParts.Length < 3)
							{
								if (!this.MinDate.Equals(DateTime.MinValue))
									this.MinDate = DateTime.MinValue;							
							}
							else
							{
								// The parts are year, month and day as integers: "2,3,4" would
								// become year 2, month 3, day 4.
								DateTime newDate = new DateTime(Convert.ToInt32(dateParts[0]), Convert.ToInt32(dateParts[1]), Convert.ToInt32(dateParts[2]));
								if (!newDate.Equals(MinDate)) this.MinDate = newDate;
							}

							// Removing each handled attribute keeps ClientStateXmlParser from
							// applying it a second time.
							itemInfo.Attributes.Remove(itemInfo.Attributes["MinDate"]);
						}

						// 2nd: MaxDate
						if(itemInfo.Attributes["MaxDate"] != null)
						{
							xHtml = System.Web.HttpUtility.UrlDecode( itemInfo.Attributes["MaxDate"].Value );
							string[] dateParts = xHtml.Trim().Split(',');
							if(dateParts == null || dateParts.Length < 3)
							{
								// A MaxDate with fewer than three parts resets to maxDateDef.
								if (!this.MaxDate.Equals(maxDateDef))
									this.MaxDate = maxDateDef;							
							}
							else
							{
								DateTime newDate = new DateTime(Convert.ToInt32(dateParts[0]), Convert.ToInt32(dateParts[1]), Convert.ToInt32(dateParts[2]));
								if (!newDate.Equals(MaxDate)) this.MaxDate = newDate;
							}

							itemInfo.Attributes.Remove(itemInfo.Attributes["MaxDate"]);
						}

						// 3rd: Value
						if(itemInfo.Attributes["Value"] != null)
						{
							xHtml = System.Web.HttpUtility.UrlDecode( itemInfo.Attributes["Value"].Value );
							// oldValue is refreshed here so the change check and any later restore
							// use the value after the range updates.
							oldValue = this.Value;
							string[] dateParts = xHtml.Trim().Split(',');
							if(dateParts == null || dateParts.Length < 3)
							{
								// A cleared date counts as a change only if the old value was a
								// real date.
								if (oldValue != null && !oldValue.Equals(DBNull.Value) && !oldValue.Equals(DateTime.MinValue))
								{
									result = true; // an event will be fired to inform the user that the value has changed
									this.Value = DBNull.Value;
								}
							}
							else
							{
								DateTime newDate = new DateTime(Convert.ToInt32(dateParts[0]), Convert.ToInt32(dateParts[1]), Convert.ToInt32(dateParts[2]));
								// A boxed DBNull never equals a DateTime, so moving from null to a
								// date reports a change.
								if (!newDate.Equals(oldValue)) // newDate != this.Value
								{
									result = true; // an event will be fired to inform the user that the value has changed
									this.Value = newDate;
								}
							}
							itemInfo.Attributes.Remove(itemInfo.Attributes["Value"]);							
						}

						// Remaining attributes go to the shared client-state parser, which applies
						// them to this control. An exception in any step skips the steps after it,
						// and result keeps what was set before the failure.
						ClientStateXmlParser.ProcessXmlData(this, itemInfo, this);				

						#endregion
					}
					catch(Exception)
					{
					}
				}
				#endregion Process Client-State
			}

			//Date.ValueChanged event - raised below
			postValue = Value;
			// Only the up-level path reaches this return; the down-level path returns earlier.
			return result;
		}

		void IPostBackDataHandler.RaisePostDataChangedEvent()
		{
			// A true return means a handler cancelled, so the pre-postback value is put back
			// through the Value setter.
			if (OnValueChanged(Value, oldValue) == true)
				this.Value = oldValue;
		}
		#endregion

		#region ICanDropDown Members

		bool ICanDropDown.DropDownVisible
		{
			get
			{
				// Design-time only: shows or hides the drop-down in the designer.
				return this.dropdown.rp._showDesignTimeDropDown;
			}
			set
			{
				this.dropdown.rp._showDesignTimeDropDown = value;
			}
		}

		#endregion

		#region OnInvalidDate
		[EditorBrowsable(EditorBrowsableState.Never), Browsable(false)]
		public virtual bool OnInvalidDateString(string val)
		{
			if (InvalidDateEntered != null)
			{
				InvalidDateEventArgs e = new InvalidDateEventArgs(InvalidDate.ImproperDateFormat, val, null);
				InvalidDateEntered(this, e);
			}
			// Returns true in every case, whether or not any handler is attached.
			return true;
		}

		[EditorBrowsable(EditorBrowsableState.Never), Browsable(false)]
		public virtual bool OnInvalidDateValue(object val, InvalidDate reason)
		{
			if (InvalidDateEntered != null)
			{
				InvalidDateEventArgs e = new InvalidDateEventArgs(reason, "", val);
				InvalidDateEntered(this, e);
			}
			return true;
		}
		#endregion

		#region OnValueChanged

		/// <summary>
		/// Occurs when the <see cref="WebDateChooser.Value"/> changes.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never), Browsable(false)]
		public virtual bool OnValueChanged(object newVal, object oldValue)
		{
			if (ValueChanged != null)
			{
				WebDateChooserEventArgs e = new WebDateChooserEventArgs("", newVal, oldValue);
				ValueChanged(this, e);
				// The cancel flag after all handlers ran; without handlers the change stands.
				return e.Cancel;					
			}
			return false;
		}
		#endregion

		#region EnableKeyboardNavigation Property
		/// <summary>
		///  Determines whether to use the navigation feature.
		/// </summary>
		[
		DefaultValue(false),
		LocalizedCategory("LC_Behavior"),
		LocalizedDescription("LD_Calendar_EnableKeyboardNavigation")
		]
		public bool EnableKeyboardNavigation
		{
			get
			{
				object val = ViewState["F"];
				// A missing or non-bool entry reads as false.
				if (!(val is bool)) return false;
				return (bool)val;
			}
			set
			{
				ViewState["F"] = value;
			}
		}
		#endregion // EnableKeyboardNavigation Property



		#region TrackViewState

		protected override void TrackViewState()
		{
			// The calendar layout and drop-down rp start tracking with this control; client events
			// and auto-postback are tracked only if they already exist, and the AutoPostBack
			// getter starts tracking for one created later.
			base.TrackViewState();
			((IStateManager)this.CalendarLayout).TrackViewState();
			if ( this.dropdown != null && this.dropdown.rp != null)
			{
				((IStateManager)this.DropDown.rp).TrackViewState();
			}
			if ( this.clientSideEvents != null )
				((IStateManager)this.ClientSideEvents).TrackViewState();

			if ( this.autoPostBack != null )
				((IStateManager)this.AutoPostBack).TrackViewState();
		}
		#endregion TrackViewState


		#region SaveViewState

		protected override object SaveViewState()
		{
			// State is saved as a five-slot array in a fixed order (base, drop-down rp, calendar
			// layout, client events, auto-postback), and LoadViewState reads the same order.
			object baseState				= base.SaveViewState();
			object dropDownState			= null;
			object calendarLayoutState		= null;
			object clientSideEventsState	= null;
			object autoPostBackState		= null;

			// Reading ClientSideEvents and AutoPostBack creates them if needed, so saving also
			// instantiates both.
			if ( this.ClientSideEvents != null )
				clientSideEventsState = ((IStateManager)this.ClientSideEvents).SaveViewState();
			
			if ( this.DropDown.rp != null )
				dropDownState = ((IStateManager)this.DropDown.rp).SaveViewState();

			if ( this.CalendarLayout != null )
				calendarLayoutState = ((IStateManager)this.CalendarLayout).SaveViewState();

			if ( this.AutoPostBack != null )
				autoPostBackState = ((IStateManager)this.AutoPostBack).SaveViewState();

			// Null is returned only when every slot is null, which keeps the page's ViewState
			// small.
			if ( baseState != null || calendarLayoutState != null || clientSideEventsState != null || dropDownState != null || autoPostBackState != null )
				return new object[]{ baseState, dropDownState, calendarLayoutState, clientSideEventsState, autoPostBackState };

			return null;
		}
		#endregion SaveViewState

		#region LoadViewState

		protected override void LoadViewState(object savedState)
		{
			object baseState = null;
			object[] state = null;

			// Anything other than an object array gives the base class null state.
			if (savedState is object[])
			{
				state = (object[])savedState;
				if (state.Length > 0)
					baseState = state[0];
			}
			
			base.LoadViewState(baseState);
            
			// The child states are restored only from an array of five or more slots, in the order
			// SaveViewState wrote them.
			if ( state != null && state.Length >=5 )
			{
				((IStateManager)this.DropDown.rp).LoadViewState(state[1]);
				((IStateManager)this.CalendarLayout).LoadViewState(state[2]);
				((IStateManager)this.ClientSideEvents).LoadViewState(state[3]);
				((IStateManager)this.AutoPostBack).LoadViewState(state[4]);
			}
		}
		#endregion LoadViewState



	}

}

#pragma warning restore 1591
