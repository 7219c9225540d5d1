/*
 * Implements a style drop-down on OPPlainComboBox. In list-only mode (IncludeList set,
 * IncludeBlockFormats and IncludeCSSStyles both clear), Text, SelectedIndex and SelectedItem go to
 * the base list. Any other mix keeps them in separate ViewState entries that the constructor
 * seeds. OnPreRender publishes DisplayStyle and the four Include flags as HTML attributes and,
 * when _copout is set, fills Items once with an optional default entry and nine fixed style names.
 * RenderContents writes a hidden table of the items whenever IncludeList is set, and the license
 * is validated once and then cached in a static field.
 */
namespace Omnipotent
{
	using System;
	using System.ComponentModel;
	using System.ComponentModel.Design;
	using System.Drawing;
	using System.Drawing.Design;
	using System.Web;
	using System.Web.UI;
	using System.Web.UI.WebControls;
	using System.Web.UI.HtmlControls;
	using System.Web.UI.Design.WebControls;

	[DefaultEvent("TextChanged")]
	[Designer("Omnipotent.OPPlainDropDownDesigner, Omnipotent")]
	[ToolboxData("<{0}:OPStylePicker runat=server></{0}:OPStylePicker>")]
	[LicenseProvider(typeof(OPLicenseProvider))]
	[ToolboxBitmap(typeof(OPStylePicker))]
	public class OPStylePicker : OPPlainComboBox
	{
		private string _defaultText;
		private string[] _blocks;

		/// <summary>
		/// Static, so every OPStylePicker shares the license cached by the first successful
		/// LicenseManager.Validate call.
		/// </summary>
		private static OPLicense license = null;

		/// <summary>
		/// Sets the default entry, which is also the text until a style is picked, and the styles the list offers
		/// </summary>
		public OPStylePicker()
		{
			_defaultText = "(normal text)";
			_blocks = new string[] {"ItemHeading", "ItemSubTitle", "ItemImage", "TabItem", "TabItemOver", "SelectedTabItem", "SubTabItem", "SubTabItemOver", "SelectedTabSubItem"};
			ViewState["Text"] = _defaultText;
			ViewState["SelectedIndex"] = -1;
		}

		override protected internal Type _rendertype
		{ get { return typeof(OPStylePicker); } }
		override protected string _myselector
		{ get { return "SP"; } }
		override protected string _expirytext1
		{ 
			get 
			{ 
				string result;
				result = "<div id='Panel1' style='font-size:10pt; background-color:LemonChiffon;border-style:Ridge;height:111px;width:484px;padding:8px'>"+
					"<p align='justify'>"+
					"<a target='_blank' href='http://www.regsoft.net/purchase.php3?productid=STYLEPICKER_PRODUCT_ID'>"+
					"Sorry - your trial period has expired for the Omnipotent StylePicker control. However you can purchase a permanent"+
					" full site license for just $50&nbsp; (US) by clicking here - we look forward to welcoming you as a customer.</a></p>"+
					"<p align='justify'><a href='mailto:feedback@vendor.example?subject=Feedback on StylePicker'>"+
					"<font color='#008000'>If for any reason you decide not to purchase a licence, we would still very much welcome your brief comments "+
					"- please click on this link to let us know how you got on.</font></a>"+
					"</div>";
				return result;
			}   
		}

		[Browsable(false)]
		override protected internal OPLicense License 
		{
			get 
			{ 
				// LicenseManager.Validate throws a LicenseException instead of returning when the
				// type is not licensed, so a null cache is only ever replaced by a real license.
				if (license == null)
					CheckLicense();
				return license;
			}
		}

		private void CheckLicense()
		{
			license = (OPLicense)LicenseManager.Validate(_rendertype, this);
		}


