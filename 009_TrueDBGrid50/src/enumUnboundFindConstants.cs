/*
 * Seek comparisons numbered -1 to -6, the same values as UnboundFindConstants, so casting between
 * the two keeps the matching name.
 */
namespace TrueDBGrid50
{
    using System.Runtime.InteropServices;

    [TypeLibType((short) 0x10)]
    public enum enumUnboundFindConstants
    {
        _SeekLT = -1,
        _SeekLE = -2,
        _SeekEQ = -3,
        _SeekGE = -4,
        _SeekGT = -5,
        _SeekPartialEQ = -6
    }
}
