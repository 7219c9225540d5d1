/*
 * Defines the drop-down web control and the expand-effect settings it exposes. The control creates
 * one RenderProps at construction, points it back at itself and gives it default sizing and
 * colors. Most public properties just read or write that object, so their values live in its view
 * state and child objects rather than in the control itself. Because CreateControlStyle returns
 * rp.Style, the control's own style and the render properties share one Style instance.
 * ExpandEffects keeps its settings in a lazily created StateBag and implements IStateManager so
 * that an owner can track, save and load them.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing.Design;
using System.Drawing;
using System.Security.Permissions;
using System.Text;
using System.Resources;
using System.Runtime.CompilerServices;
using Infragistics.WebUI.Shared;
using Infragistics.WebUI.Design;

namespace Infragistics.WebUI.WebDropDown
{
	/// <summary>
	/// ValidationProperty("Text") makes validators check the Text property; ToolboxItem(false)
	/// keeps the control off the toolbox.
	/// </summary>
	[
	DefaultProperty("Panel"),
	ToolboxData("<{0}:WebDropDown runat=server></{0}:WebDropDown>"),
	ValidationProperty("Text"),
	ToolboxItem(false),
	ToolboxBitmap(typeof(WebDropDown))
	]
	public class WebDropDown : WebControl, Infragistics.WebUI.Design.IGetClientSideEvents
	{
		/// <summary>
		/// A compile-time constant so it can serve as the DefaultValue of JavaScriptFileName.
		/// </summary>
		internal const string DefDropDownJavaScript = "/ig_common/20053/scripts/ig_webdropdown.js";
		/// <summary>
		/// Backing field for PanelTemplate; TemplateContainer declares DropDownPanel as the
		/// template's container type.
		/// </summary>
		internal ITemplate _panelTemplate;
        /// <summary>
        /// Created in the constructor; most public properties below forward to it, so their values
        /// persist through its view state.
        /// </summary>
        internal RenderProps rp = null;
        internal DropDownPanel _panel = null;
		internal System.Web.UI.Design.ControlDesigner designer = null;
		
		/// <summary>
		/// Builds the render properties, links them back to this control and gives them default
		/// sizing and colors.
		/// </summary>
		internal WebDropDown()
		{
			rp = new RenderProps();
			rp.combo = this;
			// Defaults: a 200 by 22 pixel box with a 2-pixel inset border and black text on white.
			rp.Style.Width = new Unit( "200px");
			rp.Style.Height = new Unit( "22px");
			rp.Style.BorderStyle = BorderStyle.Inset;
			rp.Style.BorderWidth = (Unit)2;
			rp.Style.BackColor = System.Drawing.Color.White;
			rp.Style.ForeColor = System.Drawing.Color.Black;
			// Because CreateControlStyle returns rp.Style, these assignments write the values back
			// into that same Style object.
			Width = rp.Style.Width;
			Height = rp.Style.Height;
		}

		protected override System.Web.UI.WebControls.Style CreateControlStyle()
		{
			// Returning the shared style means ControlStyle, Width, Height, BackColor and the
			// other WebControl style members all act on rp.Style.
			return rp.Style;
		}
	    
		#region Properties

		/// <summary>Determines if the combo is editable</summary>
		[
		DefaultValue(true),
		Description("Determines if the combo is editable"),
		Category("Behavior")
		]
		public bool Editable
		{
			// Like most properties here, this passes through to the render properties, which
			// supply the default when the value is unset.
			get { return rp.Editable; }
			set { rp.Editable = value; }
		}

		[
		DefaultValue(false), 
		Description("Determines if the combo is dropped down by default."), 
		Category("Appearance")
		]
		public bool ShowDropDown 
		{
			get { return rp.ShowDropDown; }
			set { rp.ShowDropDown = value; }
		}

		/// <summary>Determines if the combo is ReadOnly</summary>
		[
		DefaultValue(false),
		Description("Determines if the combo is ReadOnly"),
		Category("Behavior")
		]
		public bool ReadOnly
		{
			get { return rp.ReadOnly; }
			set { rp.ReadOnly = value; }
		}

		/// <summary>The custom template for the dropdown panel</summary>
		[TemplateContainer(typeof(DropDownPanel))]
		[PersistenceMode(PersistenceMode.InnerProperty)]
		[DefaultValue(null)]
		[System.ComponentModel.Browsable( false ) ]
		public ITemplate PanelTemplate
		{
			// Not forwarded to rp: the template is held only in a field.
			get { return _panelTemplate; }
			set { _panelTemplate = value; }
		}

		/// <summary>The style applied to the input portion of this control.</summary>
		[
		DefaultValue(null),
		Description("The style applied to the input portion of this control."),
		NotifyParentProperty(true),
		DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content),
		TypeConverter(typeof(System.ComponentModel.ExpandableObjectConverter)),
		PersistenceMode(System.Web.UI.PersistenceMode.InnerProperty)  
		]
		public Infragistics.WebUI.Shared.Style EditStyle
		{
			// Read-only: the returned style is changed through its members, and
			// PersistenceMode.InnerProperty persists it as a nested element.
			get { return rp.EditStyle; }
		}

		/// <summary>Determines the panel's appearance</summary>
		[
		Category("Appearance"),
		Description("Determines the panel's appearance"),
		NotifyParentProperty(true),
		PersistenceMode(System.Web.UI.PersistenceMode.InnerProperty),
		DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)
		]
		public Infragistics.WebUI.Shared.Style PanelStyle
		{
			get { return rp.PanelStyle; }
		}

		/// <summary>Determines if html elements can be disabled when rendering this control on a non up-level browser</summary>
		[
		DefaultValue(true),
		Category("Behavior")
		]
		public bool CompactRendering
		{
			get { return rp.CompactRendering; }
			set { rp.CompactRendering = value; }
		}

		[ 
		DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content),
		PersistenceMode(PersistenceMode.InnerProperty),
		NotifyParentProperty(true),
		TypeConverter(typeof(System.ComponentModel.ExpandableObjectConverter)),
		Description("The button used to drop down this control")
		]
		public DropButton DropButton
		{
			get { return rp.DropButton; }
		}
		
		[
		Category("Style"),
		Description("PanelLayout"),
		DefaultValue(PanelLayout.Auto)
		]
		public PanelLayout PanelLayout
		{
			get { return rp.PanelLayout; }
			set { rp.PanelLayout = value; }
		}

		[
		Category("Style"),
		Description("DropDownAlignment"),
		DefaultValue(DropDownAlignment.Left)
		]
		public DropDownAlignment DropDownAlignment
		{
			get { return rp.DropDownAlignment; }
			set { rp.DropDownAlignment = value; }
		}

		[
		Category("Behavior"),
		Description("The path and name for the JavaScript file"),
		DefaultValue(DefDropDownJavaScript),
		Editor( typeof( System.Web.UI.Design.UrlEditor ), typeof( UITypeEditor ) )
		]
		public string JavaScriptFileName
		{
			get { return rp.JavaScriptFileName; }
			set { rp.JavaScriptFileName = value; }
		}

		[
		Category("Behavior"),
		Description("The path and name for the common JavaScript file"),
		DefaultValue("/ig_common/20053/scripts/ig_shared.js"),
		Editor( typeof( System.Web.UI.Design.UrlEditor ), typeof( UITypeEditor ) )
		]
		public string JavaScriptFileNameCommon
		{
			get { return rp.JavaScriptFileNameCommon; }
			set { rp.JavaScriptFileNameCommon = value; }
		}
		
		[
		Category("Behavior"),
		NotifyParentProperty(true),
		PersistenceMode(System.Web.UI.PersistenceMode.InnerProperty),
		TypeConverter(typeof(System.ComponentModel.ExpandableObjectConverter)),
		DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)
		]
		public ExpandEffects ExpandEffects
		{
			// Returns the object created in the RenderProps constructor; its own IStateManager
			// state is saved in slot 1 of the render properties' saved state.
			get { return rp.ExpandEffects; }
		}

		[
		PersistenceMode(System.Web.UI.PersistenceMode.InnerProperty),
		NotifyParentProperty(true),
		TypeConverter(typeof(System.ComponentModel.ExpandableObjectConverter)),
		Description("ClientSideEvents"),
		Category("Behavior")
		]
		public ClientSideEvents ClientSideEvents
		{
			// The render properties create the events object on demand, so this never returns
			// null.
			get { return rp.ClientSideEvents; }
		}

		[
		DefaultValue( true ),
		Category("Behavior"),
		Description("Close the Calendar after a date has been selected")
		]
		public bool AutoCloseUp 
		{
			get { return rp.AutoCloseUp; }
			set { rp.AutoCloseUp = value; }
		}

		/// <summary>The text displayed in the edit portion of this control</summary>
		[
		DefaultValue( "" ),
		Description("The text displayed in the edit portion of this control")
		]
		public string Text 
		{
			// Text is the ValidationProperty, so an unset value reads as an empty string to
			// validators.
			get { return rp.Text; }
			set { rp.Text = value; }
		}
		
		/// <summary>
		/// value to keep for a control
		/// </summary>
		[
		DefaultValue( null ),
		Description("The object value associated with this control"),
		EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced),
		DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),
		]
		public object Value 
		{
			// Stored in view state as an object, so an assigned value must be serializable for
			// view state to save it.
			get { return rp.Value; }
			set { rp.Value = value; }
		}

		[
		Category("Layout"),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
		Browsable(false),
		TypeConverter(typeof(ExpandableObjectConverter)),
		Description("Dropdown panel"),
		NotifyParentProperty(true)
		]
		public Panel DropDownPanel
		{
			get 
			{ 
				// Child controls are created before _panel is read, so the field reflects whatever
				// child creation assigned.
				EnsureChildControls();
				return _panel; 	
			}
		}	

		#region IGetClientSideEvents Members

		/// <summary>
		/// The explicit interface members expose the events object, and the render properties' Name
		/// as the client-side name.
		/// </summary>
		object Infragistics.WebUI.Design.IGetClientSideEvents.GetClientSideEvents()
		{
			return this.ClientSideEvents;
		}

		string Infragistics.WebUI.Design.IGetClientSideEvents.GetClientSideControlName()
		{
			return rp.Name;
		}

		#endregion

		#region HideDropDowns
		[
		Category("LC_Behavior"),
		DefaultValue(false),
		]
		public bool HideDropDowns
		{
			get { return rp.HideDropDowns; }
			set { rp.HideDropDowns = value; }
		}

		#endregion HideDropDowns

		#endregion Properties
	}

	#region ExpandEffect and ExpandEffectType

	/// <summary>
	/// A class that defines the expanding/collapsing effects applied on the Calendar dropdown.
	/// </summary>
	public class ExpandEffects : IStateManager
	{
		/// <summary>
		/// Set by TrackViewState; the lazy ViewState getter checks it so that a bag created later
		/// starts tracking at once.
		/// </summary>
		private bool _isTrackingViewState = false;
		/// <summary>
		/// Created on first access only; while it is null, SaveViewState returns null and Reset has
		/// nothing to clear.
		/// </summary>
		private StateBag _viewState = null;

		/// <summary>
		/// Initializes a new instance of ExpandEffects.
		/// </summary>
		public ExpandEffects()
		{
		}

		#region Properties

		#region Type
		/// <summary>
		/// Specifies the animation type used to expand/collapse a dropdown. 
		/// </summary>
		[
		DefaultValue(ExpandEffectType.NotSet),
        Infragistics.WebUI.Design.LocalizedDescription("LD_ExpandEffects_Type"),
		NotifyParentProperty(true)
		]
		public ExpandEffectType Type
		{
			get
			{
				// Every getter treats a missing entry as its default: Type NotSet, Duration 300,
				// Opacity -1, ShadowColor LightGray, ShadowWidth 0.
				object t = ViewState["Type"];
				return (null == t) ? ExpandEffectType.NotSet : (ExpandEffectType)t;
			}

			set
			{
				ViewState["Type"] = value;
			}
		}

		#endregion //Type

		#region Duration
		/// <summary>
		/// Specifies the periof of time (in miliseconds) during which the animation will be performed.
		/// </summary>
		[
		DefaultValue(300),
        Infragistics.WebUI.Design.LocalizedDescription("LD_ExpandEffects_Duration"),
		NotifyParentProperty(true)
		]
		public int Duration
		{
			get
			{
				object d = ViewState["Duration"];
				// The is-int test also returns 300 when the entry is missing.
				return (d is int) ? (int)d : 300;
			}
			set
			{
				ViewState["Duration"] = value;
			}
		}
		#endregion //Duration

		#region Opacity
		/// <summary>
		/// Specifies the filter opacity in percents.
		/// </summary>
		[
		DefaultValue(-1),
        Infragistics.WebUI.Design.LocalizedDescription("LD_ExpandEffects_Opacity"),
		NotifyParentProperty(true)
		]
		public int Opacity
		{
			get
			{
				object o = ViewState["Opacity"];
				return (o is int) ? (int)o : -1;
			}
			set
			{
				ViewState["Opacity"] = value;
			}
		}
		#endregion //Opacity

		#region ShadowColor

		/// <summary>
		/// Specifies the color of the shadow cast by the dropdown calendar. 
		/// </summary>
		[
		DefaultValue(typeof(Color), "LightGray"),
        Infragistics.WebUI.Design.LocalizedDescription("LD_ExpandEffects_ShadowColor"),
		NotifyParentProperty(true)
		]
		public Color ShadowColor
		{
			get
			{
				object sc = ViewState["ShadowColor"]; 
				return ( null == sc ) ? Color.LightGray : (Color)sc;
				
			}

			set
			{
				ViewState["ShadowColor"] = value;
			}
		}

		#endregion //ShadowColor

		#region ShadowWidth

		/// <summary>
		/// Specifies the width of the shadow cast by the dropdown calendar.
		/// </summary>
		[
		DefaultValue(0),
		NotifyParentProperty(true),
        Infragistics.WebUI.Design.LocalizedDescription("LD_ExpandEffects_ShadowWidth")
		]
		public int ShadowWidth
		{
			get
			{
				object sw = ViewState["ShadowWidth"];
				return (sw is int) ? (int)sw : 0;
			}

			set
			{
				ViewState["ShadowWidth"] = value;
			}
		}
		#endregion //ShadowWidth

		#endregion Properties

		/// <summary>
		/// Returns a string that represents the current object.
		/// </summary>
		/// <returns>A human-readable string that summarizes the object settings.</returns>
		public override string ToString()
		{
			
			// Builds a summary from a non-default shadow width and effect type, e.g. ShadowWidth 3
			// with a set Type gives "Shadow: 3px, Effect: " plus the type name.
			string s =  string.Empty;
			int sw = this.ShadowWidth;
			if ( sw > 0 )
				s = "Shadow: " + sw + "px";
			ExpandEffectType exType = this.Type;
			if ( exType != ExpandEffectType.NotSet )
			{
				if ( s.Length > 0 )
					s += ", ";
				s += "Effect: " + exType.ToString();
			}
			// Here only other settings differ, e.g. Duration 500, so a generic resource string is
			// used; if that resource is missing, the exception is swallowed and the empty string
			// is returned.
			if ( s.Length == 0 && this.HasData() )
			{
				try
				{
					s = SR.GetString("ToString_HasData");
				}
				catch ( MissingManifestResourceException )
				{
				}
			}
			return s;
		}

		internal bool HasData()
		{
			// True when any property differs from the default its getter returns, so HasData
			// matches those defaults; keep both in step when changing either one.
			if ( this.Duration != 300 || this.Opacity != -1 )
					return true;
			if ( !this.ShadowColor.Equals( Color.LightGray ) || this.ShadowWidth > 0 )
				return true;
			return this.Type != ExpandEffectType.NotSet;
		}

		/// <summary>
		/// Resets the settings to their default values.
		/// </summary>
		public void Reset()
		{
			// Clearing the bag makes every getter fall back to its default; a bag never created is
			// already in that state.
			if ( _viewState != null )
				_viewState.Clear();
		}
	
		[ Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden) ]
		protected StateBag ViewState
		{
			get 
			{
				if ( null == _viewState ) 
				{
					// StateBag(false) makes the keys case-sensitive.
					_viewState = new StateBag(false);
					if ( _isTrackingViewState )
						( (IStateManager)_viewState ).TrackViewState();
				}
				return _viewState; 			
			}
		}

		bool IStateManager.IsTrackingViewState
		{
			get { return this._isTrackingViewState; }
		}

		void IStateManager.LoadViewState(object savedState)
		{
			// A null saved state is ignored; otherwise reading ViewState creates the bag if needed
			// before loading into it.
			if ( savedState != null )
				( (IStateManager)ViewState).LoadViewState( savedState ); 
		}

		object IStateManager.SaveViewState()
		{
			return this._viewState != null ? ((IStateManager)this._viewState).SaveViewState() : null;
		}

		void IStateManager.TrackViewState()
		{
			// The flag is set first so that a bag created later is tracked by the getter; an
			// existing bag is tracked now.
			_isTrackingViewState = true;
			if ( this._viewState != null )
				( (IStateManager)this._viewState ).TrackViewState();
		}
	}

	#endregion ExpandEffects
}
