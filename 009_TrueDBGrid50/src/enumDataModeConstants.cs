/*
 * Data source modes: 0 is bound, and values 1 through 4 are the unbound variants.
 */
namespace TrueDBGrid50
{
    using System.Runtime.InteropServices;

    [TypeLibType((short) 0x10)]
    public enum enumDataModeConstants
    {
        _Bound = 0,
        _Unbound = 1,
        _IcUnbound = 2,
        _ApUnbound = 3,
        _StUnbound = 4
    }
}
