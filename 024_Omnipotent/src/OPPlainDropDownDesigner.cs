/*
 * Design-time designer for the list control. It allows resizing on the design surface and can
 * build an inline CSS string from an OPPlainComboBox's font and colour settings.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.Design;
using System.Web.UI.Design.WebControls;
using System.Drawing;

namespace Omnipotent
{
	public class OPPlainDropDownDesigner : System.Web.UI.Design.WebControls.ListControlDesigner
	{
		/// <summary>
		/// Emits declarations in a fixed order and returns an empty string when nothing is set;
		/// e.g. bold, 12pt, red, Arial and Times New Roman give "font-weight: bold;font-size:
		/// 12pt;color: Red;font-family: Arial, \"Times New Roman\"".
		/// </summary>
		private string ReturnCSS(OPPlainComboBox ctrl)
		{
			string _ret = "";

			//Sort out the styling
            if (ctrl.Font.Italic)
				_ret += "font-style: italic;";
			if (ctrl.Font.Bold)
				_ret += "font-weight: bold;";
			if (!ctrl.Font.Size.IsEmpty)
				_ret += "font-size: " + ctrl.Font.Size.ToString() + ";";
			if (ctrl.Font.Underline || ctrl.Font.Overline || ctrl.Font.Strikeout)
			{
				// Several decorations share one declaration, e.g. "text-decoration:  underline
				// line-through;".
				_ret += "text-decoration: ";
				if (ctrl.Font.Underline)
					_ret += " underline";
				if (ctrl.Font.Overline)
					_ret += " overline";
				if (ctrl.Font.Strikeout)
					_ret += " line-through";
				_ret += ";";
			}
			if (!ctrl.ForeColor.IsEmpty)
				_ret += "color: " + ColorTranslator.ToHtml(ctrl.ForeColor) + ";";
			for (int i = 0; i < ctrl.Font.Names.Length; i ++)
			{
				if (i == 0)
					_ret += "font-family: ";
				else
					_ret += ", ";
	
				// Names containing a space are wrapped in double quotes, as CSS requires.
				if (ctrl.Font.Names[i].IndexOf(" ") > -1)
					_ret = _ret + "\"" + ctrl.Font.Names[i] + "\"";
				else
					_ret += ctrl.Font.Names[i];
			}

			return _ret;
		}

		public override bool AllowResize
		{
			get { return true; }
		}
	}
}
