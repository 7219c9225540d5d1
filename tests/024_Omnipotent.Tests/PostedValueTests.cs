using System.Collections.Specialized;
using System.IO;
using System.Text.RegularExpressions;
using System.Web;
using System.Web.UI;
using Xunit;

namespace Omnipotent.Tests
{
    public class PostedValueTests
    {
        class FormPage : Page
        {
            public override void VerifyRenderingInServerForm(Control control) { }
        }

        // The client posts the picked text and its row under the id the picker is rendered with.
        [Fact]
        public void StylePickerReadsTheValuePostedUnderItsRenderedId()
        {
            HttpContext.Current = null;
            var page = new FormPage { ClientIDMode = ClientIDMode.AutoID };
            var box = new UserControl { ID = "box" };
            var picker = new OPStylePicker { ID = "osp", IncludeList = true, IncludeBlockFormats = true, IncludeCSSStyles = false };
            page.Controls.Add(box);
            box.Controls.Add(picker);
            picker.Items.Add("Heading 1");
            picker.Items.Add("Normal");
            var writer = new StringWriter();
            picker.RenderControl(new HtmlTextWriter(writer));
            string id = Regex.Match(writer.ToString(), "id=\"([^\"]+)\"").Groups[1].Value;

            var values = new NameValueCollection { { "_" + id, "Normal" }, { "_*" + id, "1" } };
            Assert.True(((IPostBackDataHandler)picker).LoadPostData(picker.UniqueID, values));
            Assert.Equal("Normal", picker.Text);
        }
    }
}
