/*
 * Border choices: 0 draws no border, and 1 draws a fixed single border.
 */
namespace TrueDBGrid50
{
    using System.Runtime.InteropServices;

    [TypeLibType((short) 0x10)]
    public enum enumBorderStyleConstants
    {
        _None = 0,
        _FixedSingle = 1
    }
}
