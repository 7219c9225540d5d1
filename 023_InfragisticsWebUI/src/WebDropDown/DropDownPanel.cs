using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing.Design;
using System.Security.Permissions;

using Infragistics.WebUI.Shared;

namespace Infragistics.WebUI.WebDropDown
{
	/// <summary>DropDownPanel is the container for the drop down content.
	/// </summary>
	[ToolboxItem( false )]
	public class DropDownPanel : Panel, INamingContainer
	{
		public DropDownPanel()
		{
		}

		/// <summary>The style of this panel, kept in the view state.
		/// </summary>
		public new Infragistics.WebUI.Shared.Style Style
		{
			get 
			{ 
				object o = ViewState[ "Style" ]; 
				return (  null == o ) ? new Infragistics.WebUI.Shared.Style() : (Infragistics.WebUI.Shared.Style)o;
			}
			set 
			{ 
				ViewState["Style"] = value; 
			}
		}

		/// <param name="o"></param>
		protected override void Render(HtmlTextWriter o)
		{
			EnsureChildControls();
			base.Render(o);
		}
	}

	/// <summary>
	/// The default panel template
	/// </summary>
	public class DefaultDropDownPanelTemplate : ITemplate
	{
		/// <summary>
		/// Adds one empty literal as the panel's only child.
		/// </summary>
		void ITemplate.InstantiateIn(Control container)
		{
			container.Controls.Add( new LiteralControl() );
		}
	}
}
