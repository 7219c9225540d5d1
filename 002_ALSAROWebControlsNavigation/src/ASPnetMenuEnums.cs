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
        FreeStyle,
        /// <summary>
        /// Every group is a horizontal bar, each sub-bar opening below its item.
        /// </summary>
        Icons,
        /// <summary>
        /// Every group is vertical, each sub-group opening inside its item, below the item's text.
        /// </summary>
        TreeView,
        dropdown = ClassicHorizontal,
        DynamicTop = ClassicVertical,
        Dynamic = FreeStyle
    }

    public enum ASPnetMenuAlignment
    {
        None, TopLeft, TopMiddle, TopRight, BottomLeft, BottomMiddle, BottomRight,
        AbsRight, AbsTop, AbsBottom, AbsCenterX, AbsCenterY, OffsetXY, Left, Center,
        /// <summary>
        /// The menu keeps its own place in the page, at the left.
        /// </summary>
        AbsLeft = None,
        Right = AbsRight, Top = AbsTop, Bottom = AbsBottom
    }

    public enum ASPnetMenuEffect
    {
        None, Fade, Inset, Pixelate, StretchLeftRight, StretchTopDown, Dissolve, SquareIris, Random,
        GradientWipe, Iris, Slide, Wipe
    }
}
