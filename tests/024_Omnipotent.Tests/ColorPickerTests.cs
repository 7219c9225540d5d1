using System.Collections.Specialized;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Web.UI;
using Xunit;

namespace Omnipotent.Tests
{
    public class ColorPickerTests
    {
        [Fact]
        public void LicenceCheckRefusesToRenderThePicker()
        {
            var picker = new OPColorPicker { ID = "opc" };

            var refusal = Assert.Throws<LicenseException>(() => picker.RenderControl(new HtmlTextWriter(new StringWriter())));
            Assert.Equal("OPColorPicker License Verification Failed", refusal.Message);
        }

        [Fact]
        public void PostedColourBecomesThePickersColour()
        {
            var picker = new OPColorPicker { ID = "opc" };
            bool picked = false;
            picker.ColorPicked += delegate { picked = true; };

            Assert.True(picker.LoadPostData("opc", new NameValueCollection { { "_opc", "#0000FF" } }));
            picker.RaisePostDataChangedEvent();

            Assert.Equal(Color.Blue.ToArgb(), picker.Color.ToArgb());
            Assert.True(picked);
        }
    

        [Fact]
        public void PostedTextThatIsNoColourLeavesThePickersColour()
        {
            var picker = new OPColorPicker { ID = "opc", Color = Color.Red };

            Assert.False(picker.LoadPostData("opc", new NameValueCollection { { "_opc", "reddish" } }));

            Assert.Equal(Color.Red.ToArgb(), picker.Color.ToArgb());
        }
    }
}
