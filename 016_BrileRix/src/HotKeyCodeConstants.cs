/*
 * Names the key codes a hot key can be bound to, and pairs with HotKeyModifierConstants in
 * HotKeys.Add. The values match the Windows virtual-key codes, so each one is the standard number
 * for its key.
 */
namespace BrileRix
{
    using System.Runtime.InteropServices;

    [Guid("8EC1246A-1A31-4176-9E07-50F556FCF2F3")]
    public enum HotKeyCodeConstants
    {
        /// <summary>
        /// Members are sorted by name, not by value. Digits use ASCII 0x30 to 0x39 and letters use
        /// uppercase ASCII 0x41 to 0x5A, for example G = 0x47. Some entries are written in decimal,
        /// such as 50 for 2 and 90 for Z, but they fall inside the same runs.
        /// </summary>
        dsxpHotKeyCode0 = 0x30,
        dsxpHotKeyCode1 = 0x31,
        dsxpHotKeyCode2 = 50,
        dsxpHotKeyCode3 = 0x33,
        dsxpHotKeyCode4 = 0x34,
        dsxpHotKeyCode5 = 0x35,
        dsxpHotKeyCode6 = 0x36,
        dsxpHotKeyCode7 = 0x37,
        dsxpHotKeyCode8 = 0x38,
        dsxpHotKeyCode9 = 0x39,
        dsxpHotKeyCodeA = 0x41,
        /// <summary>
        /// Keypad operators fill 0x6A to 0x6F, with Decimal written as 110, which is 0x6E.
        /// </summary>
        dsxpHotKeyCodeAdd = 0x6b,
        dsxpHotKeyCodeB = 0x42,
        dsxpHotKeyCodeBackspace = 8,
        dsxpHotKeyCodeBreak = 0x13,
        dsxpHotKeyCodeC = 0x43,
        dsxpHotKeyCodeD = 0x44,
        dsxpHotKeyCodeDecimal = 110,
        dsxpHotKeyCodeDelete = 0x2e,
        dsxpHotKeyCodeDivide = 0x6f,
        dsxpHotKeyCodeDown = 40,
        dsxpHotKeyCodeE = 0x45,
        dsxpHotKeyCodeEnd = 0x23,
        dsxpHotKeyCodeEnter = 13,
        dsxpHotKeyCodeEscape = 0x1b,
        dsxpHotKeyCodeF = 70,
        /// <summary>
        /// F1 to F16 run without gaps from 0x70, so Fn = 0x6F + n. For example, F12 = 0x7B, and F9
        /// written as 120 is 0x78.
        /// </summary>
        dsxpHotKeyCodeF1 = 0x70,
        dsxpHotKeyCodeF10 = 0x79,
        dsxpHotKeyCodeF11 = 0x7a,
        dsxpHotKeyCodeF12 = 0x7b,
        dsxpHotKeyCodeF13 = 0x7c,
        dsxpHotKeyCodeF14 = 0x7d,
        dsxpHotKeyCodeF15 = 0x7e,
        dsxpHotKeyCodeF16 = 0x7f,
        dsxpHotKeyCodeF2 = 0x71,
        dsxpHotKeyCodeF3 = 0x72,
        dsxpHotKeyCodeF4 = 0x73,
        dsxpHotKeyCodeF5 = 0x74,
        dsxpHotKeyCodeF6 = 0x75,
        dsxpHotKeyCodeF7 = 0x76,
        dsxpHotKeyCodeF8 = 0x77,
        dsxpHotKeyCodeF9 = 120,
        dsxpHotKeyCodeG = 0x47,
        dsxpHotKeyCodeH = 0x48,
        dsxpHotKeyCodeHome = 0x24,
        dsxpHotKeyCodeI = 0x49,
        dsxpHotKeyCodeInsert = 0x2d,
        dsxpHotKeyCodeJ = 0x4a,
        dsxpHotKeyCodeK = 0x4b,
        dsxpHotKeyCodeL = 0x4c,
        dsxpHotKeyCodeLeft = 0x25,
        dsxpHotKeyCodeM = 0x4d,
        dsxpHotKeyCodeMultiply = 0x6a,
        dsxpHotKeyCodeN = 0x4e,
        /// <summary>
        /// None is 0, the only value that stands for no key.
        /// </summary>
        dsxpHotKeyCodeNone = 0,
        /// <summary>
        /// Numpad0 to Numpad9 run from 0x60 to 0x69, with Numpad4 written as 100, which is 0x64.
        /// </summary>
        dsxpHotKeyCodeNumpad0 = 0x60,
        dsxpHotKeyCodeNumpad1 = 0x61,
        dsxpHotKeyCodeNumpad2 = 0x62,
        dsxpHotKeyCodeNumpad3 = 0x63,
        dsxpHotKeyCodeNumpad4 = 100,
        dsxpHotKeyCodeNumpad5 = 0x65,
        dsxpHotKeyCodeNumpad6 = 0x66,
        dsxpHotKeyCodeNumpad7 = 0x67,
        dsxpHotKeyCodeNumpad8 = 0x68,
        dsxpHotKeyCodeNumpad9 = 0x69,
        dsxpHotKeyCodeO = 0x4f,
        dsxpHotKeyCodeP = 80,
        dsxpHotKeyCodePageDown = 0x22,
        dsxpHotKeyCodePageUp = 0x21,
        dsxpHotKeyCodeQ = 0x51,
        dsxpHotKeyCodeR = 0x52,
        dsxpHotKeyCodeRight = 0x27,
        dsxpHotKeyCodeS = 0x53,
        dsxpHotKeyCodeSeparator = 0x6c,
        dsxpHotKeyCodeSpace = 0x20,
        dsxpHotKeyCodeSubtract = 0x6d,
        dsxpHotKeyCodeT = 0x54,
        dsxpHotKeyCodeTab = 9,
        dsxpHotKeyCodeU = 0x55,
        dsxpHotKeyCodeUp = 0x26,
        dsxpHotKeyCodeV = 0x56,
        dsxpHotKeyCodeW = 0x57,
        dsxpHotKeyCodeX = 0x58,
        dsxpHotKeyCodeY = 0x59,
        dsxpHotKeyCodeZ = 90
    }
}
