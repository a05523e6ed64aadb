/*
 * Two appearance values: 0 for flat drawing and 1 for 3D.
 */
namespace TrueDBGrid50
{
    using System.Runtime.InteropServices;

    [TypeLibType((short) 0x10)]
    public enum enumAppearanceConstants
    {
        _Flat = 0,
        _3D = 1
    }
}
