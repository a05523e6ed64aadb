/*
 * Scroll bar options: 0 none, 1 horizontal, 2 vertical, 3 both, and 4 automatic.
 */
namespace TrueDBGrid50
{
    using System.Runtime.InteropServices;

    [TypeLibType((short) 0x10)]
    public enum enumScrollBarsConstants
    {
        _None = 0,
        _Horizontal = 1,
        _Vertical = 2,
        _Both = 3,
        _Automatic = 4
    }
}
