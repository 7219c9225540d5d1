using System.ComponentModel;
using System.IO;
using System.Web;
using System.Web.UI;
using Xunit;

namespace Omnipotent.Tests
{
    public class PickerTests
    {
        // Renders past the picker's licence check, which refuses every picker here.
        internal class StylePickerBehindLicence : OPStylePicker
        {
            protected override void Render(HtmlTextWriter writer)
            {
                RenderBeginTag(writer);
                RenderContents(writer);
                RenderEndTag(writer);
            }
        }

        // Stands for the page's server form, which the picker must render inside.
        class FormPage : Page
        {
            public override void VerifyRenderingInServerForm(Control control) { }
        }

        static OPStylePicker NewStylePicker(OPStylePicker picker)
        {
            HttpContext.Current = null;
            var page = new FormPage();
            page.ClientIDMode = ClientIDMode.AutoID;
            picker.ID = "osp";
            page.Controls.Add(picker);
            HttpContext.Current = new HttpContext(new HttpRequest("page.aspx", "http://127.0.0.1/page.aspx", ""), new HttpResponse(new StringWriter()));
            return picker;
        }

        [Fact]
        public void StylePickerRendersItsStylesAsItsDropDownTable()
        {
            var picker = NewStylePicker(new StylePickerBehindLicence());
            picker.IncludeList = true;
            picker.IncludeBlockFormats = false;
            picker.IncludeCSSStyles = false;
            picker.Items.Add("Heading 1");
            picker.Items.Add("Normal");

            var writer = new StringWriter();
            picker.RenderControl(new HtmlTextWriter(writer));
            string html = writer.ToString();

            Assert.Contains("id=\"osp_content\"", html);
            Assert.Contains("<TR id='span' index=0 ><TD>Heading 1</TD></TR>", html);
            Assert.Contains("<TR id='span' index=1 ><TD>Normal</TD></TR>", html);
        }

        [Fact]
        public void LicenceCheckRefusesToRenderAPickerWithNoLicenceInstalled()
        {
            var picker = NewStylePicker(new OPStylePicker());

            var refusal = Assert.Throws<LicenseException>(() => picker.RenderControl(new HtmlTextWriter(new StringWriter())));
            Assert.Equal("OPStylePicker License Verification Failed", refusal.Message);
        }
    }
}
