/*
 * Hit-test results for the docking host, numbered 0 to 7 in declaration order. The four dock-site
 * values follow the same Left, Top, Right, Bottom order as the first four position constants.
 */
namespace BrileRix
{
    using System;
    using System.Runtime.InteropServices;

    [Guid("0717F280-977B-4F51-B045-977025ECC1DC")]
    public enum DockStudioHitTestConstants
    {
        dsxpDockStudioHitTestNone,
        dsxpDockStudioHitTestClient,
        dsxpDockStudioHitTestBorder,
        dsxpDockStudioHitTestSplitter,
        dsxpDockStudioHitTestDockSiteLeft,
        dsxpDockStudioHitTestDockSiteTop,
        dsxpDockStudioHitTestDockSiteRight,
        dsxpDockStudioHitTestDockSiteBottom
    }
}
