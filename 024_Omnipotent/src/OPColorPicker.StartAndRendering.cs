using System;
using System.Drawing;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace Omnipotent
{
	/// <summary>
	/// The start and the rendering of OPColorPicker: its defaults, colour table, browser mode and licence.
	/// </summary>
	public partial class OPColorPicker
	{
		/// <summary>
		/// Sets the resource root, the colour table and the defaults every property reads from ViewState
		/// </summary>
		public OPColorPicker()
		{
			rs = OPUtil.GetRoot(LicensedType.Name);
			_array = new string[,] {{"None", "none"}, {"Black", "#000000"}, {"White", "#FFFFFF"}, {"Red", "#FF0000"}, {"Yellow", "#FFFF00"}, {"Green", "#008000"}, {"Blue", "#0000FF"}, {"Gray", "#808080"}};
			ViewState["DefaultColorChanged"] = false;
			ViewState["AutoEnabled"] = true;
			ViewState["MoreEnabled"] = true;
			ViewState["CustomEnabled"] = true;
			ViewState["DropDirection"] = OPDropDirection.Down;
			ViewState["AutoPostBack"] = false;
			ViewState["Color"] = Color.Empty;
			ColorType = OPColorType.FillColor;
		}

		/// <summary>
		/// Finds the browser's mode, fills the colour list, hands the settings to the client script and asks for
		/// the posted colour on the next postback
		/// </summary>
		protected override void OnPreRender(EventArgs e)
		{
			base.OnPreRender(e);
			GetBrowser();
			Design();
			Attributes["dropdirection"] = DropDirection.ToString();
			Attributes["autoenabled"] = AutoEnabled.ToString();
			Attributes["moreenabled"] = MoreEnabled.ToString();
			Attributes["customenabled"] = CustomEnabled.ToString();
			Attributes["defaultcolor"] = Argb2Hex(DefaultColor);
			if (_copout)
				Attributes["onchange"] = Attributes["oncolorpick"] + (AutoPostBack ? ";this.form.submit()" : "");
			Page.RegisterRequiresPostBack(this);
		}

		/// <summary>
		/// Down-level browsers get a plain list of the colours; the others a span the client script drops from
		/// </summary>
		protected override HtmlTextWriterTag TagKey
		{
			get { return _copout ? HtmlTextWriterTag.Select : HtmlTextWriterTag.Span; }
		}

		/// <summary>
		/// The licence is checked first (with none License throws); an expired trial shows GeneralIssue instead
		/// </summary>
		protected override void Render(HtmlTextWriter writer)
		{
			if (License.LicenseKey == "Expired")
				writer.Write(GeneralIssue);
			else
				base.Render(writer);
		}

		protected override void AddAttributesToRender(HtmlTextWriter writer)
		{
			base.AddAttributesToRender(writer);
			if (_copout)
				writer.AddAttribute(HtmlTextWriterAttribute.Name, "_" + ClientID);
		}

		/// <summary>
		/// The colour is posted in the field "_" plus the client id as "#RRGGBB", or "none" while no colour is set
		/// </summary>
		protected override void RenderContents(HtmlTextWriter writer)
		{
			string value = Color.IsEmpty ? "none" : Argb2Hex(Color);
			if (_copout)
			{
				foreach (ListItem item in _list.Items)
				{
					if (item.Value == value)
						writer.AddAttribute(HtmlTextWriterAttribute.Selected, "selected");
					writer.AddAttribute(HtmlTextWriterAttribute.Value, item.Value);
					writer.RenderBeginTag(HtmlTextWriterTag.Option);
					writer.Write(item.Text);
					writer.RenderEndTag();
				}
				return;
			}
			writer.Write("<img src='" + MainImageUrl + "' /><input type='hidden' name='_" + ClientID + "' value='" + value + "' />");
			writer.Write("<table id='" + ClientID + "_content' style='display:none'>");
			foreach (ListItem item in _list.Items)
				writer.Write("\n\t<TR value='" + item.Value + "'><TD style='background-color:" + item.Value + "'>" + item.Text + "</TD></TR>");
			writer.Write("\n</table>");
		}
	}
}
