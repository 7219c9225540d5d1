using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Globalization;
using System.Runtime.CompilerServices;
using System.Text;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Xml;
using System.IO;
using Infragistics.WebUI.Shared;
using Infragistics.WebUI.Shared.Util;
using Infragistics.WebUI.Design;
using Infragistics.WebUI.WebControls;
using Infragistics.WebUI.WebSchedule.Util;
using Infragistics.WebUI.Util.Serialization;

namespace Infragistics.WebUI.WebSchedule

{
    /// <summary>
    /// The ASP.NET WebCalendar server control allows the users to select a date within 
    /// a visible and view range, and it can be embedded in a WebDateChooser control.
    /// </summary>
	[
		DefaultProperty("Layout"),
		Designer( "Infragistics.WebUI.WebSchedule.Design.CalendarDesigner, Infragistics.WebUI.WebDateChooser.v5.3.Design, Version=5.3.20053.50, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb" ),
		DefaultEvent("ValueChanged" ),
        ToolboxData( "<{0}:WebCalendar runat=server></{0}:WebCalendar>" ),
		Infragistics.WebUI.Design.IntellisenseTargetNamespace("http://schemas.infragistics.example/ASPNET/WebControls/WebSchedule"),
		LicenseProvider(typeof(Infragistics.WebUI.Shared.UltraLicenseProvider)), Infragistics.WebUI.Shared.UltraLicense("WebCalendar")	
	]
    public partial class WebCalendar : CalendarBase, IPostBackDataHandler, IPostBackEventHandler, INamingContainer, IGetClientSideEvents, IUltraLicensedComponent, ISupportPresetSerialization
	{
		#region Constants

		/// <summary>
		/// These are ViewState keys. The property accessors use the same letters as literals, so a
		/// change here must be made there too.
		/// </summary>
		internal const string BrowserTargetID = "A";
		internal const string JavaScriptID = "B";
		internal const string JavaScriptCommonID = "C";
		internal const string ImageDirectoryID = "D";
		internal const string EnableKeyboardNavigationID = "F";
		internal const string DefJavaScript = "/ig_common/20053/scripts/ig_calendar.js";
		internal const string DefJavaScriptCommon = "/ig_common/20053/scripts/ig_shared.js";
		internal const string DefJavaScriptFile = "ig_calendar.js";
		internal const string DefImageDirectory = "/ig_common/images/";
		internal const bool DefaultEnableKeyboardNavigation = false;

		#endregion

		#region Private Vars
        
        private XmlDocument filterDoc = null;
		private ValueChangedHandler			valueChanged;
		private VisibleMonthChangedHandler	visibleMonthChanged;
		
		internal CalendarStylePreset		preset					= CalendarStylePreset.Default;
		internal int						designModeFlag			= 0;
		internal string						htmlID					= string.Empty;
		internal string						postMethod				= string.Empty;
		internal Unit						width					= Unit.Empty;
		internal Unit						height					= Unit.Empty;
		internal bool						autoPostValue			= false;
		internal bool						autoPostMonth			= false;
		internal CalendarLayout				layout;
		///<exclude />
		PostChange							postChangeValue			= PostChange.None;
		///<exclude />
		PostChange							postChangeVisibleMonth	= PostChange.None;
		int									postChangeSuspendFire	= 0;
		private	CalendarAutoPostBack		autoPostBack;
		private CalendarClientSideEvents	clientSideEvents;
		private CalendarRendererBase		renderer;
		internal object						owner;
		private DateTime					postValue				= DateTime.MinValue;
		private DateTime					oldValue				= DateTime.MinValue;
		private DateTime					postVisMonth			= DateTime.MinValue;
		private DateTime					oldVisMonth				= DateTime.MinValue;
        UltraLicense license;

        Infragistics.WebUI.Shared.UltraLicense IUltraLicensedComponent.License
        {
            get { return license; }
        }


        System.Xml.XmlDocument ISupportPresetSerialization.FilterDocument
        {
            get
            {
                // The mask is cached after the first successful load. A missing resource or a load
                // failure returns null without caching, so the next access tries again.
                if (this.filterDoc != null)
                {
                    return this.filterDoc;
                }

                XmlDocument doc = null;
                System.IO.Stream stream = null;
                XmlTextReader xtr = null;
                try
                {
                    stream = typeof(WebCalendar).Assembly.GetManifestResourceStream("Infragistics.WebUI.WebSchedule.WebCalendarPresetMask.xml");
                    if (stream == null)
                        return null;
                 
                    xtr = new XmlTextReader(stream);

                    if (xtr != null)
                    {
                        doc = new XmlDocument();
                        doc.Load(xtr);
                    }
                    this.filterDoc = doc;
                }
                catch (Exception)
                {
                    // ignore exception loading preset mask
                    return null;
                }
                finally
                {
                    if (xtr != null)
                    {
                        xtr.Close();
                    }
                    xtr = null;

                    if (stream != null)
                    {
                        stream.Close();
                    }
                    stream = null;

                }

                return this.filterDoc;
            }
        }

