using System;
using System.Collections;
using System.ComponentModel;
using System.IO;
using System.Reflection;
using System.Runtime.Serialization;
using System.Text;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using ALSARO.WebControls.Navigation;
using Xunit;

namespace ALSARO.WebControls.Navigation.Tests
{
    public class MenuTests
    {
        const string MenuXml =
            "<MenuData><MenuGroup>" +
            "<MenuItem ID=\"home\" Label=\"Home\" URL=\"default.aspx\" />" +
            "<MenuItem ID=\"tools\" Label=\"Tools\"><MenuGroup>" +
            "<MenuItem ID=\"search\" Label=\"Search\" URL=\"search.aspx\" />" +
            "</MenuGroup></MenuItem>" +
            "</MenuGroup></MenuData>";

        // A request from a Mozilla-class browser to a page on this machine.
        static Page NewRequest()
        {
            HttpContext.Current = null;
            var page = new Page();
            page.ClientIDMode = ClientIDMode.AutoID;
            var request = new HttpRequest("page.aspx", "http://127.0.0.1/page.aspx", "");
            var caps = new HttpBrowserCapabilities();
            caps.Capabilities = new Hashtable(StringComparer.OrdinalIgnoreCase)
                { { "browser", "Netscape" }, { "majorversion", "6" }, { "minorversion", "0" }, { "platform", "Unix" } };
            request.Browser = caps;
            HttpContext.Current = new HttpContext(request, new HttpResponse(new StringWriter()));
            return page;
        }

        // The constructor validates the licence before anything else runs; these tests start
        // behind it: the object is made without its constructor, and the constructor's own
        // lines after the check are run here.
        static ASPnetMenu MenuBehindLicenceCheck(Page page)
        {
            var menu = (ASPnetMenu)FormatterServices.GetUninitializedObject(typeof(ASPnetMenu));
            var flags = BindingFlags.Instance | BindingFlags.NonPublic;
            typeof(WebControl).GetConstructor(flags, null, new[] { typeof(string) }, null).Invoke(menu, new object[] { "div" });
            typeof(ASPnetMenu).GetField("ImageList", flags).SetValue(menu, new ArrayList());
            menu.GetType().GetField("KeyboardShortcuts", flags).SetValue(menu, new StringBuilder());
            menu.GetType().GetField("Properties", flags).SetValue(menu, new Hashtable());
            menu.GetType().GetField("bestMatchQueryParamsMatched", flags).SetValue(menu, -1);
            menu.Groups = new MenuGroups(menu);
            menu.ID = "menu1";
            page.Controls.Add(menu);
            return menu;
        }

        static string Render(Control control)
        {
            var writer = new StringWriter();
            control.RenderControl(new HtmlTextWriter(writer));
            return HttpUtility.HtmlDecode(writer.ToString());
        }

        [Fact]
        public void MenuRefusesToBeMadeWithoutTheApplicationsLicenceKey()
        {
            NewRequest();
            Assert.Throws<LicenseException>(() => new ASPnetMenu());
        }

        [Fact]
        public void MenuRendersItsItemsAndClientScriptToHtml()
        {
            var menu = MenuBehindLicenceCheck(NewRequest());
            menu.LoadMenuData(MenuXml);

            string html = Render(menu);

            Assert.Contains(">Home<", html);
            Assert.Contains(">Search<", html);
            Assert.Contains("default.aspx", html);
            // the sub-group opens from its item, and the script that opens it ships with the menu
            Assert.Contains("aspnm_itemMsOver('menu1i2', 'menu1g2', 'belowleft'", html);
            Assert.Contains("function aspnm_itemMsOver(", html);
            Assert.Contains(".aspnmG", html);
        }

        [Fact]
        public void MenuStylesAndAlignmentsOfThePortalBuildersRenderAsNamed()
        {
            var menu = MenuBehindLicenceCheck(NewRequest());
            menu.LoadMenuData(MenuXml);
            menu.MenuStyle = ASPnetMenuStyle.TreeView;
            menu.Alignment = ASPnetMenuAlignment.AbsCenterX;

            string html = Render(menu);

            Assert.Contains("aspnm_itemMsOver('menu1i2', 'menu1g2', 'tree'", html);
            Assert.Contains("'centerx', 0, 0", html);
        }

        [Fact]
        public void PostBackOfAnItemRaisesMenuItemSelected()
        {
            var menu = MenuBehindLicenceCheck(NewRequest());
            menu.LoadMenuData(MenuXml);
            MenuItemSelectedEventArgs selected = null;
            menu.MenuItemSelected += (sender, e) => selected = e;

            ((IPostBackEventHandler)menu).RaisePostBackEvent("search");

            Assert.Equal("search", selected.ItemID);
            Assert.Equal("Search", selected.Item.Label);
        }

        [Fact]
        public void FloatingMenuThatStartsAtASubGroupRendersAndFloatsThatGroup()
        {
            var menu = MenuBehindLicenceCheck(NewRequest());
            menu.LoadMenuData(MenuXml.Replace("<MenuItem ID=\"tools\" Label=\"Tools\"><MenuGroup>", "<MenuItem ID=\"tools\" Label=\"Tools\"><MenuGroup ID=\"toolsGroup\">"));
            menu.RenderStartGroupID = "toolsGroup";
            menu.FloatingAlignment = ASPnetMenuAlignment.TopLeft;

            string html = Render(menu);

            Assert.Contains(">Search<", html);
            Assert.DoesNotContain(">Home<", html);
            Assert.Contains("aspnm_el('menu1g1')", html);
        }
    }
}
