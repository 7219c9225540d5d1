namespace Omnipotent
{
	using System;
	using System.ComponentModel;
	using System.ComponentModel.Design;
	using System.Collections;
	using System.Globalization;
	using System.Resources;
	using System.Text.RegularExpressions;
	using System.Drawing;
	using System.Drawing.Design;
	using System.Web.UI;
	using System.Web.UI.Design;
	using System.Web.UI.HtmlControls;
	using System.Web.UI.WebControls;
	using System.Collections.Specialized;
	
	[LicenseProvider(typeof(OPLicenseProvider)),
	DefaultEvent("SelectedIndexChanged"),
	ToolboxData("<{0}:OPRichDropDown runat=server></{0}:OPRichDropDown>"),
	Designer("Omnipotent.OPRichDropDownDesigner, Omnipotent"),
	ToolboxBitmap(typeof(OPRichDropDown))]
	public partial class OPRichDropDown : DataList, IPostBackDataHandler
	{
		/// <summary>
		/// Down-level list built only when DetectBrowser sets _copout; it stays null for other
		/// browsers, so nothing may touch it outside the _copout checks.
		/// </summary>
		private DropDownList _ddlIE;
		private string _browser;
		private double _version;
		private bool _htc;
		private bool _frames;
		private bool _copout;

		// Rich Series internals //////////////////////////////////////
		//
		protected virtual string RSVersionMsg
		{
			get
			{
				string RSMsg = "<div id='Panel1' style='font-size:10pt; background-color:LemonChiffon;border-style:Ridge;height:111px;width:484px;padding:8px'><p align='justify'><a target='_blank' href='http://www.regsoft.net/purchase.php3?productid=YOUR_DROPDOWN_PRODUCT_ID'>Sorry - your trial period has expired for the Omnipotent" + " Rich DropDown control. However you can purchase a permanent full site license for just $50&nbsp; (US) by clicking here - we look forward to welcoming you as a customer.</a></p><p align='justify'><a href='mailto:feedback@richcontrols.example?subject=Feedback on Rich DropDown'><font color='#008000'>If for any reason you decide not to purchase a licence, we would still very much welcome your brief comments - please click on this link to let us know how you got on.</font></a></div>";		
				return RSMsg;
			}
		}

		protected internal virtual System.Type RSClassName
		{
			get
			{
				return typeof(OPRichDropDown);
			}
		}
	
		protected virtual string RSHTAName
		{
			get
			{
				//DropDown has no info instructions
				return "OPRichDropDown.htm";
			}
		}

		protected internal string GetDTExpiryText()
		{
			string DTMsg = "<div id='Panel1' style='font-size:10pt; font-family:Arial; background-color:LemonChiffon;border-style:Ridge;height:31px;width:362px;padding:8px'><p align='left'>Sorry - your trial period has expired for this control. Please view this form in run-time mode for further information.</p></div>";		

			return DTMsg;
		}
		//
		// End of Rich Series extensions ////////////////////////////////

		static OPLicense oplicense = null;

		[ Bindable(true), 
		  TypeConverter(typeof(ValidatedControlConverter)), 
		  Category("Behavior")]
		public string CloneFrom
		{
			get
			{
				object cloneFrom = ViewState["CloneFrom"];
				if (cloneFrom != null)
				{
					return (string) cloneFrom;
				}
				return String.Empty;
			}
			set
			{
				ViewState["CloneFrom"] = value;
			}
		}

		[
		BrowsableAttribute(false),
		]
		// Returns the currently granted license.
		// Triggers OPLicense to create a license 
		// if it has not yet been requested.
		protected internal virtual OPLicense License
		{
			get
			{			        
				if (oplicense == null)
				{
					CheckLicense();
				}
					return oplicense;
			}

		}

		private void CheckLicense()
		{
			oplicense = (OPLicense)LicenseManager.Validate(RSClassName, this);
		}

		// The percentage zoom of items in the drop-down list
		//
		[ Bindable(true),
		  Category("Behavior")]
		public virtual string DropZoom
		{
			get
			{
				return (string) this.ViewState["DropZoom"];
			}
			set
			{
				Regex rxSize = new Regex(@"^\d{1,3}\.?\d{0,2}%?$");
				if (rxSize.IsMatch(value))
				{
					this.ViewState["DropZoom"] = value;
				}
			}
		}
		
		// The percentage zoom of the control
		//
		[ Bindable(true),
		  Category("Behavior")]
		public virtual string Zoom
		{
			get
			{
				return (string) this.ViewState["Zoom"];
			}
			set
			{
				Regex rxSize = new Regex(@"^\d{1,3}\.?\d{0,2}%?$");
				if (rxSize.IsMatch(value))
				{
					this.ViewState["Zoom"] = value;
				}
			}
		}
		
		// True or false to indicate whether drop-down items are sorted alphabetically
		//
		[ Bindable(true), 
		  Category("Behavior")]
		public virtual bool AlphaSort
		{
			get
			{
				return (bool) this.ViewState["AlphaSort"];
			}
			set
			{
				this.ViewState["AlphaSort"] = value;
			}
		}

		// Click or hover to view the drop-down list
		[ Bindable(true), 
		  Category("Behavior")]
		public virtual OPDropBehaviour DropBehaviour
		{
			get
			{
				return (OPDropBehaviour) this.ViewState["DropBehaviour"];
			}
			set
			{
				this.ViewState["DropBehaviour"] = value;
			}
		}

		// The preferred direction that the drop-down list will open
		[ Bindable(true), 
		  Category("Appearance")]
		public virtual OPDropDirection DropDirection
		{
			get
			{
				return (OPDropDirection) this.ViewState["DropDirection"];
			}
			set
			{
				this.ViewState["DropDirection"] = value;
			}
		}

		// Whether a selection from the drop-down list posts back to the server immediately
		[ Bindable(true), 
		  Category("Behavior")]
		public virtual bool AutoPostBack
		{
			get
			{
				return (bool) this.ViewState["AutoPostBack"];
			}
			set
			{
				this.ViewState["AutoPostBack"] = value;
			}
		}
		
		// Size parameters
		//
		[ Bindable(true), 
		  Category("Appearance")]
		public virtual Unit DropHeight
		{
			get
			{
				return (Unit) this.ViewState["DropHeight"];
			}
			set
			{
				this.ViewState["DropHeight"] = value;
			}
		}

		// Size parameters
		//
		[ Bindable(true), 
		  Category("Appearance")]
		public virtual Unit DropWidth
		{
			get
			{
				return (Unit) this.ViewState["DropWidth"];
			}
			set
			{
				this.ViewState["DropWidth"] = value;
			}
		}

		// Size parameters
		//
		[ Category("Appearance"),
		  ReadOnly(true)]
		public virtual Unit TextWidth
		{
			get
			{
				return (Unit) this.ViewState["TextWidth"];
			}
			set
			{
				this.ViewState["TextWidth"] = value;
			}
		}

		// Size parameters
		//
		[ Category("Appearance"),
		  ReadOnly(true)]
		public virtual Unit TextHeight
		{
			get
			{
				return (Unit) this.ViewState["TextHeight"];
			}
			set
			{
				this.ViewState["TextHeight"] = value;
			}
		}

		// Displayed text - could be in the TextBox or the Label
		[Bindable(true), Category("Appearance")]
		public string Text
		{
			get
			{
				return (string) ViewState["Text"];
			}
			set
			{
				ViewState["Text"] = value;
			}
		}
		
		// Content of the main ComboBox text display
		[Bindable(true), Category("Appearance")]
		public string InitialItem
		{
			get
			{
				return (string) ViewState["InitialItem"];
			}
			set
			{
				ViewState["InitialItem"] = value;
			}
		}

		#region Accessing DataList base properties
		// Removal of base properties not required for OPDropDown.
		// These will not be supported in RSDL as they are not present in RS controls

		[ Browsable(false)]
		public override TableItemStyle EditItemStyle
		{
			get
			{
				return null;
			}
		}
		
		[ Browsable(false)]
		public override TableItemStyle HeaderStyle
		{
			get
			{
				return null;
			}
		}
		
		[ Browsable(false)]
		public override TableItemStyle FooterStyle
		{
			get
			{
				return null;
			}
		}
		
		[ Browsable(false)]
		public override TableItemStyle SeparatorStyle
		{
			get
			{
				return null;
			}
		}
		
		[ Browsable(false)]
		public override int RepeatColumns
		{
			get
			{
				return 0;
			}
		}
		
		[ Browsable(false)]
		public override RepeatLayout RepeatLayout
		{
			get
			{
				return new RepeatLayout();
			}
		}

		[ Browsable(false)]
		public override RepeatDirection RepeatDirection
		{
			get
			{
				return RepeatDirection.Vertical;
			}
		}

		[ Browsable(false)]
		public override int EditItemIndex
		{
			get
			{
				return -1;
			}
		}

		[ Browsable(false)]
		public override bool ShowFooter
		{
			get
			{
				return false;
			}
		}

		[ Browsable(false)]
		public override bool ShowHeader
		{
			get
			{
				return false;
			}
		}
		#endregion

		/// <summary>
		/// State is a two-slot array: slot 0 is the DataList view state, slot 1 the inline style
		/// keys copied into a SortedList. LoadViewState reads the same layout, so both methods must
		/// change together.
		/// </summary>
		protected override object SaveViewState()
		{
			object[] myState = new object[2];
			// due to flow of created controls, self and item styles need to be persisted
			SortedList itemStyles = new SortedList();
			foreach (string key in Style.Keys)
			{
				itemStyles[key] = Style[key];
			}
			myState[0] = base.SaveViewState();
			myState[1] = itemStyles;
			
			return myState;
		}

		/// <summary>
		/// Expects the two-slot array from SaveViewState; the base state is restored first, then
		/// each saved style key is written back onto Style.
		/// </summary>
		protected override void LoadViewState(object savedState)
		{
			object[] myState = (object[]) savedState;
			base.LoadViewState(myState[0]);
			SortedList itemStyles = (SortedList) myState[1];
			// due to flow of created controls, self and item items need to be retrieved
			foreach (string key in itemStyles.Keys)
			{
				Style[key] = (string) itemStyles[key];
			}
		}

		// IPostBackDataHandler //////////////////////////////////////
		//
		public virtual bool LoadPostData(string postDataKey, NameValueCollection values)
		{
			// The client posts the text under "_" plus the ClientID, and the index under "_*"
			// plus the same name. "~~none" or a missing field means no change.
			string s = (values["_" + ClientID]);
			// Int32.Parse throws if the "_*" field is missing or not a number whenever the text
			// field is present.
			if ((s != "~~none") && (s != null))
			{
				// the index posted with the text is the one to re-assert
				int idx = Int32.Parse(values["_*" + ClientID]);
				// Changes are detected by comparing against Text from view state, so picking a
				// different item with identical text reports no change and raises no event.
				if (s != Text)
				{
					// user interacted with the control
					Text = s;
					if (SelectedIndex != idx)
					{
						// reassert the pre-change index
						SelectedIndex = idx; 
					}
					return true;
				}
			}
			return false;
		}

		/// <summary>
		/// Runs only after LoadPostData returned true, in the page's post-data-changed phase.
		/// </summary>
		public virtual void RaisePostDataChangedEvent()
		{
			// raise SelectedIndexChanged
			OnSelectedIndexChanged(new EventArgs());
		}
		// End of IPostBackDataHandler ///////////////////////////////

		// Deal with browser incompatiblities
		private void InitialiseDownlevelControl()
		{
			this._ddlIE = new DropDownList();
			this._ddlIE.ID= "_" + this.ID;
		}

		/// <summary>
		/// Depth-first search of the item's control tree for the first non-empty tooltip: a
		/// WebControl's ToolTip or an HtmlControl's title attribute. Returns null when none is
		/// found.
		/// </summary>
		private string GetDownlevelToolTip(Control item)
		{
			string sTip = null;
			string sHit = null;
			// is a baseclass of webcontrol? .NET 1.1 hack as no namespace is displayed. Instead, assume it is an htmlcontrol.
			foreach (Control I in item.Controls)
			{
				// Only controls whose direct base type is named WebControl are checked this way;
				// deeper WebControl subclasses fall through to the HtmlControl test.
				if (I.GetType().BaseType.Name == "WebControl")
				{
					sHit = ((WebControl)I).ToolTip;
				}
				else
				{
					// other controls in a datalist may be an htmlcontrol
					HtmlControl html = I as HtmlControl;
					sHit = (html != null) ? html.Attributes["title"] : null;
				}
				if (sHit!= null && sHit!="")
				{
					// deep hit on tooltip
					sTip = sHit;
					break;
				}
				// recurse into the child controls
				sHit = GetDownlevelToolTip(I);
				if (sHit!= null && sHit!="")
				{
					// deep hit on tooltip
					sTip = sHit;
					break;
				}					
			}
			return sTip;
		}

		/// <summary>
		/// Sets exactly one rendering mode per browser: _copout (plain DropDownList), _htc (IE 5.5
		/// and later) or _frames (IE 4 to below 5.5, newer Gecko, Opera 7 and later).
		/// </summary>
		private void DetectBrowser()
		{
			// cache browser details
			_browser = this.Page.Request.Browser.Browser;
			// Parsed with a fixed culture so the "." in versions such as "5.5" is read as a
			// decimal point whatever the server culture is.
			_version = double.Parse(this.Page.Request.Browser.Version, new CultureInfo("en-GB"));

			switch (_browser)
			{
				case "IE":
					if (_version >=4)
					{
						if (_version <5.5)
						{
							// 4.0+ IE    (<4 is default)
							_copout = false;
							_htc = false;
							_frames = true;
						}
						else
						{
							// versions 5.5 and greater
							_htc = true; 
							_copout = false;
							_frames = false;
						}
					}
					else
					{
						// (<4 is default)
						_copout = true;
						_htc = false;
						_frames = false;
					}
					break;
				case "Netscape":
					// Later Gecko builds support <input entryindex=x> style entry indexers.
					// It's just the earlier versions that are flaky....
					string memstr = this.Page.Request.Headers["User-Agent"];
					// Takes the build date after "Gecko/", e.g. "Gecko/20030624" gives year 2003
					// from characters 6 to 9. A user agent without a match gives an empty string,
					// which falls to the down-level branch.
					Regex rx = new Regex(@"Gecko/\d{8}");
					memstr = rx.Match(memstr).Value;
					if (memstr.Length>=10 && int.Parse(memstr.Substring(6,4)) >=2003)
					{
						// Gecko build year 2003 or later
						_htc = false;
						_copout = false;
						_frames = true;
					}
					else
					{
						_copout = true;
						_htc = false;
						_frames = false;
					}
					break;
				case "Opera":
					if (_version < 7)
					{
						// < 7 no inline styles support
						_copout = true;
						_htc = false;
						_frames = false;
					}
					else
					{
						_copout = false;
						_htc = false;
						_frames = true;
					}
					break;
				default:
					// all other browsers get the downlevel control
					_copout = true;
					_htc = false;
					_frames = false;
					break;
			}		
		}	

		/// <summary>
		/// Runs after base binding so the items in Controls already exist when the down-level list
		/// is filled from them.
		/// </summary>
		protected override void OnDataBinding(EventArgs e)
		{
			base.OnDataBinding (e);

			// can't do the following in OnInit, .Page not set
			DetectBrowser();

			// initialise and build if down-level (copout) from details we now know but couldn't at OnInit
			if (this._copout) InitialiseDownlevelControl();
			
			// fill the downlevel list from the tooltips (or text) of the bound items
			if (this._copout && this.DataSource != null)
			{
				string strText;
				foreach (Control temp in this.Controls)
				{
					strText = GetDownlevelToolTip(temp);
					// With no tooltip found, the item's type name from ToString becomes the list
					// text.
					if (strText == null || strText == "") strText = temp.ToString();
					this._ddlIE.Items.Add(strText);
				}
			}	
		}


		/// <summary>
		/// Down-level browsers get the plain DataList contents. Otherwise the ID, display, TOP and
		/// LEFT style are changed only while the items render, then put back so the outer element
		/// keeps its own ID and position.
		/// </summary>
		protected override void RenderContents(HtmlTextWriter writer)
		{			
			// without a rebind on this request the browser has not been detected yet
			if (_browser == null)
			{
				DetectBrowser();
				if (this._copout) InitialiseDownlevelControl();
			}
			if (_copout)
			{
				base.RenderContents(writer);
			}
			else
			{
				string _sid = this.ID;
				string _smt = Style["TOP"];
				string _sml = Style["LEFT"];				
				// render the items as the content element
				ID = ID + "_content";
				// hide the content by default
				Style["display"] = "none";
				// save from height / width sizing
				Style.Remove("TOP");
				Style.Remove("LEFT");
				Style["background-color"]="white";
				// iframe in Opera requires an end tag
				if (_browser == "Opera") writer.WriteEndTag("iframe");
				base.RenderContents(writer);
				// restore this object's inline style
				Style.Remove("display");
				if (_smt !=null) Style["TOP"] = _smt;
				if (_sml !=null) Style["LEFT"] = _sml;
				ID = _sid;
			}
		}
	}
	
	[LicenseProvider(typeof(OPLicenseProvider)),
	DefaultEvent("TextChanged"),
	ToolboxData("<{0}:OPRichComboBox runat=server></{0}:OPRichComboBox>"),
	Designer("Omnipotent.OPRichDropDownDesigner, Omnipotent"),
	ToolboxBitmap(typeof(OPRichComboBox))]
	public partial class OPRichComboBox : OPRichDropDown
	{
		/// <summary>
		/// A separate static field, so the combo box caches its licence apart from the drop-down;
		/// the shared CheckLicense is expected to fill whichever field is in scope for the type.
		/// </summary>
		static OPLicense oplicense = null;

		public event EventHandler TextChanged;
		
		// Rich Series internals //////////////////////////////////////
		//
		protected internal override System.Type RSClassName
		{
			get
			{
				return typeof(OPRichComboBox);
			}
		}
	
		protected override string RSHTAName
		{
			get
			{
				//ComboBox has info instructions
				return "OPRichComboBox.htm";
			}
		}

		protected override string RSVersionMsg
		{
			get
			{
				string RSMsg = "<div id='Panel1' style='font-size:10pt; background-color:LemonChiffon;border-style:Ridge;height:111px;width:484px;padding:8px'><p align='justify'><a target='_blank' href='http://www.regsoft.net/purchase.php3?productid=YOUR_COMBOBOX_PRODUCT_ID'>Sorry - your trial period has expired for the Omnipotent" + " Rich ComboBox control. However you can purchase a permanent full site license for just $50&nbsp; (US) by clicking here - we look forward to welcoming you as a customer.</a></p><p align='justify'><a href='mailto:feedback@richcontrols.example?subject=Feedback on Rich ComboBox'><font color='#008000'>If for any reason you decide not to purchase a licence, we would still very much welcome your brief comments - please click on this link to let us know how you got on.</font></a></div>";		
				return RSMsg;
			}
		}

		[BrowsableAttribute(false)]
		// Returns the currently granted license.
		// Triggers OPLicense to create a license 
		// if it has not yet been requested.
		protected internal override OPLicense License
		{
			get
			{			        
				if (oplicense == null)
				{
					CheckLicense();
				}
					return oplicense;
			}

		}

		private void CheckLicense()
		{
			oplicense = (OPLicense)LicenseManager.Validate(RSClassName, this);
		}

		// Mask on text field-date only at moment
		[ Bindable(true),
		  Category("Behavior")]
		public string EntryMask
		{
			get
			{
				return (string) this.ViewState["EntryMask"];
			}
			set
			{
				this.ViewState["EntryMask"] = value;
			}
		}

		// determines whether the textbox (Overwrite / append) and selected index sync from drop
		// list (IE sync & keystroke)
		[ Bindable(true), 
		  Category("Behavior")]
		public OPEditBehaviour EditBehaviour
		{
			get
			{
				return (OPEditBehaviour) this.ViewState["EditBehaviour"];
			}
			set
			{
				this.ViewState["EditBehaviour"] = value;
			}
		}

		// autocomplete true to delay updating the textbox while scrolling through list with the mouse, or false
		[ Bindable(true), 
		  Category("Behavior")]
		public bool AutoComplete
		{
			get
			{
				return (bool) this.ViewState["AutoComplete"];
			}
			set
			{
				this.ViewState["AutoComplete"] = value;
			}
		}
		
		// we cannot zoom the panel or else IE Hide()/Show() bugs out!
		[ Browsable(false)]
		public override string Zoom
		{
			get
			{
				return null;
			}
		}

		#region IPostBackDataHandler implementation
		/// <summary>
		/// Unlike the base class, always applies the posted index once the text has changed, even
		/// when it equals the current one.
		/// </summary>
		public override bool LoadPostData(string postDataKey, NameValueCollection values)
		{
			string s = (values["_" + ClientID]);
			if ((s != "~~none") && (s != null))
			{
				// the index posted with the text is the one to assert
				int idx = Int32.Parse(values["_*" + ClientID]);
				if (s != Text)
				{
					// user interacted with the control
					Text = s;
					SelectedIndex = idx; 
					return true;
				}
			}
			return false;			
		}

		/// <summary>
		/// TextChanged fires on every accepted post change; SelectedIndexChanged fires as well only
		/// when an item is selected, with index above -1.
		/// </summary>
		public override void RaisePostDataChangedEvent()
		{
			if (TextChanged != null)
			{
				TextChanged(this,new EventArgs());
			}
			// also raise SelectedIndexChanged when an item is selected
			if (SelectedIndex>-1) OnSelectedIndexChanged(new EventArgs());
		}
		#endregion

		/// <summary>
		/// Copies the font settings into the inline style before base pre-render, because the child
		/// elements need those values to inherit from when the container renders first.
		/// </summary>
		protected override void OnPreRender(EventArgs e)
		{
			// resolve any font bugs - can't put code in Render as when
			// container writes itself first the child elements aren't downlevel formatted for inheriting
			CalcFonts();
			// Process EditBehaviour - if the defaults are not in force, add to the class declaration
			if (EditBehaviour != OPEditBehaviour.Default)
				Attributes["editbehaviour"] = EditBehaviour.ToString();
			// Process AutoComplete - if not default, add to the class declaration
			if (AutoComplete != true)
				Attributes["autocomplete"] = AutoComplete.ToString();
			// Process EntryMask - if !String.Empty, add to the class declaration
			if (EntryMask != String.Empty)
				Attributes["entrymask"] = EntryMask;
			// carry on with pre-render....
			base.OnPreRender(e);
		}

		private void CalcFonts()
		{
			string fnh = ""; 

			if (this.Font.Italic)
			{
				Style["font-style"]="italic";
			}
			
			if (this.Font.Bold)
			{
				Style["font-weight"]="bold";
			}
			
			if (!(this.Font.Size.IsEmpty))
			{
				Style["font-size"]=this.Font.Size.ToString();
			}
			
			if (this.Font.Underline || this.Font.Overline || this.Font.Strikeout)
			{
				Style["text-decoration"]="";		// reset the default property
			
				if (this.Font.Underline)
				{
					Style["text-decoration"] = Style["text-decoration"] + " underline";
				}
			
				if (this.Font.Overline)
				{
					Style["text-decoration"] = Style["text-decoration"] + " overline";
				}
			
				if (this.Font.Strikeout)
				{
					Style["text-decoration"] = Style["text-decoration"] + " line-through";
				}
			}
			
			if (!(this.ForeColor.IsEmpty))
			{
				Style["color"]=ColorTranslator.ToHtml(this.ForeColor);
			}
			
			// Joins the font names into a CSS list, quoting names with spaces: {"Arial", "Times
			// New Roman"} gives "Arial, 'Times New Roman'".
			for (int I=0; I<this.Font.Names.Length; I++)
			{
				if (I !=0) fnh = fnh + ", ";
							
				if (this.Font.Names[I].IndexOf(" ") > -1)
				{
					fnh = fnh + "\'" + this.Font.Names[I] + "\'";
				}
				else
				{
					fnh = fnh + this.Font.Names[I];
				}
			}
			Style["font-family"]=fnh;
		}
	}
}
