/*
 * Selects how the commands list is drawn: Graphical is 0 and Standard is 1.
 */
namespace BrileRix
{
    using System;
    using System.Runtime.InteropServices;

    [Guid("C6B6AD69-45EB-4452-A4FB-078604B69E20")]
    public enum CustomizeCommandsListStyleConstants
    {
        dsxpCustomizeCommandsListStyleGraphical,
        dsxpCustomizeCommandsListStyleStandard
    }
}
