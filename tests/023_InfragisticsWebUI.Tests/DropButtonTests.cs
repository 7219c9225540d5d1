using System.Drawing;
using System.Web.UI;
using Infragistics.WebUI.WebDropDown;
using Xunit;

public class DropButtonTests
{
    [Fact]
    public void StyleChangedAfterTrackingStartsIsSavedWithNoImageSet()
    {
        DropButton button = new DropButton();
        button.Style.BackColor = Color.Silver;
        ((IStateManager)button).TrackViewState();
        button.Style.BackColor = Color.Red;

        DropButton restored = new DropButton();
        ((IStateManager)restored).LoadViewState(((IStateManager)button).SaveViewState());

        Assert.Equal(Color.Red, restored.Style.BackColor);
    }
}
