/*
 * Implements a server-side menu control that loads a tree of MenuGroup and MenuItem elements under
 * a MenuData root into an XmlDocument and renders it as browser-specific HTML plus client script.
 * Most settings live in the Properties Hashtable, and that table and the XML text both travel
 * through view state. Selection and forced highlighting are stored as attributes written into the
 * same XML tree that item lookups, the Go* navigation methods and the group renderers are given.
 * On a GET the selected item is found by matching item URLs against the request URL; on a POST it
 * comes from the postback target and argument or from the IsSelected attribute restored with the
 * XML. During rendering the browser flags are computed first and client-side IDs are stamped onto
 * the start group's subtree next, because the group markup and the floating script both depend on
 * them.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Collections;
using System.Collections.Specialized;
using System.IO;
using System.Runtime.CompilerServices;
using System.Text;
using System.Web;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Xml;

namespace ALSARO.WebControls.Navigation
{

	[DefaultProperty("MenuData"),
	ToolboxData("<{0}:ASPnetMenu runat=server></{0}:ASPnetMenu>"),
	ToolboxBitmap(typeof(ASPnetMenu),"ALSARO.WebControls.Navigation.ASPnetMenu.bmp")]
	[LicenseProvider(typeof(ALSARO.Licensing.LicenseProvider))]
	[DefaultEvent("MenuItemSelected")]
	public sealed class ASPnetMenu : WebControl, IPostBackEventHandler
	{
		/// <summary>
		/// Signature of MenuItemSelected; RaisePostBackEvent fills the arguments with the posted
		/// item ID and the item found for it.
		/// </summary>
		public delegate void MenuItemSelectedEvent(object sender,MenuItemSelectedEventArgs e);
		/// <summary>
		/// Predicate that FindMenuItemNode applies to each MenuItem node; IsSelectedMenuItem and
		/// IsForceHighlightedMenuItem are the two used here.
		/// </summary>
		private delegate bool XmlNodeConditionDelegate(XmlNode node);

		#region Fields

		/// <summary>
		/// Obtained in the constructor from LicenseManager.Validate and released once in Dispose.
		/// </summary>
		private System.ComponentModel.License license = null;

		/// <summary>
		/// Running counters for AddClientSideIDs, which builds IDs such as ClientID + "g1" and
		/// ClientID + "i1" from them. They are never reset, so a second call on the same instance
		/// continues the numbering instead of repeating it.
		/// </summary>
		private int groupCount = 0;
		private int itemCount = 0;
		internal int PictureCount = 0; // used to count the IMG tags and to get NAME attribute

		/// <summary>
		/// Rollover image URLs gathered through AddToImageList without duplicates and written by
		/// RenderRolloverImages.
		/// </summary>
		private ArrayList   ImageList           = new ArrayList();
		/// <summary>
		/// Comma-separated JavaScript array entries appended elsewhere; the trailing comma is
		/// trimmed when the script concatenates them into aspnm_accessKeys.
		/// </summary>
		internal StringBuilder KeyboardShortcuts = new StringBuilder();

		/// <summary>
		/// When true, RenderContents calls Page.Validate after the menu markup has been written.
		/// </summary>
		internal bool PerformPageValidate = false;
		/// <summary>
		/// When true, the embedded default stylesheet is written after the menu markup on both the
		/// down-level and the scripted path.
		/// </summary>
		internal bool useDefaultStyle      = false;

		/// <summary>
		/// Backing store for nearly all public properties. A missing key means the getter's
		/// hard-coded default, and enum values are stored as int. The whole table goes into view
		/// state slot 2 and replaces this reference on load.
		/// </summary>
		internal Hashtable Properties         = new Hashtable();

		/// <summary>
		/// First MenuGroup under the MenuData root; set by InitMenuDataProperties, or created empty
		/// by the TopGroup getter when no document exists yet.
		/// </summary>
		public XmlElement TopGroupNode;

		/// <summary>
		/// Group from which rendering and URL matching start; recomputed in OnPreRender, in the
		/// RenderStartGroupID setter and after each data load.
		/// </summary>
		internal XmlElement StartGroupNode                = null;

		/// <summary>
		/// Cached result of the last selection update; the XML attributes written by
		/// SetSelectedAttributes are kept in step with it.
		/// </summary>
		private MenuItem  selectedItem                  = null;
		/// <summary>
		/// Set only by the SelectedItem setter; once true, UpdateSelectedItem no longer replaces
		/// the selection automatically.
		/// </summary>
		private bool      selectedItemSet               = false;
		/// <summary>
		/// Set by the first UpdateSelectedItem call so OnPreRender does not run detection again
		/// after the SelectedItem getter has already done it.
		/// </summary>
		private bool      selectedItemUpdated           = false;

		/// <summary>
		/// Kept in step with the IsForceHighlighted attributes, and restored from them by
		/// InitMenuDataProperties after a load.
		/// </summary>
		private MenuItem  forceHighlightedItem          = null;

		// Used in the menu member function that sets currently selected item by searching for item whose URL best matches the current URL
		private XmlNode   bestMatchItemNode             = null;
		/// <summary>
		/// Becomes true when an item's query equals the request's query exactly; the search then
		/// stops, since nothing can beat it.
		/// </summary>
		private bool      bestMatchQueryIdentical       = false;
		/// <summary>
		/// Number of query parameters matched by the current best item; -1 means none yet, so even
		/// an item URL with no query can win.
		/// </summary>
		private int       bestMatchQueryParamsMatched   = -1;

		private EventHandler menuStructureCreated;
		private MenuItemSelectedEvent menuItemSelected;

		/// <summary>
		/// Group lookup by ID used by GetStartGroupNode; refreshed through UpdateGroups whenever
		/// InitMenuDataProperties finds a MenuData root.
		/// </summary>
		public MenuGroups Groups;

		/// <summary>
		/// The live menu tree. Selection, highlight and ClientSideID attributes are written into
		/// it, so SaveMenuData and view state carry them along.
		/// </summary>
		internal XmlDocument MenuDataDoc;

		/// <summary>
		/// ID received by the last RaisePostBackEvent call.
		/// </summary>
		internal string PostBackItemID;
		/// <summary>
		/// Depth countdown shared by the recursive render methods and set from RenderDrillDownDepth
		/// before each render pass.
		/// </summary>
		internal int CurrentRenderingLevel;

		/// <summary>
		/// All browser flags are filled by DetermineBrowserCapabilities at the start of
		/// RenderContents; code that reads them before that point sees false.
		/// </summary>
		internal bool isBrowserIE4Plus;
		internal bool isBrowserIE4;
		internal bool isBrowserMacIE;
		internal bool isBrowserWinIE5point5Plus;
		internal bool isBrowserOpera;
		internal bool isBrowserMozilla;
		internal bool isBrowserSafari;
		internal bool isBrowserKonqueror;
		internal bool isBrowserDownLevel;
		internal bool isBrowserUpLevel;
		internal bool isBrowserSupportingShadows;
		internal bool isBrowserSupportingExpandEffects;
		internal bool isBrowserSupportingOverlayWindowedElements;
		internal bool isBrowserSupportingHidingSelectElements;
		internal bool isBrowserSupportingContextMenus;
		internal bool isBrowserSearchEngine;

		#endregion
		#region Constructors
		//
		// constructors
		//
		public ASPnetMenu() : base("div")
		{

			// LicenseManager.Validate throws a LicenseException when the provider grants no
			// license, so construction fails rather than producing an unlicensed control.
			license=System.ComponentModel.LicenseManager.Validate(typeof(ASPnetMenu),this);

			// Groups needs the back-reference to this menu to resolve group IDs against its
			// document.
			Groups = new MenuGroups(this);
		}
		/// <summary>
		/// Disposes the license once and nulls it, so a repeated Dispose call skips it.
		/// </summary>
		public override void Dispose()
		{
			if (license != null)
			{
				license.Dispose();
				license = null;
			}
			base.Dispose();
		}
		//
		// end of constructors
		#endregion
		#region Properties
		//
		// properties
		//
		[Category("Advanced Positioning"),
		Description("Use this property to align the menu to a specific corner of the page.")]
		public ASPnetMenuAlignment Alignment
		{
			get
			{
				// Every property backed by Properties uses this pattern: the key's presence
				// decides between the stored value and a hard-coded default, so removing the key
				// restores the default.
				return Properties.ContainsKey("Alignment")?(ASPnetMenuAlignment)Properties["Alignment"]:ASPnetMenuAlignment.None;
			}
			set
			{
				Properties["Alignment"] = (int)value;
				// no reload, since these are inline style properties
			}
		}
		[Category("MenuData"),
		Description("If specified, this value will be used as the prefix for all MenuItem URL attributes")]
		public string BaseURL
		{
			get
			{
				// Prefix used by RedirectURL for item URLs that do not contain "://".
				// InitMenuDataProperties copies the root's BaseURL attribute only while this is
				// null, so a value set in code wins over the XML.
				return Properties.ContainsKey("BaseURL")?(string)Properties["BaseURL"]:null;
			}
			set
			{
				Properties["BaseURL"] = value;
				// no reload, since this is not stored the XmlDocument
			}
		}
		[Category("Behavior"),
		Description("Whether the menu causes validation to fire. You can override this property using the CausesValidation attribute for individual menu items.")]
		public bool CausesValidation
		{
			get
			{
				return Properties.ContainsKey("CausesValidation")?(bool)Properties["CausesValidation"]:false;
			}
			set
			{
				Properties["CausesValidation"] = value;
			}
		}
		[Category("Menu Structure"),
		Description("Directory where all ASP.NET Menu client scripts are stored. ")]
		public string ClientScriptLocation
		{
			get
			{
				// getCoreScript appends "IE4core.js" or "NN6core.js" directly, so the value needs
				// a trailing slash; for example "/scripts/" yields "/scripts/IE4core.js". When
				// that file does not exist on the server, the embedded script is written inline
				// instead.
				return Properties.ContainsKey("ClientScriptLocation")?(string)Properties["ClientScriptLocation"]:null;
			}
			set
			{
				Properties["ClientScriptLocation"] = value;
			}
		}
		[Category("Advanced Positioning"),
		Description("Client-side ID of the control for which this context menu will be used.")]
		public string ContextControlID
		{
			get
			{
				// When set on a context menu, the menu is registered against this client-side
				// element; when null, the menu becomes the page's main context menu.
				return Properties.ContainsKey("ContextControlID")?(string)Properties["ContextControlID"]:null;
			}
			set
			{
				Properties["ContextControlID"] = value;
				// no reload, this is not saved in the XmlDocument
			}
		}
		[Category("MenuData"),
		Description("Default CSS class to be used for menu groups whose descendent item is selected.")]
		public string DefaultGroupChildSelectedCssClass
		{
			get
			{
				// Like the other Default* CSS settings, this is filled from the same-named
				// MenuData attribute only while it is still null.
				return Properties.ContainsKey("DefaultGroupChildSelectedCssClass")?(string)Properties["DefaultGroupChildSelectedCssClass"]:null;
			}
			set
			{
				Properties["DefaultGroupChildSelectedCssClass"] = value;
				// no reload, since this is not saved in the XmlDocument
			}
		}
		[Category("MenuData"),
		Description("Default CSS class to be used for all menu groups.")]
		public string DefaultGroupCssClass
		{
			get
			{
				return Properties.ContainsKey("DefaultGroupCssClass")?(string)Properties["DefaultGroupCssClass"]:null;
			}
			set
			{
				Properties["DefaultGroupCssClass"] = value;
				// no reload, since this is not saved in the XmlDocument
			}
		}
		[Category("MenuData"),
		Description("Default CSS class to be used for the menu group which contains a selected item.")]
		public string DefaultGroupSelectedCssClass
		{
			get
			{
				return Properties.ContainsKey("DefaultGroupSelectedCssClass")?(string)Properties["DefaultGroupSelectedCssClass"]:null;
			}
			set
			{
				Properties["DefaultGroupSelectedCssClass"] = value;
				// no reload, since this is not saved in the XmlDocument
			}
		}
		[Category("MenuData"),
		Description("Default CSS class to be used for menu items when the mouse is over their descendent subgroup.")]
		public string DefaultItemChildExpandedCssClass
		{
			get
			{
				return Properties.ContainsKey("DefaultItemChildExpandedCssClass")?(string)Properties["DefaultItemChildExpandedCssClass"]:null;
			}
			set
			{
				Properties["DefaultItemChildExpandedCssClass"] = value;
				// no reload, since this is not saved in the XmlDocument
			}
		}
		[Category("MenuData"),
		Description("Default CSS class to be used for menu items whose descendent item is selected.")]
		public string DefaultItemChildSelectedCssClass
		{
			get
			{
				return Properties.ContainsKey("DefaultItemChildSelectedCssClass")?(string)Properties["DefaultItemChildSelectedCssClass"]:null;
			}
			set
			{
				Properties["DefaultItemChildSelectedCssClass"] = value;
				// no reload, since this is not saved in the XmlDocument
			}
		}
		[Category("MenuData"),
		Description("Default CSS class to be used on mouse down for menu items whose descendent item is selected.")]
		public string DefaultItemChildSelectedCssClassDown
		{
			get
			{
				return Properties.ContainsKey("DefaultItemChildSelectedCssClassDown")?(string)Properties["DefaultItemChildSelectedCssClassDown"]:null;
			}
			set
			{
				Properties["DefaultItemChildSelectedCssClassDown"] = value;
				// no reload, since this is not saved in the XmlDocument
			}
		}
		[Category("MenuData"),
		Description("Default CSS class to be used on mouse over for menu items whose descendent item is selected.")]
		public string DefaultItemChildSelectedCssClassOver
		{
			get
			{
				return Properties.ContainsKey("DefaultItemChildSelectedCssClassOver")?(string)Properties["DefaultItemChildSelectedCssClassOver"]:null;
			}
			set
			{
				Properties["DefaultItemChildSelectedCssClassOver"] = value;
				// no reload, since this is not saved in the XmlDocument
			}
		}
		[Category("MenuData"),
		Description("Default CSS class to be used for all menu items.")]
		public string DefaultItemCssClass
		{
			get
			{
				return Properties.ContainsKey("DefaultItemCssClass")?(string)Properties["DefaultItemCssClass"]:null;
			}
			set
			{
				Properties["DefaultItemCssClass"] = value;
				// no reload, since this is not saved in the XmlDocument
			}
		}
		[Category("MenuData"),
		Description("Default CSS class to be used for all menu items on mouse down.")]
		public string DefaultItemCssClassDown
		{
			get
			{
				return Properties.ContainsKey("DefaultItemCssClassDown")?(string)Properties["DefaultItemCssClassDown"]:null;
			}
			set
			{
				Properties["DefaultItemCssClassDown"] = value;
				// no reload, since this is not saved in the XmlDocument
			}
		}
		[Category("MenuData"),
		Description("Default CSS class to be used for all menu items on mouse over.")]
		public string DefaultItemCssClassOver
		{
			get
			{
				return Properties.ContainsKey("DefaultItemCssClassOver")?(string)Properties["DefaultItemCssClassOver"]:null;
			}
			set
			{
				Properties["DefaultItemCssClassOver"] = value;
				// no reload, since this is not saved in the XmlDocument
			}
		}
		[Category("MenuData"),
		Description("Default CSS class to be used for the selected menu item.")]
		public string DefaultItemSelectedCssClass
		{
			get
			{
				return Properties.ContainsKey("DefaultItemSelectedCssClass")?(string)Properties["DefaultItemSelectedCssClass"]:null;
			}
			set
			{
				Properties["DefaultItemSelectedCssClass"] = value;
				// no reload, since this is not saved in the XmlDocument
			}
		}
		[Category("MenuData"),
		Description("Default CSS class to be used on mouse down for the selected menu item.")]
		public string DefaultItemSelectedCssClassDown
		{
			get
			{
				return Properties.ContainsKey("DefaultItemSelectedCssClassDown")?(string)Properties["DefaultItemSelectedCssClassDown"]:null;
			}
			set
			{
				Properties["DefaultItemSelectedCssClassDown"] = value;
				// no reload, since this is not saved in the XmlDocument
			}
		}
		[Category("MenuData"),
		Description("Default CSS class to be used on mouse over for the selected menu item.")]
		public string DefaultItemSelectedCssClassOver
		{
			get
			{
				return Properties.ContainsKey("DefaultItemSelectedCssClassOver")?(string)Properties["DefaultItemSelectedCssClassOver"]:null;
			}
			set
			{
				Properties["DefaultItemSelectedCssClassOver"] = value;
				// no reload, since this is not saved in the XmlDocument
			}
		}
		[Category("MenuData"),
		Description("Default item spacing to be used for all menu groups.")]
		public int DefaultItemSpacing
		{
			get
			{
				// Unlike the string defaults, this is overwritten from the MenuData attribute on
				// every load whenever that attribute exists.
				return Properties.ContainsKey("DefaultItemSpacing")?(int)Properties["DefaultItemSpacing"]:0;
			}
			set
			{
				Properties["DefaultItemSpacing"] = value;
				// no reload, since this is not saved in the XmlDocument
			}
		}
		[Category("MenuData"),
		Description("Default target frame.")]
		public string DefaultTarget
		{
			get
			{
				return Properties.ContainsKey("DefaultTarget")?(string)Properties["DefaultTarget"]:null;
			}
			set
			{
				Properties["DefaultTarget"] = value;
				// no reload, since this is not saved in the XmlDocument
			}
		}
		[Category("Menu Structure"),
		Description("File containing the content to be sent to down-level browsers. If specified, it will override the default down-level rendering.")]
		public string DownLevelIncludeFile
		{
			get
			{
				// When set and the browser is down-level, the file's content replaces the
				// generated down-level markup.
				return Properties.ContainsKey("DownLevelIncludeFile")?(string)Properties["DownLevelIncludeFile"]:null;
			}
			set
			{
				Properties["DownLevelIncludeFile"] = value;
				// no reload, since this does not affect XmlDocument
			}
		}
		[Category("Expand/Collapse"),
		Description("Effect duration in milliseconds."),
		DefaultValue(250)]
		public int EffectDuration
		{
			get
			{
				// Falls back to 250, matching the DefaultValue attribute, so the designer shows an
				// unset value as default.
				return Properties.ContainsKey("EffectDuration")?(int)Properties["EffectDuration"]:250;
			}
			set
			{
				Properties["EffectDuration"] = value;
			}
		}
		[Category("Expand/Collapse"),
		Description("Number of milliseconds before a subgroup is expanded. Recommended value for comfortable menu navigation is 250.")]
		public int ExpandDelay
		{
			get
			{
				return Properties.ContainsKey("ExpandDelay")?(int)Properties["ExpandDelay"]:0;
			}
			set
			{
				Properties["ExpandDelay"] = value;
				// no reload, since this is stored in ViewState and not in the XmlDocument
			}
		}
		[Category("Expand/Collapse"),
		Description("Transition effect used for group expand.")]
		public ASPnetMenuEffect ExpandEffect
		{
			get
			{
				return Properties.ContainsKey("ExpandEffect")?(ASPnetMenuEffect)Properties["ExpandEffect"]:ASPnetMenuEffect.None;
			}
			set
			{
				Properties["ExpandEffect"] = (int)value;
			}
		}
		[Category("Advanced Positioning"),
		Description("Use this property to create floating menus.")]
		public ASPnetMenuAlignment FloatingAlignment
		{
			get
			{
				// When not None, Render makes the element absolutely positioned and hidden. In the
				// IE4 script path this also takes precedence over Alignment.
				return Properties.ContainsKey("FloatingAlignment")?(ASPnetMenuAlignment)Properties["FloatingAlignment"]:ASPnetMenuAlignment.None;
			}
			set
			{
				Properties["FloatingAlignment"] = (int)value;
			}
		}
		[Category("Advanced Positioning"),
		Description("Horizontal offset from the window corner specified in the FloatingAlignment property.")]
		public int FloatingOffsetX
		{
			get
			{
				return Properties.ContainsKey("FloatingOffsetX")?(int)Properties["FloatingOffsetX"]:0;
			}
			set
			{
				Properties["FloatingOffsetX"] = value;
			}
		}
		[Category("Advanced Positioning"),
		Description("Vertical offset from the window corner specified in the FloatingAlignment property.")]
		public int FloatingOffsetY
		{
			get
			{
				return Properties.ContainsKey("FloatingOffsetY")?(int)Properties["FloatingOffsetY"]:0;
			}
			set
			{
				Properties["FloatingOffsetY"] = value;
			}
		}
		[Category("MenuData"),
		Description("Gets or sets the force highlighted MenuItem.")]
		public MenuItem ForceHighlightedItem
		{
			get
			{
				return forceHighlightedItem;
			}
			set
			{
				// Compares the menus by reference, so an item wrapper created from another
				// instance's document is rejected even if its XML is identical.
				if (value!=null && value.Menu != this)
					throw new Exception("Menu's ForceHighlightedItem cannot be set to a MenuItem belonging to another menu instance.");
				forceHighlightedItem = value;
				// Rewrites the IsForceHighlighted and IsChildForceHighlighted attributes across
				// the whole tree; null only clears them.
				SetForceHighlightedAttributes(value==null?null:value.ItemNode);
			}
		}
		[Category("MenuData"),
		Description("Gets the ID of ForceHighlightedItem or sets the ForceHighlightedItem by its ID.")]
		public string ForceHighlightedItemID
		{
			get
			{
				return ForceHighlightedItem==null?null:ForceHighlightedItem.ID;
			}
			set
			{
				// Searches the whole tree from TopGroupNode, not only the rendered start group, so
				// an item outside RenderStartGroupID can be chosen.
				MenuItem newForceHighlightedItem = GetMenuItemByID(value);
				if (newForceHighlightedItem==null)
					throw new Exception("MenuItem with specified ID not found.");
				ForceHighlightedItem=newForceHighlightedItem;
			}
		}
		[Category("Expand/Collapse"),
		DefaultValue(true),
		Description("Whether to hide HTML <select> elements on group expand."),
		Browsable(true)]
		public bool HideSelectElements
		{
			get
			{
				// Defaults to true but only takes effect through ShouldHideSelectElements, which
				// also requires browser support and turns it off when overlaying is active.
				return Properties.ContainsKey("HideSelectElements")?(bool)Properties["HideSelectElements"]:true;
			}
			set
			{
				Properties["HideSelectElements"] = value;
				// no reload, since this is not stored in the XmlDocument
			}
		}
		[Category("Expand/Collapse"),
		DefaultValue(true),
		Description("Whether to retain the MouseOver look for a menu item when the mouse is over its subgroup."),
		Browsable(true)]
		public bool HighlightExpandedPath
		{
			get
			{
				// Only read when the IE4 core script is built; false rewrites
				// aspnm_highlightExpanded in that script text.
				return Properties.ContainsKey("HighlightExpandedPath")?(bool)Properties["HighlightExpandedPath"]:true;
			}
			set
			{
				Properties["HighlightExpandedPath"] = value;
				// no reload, since this is not a style property
			}
		}
		[Category("MenuData"),
		DefaultValue(true),
		Browsable(true),
		Description("Whether to apply Selected and ChildSelected highlights to appropriate menu items and groups.")]
		public bool HighlightSelectedPath
		{
			get
			{
				return Properties.ContainsKey("HighlightSelectedPath")?(bool)Properties["HighlightSelectedPath"]:true;
			}
			set
			{
				Properties["HighlightSelectedPath"] = value;
				// no reload, since this is not a style property
			}
		}
		[Category("MenuData"),
		Description("If specified, this value will be used as the prefix for all MenuItem Image attributes.")]
		public string ImagesBaseURL
		{
			get
			{
				return Properties.ContainsKey("ImagesBaseURL")?(string)Properties["ImagesBaseURL"]:null;
			}
			set
			{
				Properties["ImagesBaseURL"] = value;
				// no reload, since this is not stored in XmlDocument
			}
		}
		[Category("Advanced Positioning"),
		Description("Whether this is a context menu.")]
		public bool IsContextMenu
		{
			get
			{
				// Render hides and absolutely positions a context menu; the context scripts are
				// emitted only when ShouldBeContextMenu also confirms browser support.
				return Properties.ContainsKey("IsContextMenu")?(bool)Properties["IsContextMenu"]:false;
			}
			set
			{
				Properties["IsContextMenu"]=value;
			}
		}
		[Category("Advanced Positioning"),
		Description("To make the menu movable, you must specify at least one 'Grip' item in the MenuData XML file, as well as use initial absolute positioning.")]
		public bool IsMovable
		{
			get
			{
				// Adds the move script for the page when rendering scripts.
				return Properties.ContainsKey("IsMovable")?(bool)Properties["IsMovable"]:false;
			}
			set
			{
				Properties["IsMovable"] = value;
				// no reload, since this is not stored in XmlDocument
			}
		}
		[Category("Menu Structure"),
		Description("Path to the XML file containing the menu structure."),
		Editor(typeof(System.Web.UI.Design.XmlUrlEditor),typeof(System.Drawing.Design.UITypeEditor))]
		public string MenuData
		{
			get
			{
				return Properties.ContainsKey("MenuData")?(string)Properties["MenuData"]:null;
			}
			// The path is always stored, but the document is loaded only when an HttpContext
			// exists, so at design time only the string is kept. Setting it again reloads the file
			// and resets the data defaults.
			set
			{
				Properties["MenuData"] = value;
				if (Context != null)
				{
					MenuDataDoc = new XmlDocument();
					// With no resolver, external DTDs and entities referenced by the file are not
					// fetched.
					MenuDataDoc.XmlResolver = null;
					// MapPath turns the value into a server file path, so app-relative forms such
					// as "~/menu.xml" work.
					MenuDataDoc.Load(Context.Server.MapPath(value));
					InitMenuDataProperties();
					// Fires after InitMenuDataProperties, so handlers see TopGroupNode, Groups and
					// the GET-time selection already set up.
					if (menuStructureCreated!=null) menuStructureCreated(this,System.EventArgs.Empty);
				}
			}
		}
		[Category("Menu Structure"),
		Description("Drawing style.")]
		public ASPnetMenuStyle MenuStyle
		{
			get
			{
				// Unset means ClassicHorizontal, which AdjustGroupOrientation renders as a
				// horizontal start group with vertical subgroups.
				return Properties.ContainsKey("MenuStyle")?(ASPnetMenuStyle)Properties["MenuStyle"]:ASPnetMenuStyle.ClassicHorizontal;
			}
			set
			{
				Properties["MenuStyle"] = (int)value;
			}
		}
		[Category("Advanced Positioning"),
		Description("Horizontal offset from the window corner specified in the Alignment property.")]
		public int OffsetX
		{
			get
			{
				// Used only in the Alignment positioning script, not for floating menus, which use
				// FloatingOffsetX and FloatingOffsetY.
				return Properties.ContainsKey("OffsetX")?(int)Properties["OffsetX"]:0;
			}
			set
			{
				Properties["OffsetX"] = value;
				// no reload, since these are inline style properties
			}
		}
		[Category("Advanced Positioning"),
		Description("Vertical offset from the window corner specified in the Alignment property.")]
		public int OffsetY
		{
			get
			{
				return Properties.ContainsKey("OffsetY")?(int)Properties["OffsetY"]:0;
			}
			set
			{
				Properties["OffsetY"] = value;
				// no reload, since these are inline style properties
			}
		}
		[Category("Expand/Collapse"),
		DefaultValue(false),
		Description("Whether to partially overlay windowed controls such as HTML <select> elements on group expand."),
		Browsable(true)]
		public bool OverlayWindowedElements
		{
			get
			{
				return Properties.ContainsKey("OverlayWindowedElements")?(bool)Properties["OverlayWindowedElements"]:false;
			}
			set
			{
				Properties["OverlayWindowedElements"] = value;
				// no reload, since this is not stored in the XmlDocument
			}
		}
		[Category("Menu Structure"),
		Description("Maximum nesting depth of menu groups. Zero (default) indicates no limit.")]
		public int RenderDrillDownDepth
		{
			get
			{
				// Zero means no limit because RenderSubMenuContents decrements before testing, so
				// the counter goes from 0 to -1 and never reaches 0 again.
				return Properties.ContainsKey("RenderDrillDownDepth")?(int)Properties["RenderDrillDownDepth"]:0;
			}
			set
			{
				Properties["RenderDrillDownDepth"] = value;
				// no reload, since this is stored in ViewState and not in the XmlDocument
			}
		}
        [Category("Menu Structure"),
		   DefaultValue(true),
		   Description("Whether to include a special easy-to-index section when the client is a search engine."),
		Browsable(true)]
        public bool RenderSearchEngineStructure
        {
            get
            {
                // Applies only when the user agent matches IsBrowserSearchEngine; the extra block
                // is written in addition to the normal output.
                return Properties.ContainsKey("RenderSearchEngineStructure")?(bool)Properties["RenderSearchEngineStructure"]:true;
            }
            set
            {
                Properties["RenderSearchEngineStructure"] = value;
				// no reload, since this is stored in ViewState and not in the XmlDocument
            }
        }
		[Category("Menu Structure"),
		Description("ID of the menu group from which the menu hierarchy should be rendered.  null (default) indicates top group.")]
		public string RenderStartGroupID
		{
			get
			{
				return Properties.ContainsKey("RenderStartGroupID")?(string)Properties["RenderStartGroupID"]:null;
			}
			set
			{
				// StartGroupNode is recomputed at once and again in OnPreRender, so a value
				// restored from view state also takes effect.
				Properties["RenderStartGroupID"] = value;
				StartGroupNode = GetStartGroupNode();
				// no reload, since this is stored in ViewState and not in the XmlDocument
			}
		}
		[Category("MenuData"),
		Description("Gets or sets the currently selected MenuItem.")]
		public MenuItem SelectedItem
		{
			get
			{
				// Unless SelectedItem was assigned explicitly, each read reruns detection from the
				// request and the XML attributes.
				UpdateSelectedItem();
				return selectedItem;
			}
			set
			{
				if (value!=null && value.Menu != this)
					throw new Exception("Menu's SelectedItem cannot be set to a MenuItem belonging to another menu instance.");
				// An item whose URL leads to a different page triggers a redirect;
				// Response.Redirect with one argument ends the request, so the selection below is
				// only stored when no redirect happens.
				if (value!=null && value.URL!=null && !IsEquivalentToCurrentURL(MenuItemRedirectURL(value.ItemNode)))
					Context.Response.Redirect(MenuItemRedirectURL(value.ItemNode));
				SetSelectedItem(value);
				// From here on, automatic detection in UpdateSelectedItem is skipped for the rest
				// of this request.
				selectedItemSet = true;
			}
		}
		[Category("MenuData"),
		Description("Gets the ID of SelectedItem or sets the SelectedItem by its ID.")]
		public string SelectedItemID
		{
			get
			{
				return SelectedItem==null?null:SelectedItem.ID;
			}
			set
			{
				// A lookup that finds nothing throws instead of clearing the selection; assign
				// null to SelectedItem to clear it.
				MenuItem newSelectedItem = GetMenuItemByID(value);
				if (newSelectedItem==null)
					throw new Exception("MenuItem with specified ID not found.");
				SelectedItem=newSelectedItem;
			}
		}
		[Category("Drop Shadow"),
		Description("Shadow base color.")]
		public Color ShadowColor
		{
			get
			{
				// Converted with ColorTranslator.ToHtml and substituted into the IE4 core script
				// only when shadows are enabled and the browser supports them.
				return Properties.ContainsKey("ShadowColor")?(Color)Properties["ShadowColor"]:Color.DimGray;
			}
			set
			{
				Properties["ShadowColor"] = value;
			}
		}
		[Category("Drop Shadow"),
		Description("Please use this feature carefully when combined with the ExpandEffect property. Only Fade, Pixelate and Dissolve effects are recommended.")]
		public bool ShadowEnabled
		{
			get
			{
				return Properties.ContainsKey("ShadowEnabled")?(bool)Properties["ShadowEnabled"]:false;
			}
			set
			{
				Properties["ShadowEnabled"] = value;
			}
		}
		[Category("Drop Shadow"),
		DefaultValue(4),
		Description("Shadow distance from the expanded menu group.")]
		public int ShadowOffset
		{
			get
			{
				// Substituted into the same IE4 shadow settings as ShadowColor.
				return Properties.ContainsKey("ShadowOffset")?(int)Properties["ShadowOffset"]:4;
			}
			set
			{
				Properties["ShadowOffset"] = value;
			}
		}
		public MenuGroup TopGroup
		{
			get
			{
				// Creates an empty document with one empty MenuGroup so items can be built in
				// code. Only the document and TopGroupNode are set up here; the rest of
				// InitMenuDataProperties does not run.
				if (MenuDataDoc==null)
				{
					MenuDataDoc = new XmlDocument();
					MenuDataDoc.InnerXml = "<MenuData><MenuGroup></MenuGroup></MenuData>";
					TopGroupNode = (XmlElement)(MenuDataDoc.ChildNodes[0].ChildNodes[0]);
				}
				// Returns a new wrapper on every call; the state lives in the XML node, not in the
				// wrapper.
				return new MenuGroup(TopGroupNode,this);
			}
		}
		//
		// end of properties
		#endregion
		#region Methods
		//
		// methods
		//
		public void GoFirstInGroup()
		{
			if (SelectedItem == null) return;
			// This scans the selected item's own group from the first sibling and skips
			// non-selectable items. Children that are not menu items, such as comment nodes,
			// are skipped.
			for(XmlNode curItem = SelectedItem.ParentGroup.GroupNode.FirstChild; curItem != null; curItem = curItem.NextSibling)
			{
				MenuItem menuItem = MenuItemFromElement(curItem as XmlElement);
				if (menuItem != null && menuItem.IsSelectable)
				{
					// Assigning through the SelectedItem setter, so choosing an item whose URL
					// points to another page redirects.
					SelectedItem = menuItem;
					break;
				}
			}
		}
		public void GoPreviousInGroup()
		{
			GoPreviousInGroup(false);
		}
		/// <summary>
		/// Walks backwards from the current item, skipping non-item nodes and items that are not
		/// selectable. With wrap on the first selectable item, GoLastInGroup moves to the last
		/// selectable one, which can be the current item in a group of one.
		/// </summary>
		public void GoPreviousInGroup(bool wrap)
		{
			if (SelectedItem == null) return;
			// ItemNode comes from the SelectedItem getter, so selection detection runs before the
			// walk starts.
			for(XmlNode curItem = SelectedItem.ItemNode.PreviousSibling; curItem != null; curItem = curItem.PreviousSibling)
			{
				MenuItem menuItem = MenuItemFromElement(curItem as XmlElement);
				if (menuItem != null && menuItem.IsSelectable)
				{
					SelectedItem = menuItem;
					return;
				}
			}
			// Without wrap, the selection stays unchanged when no earlier selectable sibling
			// exists.
			if (wrap)
				GoLastInGroup();
		}
		public void GoNextInGroup()
		{
			GoNextInGroup(false);
		}
		/// <summary>
		/// Mirror of GoPreviousInGroup; with wrap, moving past the last selectable item jumps to
		/// the first through GoFirstInGroup.
		/// </summary>
		public void GoNextInGroup(bool wrap)
		{
			if (SelectedItem == null) return;
			for(XmlNode curItem = SelectedItem.ItemNode.NextSibling; curItem != null; curItem = curItem.NextSibling)
			{
				MenuItem menuItem = MenuItemFromElement(curItem as XmlElement);
				if (menuItem != null && menuItem.IsSelectable)
				{
					SelectedItem = menuItem;
					return;
				}
			}
			if (wrap)
				GoFirstInGroup();
		}
		public void GoLastInGroup()
		{
			if (SelectedItem == null) return;
			// Same scan as GoFirstInGroup but from the group's last child backwards.
			for(XmlNode curItem = SelectedItem.ParentGroup.GroupNode.LastChild; curItem != null; curItem = curItem.PreviousSibling)
			{
				MenuItem menuItem = MenuItemFromElement(curItem as XmlElement);
				if (menuItem != null && menuItem.IsSelectable)
				{
					SelectedItem = menuItem;
					break;
				}
			}
		}
		/// <summary>
		/// Loads from a string with the same steps as the MenuData setter, but leaves the MenuData
		/// property untouched. LoadViewState also uses it on every postback.
		/// </summary>
		public void LoadMenuData(string MenuDataXml)
		{
			MenuDataDoc = new XmlDocument();
			MenuDataDoc.XmlResolver = null;
			MenuDataDoc.LoadXml(MenuDataXml);
			InitMenuDataProperties();
			// Fires on each call, including the reload from view state on postbacks.
			if (menuStructureCreated != null) menuStructureCreated(this,System.EventArgs.Empty);
		}
		public string SaveMenuData()
		{
			// The returned XML includes attributes the control writes at run time, such as
			// IsSelected and IsForceHighlighted, and ClientSideID once rendered.
			return MenuDataDoc.InnerXml;
		}
		//
		// end of methods
		#endregion
		#region Events
		//
		// events
		//
		[Category("Menu Events"),
		Description("Fires after a menu item is selected.")]
		public event MenuItemSelectedEvent MenuItemSelected
		{
			// Synchronized accessors lock on the control instance while the delegate is combined
			// or removed.
			[MethodImpl(MethodImplOptions.Synchronized)]
			add
			{
				menuItemSelected+=value;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove
			{
				menuItemSelected-=value;
			}
		}
		public event EventHandler MenuStructureCreated
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add
			{
				menuStructureCreated+=value;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove
			{
				menuStructureCreated-=value;
			}
		}	
		/// <summary>
		/// Invoked only from RaisePostBackEvent, so the event fires only for postbacks aimed at
		/// this control.
		/// </summary>
		void OnMenuItemSelected(MenuItemSelectedEventArgs e)
		{
			if(menuItemSelected!=null)
				menuItemSelected(this,e);
		}
		//
		// end of events
		#endregion
		#region Virtual and internal methods
		//
		// virtual and internal methods
		//
		public void RaisePostBackEvent(string eventArgument)
		{
			// The postback argument is the item's ID. If no item has it, Item is null while ItemID
			// still holds the posted text.
			MenuItemSelectedEventArgs e = new MenuItemSelectedEventArgs();
			e.ItemID = PostBackItemID = eventArgument;
			e.Item = GetMenuItemByID(eventArgument);
			OnMenuItemSelected(e);
		}
		/// <summary>
		/// Slot 0 holds the base state, slot 1 the XML text or null, and slot 2 the Properties
		/// table itself.
		/// </summary>
		protected override object SaveViewState()
		{
			object BaseState = base.SaveViewState();
			object[] MyState = new Object[3];
			MyState[0] = BaseState;
			// Saving the XML text keeps the selection attributes, so a POST can restore the
			// selection through FindSelectedMenuItem without re-reading the data file.
			if (MenuDataDoc != null) MyState[1] = MenuDataDoc.InnerXml;
			MyState[2] = Properties;
			return MyState;
		}
		/// <summary>
		/// The XML is reloaded before Properties is replaced, so InitMenuDataProperties runs
		/// against the pre-load table; the saved table then overwrites it entirely. On a POST that
		/// reload does not recompute the selection, leaving the restored IsSelected attributes in
		/// place.
		/// </summary>
		protected override void LoadViewState(object savedState)
		{
			if (savedState != null)
			{
				object[] MyState = (object[])savedState;
				if (MyState[0] != null) base.LoadViewState(MyState[0]);
				if (MyState[1] != null) LoadMenuData((string)MyState[1]);
				if (MyState[2] != null) Properties = (Hashtable)MyState[2];
			}
		}
		internal bool RunningInDesignMode()
		{
			// Without a Site, as at run time, this is false.
			if (Site != null) return Site.DesignMode;
			else return false;
		}
		protected override void OnPreRender(EventArgs e)
		{
			base.OnPreRender(e);
			// Recomputed here because RenderStartGroupID may have been restored from view state
			// after its setter last ran.
			StartGroupNode = GetStartGroupNode();
			// Skipped when the SelectedItem getter already ran this request, so code that read or
			// changed the selection earlier is not overridden.
			if (!selectedItemUpdated)
				UpdateSelectedItem();
		}
		protected override void Render(HtmlTextWriter output)
		{
			// Wraps the incoming writer in a new HtmlTextWriter before rendering.
			output = new HtmlTextWriter(output);
			if (FloatingAlignment != ASPnetMenuAlignment.None || Alignment != ASPnetMenuAlignment.None || IsContextMenu)
				Attributes["style"] = "position:absolute;visibility:hidden;z-index:111;";
			base.Render(output);
		}
		protected override void RenderContents(HtmlTextWriter output)
		{
			if (RunningInDesignMode())
				RenderMessage(output, "Please run the page to see the output.");
			else
			{
				// Must come first; every later branch and all renderer and script choices read
				// these flags.
				DetermineBrowserCapabilities();
		
				// Written inside a noscript element before, and in addition to, whatever the
				// following branches produce.
				if (RenderSearchEngineStructure && isBrowserSearchEngine)
					RenderMenuForSearchEngine(output);
				if (warn())
					RenderMessage(output, "Demo version. Purchase the full version <a href=http://www.menu-vendor.example/pricing.aspx target=_blank><font color=silver>here</font></a>.");
				else if (isBrowserDownLevel && DownLevelIncludeFile != null)
					RenderDownLevelOutput(output);
				else if (MenuData == null && !Util.GroupNodeContainsItems(TopGroupNode))
					RenderMessage(output, "Please specify the <b>MenuData</b> XML file property.");
				else
				{

					// A disabled menu is rendered through the down-level path, so it gets no
					// client script.
					if (!Enabled || isBrowserDownLevel)
					{
						RenderMenuDownLevel(output);  
						if(useDefaultStyle) 
							RenderDefaultStyleDefinitions(output);
					}
					else
					{
						// Must run before the group markup and scripts are written; the floating
						// script reads the start group's ClientSideID.
						AddClientSideIDs(StartGroupNode);
						RenderMenuContents(output);  
						RenderRolloverImages(output);
						if (useDefaultStyle) 
							RenderDefaultStyleDefinitions(output); 
						RenderClientScript(output);
					}
					// Runs after the markup is written, during rendering, so validators are
					// evaluated late in the page cycle.
					if (PerformPageValidate)
						Page.Validate();
				}
			}
		}
		//
		// end of virtual and internal methods
		#endregion
		#region Private methods
		//
		// private methods
		//
		internal XmlElement GetStartGroupNode()
		{
			// Null means the whole tree; otherwise the group is looked up through Groups by ID.
			if (RenderStartGroupID == null)
				return TopGroupNode;
			else
				return Groups[RenderStartGroupID].GroupNode;
		}
		internal void AdjustGroupOrientation(ref MenuGroupRenderBase group)
		{
			// FreeStyle keeps whatever orientation the group already has.
			if (MenuStyle == ASPnetMenuStyle.FreeStyle) 
				return;
			// The start group is vertical for ClassicVertical and TreeView and horizontal
			// otherwise; a subgroup keeps an orientation it already has, else it is horizontal
			// only under Icons.
			if (group.GroupNode == StartGroupNode)
				if (MenuStyle == ASPnetMenuStyle.ClassicVertical || MenuStyle == ASPnetMenuStyle.TreeView)
					group.Orientation = "vertical";
				else
					group.Orientation = "horizontal";
			else if (group.Orientation == null)
				group.Orientation = (MenuStyle == ASPnetMenuStyle.Icons) ? "horizontal" : "vertical";
		}
		void RenderGroup(HtmlTextWriter output,XmlElement groupNode)
		{
			// The renderer type depends on the browser flags, so this can only be called after
			// DetermineBrowserCapabilities.
			MenuGroupRenderBase group = GetMenuGroupRenderBase(groupNode);
			AdjustGroupOrientation(ref group);
			group.Render(output);
		}
		void RenderMenuContents(HtmlTextWriter output)
		{
			// For example, a depth of 2 becomes 1 while rendering the start group, so its
			// subgroups are visited; they drop it to 0 and their own subgroups are skipped.
			CurrentRenderingLevel = RenderDrillDownDepth;
			RenderSubMenuContents(output, StartGroupNode);
		}
		void RenderSubMenuContents(HtmlTextWriter output,XmlElement groupNode)
		{
			// Decrement on entry and increment on exit keep the shared counter equal to the
			// remaining depth for the current recursion level.
			CurrentRenderingLevel--;

			RenderGroup(output,groupNode);

			// For the start group, a container with ID ClientID + "subgs" is opened so all
			// subgroups render inside it; the client scripts later move that container by its ID.
			if (groupNode == StartGroupNode)
				if (!isBrowserIE4)
				{
					output.AddAttribute("id", ClientID + "subgs");
					output.RenderBeginTag("div");
				}
				else
				{
					// For IE4 no ID'd container is made: this call closes the element currently
					// open on the writer and a plain div is opened in its place, left for the
					// control's own closing tag to end. The closing step below therefore skips
					// IE4.
					output.RenderEndTag();
					output.RenderBeginTag("div");
				}

			if (CurrentRenderingLevel != 0)
			{
				// Only the first MenuGroup child of each item is rendered; further groups under
				// the same item are ignored.
				foreach (XmlNode item in groupNode.ChildNodes)
					if (Util.IsNodeMenuItem(item))
						foreach (XmlNode node in item.ChildNodes)
							if (Util.IsNodeMenuGroup(node))
							{
								RenderSubMenuContents(output,(XmlElement)node);
								break;
							}
			}

			if (groupNode == StartGroupNode)
			{
				if (isBrowserMacIE)
					output.Write("<table style='display:none'><tr><td></td></tr></table>");
				// Closes the subgs container opened above.
				if (!isBrowserIE4)
					output.RenderEndTag();
			}
			CurrentRenderingLevel++;
		}
		void RenderMenuDownLevel(HtmlTextWriter output)
		{
			// Only the start group is rendered directly; whether nested groups appear is left to
			// the default group renderer.
			RenderGroup(output,StartGroupNode);
		}
        private void RenderMenuForSearchEngine(HtmlTextWriter output)
        {
            // The noscript wrapper means script-capable clients do not display this block.
            output.RenderBeginTag(HtmlTextWriterTag.Noscript);
            output.WriteLine();
            output.WriteLine();
            RenderStartGroupForSearchEngine(output);
            output.RenderEndTag();  
        }
        private void RenderStartGroupForSearchEngine(HtmlTextWriter output)
        {
            // Resets the depth counter for the item renderers, which each start with an empty
            // prefix string.
            CurrentRenderingLevel = RenderDrillDownDepth;

            foreach (XmlNode item in StartGroupNode.ChildNodes)
                if (Util.IsNodeMenuItem(item))
                    new MenuItemDefault((XmlElement)item,GetMenuGroupRenderBase(StartGroupNode),this).RenderForSearchEngine(output, "");
        }
		void RenderRolloverImages(HtmlTextWriter output)
		{
			// Each URL becomes a zero-size img inside a hidden, absolutely positioned table, so
			// the browser requests every image once with the page.
			output.Write("<table style=\"position:absolute;top:0px;left:0px;visibility:hidden;\"><tr><td>");
			for (int i = 0 ; i < ImageList.Count; i++)
				output.Write("<img src=\""+ImageList[i]+"\" width=\"0\" height=\"0\" alt=\"\" />");
			output.Write("</td></tr></table>");
		}
		internal MenuGroupRenderBase GetMenuGroupRenderBase(XmlElement groupNode)
		{
			MenuGroupRenderBase group;
			// Down-level is checked first; up-level browsers are either IE4Plus, including Mac IE
			// 5+, or Mozilla-class; any other case uses the default renderer.
			if (isBrowserDownLevel)
				group = new MenuGroupDefault(groupNode,this);
			else if (isBrowserIE4Plus)
				group = new MenuGroupIE4(groupNode,this);
			else if (isBrowserMozilla)
				group = new MenuGroupNN6(groupNode,this);
			else
				group = new MenuGroupDefault(groupNode,this);
			return group;
		}
		private void RenderMessage(HtmlTextWriter output, string Message)
		{
			// The message is written as raw HTML, so callers can pass markup such as bold text.
			output.Write("<div style=\"background-color:#3F3F3F;border:1px;border-style:solid;border-bottom-color:black;border-right-color:black;border-left-color:lightslategray;border-top-color:lightslategray;color:cornsilk;padding:2px;font-family:verdana;font-size:12px;");
			if (RunningInDesignMode()) output.Write("height:100%;");
			// Fills the control's width only when the control has a Width set.
			if (Width.IsEmpty) output.Write("\">"); 
			else output.Write("width:100%\">");
			output.Write("<b>ASP.NET Menu</b> :: " + Message + "</div>");
		}
		internal void InitMenuDataProperties()
		{
			XmlNode menuDataNode = Util.FindChildMenuDataNode(MenuDataDoc);
			// Without a MenuData root, nothing is updated and the previous TopGroupNode and
			// settings remain.
			if (menuDataNode == null) return;
			
			// TopGroupNode must be set before UpdateGroups and the searches below, which all start
			// from it.
			TopGroupNode = (XmlElement)Util.FindChildGroupNode(menuDataNode);

			Groups.UpdateGroups();

			if (menuDataNode.Attributes["BaseURL"]!=null && BaseURL==null)
				BaseURL = menuDataNode.Attributes["BaseURL"].Value;

			if (menuDataNode.Attributes["ImagesBaseURL"]!=null && ImagesBaseURL==null)
				ImagesBaseURL = menuDataNode.Attributes["ImagesBaseURL"].Value;

			if (menuDataNode.Attributes["DefaultGroupChildSelectedCssClass"]!=null && DefaultGroupChildSelectedCssClass==null)
				DefaultGroupChildSelectedCssClass = menuDataNode.Attributes["DefaultGroupChildSelectedCssClass"].Value;

			if (menuDataNode.Attributes["DefaultGroupCssClass"]!=null && DefaultGroupCssClass==null)
				DefaultGroupCssClass = menuDataNode.Attributes["DefaultGroupCssClass"].Value;

			if (menuDataNode.Attributes["DefaultGroupSelectedCssClass"]!=null && DefaultGroupSelectedCssClass==null)
				DefaultGroupSelectedCssClass = menuDataNode.Attributes["DefaultGroupSelectedCssClass"].Value;

			if (menuDataNode.Attributes["DefaultItemChildExpandedCssClass"]!=null && DefaultItemChildExpandedCssClass==null)
				DefaultItemChildExpandedCssClass = menuDataNode.Attributes["DefaultItemChildExpandedCssClass"].Value;

			if (menuDataNode.Attributes["DefaultItemChildSelectedCssClass"]!=null && DefaultItemChildSelectedCssClass==null)
				DefaultItemChildSelectedCssClass = menuDataNode.Attributes["DefaultItemChildSelectedCssClass"].Value;

			if (menuDataNode.Attributes["DefaultItemChildSelectedCssClassDown"]!=null && DefaultItemChildSelectedCssClassDown==null)
				DefaultItemChildSelectedCssClassDown = menuDataNode.Attributes["DefaultItemChildSelectedCssClassDown"].Value;

			if (menuDataNode.Attributes["DefaultItemChildSelectedCssClassOver"]!=null && DefaultItemChildSelectedCssClassOver==null)
				DefaultItemChildSelectedCssClassOver = menuDataNode.Attributes["DefaultItemChildSelectedCssClassOver"].Value;

			if (menuDataNode.Attributes["DefaultItemCssClass"]!=null && DefaultItemCssClass==null)
				DefaultItemCssClass = menuDataNode.Attributes["DefaultItemCssClass"].Value;

			if (menuDataNode.Attributes["DefaultItemCssClassOver"]!=null && DefaultItemCssClassOver==null)
				DefaultItemCssClassOver = menuDataNode.Attributes["DefaultItemCssClassOver"].Value;

			if (menuDataNode.Attributes["DefaultItemCssClassDown"]!=null && DefaultItemCssClassDown==null)
				DefaultItemCssClassDown = menuDataNode.Attributes["DefaultItemCssClassDown"].Value;

			if (menuDataNode.Attributes["DefaultItemSelectedCssClass"]!=null && DefaultItemSelectedCssClass==null)
				DefaultItemSelectedCssClass = menuDataNode.Attributes["DefaultItemSelectedCssClass"].Value;

			if (menuDataNode.Attributes["DefaultItemSelectedCssClassDown"]!=null && DefaultItemSelectedCssClassDown==null)
				DefaultItemSelectedCssClassDown = menuDataNode.Attributes["DefaultItemSelectedCssClassDown"].Value;

			if (menuDataNode.Attributes["DefaultItemSelectedCssClassOver"]!=null && DefaultItemSelectedCssClassOver==null)
				DefaultItemSelectedCssClassOver = menuDataNode.Attributes["DefaultItemSelectedCssClassOver"].Value;

			// Int32.Parse throws a FormatException when the attribute is not a whole number, which
			// aborts the load.
			if (menuDataNode.Attributes["DefaultItemSpacing"]!=null)
				DefaultItemSpacing = System.Int32.Parse(menuDataNode.Attributes["DefaultItemSpacing"].Value);

			if (menuDataNode.Attributes["DefaultTarget"]!=null && DefaultTarget==null)
				DefaultTarget = menuDataNode.Attributes["DefaultTarget"].Value;

			// Re-read from the IsForceHighlighted attribute so a forced highlight saved in the XML
			// or view state survives reloading.
			forceHighlightedItem = FindForceHighlightedMenuItem(); // in case this was specified in the XmlDocument
			StartGroupNode = GetStartGroupNode(); // in case this was specified in the XmlDocument

			// Only a GET derives the selection from the URL; on a POST the selection comes later
			// from UpdateSelectedItem using the postback or the saved attributes.
			if (Context.Request.HttpMethod=="GET")
				SetSelectedItem(FindCurrentMenuItem());
		}
		void UpdateSelectedItem()
		{
			// Set before the early return so OnPreRender will skip detection even when the
			// selection was assigned explicitly.
			selectedItemUpdated = true;
			if (selectedItemSet) return; // no need to update the selected item
			if (Page.Request.HttpMethod=="POST")
			{
				// __EVENTTARGET and __EVENTARGUMENT are the standard ASP.NET postback form fields;
				// when this menu caused the postback, the argument is the clicked item's ID.
				string controlID = Page.Request.Params["__EVENTTARGET"];
				Control eventSource = (controlID==null?null:Page.FindControl(controlID));
				if (this == eventSource)
				{
					string itemID = Page.Request.Params["__EVENTARGUMENT"];
					MenuItem clickedItem = GetMenuItemByID(itemID);
					if (selectedItem != clickedItem) SetSelectedItem(clickedItem);
				}
				else SetSelectedItem(FindSelectedMenuItem());

			}
			else if (Page.Request.HttpMethod=="GET")
				SetSelectedItem(FindCurrentMenuItem());
		}
		void SetSelectedItem(MenuItem newSelectedItem)
		{
			selectedItem = newSelectedItem;
			// Keeps the cached item and the XML attributes in step; null only clears the
			// attributes.
			SetSelectedAttributes(newSelectedItem==null?null:newSelectedItem.ItemNode);
		}
		void SetSelectedAttributes(XmlNode givenItem)
		{
			// Both attributes are removed from the whole tree first, so at most one path is marked
			// at a time.
			ClearAttributeFromAll("IsSelected");
			ClearAttributeFromAll("IsChildSelected");
			if (givenItem==null) return;
			((XmlElement)givenItem).SetAttribute("IsSelected", true.ToString());
			((XmlElement)givenItem.ParentNode).SetAttribute("IsSelected", true.ToString());
			// For example, if item C is in group G2 under item B in top group G1, then C and G2
			// get IsSelected, the recursion marks B and G1 with IsChildSelected, and it stops at
			// the MenuData root.
			SetChildSelectedAttributes(givenItem.ParentNode.ParentNode);
		}
		void SetChildSelectedAttributes(XmlNode curItem)
		{
			// Stops at the first ancestor that is not a MenuItem, normally the MenuData root above
			// the top group.
			if (curItem.Name != "MenuItem") return;
			((XmlElement)curItem).SetAttribute("IsChildSelected", true.ToString());
			((XmlElement)curItem.ParentNode).SetAttribute("IsChildSelected", true.ToString());
			SetChildSelectedAttributes(curItem.ParentNode.ParentNode);
		}
		void SetForceHighlightedAttributes(XmlNode givenItem)
		{
			// Same marking scheme as SetSelectedAttributes, with separate attribute names so both
			// highlights can coexist.
			ClearAttributeFromAll("IsForceHighlighted");
			ClearAttributeFromAll("IsChildForceHighlighted");
			if (givenItem==null) return;
			((XmlElement)givenItem).SetAttribute("IsForceHighlighted", true.ToString());
			((XmlElement)givenItem.ParentNode).SetAttribute("IsForceHighlighted", true.ToString());
			SetChildForceHighlightedAttributes(givenItem.ParentNode.ParentNode);
		}
		void ClearAttributeFromAll(string attributeName)
		{
			// Starts at TopGroupNode, so the MenuData root's attributes are never cleared.
			if (TopGroupNode!=null) ClearAttributeFromAll(attributeName, TopGroupNode);
		}
		void ClearAttributeFromAll(string attributeName, XmlNode curNode)
		{
			curNode.Attributes.RemoveNamedItem(attributeName);
			// Only element children are visited, since text and comment nodes have no attribute
			// collection.
			foreach(XmlNode child in curNode.ChildNodes)
				if (child.NodeType==XmlNodeType.Element)
					ClearAttributeFromAll(attributeName, child);
		}
		void SetChildForceHighlightedAttributes(XmlNode curItem)
		{
			if (curItem.Name != "MenuItem") return;
			((XmlElement)curItem).SetAttribute("IsChildForceHighlighted", true.ToString());
			((XmlElement)curItem.ParentNode).SetAttribute("IsChildForceHighlighted", true.ToString());
			SetChildForceHighlightedAttributes(curItem.ParentNode.ParentNode);
		}
		/// <summary>
		/// Numbering is pre-order. With ClientID "Menu1", the start group gets "Menu1g1" and its
		/// first item "Menu1i1"; that item's subgroup is "Menu1g2" and its items continue from
		/// "Menu1i2".
		/// </summary>
		void AddClientSideIDs(XmlNode curGroup)
		{
			groupCount++;
			SetClientSideID((XmlElement)curGroup, ClientID + "g" + groupCount);
			foreach (XmlNode curItem in curGroup.ChildNodes)
				if (Util.IsNodeMenuItem(curItem))
				{
					itemCount ++;
					SetClientSideID((XmlElement)curItem, ClientID + "i" + itemCount);
					// Only the first subgroup of each item gets IDs, which matches the groups
					// RenderSubMenuContents renders.
					foreach (XmlNode childGroup in curItem.ChildNodes)
						if (Util.IsNodeMenuGroup(childGroup))
						{
							AddClientSideIDs(childGroup);
							break;
						}
				}
		}
		void SetClientSideID(XmlElement element, string newValue)
		{
			element.SetAttribute("ClientSideID", newValue);
		}

		/* Renders the client-side scripting support */
		private void RenderClientScript(HtmlTextWriter output)
		{
			// find what scripts we need to register
			if (isBrowserIE4Plus)
				RenderClientScriptIE4(output);
			else if (isBrowserMozilla)
				RenderClientScriptNN6(output);

		}

		/* Renders the IE4+ client script */
		private void RenderClientScriptIE4(HtmlTextWriter output)
		{
			// The core block is emitted once per page under a key shared with the NN6 path, so
			// variables substituted for the first menu rendered apply to every menu on the page.
			string ScriptStr;

			// register core script
			if (!Page.IsClientScriptBlockRegistered("aspnm_core_script"))
			{
				ScriptStr = "";

				// get core script			
				ScriptStr += getCoreScript("IE4");

				// begin script
				ScriptStr += Util.ScriptBegin;

				// insert IE4corevars.js
				ScriptStr += getResourceContent("ALSARO.WebControls.Navigation.client_scripts.IE4corevars.js");

				// set global vars
				if (!HighlightExpandedPath) 
					ScriptStr = ScriptStr.Replace("aspnm_highlightExpanded = true","aspnm_highlightExpanded = false");
				// These substitutions only work if the resource text contains these exact strings;
				// a mismatch leaves the script default silently in place.
				if (!ShouldHideSelectElements())
					ScriptStr = ScriptStr.Replace("aspnm_hideSelectElems = true","aspnm_hideSelectElems = false");
				if (ShouldOverlayWindowedElements())
					ScriptStr = ScriptStr.Replace("aspnm_overlayWindowed = false","aspnm_overlayWindowed = true");
				if (ShadowEnabled && isBrowserSupportingShadows) 
				{
					ScriptStr = ScriptStr.Replace("var aspnm_shadowEnabled = false","var aspnm_shadowEnabled = true");
                    
					ScriptStr = ScriptStr.Replace("var aspnm_shadowColor = '#777777'","var aspnm_shadowColor = '" + 
						System.Drawing.ColorTranslator.ToHtml(ShadowColor) + "'");

					ScriptStr = ScriptStr.Replace("var aspnm_shadowOffest = 4", "var aspnm_shadowOffest = " + ShadowOffset);
				}

				// same for Mac-IE
				if (isBrowserMacIE)
				{
					// Applied after the general settings, so the Mac IE overrides win for those
					// two variables whatever the properties say.
					ScriptStr = ScriptStr.Replace("var aspnm_mac = false","var aspnm_mac = true");
					ScriptStr = ScriptStr.Replace("aspnm_hideSelectElems = true","aspnm_hideSelectElems = false");
					ScriptStr = ScriptStr.Replace("aspnm_overlayWindowed = true","aspnm_overlayWindowed = false");
				}

				if (isBrowserIE4)
					ScriptStr = ScriptStr.Replace("var aspnm_ie4 = false","var aspnm_ie4 = true");

				// end script
				ScriptStr += Util.ScriptEnd;
				output.Write(ScriptStr);
				// Registering the key makes later menus on the page skip this block.
				Page.RegisterClientScriptBlock("aspnm_core_script",ScriptStr);
			}

			// render moving code
			string menuMoveScript;
			// Written once per page, so the floating flag substituted here comes from the first
			// movable menu rendered.
			if (IsMovable && !Page.IsClientScriptBlockRegistered("aspnm_menu_move"))
			{				
				menuMoveScript = Util.ScriptBegin;
				menuMoveScript += getResourceContent("ALSARO.WebControls.Navigation.client_scripts.IE4move.js");
				if (FloatingAlignment != ASPnetMenuAlignment.None)
					menuMoveScript = menuMoveScript.Replace("_is_floating_menu_","true");
				else
					menuMoveScript = menuMoveScript.Replace("_is_floating_menu_","false");
				menuMoveScript += Util.ScriptEnd;
				output.Write(menuMoveScript);
				Page.RegisterClientScriptBlock("aspnm_menu_move", menuMoveScript);
			}

			// render context menu code
			string menuContextScript;
			if (ShouldBeContextMenu() && !Page.IsClientScriptBlockRegistered("aspnm_menu_context"))
			{
				menuContextScript = Util.ScriptBegin;
				menuContextScript += getResourceContent("ALSARO.WebControls.Navigation.client_scripts.IE4context.js");
				menuContextScript += Util.ScriptEnd;
				output.Write(menuContextScript);
				Page.RegisterClientScriptBlock("aspnm_menu_context", menuContextScript);
			}

			string regContextMenuFunction;
			if (ShouldBeContextMenu() && ContextControlID != null)
			{
				regContextMenuFunction = Util.ScriptBegin;
				// Pushes this menu's ClientID and its target control into the client-side arrays
				// and advances the shared count, so each context menu gets its own slot.
				regContextMenuFunction += "aspnm_contextMenus[aspnm_contextMenuCount] = '" + this.ClientID + "'; ";
				regContextMenuFunction += "aspnm_contextControls[aspnm_contextMenuCount] = '" + this.ContextControlID + "'; ";
				regContextMenuFunction += "aspnm_contextMenuCount++; ";
				regContextMenuFunction += Util.ScriptEnd;
				output.Write(regContextMenuFunction);
			}	

			string setMainContextMenu;
			if (ShouldBeContextMenu() && ContextControlID == null)
			{
				setMainContextMenu = Util.ScriptBegin;
				// When several context menus have no target control, the one rendered last holds
				// this variable.
				setMainContextMenu += "aspnm_mainContextMenu = document.all['" + this.ClientID + "']; ";
				setMainContextMenu += Util.ScriptEnd;
				output.Write(setMainContextMenu);
			}

			// render floating code
			string floatingAlign;
			string floatingCode;
			// Only the first floating menu on a page gets this script; a later one falls through
			// to the Alignment branch.
			if (FloatingAlignment != ASPnetMenuAlignment.None && !Page.IsClientScriptBlockRegistered("aspnm_menu_float"))
			{
				floatingAlign = getAlignmentString(FloatingAlignment);			
				floatingCode = Util.ScriptBegin;
				floatingCode += getResourceContent("ALSARO.WebControls.Navigation.client_scripts.IE4float.js");
				floatingCode = floatingCode.Replace("_floating_offsetX",FloatingOffsetX.ToString());
				floatingCode = floatingCode.Replace("_floating_offsetY",FloatingOffsetY.ToString());
				floatingCode = floatingCode.Replace("_floating_alignment","'" + floatingAlign + "'");
				floatingCode = floatingCode.Replace("_floating_menu_","'" + this.ClientID + "'");
				// This needs AddClientSideIDs to have run first, which RenderContents does before
				// the scripts. The start group always gets an ID there.
				floatingCode = floatingCode.Replace("_main_group_","'" + StartGroupNode.Attributes["ClientSideID"].Value + "'");
				floatingCode += Util.ScriptEnd;
				output.Write(floatingCode);
				Page.RegisterClientScriptBlock("aspnm_menu_float",floatingCode);
			}
			else if (Alignment != ASPnetMenuAlignment.None)
			{
				String AlignmentStr = getAlignmentString(Alignment);
				// The positioning call runs immediately and again on window resize, then makes the
				// element visible, undoing the hidden style set in Render.
				string menuAlignmentCode = "aspnm_positionMenu(document.all['" + this.ClientID +
					"'], '" + AlignmentStr + "', " + OffsetX + ", " + OffsetY + 
					");document.all['"
					+ this.ClientID + "'].style.visibility='visible';";
				string scriptOut = Util.ScriptBegin;
				scriptOut += "\n" + menuAlignmentCode;
				scriptOut += "\nfunction window.onresize(){" + menuAlignmentCode + "}";
				scriptOut += Util.ScriptEnd;
				output.Write(scriptOut);
			}

			if (!isBrowserIE4)
			{
				string moveSubScript = Util.ScriptBegin;
				// overwrite the startup event
				moveSubScript += "\naspnm_oldBodyOnLoad[aspnm_menucount] = document.body.onload;";
				// The escaped quotes close and reopen the JavaScript string, so the current
				// aspnm_menucount value is baked into the new handler. The first menu uses slot 0,
				// the second slot 1, and each handler calls the onload it replaced.
				string subScript = "aspnm_moveSubgroups('" + this.ClientID + "subgs');return ((aspnm_oldBodyOnLoad[\"+aspnm_menucount+\"] != null) ? aspnm_oldBodyOnLoad[\"+aspnm_menucount+\"]() : true);";
				moveSubScript += "\ndocument.body.onload = new Function(\"" + subScript + "\");";
				// increment the count
				moveSubScript += "\naspnm_menucount++;";
				moveSubScript += "\n";
				moveSubScript += Util.ScriptEnd;
				output.Write(moveSubScript);
			}

			// render keyboard navigation
			if (KeyboardShortcuts.Length > 0)
			{
				String registerKeyboardControls;
				registerKeyboardControls = Util.ScriptBegin;
				registerKeyboardControls += "aspnm_accessKeys = aspnm_accessKeys.concat([" 
					+ KeyboardShortcuts.ToString().TrimEnd(',') + "]);\n";
				registerKeyboardControls += Util.ScriptEnd;
				output.Write(registerKeyboardControls);
				// register event listener
				if (!Page.IsStartupScriptRegistered("aspnm_registerOnKeyDownListener"))
				{
					string registerFunctionCall;
					registerFunctionCall = Util.ScriptBegin;
					registerFunctionCall += "aspnm_registerOnKeyDownListener();";
					registerFunctionCall += Util.ScriptEnd;
					Page.RegisterStartupScript("aspnm_registerOnKeyDownListener",registerFunctionCall);
				}
			}
		}

		/* Renders the NN6+ client script */
		private void RenderClientScriptNN6(HtmlTextWriter output)
		{
			String ScriptStr;

			// Same structure as the IE4 path, with getElementById lookups and NN6 resource files;
			// the variables substituted differ.
			if (!Page.IsClientScriptBlockRegistered("aspnm_core_script"))
			{
				ScriptStr = "";

				// get core script			
				ScriptStr += getCoreScript("NN6");

				// begin script
				ScriptStr += Util.ScriptBegin;

				// insert NN6corevars.js
				ScriptStr += getResourceContent("ALSARO.WebControls.Navigation.client_scripts.NN6corevars.js");

				// set global vars
				if (!ShouldHideSelectElements())
					ScriptStr = ScriptStr.Replace("aspnm_hideSelectElems = true","aspnm_hideSelectElems = false");
				if (ShouldOverlayWindowedElements())
					ScriptStr = ScriptStr.Replace("aspnm_overlayWindowed = false","aspnm_overlayWindowed = true");
				if (isBrowserSafari)
					ScriptStr = ScriptStr.Replace("var aspnm_safari = false","var aspnm_safari = true");
				if (isBrowserKonqueror)
					ScriptStr = ScriptStr.Replace("var aspnm_konqueror = false","var aspnm_konqueror = true");


				// end script
				ScriptStr += Util.ScriptEnd;
				output.Write(ScriptStr);
				Page.RegisterClientScriptBlock("aspnm_core_script",ScriptStr);
			}

			// render moving code
			string menuMoveScript;
			if (IsMovable && !Page.IsClientScriptBlockRegistered("aspnm_menu_move"))
			{				
				menuMoveScript = Util.ScriptBegin;
				menuMoveScript += getResourceContent("ALSARO.WebControls.Navigation.client_scripts.NN6move.js");
				if (FloatingAlignment != ASPnetMenuAlignment.None)
					menuMoveScript = menuMoveScript.Replace("_is_floating_menu_","true");
				else
					menuMoveScript = menuMoveScript.Replace("_is_floating_menu_","false");
				menuMoveScript += Util.ScriptEnd;
				output.Write(menuMoveScript);
				Page.RegisterClientScriptBlock("aspnm_menu_move", menuMoveScript);
			}

			// render context menu code
			string menuContextScript;
			if (ShouldBeContextMenu() && !Page.IsClientScriptBlockRegistered("aspnm_menu_context"))
			{
				menuContextScript = Util.ScriptBegin;
				menuContextScript += getResourceContent("ALSARO.WebControls.Navigation.client_scripts.NN6context.js");
				menuContextScript += Util.ScriptEnd;
				output.Write(menuContextScript);
				Page.RegisterClientScriptBlock("aspnm_menu_context", menuContextScript);
			}

			string regContextMenuFunction;
			if (ShouldBeContextMenu() && ContextControlID != null)
			{
				regContextMenuFunction = Util.ScriptBegin;
				regContextMenuFunction += "aspnm_contextMenus[aspnm_contextMenuCount] = '" + this.ClientID + "'; ";
				regContextMenuFunction += "aspnm_contextControls[aspnm_contextMenuCount] = '" + this.ContextControlID + "'; ";
				regContextMenuFunction += "aspnm_contextMenuCount++; ";
				regContextMenuFunction += Util.ScriptEnd;
				output.Write(regContextMenuFunction);
			}

			string setMainContextMenu;
			if (ShouldBeContextMenu() && ContextControlID == null)
			{
				setMainContextMenu = Util.ScriptBegin;
				setMainContextMenu += "aspnm_mainContextMenu = document.getElementById('" + this.ClientID + "'); ";
				setMainContextMenu += Util.ScriptEnd;
				output.Write(setMainContextMenu);
			}

			// render floating code
			string floatingAlign;
			string floatingCode;
			if (FloatingAlignment != ASPnetMenuAlignment.None && !Page.IsClientScriptBlockRegistered("aspnm_menu_float"))
			{
				floatingAlign = getAlignmentString(FloatingAlignment);			
				floatingCode = Util.ScriptBegin;
				floatingCode += getResourceContent("ALSARO.WebControls.Navigation.client_scripts.NN6float.js");
				floatingCode = floatingCode.Replace("_floating_offsetX",FloatingOffsetX.ToString());
				floatingCode = floatingCode.Replace("_floating_offsetY",FloatingOffsetY.ToString());
				floatingCode = floatingCode.Replace("_floating_alignment","'" + floatingAlign + "'");
				floatingCode = floatingCode.Replace("_floating_menu_","'" + this.ClientID + "'");
				floatingCode = floatingCode.Replace("_main_group_","'" + StartGroupNode.Attributes["ClientSideID"].Value + "'");
				floatingCode += Util.ScriptEnd;
				output.Write(floatingCode);
				Page.RegisterClientScriptBlock("aspnm_menu_float",floatingCode);
			}
			// Not chained with else as in the IE4 path, so a menu with both FloatingAlignment and
			// Alignment gets both scripts here.
			if (Alignment != ASPnetMenuAlignment.None)
			{
				String AlignmentStr = getAlignmentString(Alignment);
				string scriptOut = Util.ScriptBegin;
				scriptOut += "aspnm_positionMenu(document.getElementById('" + this.ClientID +
					"'), '" + AlignmentStr + "', " + OffsetX + ", " + OffsetY + 
					");document.getElementById('"
					+ this.ClientID + "').style.visibility='visible';";
				scriptOut += Util.ScriptEnd;
				output.Write(scriptOut);
			}

			// move the subgroups to the top of the form or the page
			string subNodeObj = "document.getElementById(\"" + this.ClientID + "subgs\")";
			string moveSubScript = Util.ScriptBegin;
			moveSubScript += "\nif (document.forms.length>0)";
			moveSubScript += "\n  document.forms[0].insertBefore(" + subNodeObj + ",this.firstChild);";
			moveSubScript += "\nelse";
			moveSubScript += "\n  document.body.insertBefore(" + subNodeObj + ",this.firstChild);";
			moveSubScript += "\n";
			moveSubScript += Util.ScriptEnd;
			output.Write(moveSubScript);

			// render keyboard navigation
			if (KeyboardShortcuts.Length > 0)
			{
				String registerKeyboardControls;
				registerKeyboardControls = Util.ScriptBegin;
				registerKeyboardControls += "aspnm_accessKeys = aspnm_accessKeys.concat([" 
					+ KeyboardShortcuts.ToString().TrimEnd(',') + "]);\n";
				registerKeyboardControls += Util.ScriptEnd;
				output.Write(registerKeyboardControls);
				// register event listener
				if (!Page.IsStartupScriptRegistered("aspnm_keyboard_init"))
				{
					string registerFunctionCall;
					registerFunctionCall = Util.ScriptBegin;
					registerFunctionCall += "aspnm_registerOnKeyDownListener();";
					registerFunctionCall += Util.ScriptEnd;
					Page.RegisterStartupScript("aspnm_keyboard_init",registerFunctionCall);
				}
			}
			
		}

		private void RenderClientScriptNN4(HtmlTextWriter output)
		{			
		}

		/* Returns embedded resource file contents */
		string getResourceContent(string resourceID)
		{
			Stream stream; 
			StreamReader streamReader;
			// Looks the resource up by its full manifest name; for an unknown name the stream is
			// null and the StreamReader constructor throws ArgumentNullException.
			stream = System.Reflection.Assembly.GetAssembly(GetType()).GetManifestResourceStream(resourceID);
			streamReader = new StreamReader(stream);
			return (streamReader.ReadToEnd());
		}

		/* Returns core clientside script */
		string getCoreScript(string CoreScriptID)
		{
			String coreScriptString = "";

			switch (CoreScriptID)
			{
				case "IE4":
					// The external file is linked only if it exists under the mapped path;
					// otherwise the embedded copy is written inline. An unknown CoreScriptID
					// returns an empty string.
					if (ClientScriptLocation != null
						&& File.Exists(Context.Server.MapPath(ClientScriptLocation + "IE4core.js")))
						coreScriptString =	"<script language=\"javascript\" src=\"" 
							       				  + ClientScriptLocation 
												  + "IE4core.js\" type=\"text/javascript\"></script>";
					else
					{
						coreScriptString = Util.ScriptBegin;
						coreScriptString += getResourceContent("ALSARO.WebControls.Navigation.client_scripts.IE4core.js");
						coreScriptString += Util.ScriptEnd;
					}
					break;
				case "NN6":
					if (ClientScriptLocation != null
						&& File.Exists(Context.Server.MapPath(ClientScriptLocation + "NN6core.js")))
						coreScriptString =	"<script language=\"javascript\" src=\"" 
										      + ClientScriptLocation 
										      + "NN6core.js\" type=\"text/javascript\"></script>";
					else
					{
						coreScriptString = Util.ScriptBegin;
						coreScriptString += getResourceContent("ALSARO.WebControls.Navigation.client_scripts.NN6core.js");
						coreScriptString += Util.ScriptEnd;
					}
					break;
			}

			return coreScriptString;
		}

		/* Renders the default style definitions block */
		private void RenderDefaultStyleDefinitions(HtmlTextWriter output)
		{
			/* Render the default style definitions */
			string outString = "<style type=\"text/css\">";
			// The embedded stylesheet is copied verbatim inside a style element.
			outString += getResourceContent("ALSARO.WebControls.Navigation.defaultStyle.css");
			outString += "</style>";
			output.Write(outString);
		}
		internal void AddToImageList(string ImageName)
		{
			// Linear duplicate check, so each URL is preloaded only once however many items use
			// it.
			if (!ImageList.Contains(ImageName))
				ImageList.Add(ImageName);
		}
		private void DetermineBrowserCapabilities()
		{
			// The order matters: later checks read flags set by earlier ones, for example
			// IsBrowserDownLevel reads the IE4, MacIE and Mozilla flags, and isBrowserUpLevel must
			// be set before the shadow and select-hiding checks.
			isBrowserIE4Plus = IsBrowserIE4Plus();
			isBrowserIE4 = IsBrowserIE4();
			isBrowserMacIE = IsBrowserMacIE();
			isBrowserWinIE5point5Plus = IsBrowserWinIE5point5Plus();
			isBrowserOpera = IsBrowserOpera();
			isBrowserMozilla = IsBrowserMozilla();
			isBrowserSafari = IsBrowserSafari();
			isBrowserKonqueror = IsBrowserKonqueror();
			isBrowserDownLevel = IsBrowserDownLevel();
			isBrowserUpLevel = !isBrowserDownLevel;
			isBrowserSupportingShadows = IsBrowserSupportingShadows();
			isBrowserSupportingExpandEffects = IsBrowserSupportingExpandEffects();
			isBrowserSupportingOverlayWindowedElements = IsBrowserSupportingOverlayWindowedElements();
			isBrowserSupportingHidingSelectElements = IsBrowserSupportingHidingSelectElements();
			isBrowserSupportingContextMenus = IsBrowserSupportingContextMenus();
            isBrowserSearchEngine = IsBrowserSearchEngine();
		}
		private bool IsBrowserIE4Plus()
		{
			return (Context.Request.Browser.Browser == "IE" && Context.Request.Browser.MajorVersion >= 4);
		}
		private bool IsBrowserIE4()
		{
			return (isBrowserIE4Plus && Context.Request.Browser.MajorVersion == 4);
		}
		private bool IsBrowserMacIE()
		{
			// Relies on isBrowserIE4Plus having been computed already; a Mac platform string on a
			// non-IE4Plus browser gives false.
			return (isBrowserIE4Plus && Context.Request.Browser.Platform.ToUpper().StartsWith("MAC"));
		}
		private bool IsBrowserWinIE5point5Plus()
		{
			if (!isBrowserIE4Plus) return false;
			if (isBrowserMacIE) return false;
			if (Context.Request.Browser.MajorVersion >= 6) return true;
			// For example "5.5" has MajorVersion 5 and MinorVersion 0.5, giving true, while "5.01"
			// has MinorVersion 0.01, giving false.
			if (Context.Request.Browser.MajorVersion == 5 && Context.Request.Browser.MinorVersion >= 0.5) return true;
			return false;
		}
		private bool IsBrowserOpera()
		{
			return Context.Request.Browser.Browser == "Opera";
		}
		private bool IsBrowserMozilla()
		{
			if (Context.Request.Browser.Browser == "Netscape" && Context.Request.Browser.MajorVersion >= 5)
				return true;
			// Opera 7 and later are treated as Mozilla-class, so they get the NN6 renderer and
			// scripts.
			if (isBrowserOpera && Context.Request.Browser.MajorVersion >= 7)
				return true;
			return false;
		}
		private bool IsBrowserSafari()
		{
			try
			{
				// A missing user agent makes this throw, which the catch turns into false.
				return Context.Request.UserAgent.IndexOf("Safari") >= 0;
			}
			catch {return false;}
		}
		private bool IsBrowserKonqueror()
		{
			try
			{
				return Context.Request.UserAgent.IndexOf("Konqueror") >= 0;
			}
			catch {return false;}
		}
		private bool IsBrowserDownLevel()
		{
			bool ns6 = isBrowserMozilla;
			bool ie4 = isBrowserIE4Plus && !isBrowserMacIE;
			bool mac = !isBrowserIE4 && isBrowserMacIE;
			// Up-level means Mozilla-class, non-Mac IE4Plus, or Mac IE above version 4; for
			// example Mac IE 4 fails all three tests and is down-level.
			return (!ns6 && !ie4 && !mac);
		}
		private bool IsBrowserSupportingShadows()
		{
			// Requires IE version 5 or later on a non-Mac platform.
			return (isBrowserUpLevel && isBrowserIE4Plus && !isBrowserMacIE && Context.Request.Browser.MajorVersion >= 5);
		}
		private bool IsBrowserSupportingExpandEffects()
		{
			if (!isBrowserWinIE5point5Plus) return false;
			// User agents containing "NT 4" after the first character are excluded from expand
			// effects.
			if (Context.Request.Headers["User-Agent"].IndexOf("NT 4")>0) return false;
			return true;
		}
		private bool IsBrowserSupportingOverlayWindowedElements()
		{
			return isBrowserWinIE5point5Plus;
		}
		private bool IsBrowserSupportingHidingSelectElements()
		{
			return (isBrowserUpLevel && !isBrowserMacIE);
		}
		private bool IsBrowserSupportingContextMenus()
		{
			return (!isBrowserSafari && !isBrowserOpera);
		}
        private bool IsBrowserSearchEngine()
        {
            try
            {
				string userAgent = Context.Request.UserAgent;
				// Case-sensitive substring checks against a fixed list of crawler names; a missing
				// user agent is caught and reported as false.
				return userAgent.IndexOf("Googlebot") >= 0
				    || userAgent.IndexOf("SideWinder") >= 0
				    || userAgent.IndexOf("inktomi") >= 0
				    || userAgent.IndexOf("ZyBorg") >= 0
				    || userAgent.IndexOf("FAST-WebCrawler") >= 0
                    || userAgent.IndexOf("Lycos") >= 0
                    || userAgent.IndexOf("Scooter") >= 0
                    || userAgent.IndexOf("NPBot") >= 0
                    || userAgent.IndexOf("Gigabot") >= 0
                    || userAgent.IndexOf("MSNBOT") >= 0
                    || userAgent.IndexOf("SearchSpider") >= 0
                    || userAgent.IndexOf("Vagabondo") >= 0
                    || userAgent.IndexOf("almaden") >= 0
                    || userAgent.IndexOf("CipinetBot") >= 0
                    || userAgent.IndexOf("QuepasaCreep") >= 0
                    || userAgent.IndexOf("Gaisbot") >= 0
                    || userAgent.IndexOf("DoCoMo") >= 0
                    || userAgent.IndexOf("grub-client") >= 0
                    || userAgent.IndexOf("Openbot") >= 0
					|| userAgent.IndexOf("Ask Jeeves") >= 0
					|| userAgent.IndexOf("Girafabot") >= 0
					;
			}
            catch {return false;}
        }
		internal bool ShouldOverlayWindowedElements()
		{
			if (!isBrowserSupportingOverlayWindowedElements) return false;
			return OverlayWindowedElements;
		}
		internal bool ShouldHideSelectElements()
		{
			if (!isBrowserSupportingHidingSelectElements) return false;
			// Overlaying takes precedence, so both features are never active at once.
			if (ShouldOverlayWindowedElements()) return false;
			return HideSelectElements;
		}
		internal bool ShouldBeContextMenu()
		{
			if (!isBrowserSupportingContextMenus) return false;
			return IsContextMenu;
		}
		private void RenderDownLevelOutput(HtmlTextWriter output)
		{
			// The file is read in full and copied to the output unchanged; MapPath accepts the
			// same path forms as MenuData.
			FileStream incFileStream = new FileStream(Context.Server.MapPath(DownLevelIncludeFile), FileMode.Open, FileAccess.Read);
			StreamReader incFile = new StreamReader(incFileStream);
			output.Write(incFile.ReadToEnd());
			incFileStream.Close();
		}
		string getAlignmentString(ASPnetMenuAlignment Alignment)
		{
			// None and any value not listed produce an empty string.
			string AlignmentStr = "";
			switch(Alignment)
			{
				case ASPnetMenuAlignment.TopLeft:
					AlignmentStr = "topleft";
					break;
				case ASPnetMenuAlignment.TopRight:
					AlignmentStr = "topright";
					break;
				case ASPnetMenuAlignment.TopMiddle:
					AlignmentStr = "topmiddle";
					break;
				case ASPnetMenuAlignment.BottomLeft:
					AlignmentStr = "bottomleft";
					break;
				case ASPnetMenuAlignment.BottomMiddle:
					AlignmentStr = "bottommiddle";
					break;
				case ASPnetMenuAlignment.BottomRight:
					AlignmentStr = "bottomright";
					break;
				case ASPnetMenuAlignment.Left:
					AlignmentStr = "left";
					break;
				case ASPnetMenuAlignment.AbsRight:
					AlignmentStr = "right";
					break;
				case ASPnetMenuAlignment.AbsTop:
					AlignmentStr = "top";
					break;
				case ASPnetMenuAlignment.AbsBottom:
					AlignmentStr = "bottom";
					break;
				case ASPnetMenuAlignment.AbsCenterX:
					AlignmentStr = "centerx";
					break;
				case ASPnetMenuAlignment.AbsCenterY:
					AlignmentStr = "centery";
					break;
				case ASPnetMenuAlignment.Center:
					AlignmentStr = "center";
					break;
				case ASPnetMenuAlignment.OffsetXY:
					AlignmentStr = "offsetxy";
					break;
			}
			return AlignmentStr;
		}
		/**** Navigation Methods ****/
		MenuItem GetMenuItemByID(string ItemID)
		{
			// Searches from TopGroupNode, so IDs anywhere in the tree are found, not only under
			// the start group.
			return MenuItemFromElement(FindMenuItemElement(TopGroupNode, ItemID));
		}
		MenuItem MenuItemFromElement(XmlElement itemElement)
		{
			// Null or non-item nodes yield null, so callers can pass any sibling directly; each
			// call builds new wrapper objects.
			if (!Util.IsNodeMenuItem(itemElement)) return null;
			MenuGroup group = new MenuGroup((XmlElement)itemElement.ParentNode, this);
			return new MenuItem(itemElement, group, this);
		}
		/**** Search and selection method ****/
		XmlElement FindMenuItemElement(XmlNode curGroupNode, string ItemID)
		{
			if (curGroupNode == null) return null;
			// Depth-first in document order, so with duplicate IDs the first occurrence is
			// returned.
			foreach(XmlNode curItem in curGroupNode.ChildNodes)
			{
				if (Util.IsNodeMenuItem(curItem) && curItem.Attributes["ID"] != null
					&& curItem.Attributes["ID"].Value == ItemID)
					return (XmlElement)curItem;
				foreach(XmlNode childGroup in curItem.ChildNodes)
					if (Util.IsNodeMenuGroup(childGroup))
					{
						XmlElement search = FindMenuItemElement(childGroup, ItemID);
						if (search != null) return search;
						// Only an item's first subgroup is searched, matching the render and
						// ID-stamping rules.
						break;
					}
			}
			return null;
		}
		XmlNode FindMenuItemNode(XmlNode curGroupNode, XmlNodeConditionDelegate MenuItemCondition)
		{
			if (curGroupNode == null) return null;
			foreach(XmlNode curItem in curGroupNode.ChildNodes)
			{
				if (Util.IsNodeMenuItem(curItem) && MenuItemCondition(curItem))
					return curItem;
				foreach(XmlNode childGroup in curItem.ChildNodes)
					if (Util.IsNodeMenuGroup(childGroup))
					{
						XmlNode search = FindMenuItemNode(childGroup, MenuItemCondition);
						if (search != null) return search;
						break;
					}
			}
			return null;
		}
		MenuItem FindSelectedMenuItem()
		{
			return MenuItemFromElement((XmlElement)FindSelectedMenuItemNode());
		}
		XmlNode FindSelectedMenuItemNode()
		{
			return FindMenuItemNode(TopGroupNode, new XmlNodeConditionDelegate(IsSelectedMenuItem));
		}
		internal bool IsSelectedMenuItem(XmlNode menuItemNode)
		{
			bool isSelected = true;
			// bool.Parse accepts "True", as written by SetSelectedAttributes, but throws a
			// FormatException for any text other than true or false.
			return (menuItemNode.Attributes["IsSelected"] != null 
				&& bool.Parse(menuItemNode.Attributes["IsSelected"].Value) == isSelected);
		}
		MenuItem FindForceHighlightedMenuItem()
		{
			return MenuItemFromElement((XmlElement)FindForceHighlightedMenuItemNode());
		}
		XmlNode FindForceHighlightedMenuItemNode()
		{
			return FindMenuItemNode(TopGroupNode, new XmlNodeConditionDelegate(IsForceHighlightedMenuItem));
		}
		internal bool IsForceHighlightedMenuItem(XmlNode menuItemNode)
		{
			bool isForceHighlighted = true;
			return (menuItemNode.Attributes["IsForceHighlighted"] != null 
				&& bool.Parse(menuItemNode.Attributes["IsForceHighlighted"].Value) == isForceHighlighted);
		}
		MenuItem FindCurrentMenuItem()
		{
			// The best-match state is shared with UpdateBestMatch and must be reset before each
			// search.
			bestMatchItemNode = null;
			bestMatchQueryIdentical = false;
			bestMatchQueryParamsMatched = -1;
			
			// Only the rendered start group's subtree takes part in URL matching.
			if (!Util.IsNodeMenuGroup(StartGroupNode)) return null;
			
			SearchForCurrentMenuItem(StartGroupNode);

			return MenuItemFromElement((XmlElement)bestMatchItemNode);
		}
		void SearchForCurrentMenuItem(XmlNode currentGroup)
		{
			foreach(XmlNode curItem in currentGroup.ChildNodes)
				if (Util.IsNodeMenuItem(curItem))
				{
					UpdateBestMatch(curItem);
					// An exact query match ends the whole search, including the enclosing
					// recursion levels.
					if (bestMatchQueryIdentical) return;

					foreach(XmlNode childGroup in curItem.ChildNodes)
						if (Util.IsNodeMenuGroup(childGroup))
						{
							SearchForCurrentMenuItem(childGroup);
							if (bestMatchQueryIdentical) return;
							break;
						}

				}
		}
		void UpdateBestMatch(XmlNode givenItem)
		{
			if (bestMatchQueryIdentical) return;

			string givenItemUrl = MenuItemRedirectURL(givenItem);
			// Items without a URL never match.
			if (givenItemUrl == null || givenItemUrl == "") return;

			Uri curUri = Context.Request.Url;
			// Resolving against the request URL makes relative and "?"-only item URLs comparable
			// by absolute path.
			Uri givenUri = new Uri(curUri,givenItemUrl);

			// only proceed if givenItem is a matching menu item
			if (!(curUri.AbsolutePath.ToLower() ==  givenUri.AbsolutePath.ToLower() 
				|| givenItemUrl.StartsWith("?")))
				return;

			string curQuery = givenUri.Query.TrimStart('?');
			string givenQuery = curUri.Query.TrimStart('?');
			
			// compare raw queries first to see if they are identical
			if (curQuery == givenQuery)
			{
				bestMatchItemNode = givenItem;
				bestMatchQueryIdentical = true;
				bestMatchQueryParamsMatched = -1; // irrelevant
				return;
			}

			// if already matched all query params or more, no need to update
			NameValueCollection currentQuery = Context.Request.QueryString;
			// When the best item already matched as many parameters as the request has, no later
			// item can do better.
			if (bestMatchQueryParamsMatched == currentQuery.Count) return;

			// compare current query and url query
			NameValueCollection urlQuery = TokenizeQuery(givenUri.Query.TrimStart('?'));

			// if not potential match, no need to update
			if (currentQuery.Count < urlQuery.Count) return;

			// check if current best match is better
			if (urlQuery.Count <= bestMatchQueryParamsMatched) return;

			// good match, but number of parameters might not be identical
			if (IsSubset(urlQuery,currentQuery))
			{
				bestMatchItemNode = givenItem;
				bestMatchQueryIdentical = false;
				bestMatchQueryParamsMatched = urlQuery.Count;
				return;
			}
		}
		/// <summary>
		/// Used by the SelectedItem setter to decide whether a redirect is needed.
		/// </summary>
		internal bool IsEquivalentToCurrentURL(string givenUrlRaw)
		{
			// stop when that's not possible
			if (givenUrlRaw == null || givenUrlRaw == "") return false;

			Uri curUri = Context.Request.Url;
			Uri givenUri = new Uri(curUri,givenUrlRaw);

			// only proceed if givenUrl is a matching page
			if (!(curUri.AbsolutePath.ToLower() ==  givenUri.AbsolutePath.ToLower() 
				|| givenUrlRaw.StartsWith("?")))
				return false;

			string curQuery = givenUri.Query.TrimStart('?');
			string givenQuery = curUri.Query.TrimStart('?');
			
			// compare raw queries first to see if they are identical
			if (curQuery == givenQuery)	return true;

			NameValueCollection currentQuery = Context.Request.QueryString;

			// compare current query and url query
			NameValueCollection givenUrlQuery = TokenizeQuery(givenUri.Query.TrimStart('?'));

			// not a match if both don't have the same number of parameters
			if (currentQuery.Count != givenUrlQuery.Count) return false;

			return IsSubset(givenUrlQuery,currentQuery);
		}
		NameValueCollection TokenizeQuery(string queryString)
		{
			// split up the "q=search+string&ie=ms-#ie" query
			NameValueCollection queryParams = new NameValueCollection();
			// Splits on both separators and pairs consecutive tokens: "q=x&ie=y" becomes q=x and
			// ie=y, an odd trailing token is dropped, and an empty string yields no pairs.
			string[] queryTokens = queryString.Split('&','=');
			for(int i = 0; i+2 <= queryTokens.Length; i+=2)
				queryParams.Add(queryTokens[i],queryTokens[i+1]);
			// job done
			return queryParams;
		}
		bool IsSubset(NameValueCollection subset, NameValueCollection superset)
		{
			foreach(string k in subset.AllKeys)
				if (subset[k] != superset[k])
					return false;
			return true;
		}
		internal string MenuItemRedirectURL(XmlNode itemNode)
		{
			// A missing URL attribute yields null, which RedirectURL passes through.
			string url = itemNode.Attributes["URL"] == null ? null : itemNode.Attributes["URL"].Value;
			return RedirectURL(BaseURL,url);
		}
		internal string RedirectURL(string baseUrl, string url)
		{
			if (url == null) return null;
			string combinedUrl;
			// URLs containing "://" are used as they are; anything else gets BaseURL prepended by
			// plain concatenation, so BaseURL "~/docs/" plus "a.aspx" gives "~/docs/a.aspx" before
			// tilde resolution.
			if (baseUrl == null || IsUrlAbsolute(url))
				combinedUrl = url;
			else
				combinedUrl = baseUrl + url;
			return ResolveTilde(combinedUrl);
		}
		internal string ResolveTilde(string url)
		{
			if (url == null) return null;
			// Only a leading "~/" is replaced; the result is relative to the current page, not
			// rooted.
			return (url.StartsWith("~/"))?
				(RelativePathUpToAppRoot() + url.Substring(2))
				:url;
		}
		bool IsUrlAbsolute(string url)
		{
			// Any URL containing "://" counts as absolute, whatever its scheme.
			return url.IndexOf("://") >= 0;
		}
		private string RelativePathUpToAppRoot()
		{
			string up = "";
			string absPath = Context.Request.PhysicalPath.Replace(
				Context.Request.PhysicalApplicationPath,"");
			// For example, app root "C:\site\" and page "C:\site\sub\page.aspx" leave
			// "sub\page.aspx"; that splits into 2 parts, giving one "../". A page at the root gets
			// "".
			int absPathLength = absPath.Split('\\', '/').Length - 1;
			for(int level = 0; level < absPathLength; level++)
				up += "../";
			return up;
		}


		private bool warn()
		{
			return false;
		}
		//
		// end of private methods
		#endregion
	}

	#region EventArgs
			/// <summary>
			/// Item is null when the posted ID matches no item; ItemID always holds the raw posted
			/// argument.
			/// </summary>
			public class MenuItemSelectedEventArgs : System.EventArgs
			{
				public MenuItem Item;
				public string ItemID;
			}
	#endregion
}