		#endregion

		#region Presets

		/// <summary>
		/// Saves the current appearance of the calendar as a preset into the specified file.
		/// </summary>
		public void SavePreset(string filePath, string name, string desc, PresetType presetType)
		{
			Serializer.SavePreset(this, filePath, name, desc, presetType);
		}

		/// <summary>
		/// Saves the current appearance of the calendar as a preset into the specified writer.
		/// </summary>
		public void SavePreset(System.IO.TextWriter xtw, string name, string desc, PresetType presetType)
		{
			Serializer.SavePreset(this, xtw, name, desc, presetType);
		}

		/// <summary>
		/// Saves the current appearance of the calendar as a preset into the specified stream.
		/// </summary>
		public void SavePreset(System.IO.Stream stream, string name, string desc, PresetType presetType)
		{
			Serializer.SavePreset(this, stream, name, desc, presetType);
		}

		/// <summary>
		/// Loads a preset from the specified file and applies it to the calendar.
		/// </summary>
		public void LoadPreset(string filePath, bool reset)
		{
			Serializer.LoadPreset(this, filePath, reset);
		}

		/// <summary>
		/// Loads a preset from the specified stream and applies it to the calendar.
		/// </summary>
		public void LoadPreset(System.IO.Stream xtw, bool reset)
		{
			Serializer.LoadPreset(this, xtw, reset);
		}

		/// <summary>
		/// Loads a preset from the specified reader and applies it to the calendar.
		/// </summary>
		public void LoadPreset(System.IO.TextReader xtw, bool reset)
		{
			Serializer.LoadPreset(this, xtw, reset);
		}

		#endregion

		#region Public Events

		/// <summary>
		/// Fires server event when control data has been changed by a post back. 
		/// It provides information about the new value.
		/// </summary>
		[ LocalizedDescription( "LD_Calendar_ValueChanged" ) ]
		public event	ValueChangedHandler ValueChanged
		{
			// The accessors are synchronized on the instance, so concurrent subscription cannot
			// lose handlers.
			[MethodImpl(MethodImplOptions.Synchronized)]
			add	{	valueChanged += value;	}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove	{	valueChanged -= value;	}
		}

		/// <summary>
		/// Fires server event only when VisibleMonth property is changed by a post back. 
		/// It provides information about the new month being displayed.
		/// </summary>
		[ LocalizedDescription( "LD_Calendar_VisibleMonthChanged" ) ]
		public event VisibleMonthChangedHandler VisibleMonthChanged	
		{	
			[MethodImpl(MethodImplOptions.Synchronized)]
			add	{	visibleMonthChanged	+= value;	}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove	{	visibleMonthChanged	-= value;	}
		}
	
		#endregion

		#region Public C-tors

		/// <summary>
		/// Default constructor.
		/// </summary>
		public WebCalendar()
		{
            license = System.ComponentModel.LicenseManager.Validate (typeof(WebCalendar), this) as Infragistics.WebUI.Shared.UltraLicense;
		}
		#endregion

		#region Public Overriden Properties
		/// <summary>
		/// Creates the Layout style at run time.
		/// </summary>
		protected override System.Web.UI.WebControls.Style CreateControlStyle()
		{
			// Base style properties share the Layout's calendar style, so Font, colors and borders
			// all live in one object.
			return this.Layout.CalendarStyle;
		}

		/// <summary>
		/// Gets a reference to a FontInfo object that specifies the appearance 
		/// of text within the control.
		/// </summary>
		[
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
		Browsable(false)
		]
		public override FontInfo Font
		{
			get
			{
				return this.Layout.CalendarStyle.Font;
			}
		}

		/// <summary>
		/// Gets or sets the background color of the control.
		/// </summary>
		[
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
		Browsable(false)
		]
		public override Color BackColor
		{
			get
			{
				return this.Layout.CalendarStyle.BackColor;
			}
			set
			{
                this.Layout.CalendarStyle.BackColor = value;
			}
		}

		/// <summary>
		/// Gets or sets the foreground color (typically the color of the text) of the control.
		/// </summary>
		[
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
		Browsable(false)
		]
		public override Color ForeColor
		{
			get
			{
				return this.Layout.CalendarStyle.ForeColor;
			}
			set
			{
                this.Layout.CalendarStyle.ForeColor = value;
			}
		}

