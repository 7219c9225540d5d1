/*
 * Supplies design-time support for OPRichDropDown: the control can be resized, two
 * template-editing verbs are offered, and the item and alternating item templates are copied
 * between the control and the editing frame. The verbs are built on first request and reused until
 * disposal marks them stale. Each verb's frame shows both templates with their styles, and the
 * base DataListDesigner helpers convert between template objects and markup text.
 */
namespace Omnipotent
{
	using System;
	using System.ComponentModel;
	using System.ComponentModel.Design;
	using System.Drawing;
	using System.Drawing.Design;
	using System.Resources;
	using System.Web.UI;
	using System.Web.UI.Design;
	using System.Web.UI.Design.WebControls;
	using System.Web.UI.WebControls;
	using System.Xml.Serialization;


	public class OPRichDropDownDesigner : DataListDesigner
	{
		TemplateEditingVerb[] templateEditingVerbs;
		private bool isDirty = true;

		/// <summary>
		/// Builds one inline CSS string from the child's font and fore color, e.g. Bold, size 10pt
		/// and names {"Times New Roman", "Arial"} give font-weight: bold;font-size:
		/// 10pt;font-family: "Times New Roman", Arial.
		/// </summary>
		private string CalcFonts(OPRichDropDown child)
		{
			// base version
			string itf = "";
			
			if (child.Font.Italic)
			{
				itf = itf + "font-style: italic;";
			}
			
			if (child.Font.Bold)
			{
				itf = itf + "font-weight: bold;";
			}
			
			if (!(child.Font.Size.IsEmpty))
			{
				itf = itf + "font-size: " + child.Font.Size.ToString() + ";";
			}
			
			// Each set flag adds its own keyword after one text-decoration: prefix, so underline
			// plus strikeout gives text-decoration:  underline line-through;.
			if (child.Font.Underline || child.Font.Overline || child.Font.Strikeout)
			{
				itf = itf + "text-decoration: ";
			
				if (child.Font.Underline)
				{
					itf = itf + " underline";
				}
			
				if (child.Font.Overline)
				{
					itf = itf + " overline";
				}
			
				if (child.Font.Strikeout)
				{
					itf = itf + " line-through";
				}
				
				itf = itf + ";";
			}
			
			if (!(child.ForeColor.IsEmpty))
			{
				itf = itf + "color: " + ColorTranslator.ToHtml(child.ForeColor) + ";";
			}
			
			// The family list comes last and gets no trailing semicolon; names containing a space
			// are double-quoted.
			for (int I=0; I<child.Font.Names.Length; I++)
			{
				if (I == 0) {
					itf = itf + "font-family: "; } else {itf = itf + ", ";
				}
							
				if (child.Font.Names[I].IndexOf(" ") > -1)
				{
					itf = itf + "\"" + child.Font.Names[I] + "\"";
				}
				else
				{
					itf = itf + child.Font.Names[I];
				}
			}
			return itf;
		}

		public override bool AllowResize {
			get {
				return true;
			}
		}

		protected override void Dispose(bool disposing) {
			if (disposing) {
				DisposeEditableDesignerRegionDesigners();
			}
			base.Dispose(disposing);
		}

		private void DisposeEditableDesignerRegionDesigners()
		{
			// The null check makes repeated calls harmless, and setting isDirty makes the next
			// verb request build new verbs.
			if (templateEditingVerbs != null) {
				foreach (TemplateEditingVerb verb in templateEditingVerbs) {
					verb.Dispose();
				}
				templateEditingVerbs = null;
				isDirty = true;
			}
		}
		
		protected override ITemplateEditingFrame CreateTemplateEditingFrame(TemplateEditingVerb verb) {
			
			// cache templating service
			ITemplateEditingService service = (ITemplateEditingService) this.GetService(typeof(ITemplateEditingService));
			
			// the item and alternating item templates with their styles
			string[] templateNames   = new string[]   {"ItemTemplate", "AlternatingItemTemplate"};
			// Styles match templateNames by position, so both arrays must keep the same order.
			Style[] templateStyles = new Style[] {((OPRichDropDown) Component).ItemStyle, ((OPRichDropDown) Component).AlternatingItemStyle};
			
			return service.CreateFrame(this, verb.Text, templateNames, ((OPRichDropDown) Component).ControlStyle, templateStyles);
		}

		public override void SetTemplateContent(ITemplateEditingFrame editingFrame, string templateName, string templateContent) {
			
			ITemplate t = null;
			
			// Null or empty editor content clears the template by assigning null.
			if ((templateContent != null) && (templateContent.Length != 0)) {
				t = base.GetTemplateFromText(templateContent);
			}
			
			// Any name other than ItemTemplate is written to the alternating template.
			if (templateName == "ItemTemplate") {
				((OPRichDropDown)this.Component).ItemTemplate = t;
			}
			else {
				((OPRichDropDown)this.Component).AlternatingItemTemplate = t;
			}
		}

		public override string GetTemplateContent(ITemplateEditingFrame editingFrame, string templateName, out bool allowEditing) 
		{
			allowEditing = true;
			
			// Separate editing verbs must resolve to the appropriate templates
			ITemplate t;
			if (templateName == "ItemTemplate") {
				t = ((OPRichDropDown)Component).ItemTemplate;
			}
			else {
				t = ((OPRichDropDown)Component).AlternatingItemTemplate;
			}
			
			string result = String.Empty;

			// A template that is not set is shown to the editor as empty text.
			if (t != null) {
				result = base.GetTextFromTemplate(t);
			}
			
			return result;
		}
		
		protected override TemplateEditingVerb[] GetCachedTemplateEditingVerbs() {
			
			if (isDirty) {
				
				// Old verbs are disposed before new ones replace them; indexes 0 and 1 follow the
				// frame order above.
				DisposeEditableDesignerRegionDesigners();
				
				templateEditingVerbs = new TemplateEditingVerb[] {
																	 new TemplateEditingVerb("Item Templates", 0, this),
																	 new TemplateEditingVerb("Alternating Item Template", 1, this)
																 };
				isDirty = false;
			}
			
			return templateEditingVerbs;
		}
	}
}
