using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace Omnipotent
{
	/// <summary>
	/// The start and the rendering of OPPlainComboBox: its defaults, browser mode and licence.
	/// </summary>
	public partial class OPPlainComboBox
	{
		/// <summary>
		/// Sets the defaults every property reads from ViewState: nothing selected, no entries added to the list
		/// </summary>
		public OPPlainComboBox()
		{
			ViewState["FailAsText"] = false;
			ViewState["AddItemMask"] = "";
			ViewState["AddToList"] = false;
			ViewState["AlphaSort"] = false;
			ViewState["EditBehaviour"] = OPEditBehaviour.Default;
			ViewState["DropBehaviour"] = OPDropBehaviour.Automatic;
			ViewState["AutoComplete"] = true;
			ViewState["DropDirection"] = OPDropDirection.Down;
			ViewState["Unselected"] = true;
			ViewState["DropHeight"] = Unit.Empty;
			ViewState["DropWidth"] = Unit.Empty;
			ViewState["TextWidth"] = (Unit)119;
			ViewState["TextHeight"] = Unit.Empty;
		}

		/// <summary>
		/// Finds the browser's mode and asks for the posted text on the next postback; in the plain mode a change of
		/// the list keeps the posted fields and runs the pick script (the onitempick attribute)
		/// </summary>
		protected override void OnPreRender(EventArgs e)
		{
			base.OnPreRender(e);
			SetupBrowsingEnvironment();
			if (_copout)
				Attributes["onchange"] = "this.form['_" + ClientID + "'].value=this.value;this.form['_*" + ClientID + "'].value=this.selectedIndex;" + Attributes["onitempick"];
			Page.RegisterRequiresPostBack(this);
		}

		/// <summary>
		/// The licence is checked first (with none License throws); an expired trial shows _expirytext1 instead
		/// </summary>
		protected override void Render(HtmlTextWriter writer)
		{
			if (License.LicenseKey == "Expired")
				writer.Write(_expirytext1);
			else
				base.Render(writer);
		}

		/// <summary>
		/// The text is posted in the field "_" plus the client id, the picked row in "_*" plus the same
		/// </summary>
		public override void RenderEndTag(HtmlTextWriter writer)
		{
			base.RenderEndTag(writer);
			writer.Write("<input type=\"hidden\" name=\"_" + ClientID + "\" value=\"" + HttpUtility.HtmlAttributeEncode(Text) + "\" /><input type=\"hidden\" name=\"_*" + ClientID + "\" value=\"" + SelectedIndex + "\" />");
		}
	}
}
