/*
 * Cell-tip display modes numbered 0 to 2: none, anchored, or floating.
 */
namespace TrueDBGrid50
{
    using System.Runtime.InteropServices;

    [TypeLibType((short) 0x10)]
    public enum enumCellTipPresentationConstants
    {
        _None = 0,
        _Anchored = 1,
        _Floating = 2
    }
}
