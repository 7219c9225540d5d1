/*
 * Caption styles for dock windows, passed to the COM library as integers.
 */
namespace BrileRix
{
    using System;
    using System.Runtime.InteropServices;

    [Guid("99CA7B88-7C55-4232-BDEE-7CE417CF05D8")]
    public enum DockWindowCaptionStyleConstants
    {
        /// <summary>
        /// Inherit is -1, apart from the concrete styles 0 through 4. None is last at 4, so adding
        /// a style before it would renumber it.
        /// </summary>
        dsxpDockWindowCaptionStyleInherit = -1,
        dsxpDockWindowCaptionStyleFlat = 0,
        dsxpDockWindowCaptionStyleWindow = 1,
        dsxpDockWindowCaptionStyleWindowGradient = 2,
        dsxpDockWindowCaptionStyleWindowBordered = 3,
        dsxpDockWindowCaptionStyleNone = 4
    }
}
