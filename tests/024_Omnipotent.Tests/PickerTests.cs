using System.ComponentModel;
using System.IO;
using System.Web;
using System.Web.UI;
using Xunit;

namespace Omnipotent.Tests
{
    public class PickerTests
    {
        // Reads the picker's licence the way the control's own code does.
        class LicensedStylePicker : OPStylePicker
        {
            public OPLicense ReadLicense() { return License; }
        }

        // Stands for the page's server form, which the picker must render inside.
        class FormPage : Page
        {
            public override void VerifyRenderingInServerForm(Control control) { }
        }

        static LicensedStylePicker NewStylePicker()
        {
            HttpContext.Current = null;
            var page = new FormPage();
            page.ClientIDMode = ClientIDMode.AutoID;
            var picker = new LicensedStylePicker { ID = "osp" };
            page.Controls.Add(picker);
            HttpContext.Current = new HttpContext(new HttpRequest("page.aspx", "http://127.0.0.1/page.aspx", ""), new HttpResponse(new StringWriter()));
            return picker;
        }

        [Fact]
        public void StylePickerRendersItsStylesAsItsDropDownTable()
        {
            var picker = NewStylePicker();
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
        public void LicenceCheckRefusesAPickerWithNoLicenceInstalled()
        {
            var picker = NewStylePicker();

            var refusal = Assert.Throws<LicenseException>(() => picker.ReadLicense());
            Assert.Contains("License Verification Failed", refusal.Message);
        }
    }
}
