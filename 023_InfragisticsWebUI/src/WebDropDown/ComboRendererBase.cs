/*
 * Abstract base for drop-down renderers: it holds the render properties a renderer draws from and
 * gives its subclasses shared helpers. Subclasses must supply the specific and general script
 * text, and they may replace the script-tag template and the image path mapping. writeStyles turns
 * a web Style into CSS declarations, each ending in the newline string. writeHiddenDataField emits
 * a hidden input named after the control's unique ID.
 */
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Text;
using System.Drawing;
using Infragistics.WebUI.Shared;

namespace Infragistics.WebUI.WebDropDown
{
	internal abstract class ComboRendererBase : RendererBase
	{
		#region Overrides
		/// <summary>
		/// Render properties passed in by the constructor; writeHiddenDataField reads the unique ID
		/// from them.
		/// </summary>
		internal RenderProps rp = null;
		internal ComboRendererBase( RenderProps rp )
		{
			this.rp = rp;
		}

		/// <param name="output"></param>
		public override void VisitObjects( HtmlTextWriter output )
		{
		}

		public virtual string RenderCommonJavaScript()
		{
			// Returns a template, not finished markup: the {0} placeholder in the src attribute is
			// left for the caller to fill.
			return "<script type=text/javascript src='{0}'></script>";
		}

		public abstract string RenderSpecificJavaScript();

		public abstract string RenderGeneralJavaScript();

		#endregion

		#region styleToString
		/// <param name="style"></param>
		/// <returns></returns>
		protected string writeStyles( System.Web.UI.WebControls.Style style )
		{
			StringBuilder s = new StringBuilder();
			// A null style gives an empty string rather than null, so the result can always be
			// appended.
			if ( null == style )
				return s.ToString();

			s.Append( this.WriteFont( style.Font, this.newLine ) );

			// Each property is written only when it differs from its unset value; a BackColor of
			// Color.FromArgb(255, 0, 0) becomes " background:#FF0000;" followed by the newline
			// string.
			if (style.BackColor!= Color.Empty)
			{	
				string color = System.Drawing.ColorTranslator.ToHtml( style.BackColor ); 
				s.Append(" background:"); 
				s.Append(color); 
				s.Append(";"); 
				s.Append(this.newLine);			
			}

			if (style.BorderColor!= Color.Empty)
			{	
				string color = System.Drawing.ColorTranslator.ToHtml(style.BorderColor); 
				s.Append(" border-color:"); 
				s.Append(color); 
				s.Append(";"); 
				s.Append(this.newLine);			
			}

			if (style.ForeColor!=Color.Empty)
			{	
				string color = System.Drawing.ColorTranslator.ToHtml(style.ForeColor); 
				s.Append(" color:"); 
				s.Append(color); 
				s.Append(";"); 
				s.Append(this.newLine);			
			}

			if (style.BorderStyle != BorderStyle.NotSet)
			{	
				string val = this.borderStyleToString(style.BorderStyle); 
				s.Append(" border-style:"); 
				s.Append(val); 
				s.Append(";"); 
				s.Append(this.newLine);			
			}

			// Unit.ToString yields CSS-ready text, so a 2-pixel border width becomes "
			// border-width:2px;".
			if (style.BorderWidth != Unit.Empty)
			{	
				string val = style.BorderWidth.ToString(); 
				s.Append(" border-width:"); 
				s.Append(val); 
				s.Append(";"); 
				s.Append(this.newLine);			
			}

			if (style.Width != Unit.Empty)
			{	
				string val = style.Width.ToString(); 
				s.Append(" width:"); 
				s.Append(val);
				s.Append(";");
				s.Append(this.newLine);			
			}

			if (style.Height != Unit.Empty)
			{	
				string val = style.Height.ToString(); 
				s.Append(" height:"); 
				s.Append(val); 
				s.Append(";"); 
				s.Append(this.newLine);			
			}
			return s.ToString();
		}
		#endregion

		internal void writeHiddenDataField()
		{
			// For a UniqueID of "dd1" the input's id and name are both "dd1_hidden"; its value
			// starts empty.
			iw( "<input type=\"hidden\" id=\"" + rp.UniqueID + "_hidden\" name=\"" + rp.UniqueID + "_hidden\" value=\"\">" );
		}

		/// <param name="img"></param>
		/// <returns></returns>
		protected virtual string ImagePath( string img )
		{
			return img;
		}
	}
}