		/// <summary>
		/// Gets or sets the border color of the control.
		/// </summary>
		[
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
		Browsable(false)
		]
		public override Color BorderColor
		{
			get
			{
				return this.Layout.CalendarStyle.BorderColor;
			}
			set
			{
                this.Layout.CalendarStyle.BorderColor = value;
			}
		}

		/// <summary>
		/// Gets or sets the border width of the control.
		/// </summary>
		[
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
		Browsable(false)
		]
		public override Unit BorderWidth
		{
			get
			{
				return this.Layout.CalendarStyle.BorderWidth;
			}
			set
			{
                this.Layout.CalendarStyle.BorderWidth = value;
			}
		}

		/// <summary>
		/// Gets or sets the border style of the control.
		/// </summary>
		[
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
		Browsable(false)
		]
		public override BorderStyle BorderStyle
		{
			get
			{
				return this.Layout.CalendarStyle.BorderStyle;
			}
			set
			{
				this.Layout.CalendarStyle.BorderStyle = value;
			}
		}

		/// <summary>
		/// Gets or sets the class name (style sheet class) of the control.
		/// </summary>
		[
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
		Browsable(false)
		]
		public override string CssClass
		{
			get
			{
				return this.Layout.CalendarStyle.CssClass;
			}
			set
			{
				this.Layout.CalendarStyle.CssClass = value;
			}
		}

		/// <summary>
		/// Gets or sets the width of the control.
		/// </summary>
		public override Unit Width
		{
			set
			{
				base.Width = value;
				Infragistics.WebUI.Shared.Style.UpdateDesigner( this, "Layout" );	// auto update dependent properties
			}
			get	{	return base.Width;	}
		}

		/// <summary>
		/// Gets or sets the height of the control.
		/// </summary>
		public override Unit Height
		{
			set
			{
				base.Height = value;
				Infragistics.WebUI.Shared.Style.UpdateDesigner( this, "Layout" );	// auto update dependent properties
			}
			get	{	return base.Height;	}
		}
		#endregion

