using System;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace ALSARO.WebControls.Navigation 
{
    /// <summary>
    /// FreeStyle is the only style in which a sub-group's ExpandDirection attribute is used.
    /// </summary>
    public enum ASPnetMenuStyle
    {
        /// <summary>
        /// In this style, items of the start group expand their sub-groups belowleft.
        /// </summary>
        ClassicHorizontal,
        ClassicVertical,
        FreeStyle
    }

    public enum ASPnetMenuAlignment
    {
        None, TopLeft, TopMiddle, TopRight, BottomLeft, BottomMiddle, BottomRight
    }

    public enum ASPnetMenuEffect
    {
        None, Fade, Inset, Pixelate, StretchLeftRight, StretchTopDown, Dissolve, SquareIris, Random
    }
}
