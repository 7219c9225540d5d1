/*
 * A font-name combo box built on the plain combo box. FontSource decides where names come from:
 * List keeps using the base item list and the base Text and SelectedIndex, while every other
 * source stores Text and SelectedIndex in its own ViewState entries. OnPreRender writes the three
 * settings as attributes and then does one of three things: it fills Items with server or fixed
 * font names when _copout is set, or it registers a client helper element for AutoClient.
 * RenderContents writes a hidden table whose rows carry an index attribute, and LoadPostData maps
 * a posted text and index back onto Text and the selection.
 */
using System;
using System.Collections.Specialized;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.ComponentModel.Design;
using System.Drawing;
using System.Web.UI.HtmlControls;
using System.Configuration.Install;
using System.Drawing.Design;
using System.Drawing.Text;
using Microsoft.Win32;

namespace Omnipotent
{
	[DefaultEvent("TextChanged")]
	[LicenseProvider(typeof(OPLicenseProvider))]
	[ToolboxBitmap(typeof(OPFontPicker))]
	[ToolboxData("<{0}:OPFontPicker runat=server></{0}:OPFontPicker>")]
	[Designer("Omnipotent.OPPlainDropDownDesigner, Omnipotent")]
	public partial class OPFontPicker : OPPlainComboBox
	{	
		#region control settings (not overridable)
		/// <summary>
		/// The license check validates against this type, so the font picker is licensed apart from
		/// the plain combo box.
		/// </summary>
		protected internal override Type _rendertype { get { return typeof (OPFontPicker); } }
		protected override string _myselector {get {return "FP";}}
		protected override string _expirytext1 { get { string return_value = "<div id='Panel1' style='font-size:10pt; background-color:LemonChiffon;border-style:Ridge;height:111px;width:484px;padding:8px'><p align='justify'><a target='_blank' href='http://www.regsoft.net/purchase.php3?productid=FONTPICKER_PRODUCT_ID'>Sorry - your trial period has expired for the Omnipotent FontPicker control. However you can purchase a permanent full site license for just $50&nbsp; (US) by clicking here - we look forward to welcoming you as a customer.</a></p><p align='justify'><a href='mailto:feedback@control-vendor.example?subject=Feedback on FontPicker'><font color='#008000'>If for any reason you decide not to purchase a licence, we would still very much welcome your brief comments - please click on this link to let us know how you got on.</font></a></div>"; return return_value;}}
		#endregion
		#region licensing
		/// <summary>
		/// Static, so one validated license is cached for every font picker in the process. It is a
		/// separate field from the base class's private cache.
		/// </summary>
		static private OPLicense _license = null;
		[Browsable(false)]
		protected internal override OPLicense License
		{
			get
			{
				// Validation runs lazily on first access. If LicenseManager.Validate throws, the
				// field stays null and the next access tries again.
				if (_license == null)
				{
					CheckLicense();
				}
				return _license;
			}
		}

		private void CheckLicense()
		{
			_license = (OPLicense)LicenseManager.Validate(_rendertype, this);
		}
		#endregion
		#region properties
	
		[Bindable(true), Category("Behavior")]
		public OPFontSource FontSource
		{
			get {return (OPFontSource)ViewState["FontSource"];}
			set {ViewState["FontSource"] = value;}
		}

		[Category("Behavior"), Bindable(true)]
		public bool IncludeDefault
		{
			get {return (bool)ViewState["IncludeDefault"];}
			set
			{
				ViewState["IncludeDefault"] = value;	
				// Keeps Text in step with the "(default font)" placeholder. Turning IncludeDefault
				// off clears Text only if it still holds the placeholder, and turning it on fills
				// an empty Text with the placeholder.
				if (value == false && Text == "(default font)") {Text = "";}
				else if (value == true && Text == "") {Text = "(default font)";}
			}
		}

		[Bindable(true), Category("Appearance")]
		public OPDisplayStyle DisplayStyle
		{
			get {return (OPDisplayStyle)ViewState["DisplayStyle"];}
			set {ViewState["DisplayStyle"] = value;}
		}

