/*
 * Hit-test results on a dock window, from None 0 to Caption 3.
 */
namespace BrileRix
{
    using System;
    using System.Runtime.InteropServices;

    [Guid("DAF0006E-2823-431F-BCB7-E444A292FA7C")]
    public enum DockWindowHitTestConstants
    {
        dsxpDockWindowHitTestNone,
        dsxpDockWindowHitTestClient,
        dsxpDockWindowHitTestBorder,
        dsxpDockWindowHitTestCaption
    }
}
