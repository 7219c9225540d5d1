/*
 * Implements a size drop-down on OPPlainComboBox that works in one of two modes, chosen by
 * SizeSource. In List mode, Text, SelectedIndex and SelectedItem go to the base list. In Standard
 * mode they live in ViewState entries of their own, and SelectedItem is built from Text.
 * OnPreRender copies the settings into HTML attributes and, when _copout is set, fills Items once;
 * RenderContents then defers to the base, writes nothing for Standard, or writes a hidden table of
 * the items.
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
	[ToolboxData("<{0}:OPSizePicker runat=server></{0}:OPSizePicker>")]
	[LicenseProvider(typeof(OPLicenseProvider))]
	[ToolboxBitmap(typeof(OPSizePicker))]
	public class OPSizePicker : OPPlainComboBox
	{
		private string _defaultText;
		private string[] _sizes;
		
		/// <summary>
		/// Static, so the license obtained by the first instance that reads License is reused by
		/// every later instance of this type.
		/// </summary>
		private static OPLicense license = null;

		override protected internal Type _rendertype
		{ get { return typeof(OPSizePicker); } }
		override protected string _myselector
		{ get { return "XP"; } }
		override protected string _expirytext1
		{ 
			get 
			{ 
				string result;
				result = "<div id='Panel1' style='font-size:10pt; background-color:LemonChiffon;border-style:Ridge;height:111px;width:484px;padding:8px'>"+
					"<p align='justify'>"+
					"<a target='_blank' href='http://www.regsoft.net/purchase.php3?productid=SIZEPICKER_PRODUCT_ID'>"+
					"Sorry - your trial period has expired for the Omnipotent SizePicker control. However you can purchase a permanent"+
					" full site license for just $50&nbsp; (US) by clicking here - we look forward to welcoming you as a customer.</a></p>"+
					"<p align='justify'><a href='mailto:feedback@vendor.example?subject=Feedback on SizePicker'>"+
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
				// Validation runs only while the cache is empty; LicenseManager.Validate throws a
				// LicenseException rather than returning when the type is not licensed.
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
		public OPSizeSource SizeSource
		{
			get{ return (Omnipotent.OPSizeSource)this.ViewState["SizeSource"]; }
			set{ this.ViewState["SizeSource"] = value; }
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
				// In List mode the base combo box owns the text; otherwise a separate ViewState
				// entry does, so changing SizeSource after setting Text hides the earlier value.
				if (SizeSource == OPSizeSource.List) 
					return base.Text;
				return (string)ViewState["Text"];
			}
			set {
				if (SizeSource == OPSizeSource.List)
					base.Text = value;
				else
					ViewState["Text"] = value;
			}
		}

		[Browsable(false)]
		public override ListItem SelectedItem
		{
			get {
				// Outside List mode each call builds a fresh item from Text that is not one of
				// Items, so edits to it are not kept.
				if (SizeSource == OPSizeSource.List)
					return base.SelectedItem;
				else
					return new System.Web.UI.WebControls.ListItem(this.Text);
			}
		}
		[Browsable(false)]
		public override int SelectedIndex
		{
			get {
				if (SizeSource == OPSizeSource.List)
					return base.SelectedIndex;
				return (int)(ViewState["SelectedIndex"]);
			}
			set {
				if (SizeSource == OPSizeSource.List)
					base.SelectedIndex = value; 
				else
					ViewState["SelectedIndex"] = value;
			}
		}
		
		private void InitializeItems()
		{
			// Returning when Items already has entries means a repeated call, or a page that
			// filled Items itself, adds no duplicates.
			if (Items.Count > 0)
				return;
			if (IncludeDefault)
				Items.Add(this.Text);
			// GetUpperBound(0) is the last index, so with 7 sizes i runs 0 to 6 and every size is
			// added after the optional default entry.
			for (int i = 0 ; i<= _sizes.GetUpperBound(0); i ++)
				Items.Add(_sizes[i]);
		}

		protected override void OnPreRender(EventArgs e)
		{
			// Attributes are set after the base pre-render and hold enum or bool names, e.g.
			// sizesource="List" and includedefault="True".
			base.OnPreRender (e);
			base.Attributes["displaystyle"] = DisplayStyle.ToString();
			base.Attributes["sizesource"] = SizeSource.ToString();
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
			if (SizeSource == OPSizeSource.Standard)
				return;
			writer.WriteBeginTag("table"); 
			writer.WriteAttribute("id", this.ClientID + "_content");
			writer.WriteAttribute("style", "display:none; background-color:white");
			writer.WriteAttribute("cellspacing", "0");
			writer.WriteAttribute("cellpadding", "0");
			writer.Write(" >");
			for (int i = 0; i < Items.Count ; i ++)
			{
				// Each row carries its zero-based position, so three items give index=0, 1 and 2;
				// item text is written as is, without HTML encoding.
				writer.Write("\n\t<TR id='span' index="+i+" ><TD>");
				writer.Write(Items[i].ToString());
				writer.Write("</TD></TR>");
			} 
			writer.Write("\n");
			writer.WriteEndTag("table");
		}

	}
}
