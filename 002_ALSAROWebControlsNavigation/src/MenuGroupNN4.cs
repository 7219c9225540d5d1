/*
 * Netscape 4 group renderer built on MenuGroupRenderBase. Both layouts write only the literal text
 * "MenuGroupNN4", and the start, end and item steps each write an empty string, so no table markup
 * or item output is produced for the group.
 */
using System.Xml;
using System.Web.UI;

namespace ALSARO.WebControls.Navigation {
    //******************************************************************
    //*** CLASS: MenuGroupNN4
    //***
    //*** DESCRIPTION: Menu Group render class for Netscape 4
    //******************************************************************
    internal class MenuGroupNN4 : MenuGroupRenderBase
    {

        public MenuGroupNN4(XmlElement node, ASPnetMenu menu) : base(node, menu)  {  }

        public override void RenderHorizontal(HtmlTextWriter output) {
            output.Write("MenuGroupNN4");
        }

        public override void RenderVertical(HtmlTextWriter output)
        {
            output.Write("MenuGroupNN4");
        }

        public override void RenderStart(HtmlTextWriter output)
        {
            output.Write("");
        }

        public override void RenderEnd(HtmlTextWriter output)
        {
            output.Write("");
        }

        public override void RenderItem(HtmlTextWriter output, XmlNode itemNode)
        {
            output.Write("");
        }

    }
}
