/*
 * Split sizing modes numbered 0 to 2: scalable, exact, or by number of columns.
 */
namespace TrueDBGrid50
{
    using System.Runtime.InteropServices;

    [TypeLibType((short) 0x10)]
    public enum enumSplitSizeModeConstants
    {
        _Scalable = 0,
        _Exact = 1,
        _NumberOfColumns = 2
    }
}
