/*
 * Netscape 4 item renderer over MenuItemRenderBase. Its CSS, Image and Icon forms each write a
 * fixed text naming the class and the form instead of HTML, so nothing from the item node reaches
 * the output.
 */
using System.Xml;
using System.Web.UI;

namespace ALSARO.WebControls.Navigation {
    //******************************************************************
    //*** CLASS: MenuItemNN4
    //***
    //*** DESCRIPTION: Menu Item render class for Netscape 4
    //******************************************************************
    internal class MenuItemNN4 : MenuItemRenderBase
    {

        public MenuItemNN4(XmlElement node, MenuGroupRenderBase parentGroup, ASPnetMenu menu) : base(node, parentGroup, menu)  {  }

        public override void RenderCssItem(HtmlTextWriter output) {
            output.Write("MenuItemNN4 - CSS");
        }

        public override void RenderImageItem(HtmlTextWriter output) {
            output.Write("MenuItemNN4 - Image");
        }

        public override void RenderIconItem(HtmlTextWriter output) {
            output.Write("MenuItemNN4 - Icon");
        }

    }
}
