namespace Infragistics.WebUI.WebSchedule
{
	using System.Web;
	using System.Web.UI;
	using Infragistics.WebUI.WebDropDown;

	/// <summary>
	/// Renders a WebDateChooser for browsers without script: a text box named "&lt;UniqueID&gt;_input"
	/// holding the date text, which the control reads back on post back.
	/// </summary>
	internal class RenderDownLevelDateChooser : ComboRendererBase
	{
		private WebDateChooser dateChooser;

		public RenderDownLevelDateChooser(WebDateChooser dateChooser) : base(dateChooser.DropDown.rp)
		{
			this.dateChooser = dateChooser;
		}

		public override string RenderCommonJavaScript() { return ""; }

		public override string RenderGeneralJavaScript() { return ""; }

		public override string RenderSpecificJavaScript() { return ""; }

		public override void VisitObjects(HtmlTextWriter output)
		{
			w("<input type=\"text\" name=\"");
			w(dateChooser.UniqueID);
			w("_input\" id=\"");
			w(dateChooser.ClientID);
			w("_input\" value=\"");
			w(HttpUtility.HtmlAttributeEncode(dateChooser.Text));
			w("\" style=\"");
			w(writeStyles(dateChooser.ControlStyle, string.Empty));
			w("\"");
			if (!dateChooser.Enabled)
				w(" disabled");
			wl(">");
		}
	}
}
