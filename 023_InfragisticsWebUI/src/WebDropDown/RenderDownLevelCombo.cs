/*
 * A renderer that emits no script: all three script hooks return an empty string, which replaces
 * the base class's script-tag template, and VisitObjects passes the writer straight to Render.
 */
using System.Web.UI;
namespace Infragistics.WebUI.WebDropDown
{
	internal class RenderDownLevelCombo : ComboRendererBase
	{
		/// <param name="rp"></param>
		public RenderDownLevelCombo( RenderProps rp ) : base( rp )
		{
		}

		public override string RenderCommonJavaScript()
		{
			return "";
		}
		
		public override string RenderGeneralJavaScript()
		{
			return "";
		}
		
		public override string RenderSpecificJavaScript()
		{
			return "";
		}
        
		#region RenderHtml

		public override void VisitObjects( HtmlTextWriter output )
		{
			this.Render(output);	
		}
		#endregion
	}
}