		[Bindable(true), Category("Behavior")]
		public bool IncludeDefault
		{
			get{ return (System.Boolean)this.ViewState["IncludeDefault"]; }
			set{ this.ViewState["IncludeDefault"] = value; }
		}
		[Bindable(true), Category("Behavior")]
		public bool IncludeBlockFormats
		{
			get{ return (System.Boolean)this.ViewState["IncludeBlockFormats"]; }
			set{ this.ViewState["IncludeBlockFormats"] = value; }
		}
		[Bindable(true), Category("Behavior")]
		public bool IncludeCSSStyles
		{
			get{ return (System.Boolean)this.ViewState["IncludeCSSStyles"]; }
			set{ this.ViewState["IncludeCSSStyles"] = value; }
		}
		[Bindable(true), Category("Behavior")]
		public bool IncludeList
		{
			get{ return (System.Boolean)this.ViewState["IncludeList"]; }
			set{ this.ViewState["IncludeList"] = value; }
		}
		[Bindable(true), Category("Appearance")]
		public Omnipotent.OPDisplayStyle DisplayStyle
		{
			get{ return (Omnipotent.OPDisplayStyle)this.ViewState["DisplayStyle"]; }
			set{ this.ViewState["DisplayStyle"] = value; }
		}
		[Bindable(true)]
		[Category("Behavior") , RefreshProperties(RefreshProperties.Repaint)]
		public override string Text
		{
			get {
				// This list-only test is repeated in SelectedItem and SelectedIndex; IncludeList
				// with IncludeCSSStyles set is not list-only, so Text comes from ViewState
				// although the table is still rendered.
				if (IncludeList && !IncludeBlockFormats && !IncludeCSSStyles)
					return base.Text;
				return (string)ViewState["Text"];
			}
			set {
				if (IncludeList && !IncludeBlockFormats && !IncludeCSSStyles)
					base.Text = value;
				else
					ViewState["Text"] = value;
			}
		}

		[Browsable(false)]
		public override ListItem SelectedItem
		{
			get {
				// Outside list-only mode a new item is made from Text on each call; it is not an
				// entry of Items, so changes to it are lost.
				if (IncludeList && !IncludeBlockFormats && !IncludeCSSStyles)
					return base.SelectedItem;
				else
					return new System.Web.UI.WebControls.ListItem(this.Text);
			}
		}

		[Browsable(false)]
		public override int SelectedIndex
		{
			get {
				if (IncludeList && !IncludeBlockFormats && !IncludeCSSStyles)
					return base.SelectedIndex;
				// Reads the constructor's seed of -1 until something assigns an index outside
				// list-only mode.
				return (int)(ViewState["SelectedIndex"]);
			}
			set {
				if (IncludeList && !IncludeBlockFormats && !IncludeCSSStyles)
					base.SelectedIndex = value; 
				else
					ViewState["SelectedIndex"] = value;
			}
		}
		
		private void InitializeItems()
		{
			// Returning when Items already has entries keeps repeated calls, or items the page
			// added itself, from producing duplicates.
			if (Items.Count > 0)
				return;
			// Outside list-only mode this.Text is the ViewState value, so on a fresh control the
			// first entry is "(normal text)".
			if (IncludeDefault)
				Items.Add(this.Text);
			// _blocks has nine names, so GetUpperBound(0) is 8 and the loop adds indexes 0 to 8 in
			// array order.
			for (int i = 0 ; i<= _blocks.GetUpperBound(0); i ++)
				Items.Add(_blocks[i]);
		}

		protected override void OnPreRender(EventArgs e)
		{
			// Base pre-render runs first; the attributes then hold bool or enum names such as
			// includelist="True".
			base.OnPreRender (e);
			base.Attributes["displaystyle"] = DisplayStyle.ToString();
			base.Attributes["includeblockformats"] = IncludeBlockFormats.ToString();
			base.Attributes["includecssstyles"] = IncludeCSSStyles.ToString();
			base.Attributes["includelist"] = IncludeList.ToString();
			base.Attributes["includedefault"] = IncludeDefault.ToString();
			if (_copout)
				InitializeItems();
		}

		protected override void RenderContents(HtmlTextWriter writer)
		{
			if (_copout)
			{
				base.RenderContents (writer);
				return;
			}
			// Unlike Text, this checks IncludeList alone, so mixed modes also get the item table.
			if (!IncludeList)
				return;
			writer.WriteBeginTag("table"); 
			writer.WriteAttribute("id", this.ClientID + "_content");
			writer.WriteAttribute("style", "display:none; background-color:white");
			writer.WriteAttribute("cellspacing", "0");
			writer.WriteAttribute("cellpadding", "0");
			writer.Write(" >");
			for (int i = 0; i < Items.Count ; i ++)
			{
				// Each row carries its zero-based position, e.g. the default entry plus nine
				// styles gives index=0 to 9; item text is written without HTML encoding.
				writer.Write("\n\t<TR id='span' index="+i+" ><TD>");
				writer.Write(Items[i].ToString());
				writer.Write("</TD></TR>");
			} 
			writer.Write("\n");
			writer.WriteEndTag("table");
		}

	}
}
