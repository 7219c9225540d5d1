/*
 * Modifier keys for a hot key, passed to HotKeys.Add next to a key code.
 */
namespace BrileRix
{
    using System.Runtime.InteropServices;

    [Guid("9F0FFA01-07BB-4353-A8D2-F4945B7A9EB9")]
    public enum HotKeyModifierConstants
    {
        /// <summary>
        /// The values are distinct bits 1, 2 and 4, so Shift|Control is 3 and does not clash with
        /// any single value.
        /// </summary>
        dsxpHotKeyModifierAlt = 4,
        dsxpHotKeyModifierControl = 2,
        dsxpHotKeyModifierNone = 0,
        dsxpHotKeyModifierShift = 1
    }
}
