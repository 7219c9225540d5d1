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
            var picker = new PickerTests.StylePickerBehindLicence { ID = "osp", IncludeList = true, IncludeBlockFormats = true, IncludeCSSStyles = false };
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

        // As CssControl declares it the picker keeps its text in its list: a posted row picks that style, a typed
        // text that is not in the list stays unselected (nothing is added to the list).
        [Fact]
        public void StylePickerOfAListTakesThePostedStyleOrText()
        {
            var picker = new OPStylePicker { ID = "osp", IncludeList = true, IncludeBlockFormats = false, IncludeCSSStyles = false };
            new FormPage().Controls.Add(picker);
            picker.Items.Add("(normal text)");
            picker.Items.Add("TabItem");
            Assert.Equal("(normal text)", picker.Text);

            Assert.True(picker.LoadPostData("osp", new NameValueCollection { { "_osp", "TabItem" }, { "_*osp", "1" } }));
            Assert.Equal("TabItem", picker.Text);

            Assert.True(picker.LoadPostData("osp", new NameValueCollection { { "_osp", "Custom" }, { "_*osp", "-1" } }));
            Assert.Equal(-1, picker.SelectedIndex);
            Assert.Equal("Custom", picker.Text);
            Assert.Equal(2, picker.Items.Count);
        }
    }
}
