using System.Drawing.Design;
using System.Web.UI;
using System.Web.UI.Design;
using System.Web.UI.Design.WebControls;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Windows.Forms.Design;
using System.Windows.Forms;
using System.Xml.Serialization;

namespace Omnipotent
{
	/// <summary>
	/// OPColorPickerDesigner contains custom event handling methods for the OPColorPicker for visual studio designer mode
	/// </summary>
	public class OPColorPickerDesigner : System.Web.UI.Design.ControlDesigner
	{  
      /// <summary>
      /// Constructor, nothing more nothing less
      /// </summary>
		public OPColorPickerDesigner()
		{			
		}
	}
}