		[Bindable(true), Category("Behavior"), RefreshProperties(RefreshProperties.All)]
		public override string Text
		{
			get
			{
				// List mode uses the base Text, which searches Items. Other modes store the font
				// name as a plain ViewState string, because their rows are not in Items.
				if (FontSource == OPFontSource.List)
				{
					return base.Text;
				}
				else
				{
					return (string)ViewState["Text"];
				}
			}
			set
			{
				if (FontSource == OPFontSource.List)
				{
					base.Text = value;
				}
				else
				{
					ViewState["Text"] = value;
				}
			}
		}

		[Browsable(false)]
		public override ListItem SelectedItem 
		{
			get
			{
				if (FontSource == OPFontSource.List)
				{
					return base.SelectedItem;
				}
				else
				{
					// Outside List mode the item is built fresh from Text each time, so changing
					// it does not alter any stored entry.
					return new ListItem(Text);
				}
			}
		}

		[Browsable(false)]
		public override int SelectedIndex
		{
			get
			{
				if (FontSource == OPFontSource.List)
				{
					return base.SelectedIndex;
				}
				else
				{
					// Outside List mode the index is only a stored number. Nothing checks it
					// against Items.
					return (int)ViewState["SelectedIndex"];
				}
			}
			set
			{
				if (FontSource == OPFontSource.List)
				{
					base.SelectedIndex = value;
				}
				else
				{
					ViewState["SelectedIndex"] = value;
				}
			}
		}
		#endregion
		
		#region IPostBackDataHandler Members
		public override bool LoadPostData(string postDataKey, NameValueCollection values)
		{
			// The typed text and the row index are read from the same hidden fields the base
			// control uses.
			string submittedtext = values["_" + ClientID];
			
			// A value of "~~none" or a missing field means nothing was posted, so the method
			// returns false and no change event follows.
			if (! (submittedtext == "~~none" || submittedtext == null))
			{
				int submittedindex = int.Parse(values["_*" + ClientID]);
				if (submittedtext != Text)
				{
					Text = submittedtext;
					// In List mode an index past the end of Items marks a name that is not yet
					// listed. Other modes treat only a negative index as new, because their rows
					// come from a font list rather than Items. Unlike the base, no AddItemMask
					// check is made here, and OnSelectedIndexChanged is raised directly.
					if ((FontSource == OPFontSource.List && submittedindex >= Items.Count) || submittedindex < 0)
					{
						if (AddToList)
						{
							Items.Add(submittedtext);
							SelectedIndex = Items.Count-1;
							OnSelectedIndexChanged(new EventArgs());
						}
					}
					else if (SelectedIndex != submittedindex)
					{
						SelectedIndex = submittedindex;
						OnSelectedIndexChanged(new EventArgs());
					}
					// Returning true makes the page call RaisePostDataChangedEvent afterwards.
					return true;
				}
			}
			return false;
		}
		#endregion

		#region private and protected methods
		private void FillFontList()
		{
			// The list is filled only once; any existing items stop a refill.
			if (Items.Count > 0){return;}

			// The current Text goes in first, which is normally the placeholder when
			// IncludeDefault is on. This keeps it at index 0, in line with the offset
			// RenderContents uses.
			if (IncludeDefault == true) {Items.Add(Text);}
			// AutoServer lists the font families installed on the web server.
			if (FontSource == OPFontSource.AutoServer)
			{
				InstalledFontCollection ifc = new InstalledFontCollection();
				for (int i=0;i<=ifc.Families.GetUpperBound(0);i++)
				{
					Items.Add (ifc.Families[i].Name);
				}
			}
			else if (Page.Request.Browser.Platform.Substring(0,3) == "Win")
			{
				// A browser platform starting with "Win" gets the fixed Windows list.
				for (int i=0;i<=_winfonts.GetUpperBound(0);i++)
				{
					Items.Add (_winfonts[i]);
				}
			}
			else
			{
				// Any other platform gets the fixed Mac list.
				for (int i=0;i<=_macfonts.GetUpperBound(0);i++)
				{
					Items.Add (_macfonts[i]);
				}
			}
		}