		#region Editor Browsable
		/// <summary>
		/// Gets an ASP.NET component editor access to Infragistics products.
		/// </summary>
		[
		ParenthesizePropertyName(true),
		LocalizedCategory( "LC_Design" ),
		Editor( "Infragistics.WebUI.Shared.AboutDialogEditor, Infragistics.WebUI.Design.v5.3, Version=5.3.20053.50, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor) ),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
		DesignOnly(true), EditorBrowsable(EditorBrowsableState.Never),
		LocalizedDescription( "LD_Calendar_About" )
		]
		public object About
		{ get {	return null;  }	}
		#endregion

		#region Public Properties

		/// <summary>
		/// Determines the version of the HTML or ECMAScript (JavaScript) to be sent to the client browser.
		/// </summary>
		[
		LocalizedDescription( "LD_Calendar_BrowserTarget" ),
		LocalizedCategory( "LC_Behavior" ),
		DefaultValue(BrowserTarget.Auto)
		]
		public BrowserTarget BrowserTarget
		{
			get	{	object val = this.ViewState["A"];	return (val is BrowserTarget) ? (BrowserTarget) val : BrowserTarget.Auto;	}
			set	{	this.ViewState["A"] = value;	renderer = null;	}
		}

		/// <summary>
		/// Specifies the URL for the ECMAScript (JavaScript) client-side library to use.
		/// </summary>
		[
		DefaultValue(DefJavaScript),
		LocalizedDescription( "LD_Calendar_JavaScriptFileName" ),
		LocalizedCategory( "LC_JavaScript_Files" )
		]
		public string JavaScriptFileName
		{
			get	{	object val = this.ViewState["B"];	return (val is string) ? (string) val : DefJavaScript;	}
			set	{	this.ViewState["B"] = value;	}
		}

		/// <summary>
		/// Points to the URL for the shared ECMAScript (JavaScript) client-side library.
		/// </summary>
		[
		DefaultValue(DefJavaScriptCommon),
		LocalizedDescription( "LD_Calendar_JavaScriptFileNameCommon" ),
		LocalizedCategory( "LC_JavaScript_Files" )
		]
		public string JavaScriptFileNameCommon
		{
			get	{	object val = this.ViewState["C"];	return (val is string) ? (string) val : DefJavaScriptCommon;	}
			set	{	this.ViewState["C"] = value;	}
		}

		/// <summary>
		/// Specifies the base directory for images rendered within the control.
		/// </summary>
		[
		DefaultValue(DefImageDirectory),
		LocalizedDescription( "LD_Calendar_ImageDirectory" ),
		LocalizedCategory( "LC_Images" )
		]
		public string ImageDirectory
		{
			get	{	object val = this.ViewState["D"];	return (val is string) ? (string) val : DefImageDirectory;	}
			set	{	this.ViewState["D"] = value;	}
		}

		/// <summary>
		/// The calendar layout. Contains all properties to define button bar and view calendar appearance.
		/// </summary>
		[
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		TypeConverter(typeof(ExpandableObjectConverter)), 
		LocalizedDescription( "LD_Calendar_Layout" ),
		LocalizedCategory( "LC_Appearance" ),
		NotifyParentProperty(true), PersistenceMode( System.Web.UI.PersistenceMode.InnerProperty )
		]
		public CalendarLayout Layout
		{
			get
			{
				// The layout is created lazily and starts tracking view state if the control
				// already tracks it.
				if( this.layout == null )
					this.layout = new CalendarLayout( this, IsTrackingViewState );
				return this.layout;
			}
		}
 
		///<exclude />
		[ EditorBrowsable(EditorBrowsableState.Never) ]
		protected bool ShouldSerializeLayout() 
		{
			return this.layout != null && this.layout.HasData();
		}
				
		/// <summary>
		/// Resets Layout property back to its default value.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ResetLayout()
		{
			if( this.layout != null )
			{
				this.layout.Reset();
				Infragistics.WebUI.Shared.Style.UpdateDesigner( this, "Layout" );	// auto update dependent properties
			}
		}

		/// <summary>
		/// Gets or sets the client side event handlers. 
		/// For example, for ValueChanged event you specify the JavaScript function.
		/// </summary>
		[
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		TypeConverter(typeof(ExpandableObjectConverter)),
		LocalizedDescription("LD_Calendar_ClientSideEvents"),
		LocalizedCategory("LC_Behavior"),
		NotifyParentProperty(true),
		PersistenceMode(System.Web.UI.PersistenceMode.InnerProperty)
		]
		public CalendarClientSideEvents ClientSideEvents
		{
			get
			{
				if( this.clientSideEvents == null )
					this.clientSideEvents = new CalendarClientSideEvents( IsTrackingViewState );
				return this.clientSideEvents;
			}
		}

		/// <summary>
		/// This property is used for internal serialization and should not be used in code.
		/// </summary>
		[ EditorBrowsable(EditorBrowsableState.Never) ]
		protected bool ShouldSerializeClientSideEvents() 
		{
			return this.clientSideEvents != null && this.clientSideEvents.HasData();
		}

		/// <summary>
		/// Resets ClientSideEvents property back to its default value.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ResetClientSideEvents()
		{
			if( this.clientSideEvents != null )
			{
				this.clientSideEvents.Reset();
				Infragistics.WebUI.Shared.Style.UpdateDesigner( this, "ClientSideEvents" );	// auto update dependent properties
			}
		}

		/// <summary>
		/// Gets and sets the state of the automatic data posting to the server.
		/// </summary>
		[
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		TypeConverter(typeof(ExpandableObjectConverter)),
		LocalizedDescription("LD_Calendar_AutoPostBack"),
		LocalizedCategory("LC_Behavior"), 
		NotifyParentProperty(true), PersistenceMode( System.Web.UI.PersistenceMode.InnerProperty )
		]
		public CalendarAutoPostBack AutoPostBack
		{
			get
			{
				if( this.autoPostBack == null )
					this.autoPostBack = new CalendarAutoPostBack( this );
				return this.autoPostBack;
			}
		}

		///<exclude />
		[ EditorBrowsable(EditorBrowsableState.Never) ]
		protected bool ShouldSerializeAutoPostBack() 
		{
			return this.autoPostBack != null && this.autoPostBack.HasData();
		}

		/// <summary>
		/// Resets AutoPostBack property back to its default value.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ResetAutoPostBack()
		{
			if( this.autoPostBack != null )
			{
				this.autoPostBack.Reset();
				Infragistics.WebUI.Shared.Style.UpdateDesigner( this, "AutoPostBack" );	// auto update dependent properties
			}
		}
		

		/// <summary>
		/// Selected date value.
		/// </summary>
		public override DateTime SelectedDate
		{
			get	{	return Layout.SelectedDate;	}
			set	{	Layout.SelectedDate = value;	}
		}

		/// <summary>
		/// Gets or sets a value indicating whether the tab and cursor keys put the control into navigation mode.
		/// </summary>
		[LocalizedCategory("LC_Behavior"), 
		LocalizedDescription("LD_Calendar_EnableKeyboardNavigation"), 
		DefaultValue(DefaultEnableKeyboardNavigation)]
		public bool EnableKeyboardNavigation
		{
			get
			{
				object val = this.ViewState["F"];
				return (val is bool) ? (bool) val : DefaultEnableKeyboardNavigation;
			}
			set
			{
				this.ViewState["F"] = value;
			}
		}

		#endregion

		#region Overridden State Save

		/// <exclude />
		protected override void LoadViewState(object savedState)
		{
			// The array layout mirrors SaveViewState: [base, layout, clientSideEvents]. A
			// non-array value is the base state alone.
			if (savedState is object[])
			{
				object[] data = (object[]) savedState;
				if (data.Length > 0)
					savedState = data[0];
				if (data.Length > 1 && data[1] != null)
					((IStateManager) this.Layout).LoadViewState(data[1]);
				if (data.Length > 2 && data[2] != null)
					((IStateManager) this.ClientSideEvents).LoadViewState(data[2]);
			}
			base.LoadViewState(savedState);
		}

		/// <exclude />
		protected override object SaveViewState()
		{
			object baseState = base.SaveViewState();
			object layoutState = ((IStateManager) this.Layout).SaveViewState();
			object clientSideEventsState = CalendarClientSideEvents.IsDataPossible(this.clientSideEvents) ? ((IStateManager) this.clientSideEvents).SaveViewState() : null;

			object[] state = null;
			// The three-element form is used whenever events have state, even if layoutState is
			// null. Load skips null entries.
			if (clientSideEventsState != null)
				state = new object[3] {baseState, layoutState, clientSideEventsState};
			else if (layoutState != null)
				state = new object[2] {baseState, layoutState};
			else
				return baseState;
			return state;
		}

		/// <summary>
		/// Method of the StateManage interface.
		/// </summary>
		protected override void TrackViewState()
		{
			// Layout and ClientSideEvents created later start tracking through
			// IsTrackingViewState, passed to their constructors.
			base.TrackViewState();
			if (this.layout != null)
				((IStateManager) this.layout).TrackViewState();
			if (this.clientSideEvents != null)
				((IStateManager) this.clientSideEvents).TrackViewState();
		}

		internal System.Web.UI.StateBag GetBag()
		{
			return ViewState;
		}
		#endregion

		#region Render

		/// <summary>
		/// Outputs calendar contents to a specified HTML writer.
		/// </summary>
		protected override void Render( HtmlTextWriter output )
		{
			// Undecided design state is settled before rendering so that IsDesign and Client do
			// not probe it again.
			if( designModeFlag == 0 && ! IsDesign )
				designModeFlag = -1;	// not design mode
			InitID();
			autoPostValue = AutoPostBack.ValueChanged;
			autoPostMonth = AutoPostBack.VisibleMonthChanged;
			width = ControlStyle.Width;
			height = ControlStyle.Height;
			GetRenderer().Render( output );
		}

		/// <exclude />
		protected override void OnPreRender(EventArgs e)
		{
			base.OnPreRender(e);

			// always enable keyboard navigation if calendar is embedded in datechooser
			if(this.owner is WebDateChooser && ((WebDateChooser)this.owner).EnableKeyboardNavigation)
				this.EnableKeyboardNavigation = true;

			if( IsDesign )
				return;

			if( designModeFlag == 0 )
				designModeFlag = -1;	// not design mode
			InitID();

			Page page = this.Page;
			if( page == null || IsDesign )
				return;

			// Registering for both interfaces lets posted date data and postback events reach this
			// control.
			page.RegisterRequiresRaiseEvent(this);
			page.RegisterRequiresPostBack( this );
				postMethod = page.GetPostBackEventReference( this );

			string spt = string.Empty;
			// This must match the test in GetRenderer so the script include goes with the up-level
			// renderer. Auto always counts as up-level.
			if (BrowserTarget.Auto == this.BrowserTarget || ( IsUpLevel && BrowserTarget.DownLevel != this.BrowserTarget))
			{
				spt = this.JSFile;
				// An empty JSFile means no script is wanted, so no includes are registered.
				if (spt.Length == 0)
					return;
				ClientScript.ResolveAndRegisterClientScriptInclude( DefJavaScript, string.Empty, spt, DefJavaScriptFile, this, "IGCal" );
				spt = this.JavaScriptFileNameCommon;
				// Names shorter than 3 characters fall back to the default shared script.
				if (spt.Length < 3) 
					spt = DefJavaScriptCommon;
				ClientScript.RegisterCommonScriptResource(page, spt);
				
			}
			else
			{
				int ind = 0;
				if (postMethod != null)
					this.postMethod = (ind = postMethod.IndexOf(',')) >=7 ? postMethod.Substring( 0, ind + 1) : null;
				if (postMethod == null) 
					postMethod = "__doPostBack('" + this.UniqueID + "',";
				postMethod = "\"javascript:" + postMethod;
			}
		}

		private CalendarRendererBase GetRenderer()
		{
			// The renderer is cached for the control's lifetime. The BrowserTarget setter clears
			// it so a new target takes effect.
			if( this.renderer != null )
				return this.renderer;
			if (BrowserTarget.Auto == this.BrowserTarget || 
				(BrowserTarget.DownLevel != this.BrowserTarget && IsUpLevel))
				this.renderer = new CalendarRenderUpLevel( this );
			else
				this.renderer = new CalendarRenderDownLevel( this );
			return this.renderer;
		}

		private bool IsUpLevel
		{
			get	{	return Client.IsUpLevel;	}
		}

		internal bool IsIE
		{
			get	{	return Client.IsIE;	}
		}

		internal string JSFile
		{
			get	{
				string spt = JavaScriptFileName;	if (spt.Length == 0 ) spt = DefJavaScript;
				// An empty name uses the default. Names shorter than 4 characters give an empty
				// string, which disables script registration.
				return ( spt.Length < 4) ? string.Empty : spt;
			}
		}

		private void InitID()
		{
			// The id is computed once. LoadPostData reads the form field by this name, so it must
			// equal the id the renderer emits.
			if (htmlID.Length > 0)
				return;
			if (IsDesign)
				return;
			Page page = this.Page;


			htmlID = ClientID;
			int len = htmlID.Length;
			if (len == 0) {
				htmlID = "x";	return;
			}


			if (this.Client.IsIE4) 
			{
				StringBuilder sb = new StringBuilder(htmlID);
				while ( len-- > 0) 
				{	if ( ! Char.IsLetterOrDigit(sb[len])) sb[len] = 'x';	}
				htmlID = len == 0 ? "x" : sb.ToString();
				return;
			}
			// A leading non-alphanumeric character gets an "x" prefix, so "_ctl0" becomes
			// "x_ctl0".
			if ( ! Char.IsLetterOrDigit(htmlID[0]))
				htmlID = "x" + htmlID;
		}
		#endregion

		#region Post Back
		void IPostBackEventHandler.RaisePostBackEvent( String eventArgument)
		{
			// This clears any suppression taken from post data before the postback event is
			// processed.
			this.postChangeSuspendFire = 0;
			ProcessPostValues( eventArgument, true );
		}

		bool IPostBackDataHandler.LoadPostData( string key, System.Collections.Specialized.NameValueCollection names )
		{
			InitID();
			return ProcessPostValues( names[htmlID], false );
		}

		void IPostBackDataHandler.RaisePostDataChangedEvent() 
		{	
			// postChangeSuspendFire comes from the sixth PostData field. A value of 2 suppresses
			// the month event and 1 suppresses the value event. Each flag is set back to Off after
			// firing, so an event fires once per request.
			if ( postChangeVisibleMonth == PostChange.On && postChangeSuspendFire != 2) {
				OnVisibleMonthChanged(); this.postChangeVisibleMonth = PostChange.Off;	}
			if ( postChangeValue == PostChange.On && this.postChangeSuspendFire != 1) {
				OnValueChanged(); this.postChangeValue = PostChange.Off;	}
		}

		private bool ProcessPostValues(string values, bool raise)
		{
			// Both LoadPostData and RaisePostBackEvent call this in one request. Once the state
			// has left None, the posted data is never parsed again, and only the pending events
			// may be raised.
			if (postChangeValue != PostChange.None) {
				if (raise) ((IPostBackDataHandler) this).RaisePostDataChangedEvent();
				return false;
			}
			// save old values
			if (oldVisMonth.Equals(DateTime.MinValue)) {
				oldValue = Layout.SelectedDate; 
				oldVisMonth = Layout.GetVisibleMonth(false); 
			}

			// compute new values
			postValue = Layout.SelectedDate;
			postVisMonth = Layout.GetVisibleMonth(false);

			if (values == null || values.Length == 0)
				return false;

			// Invalid marks the data as processed, even if parsing stops early, so a later call
			// takes the early exit above.
			this.postChangeValue = this.postChangeVisibleMonth = PostChange.Invalid;

			// Client state longer than 10 characters is URL-encoded XML. Shorter values use the
			// compact numeric form.
			if (values.Length > 10) {
				// XML data
				XmlDocument xml = new XmlDocument();
				// Without a resolver, posted XML cannot pull in external DTDs or entities.
				xml.XmlResolver = null;
				xml.LoadXml( HttpUtility.UrlDecode(values).Trim() );
				if ( ! xml.HasChildNodes )
					return false;
				for (XmlNode node = xml.FirstChild; node != null; node = node.NextSibling) 
				{
					// Only the first top-level element named "x" is applied. Other nodes are
					// ignored.
					if ("x".Equals(node.Name))
					{
						ClientStateXmlParser.ProcessXmlData(this, node, this, true);
						break;
					}
				}
			} else {
				// in the form yyymmdd, for example, 2004/1/2 == 20040102
				if ( ! ProcessPostInt(values) )
					return false;
			}

			// Layout is written only when the day or month really differs, so an unchanged post
			// leaves its state as it was.
			if (! CalendarLayout.EqualDay(Layout.SelectedDate, this.postValue ))
				Layout.SelectedDate = this.postValue;

			if ( ! CalendarLayout.EqualMonth(Layout.GetVisibleMonth(false), postVisMonth) )
				Layout.VisibleMonth = postVisMonth;

			// The postback-event path fires the events now. The post-data path only flags changes
			// and returns true, so the page later calls RaisePostDataChangedEvent.
			bool fire = raise;
			if (! CalendarLayout.EqualDay(this.postValue, oldValue)) {
				postChangeValue = PostChange.On;	raise = true;	}
			if (! CalendarLayout.EqualMonth(this.postVisMonth, oldVisMonth)) {
				postChangeVisibleMonth = PostChange.On;	raise = true; 	}
			if (fire)
				((IPostBackDataHandler) this).RaisePostDataChangedEvent();

			return raise;
		}

		/// <summary>
		/// This property is used internally (for example, for postback or callback).
		/// </summary>
		[
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
		Browsable(false), EditorBrowsable(EditorBrowsableState.Never)
		]
		public string PostData
		{
			get	{	return null;	}
			set
			{
				if (null == value || value.Length < 6)
					return;
				string data  = value.Trim();
				
				// The format is 'x'-separated integers: visible year, visible month, selected
				// year, selected month, selected day, and an optional suspend code. For example,
				// "2004x1x2004x1x2" gives visible month 2004-01-01 and value 2004-01-02.
				string [] parts = data.Split('x');
				int len = parts.Length;
				if (len < 2)
					return;

				int [] arr = new int [len];
				// A part that is empty or cannot be parsed keeps its zero, which falls back to
				// MinValue below.
				for (int indx = len; indx-- > 0;) {
					try {
						if (parts[indx].Length > 0)
							arr[indx] = Convert.ToInt16(parts[indx]);
					} catch (ArgumentException) {
					} catch ( System.FormatException ) {
					}
				}

				this.postVisMonth= arr[0] > 1  && arr[0] > 0 ? new DateTime(arr[0], arr[1], 1) : DateTime.MinValue;
				if (len >= 5)
					this.postValue = arr[0] > 1 && arr[1] > 0 && arr[2] > 0 ? 
						new DateTime(arr[2], arr[3], arr[4]) : DateTime.MinValue;
				if (len >= 6)
					this.postChangeSuspendFire = arr[5];
			}
		}

		/// <summary>
		/// Raises the ValueChanged event.
		/// </summary>
		protected virtual void OnValueChanged()
		{
			if (null == valueChanged) return;
			ValueChangedEventArgs e = new ValueChangedEventArgs(this, postValue, oldValue);
			valueChanged(this, e);
			// Cancel puts back the date captured before the postback.
			if (e.Cancel)
				SelectedDate = oldValue;	// cancel new date
		}

		/// <summary>
		/// Raises the VisibleMonthChanged event.
		/// </summary>
		protected virtual void OnVisibleMonthChanged()
		{
			if (null == visibleMonthChanged) return;
			VisibleMonthChangedEventArgs e = new VisibleMonthChangedEventArgs(this, postVisMonth, oldVisMonth );
			visibleMonthChanged(this, e);
			if (e.Cancel)
				Layout.VisibleMonth = oldVisMonth;	// cancel visible month
		}
		#endregion

		#region Bogus Methods For Datachooser
		public override ControlCollection Controls
		{
			get
			{
				this.EnsureChildControls();
				return base.Controls;
			}
		}

		/// <summary>
		/// Creates the footer template if one has been specified.
		/// </summary>
		protected override void CreateChildControls()
		{
			ITemplate temp = this.Layout.FooterTemplate;
			if(temp != null)
			{
				// The controls are cleared first because DataBind calls this again, and the footer
				// would otherwise be instantiated twice.
				this.Controls.Clear();
				
				try
				{
					temp.InstantiateIn(this);
				}
				catch(NullReferenceException)
				{
					// ignore exception as the designer doesnot 
					// provide this control as expected when mode is
					// month navigation. Instead this control is placed
					// under this._calendarTable.
				}
			}
		}

		/// <summary>
		/// Binds a data source to the calendar.
		/// </summary>
		public override void DataBind()
		{
			this.CreateChildControls();
			// Marking children as created stops EnsureChildControls from rebuilding the footer and
			// dropping bound data.
			this.ChildControlsCreated = true;
			base.DataBind();
		}

		/// <summary>
		/// Performs necessary actions before the control databinds.
		/// </summary>
		protected override void OnDataBinding(EventArgs e)
		{
			base.EnsureChildControls();
			base.OnDataBinding(e);
		}

		///<exclude />
		public override System.Web.UI.Control FindControl(string id) 
		{
			if (id == null || id.Length == 0)
					return null;
				base.EnsureChildControls();
			// Matching is case-insensitive. The calendar itself is never matched; a child matches
			// by its ID or an id ending in ":" plus that ID.
			return FindControl(this, id.ToLower(), false);
		}

		private static System.Web.UI.Control FindControl(System.Web.UI.Control cc, string id, bool doTest) 
		{
			if ( doTest )
			{
				string cid = cc.ID;
				if (cid == null) return null;
				cid = cid.ToLower();
				if (id.Equals(cid) || id.EndsWith(":" + cid))
					return cc;
			}
			
			if (cc.HasControls()) 
			{
				System.Web.UI.Control c;
				foreach (System.Web.UI.Control child in cc.Controls)  
				{
					c = FindControl(child, id, true);
					if (c != null)
						return c;
				}
			}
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
	
		#region Set Calendar Preset
		/// <summary>
		/// Applies WebCalendar preset.
		/// </summary>
		public void SetStylePresets(CalendarStylePreset preset, CalendarPresetNextPrevFormat nextPrevMonthFormat, bool reset)
		{
			CalendarStylePresets.Preset( this, preset, nextPrevMonthFormat, reset);
		}

		#endregion

		internal static string ImagePath(string img, System.Web.UI.WebControls.WebControl ctrl)
		{
			if (null == img) return null;
			
			int len = img.Length; 
			// Paths shorter than 3 characters are treated as no image.
			if (len < 3)
				return null;	// invalid image
				
			img = img.Replace("\\","/");

			// Relative ("."), rooted ("/") and scheme or drive paths (containing ':') are returned
			// unchanged.
			if (img[0] == '.' || img[0] == '/' || img.IndexOf(':') > 0)
				return img;	//	one level up or absolute URL

			if (img[0] == '~') 	// '~' directive 
				return ClientScript.ResolveUrl(img, ctrl);

			WebCalendar cal = null;
			bool isCal = ctrl is WebCalendar;
			if (isCal) cal = (WebCalendar) ctrl;
			else if (ctrl is WebDateChooser) cal = ((WebDateChooser) ctrl).calendar;
			if (null == cal)	// invalid call to this method
				return img;

			// Other names are relative to ImageDirectory. The default directory goes through the
			// shared image resolver, while a "~" directory is resolved against the control.
			string dir = cal.ImageDirectory;
			if (DefImageDirectory.Equals(dir))
				dir = ClientScript.ResolveImageDirectory(dir, cal);
			else if (dir.Length > 0 && dir[0] == '~')
				dir = ClientScript.ResolveUrl(dir, ctrl);
			return dir + img;
		}

		internal bool IsDesign 
		{
			get 
			{
				// The flag is 1 for design mode, negative for not design mode, and 0 for
				// undecided. Only a design-mode result is stored here; a false result is left for
				// Render, OnPreRender or Client to record.
				if (this.designModeFlag != 0)
					return this.designModeFlag > 0;
				if (this.Site != null && this.Site.DesignMode
					|| this.Page != null && this.Page.Site != null && this.Page.Site.DesignMode) 
					return (this.designModeFlag = 1) > 0;
				if (this.owner is WebDateChooser &&  ((WebDateChooser) this.owner).IsDesign)
					return (this.designModeFlag = 1) > 0;
				return false;
			}
		}

		/// <summary>
		/// Client machine capabilities.
		/// </summary>
		[
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
		Browsable(false), EditorBrowsable(EditorBrowsableState.Advanced)
		]
		internal ClientMachine Client 
		{
			get
			{
				if (this.client == null) this.client = new ClientMachine();

				if ( ! this.client.IsReady)	
				{
					if (designModeFlag == 0 || designModeFlag == -1)
					{			// not in design mode, client data check needed
						// Doubling runs the client check at most once per non-design control: -1
						// becomes -2, which fails this test next time. A flag of 0 stays 0, so an
						// undecided control may repeat the check.
						designModeFlag *= 2;	// run "wasUpLevel" check only once, not multiple times
						client.FillValues(this);
						if (!client.IsReady && this.owner is System.Web.UI.WebControls.WebControl && ! IsDesign)
							client.FillValues((Control) this.owner);
					}
				}
				return client;
			}
		}
		private ClientMachine client;

	}
}
