/*
 * Image styles for disabled items, exchanged with the COM library.
 */
namespace BrileRix
{
    using System;
    using System.Runtime.InteropServices;

    [Guid("3C203479-18B4-42A2-A6AC-8B60F75741F3")]
    public enum DisabledImageStyleConstants
    {
        /// <summary>
        /// Inherit sits at -1, so it cannot collide with the concrete styles numbered from 0.
        /// </summary>
        dsxpDisabledImageStyleInherit = -1,
        dsxpDisabledImageStyleEtched = 0,
        dsxpDisabledImageStyleGrayscale = 1
    }
}