		private string _scriptPath;
		private string[] _winfonts = new string[] {"Arial", "Comic Sans MS", "Courier New", "Times New Roman", "Verdana", "Wingdings"};
		private string[] _macfonts = new string[] {"Arial", "Brush Script MT", "Courier New", "Times New Roman", "Verdana", "Zapf Dingbats"};

		protected override void OnPreRender(EventArgs e)
		{
			base.OnPreRender (e);
			// These values are written as attributes on the rendered element, so the settings
			// travel with the markup.
			Attributes["displaystyle"] = DisplayStyle.ToString();
			Attributes["fontsource"] = FontSource.ToString();
			Attributes["includedefault"] = IncludeDefault.ToString();
			// On the fallback path the names must be real Items, so the base select can render
			// them as options.
			if (_copout == true)
			{
				FillFontList();
			}
			else if (Page.Request.Browser.Browser == "IE" && double.Parse(Page.Request.Browser.Version, new System.Globalization.CultureInfo("en-GB")) >= 6 && FontSource == OPFontSource.AutoClient)
			{
				// This branch applies to IE 6 or later with AutoClient. The version is parsed with
				// the en-GB culture, so "6.0" reads as 6 whatever the server culture is.
				string scr = "\n\t\t<OBJECT ID='OPdlgHelper' HEIGHT='0px' WIDTH='0px' CLASSID='clsid:3050f819-98b5-11cf-bb82-00aa00bdce0b'></OBJECT>\n";
				Page.RegisterClientScriptBlock("DialogHelper", scr);
			}
			else if (FontSource == OPFontSource.AutoClient)
			{
				// Other browsers using AutoClient get an applet loaded from _scriptPath. Both
				// branches use the key "DialogHelper", so a page registers only one helper block.
				string scr = "\n\t\t<applet id='fontHelper' codebase='"+ _scriptPath +"' code='Fonthelper.class' width=0 height=0 VIEWASTEXT></applet>\n";
				Page.RegisterClientScriptBlock("DialogHelper", scr);
			}
		}
		protected override void RenderContents(HtmlTextWriter writer)
		{
			// On the fallback path the base select markup is used in place of the row table.
			if (_copout == true)
			{
				base.RenderContents(writer);
				return;
			}
			// AutoClient and WebSafe write no rows on the server.
			if (FontSource == OPFontSource.AutoClient || FontSource == OPFontSource.WebSafe)
			{
				return;
			}
			writer.WriteBeginTag("table");
			writer.WriteAttribute("id",ClientID + "_content");
			writer.WriteAttribute("style","display:none; background-color:white");
			writer.WriteAttribute("cellspacing","0");writer.WriteAttribute("cellpadding","0");
			writer.Write(" >");
			int offset = 0;
			if (IncludeDefault == true)
			{
				writer.Write("\n\t<TR id='span' index=0><TD>(default font)</TD></TR>");
				// Shifts the installed-font rows by one so their index matches the position after the
				// default entry; List rows keep their own Items index.
				offset = 1;
			}
			if (FontSource == OPFontSource.List)
			{
				for (int i=0;i<Items.Count;i++)
				{
					// List rows use their own Items position as the index.
					writer.Write("\n\t<TR id='span' index=" + i.ToString() + " ><TD>");
					writer.Write(HttpUtility.HtmlEncode(Items[i].ToString()));
					writer.Write("</TD></TR>");
				}
			}
			else 
			{
				// AutoServer rows come straight from the installed fonts. For example, with
				// IncludeDefault on, the first family gets index 1, which matches its place in
				// Items after FillFontList adds the default entry first.
				InstalledFontCollection ifc = new InstalledFontCollection();
				for (int i=0;i<=ifc.Families.GetUpperBound(0);i++)
				{
					writer.Write("\n\t<TR id='span' index=" + (i+offset).ToString() + " ><TD>");
					writer.Write(HttpUtility.HtmlEncode(ifc.Families[i].Name));
					writer.Write("</TD></TR>");
				}
			}
			writer.Write("\n");writer.WriteEndTag("table");
		}
		#endregion
	}
}
