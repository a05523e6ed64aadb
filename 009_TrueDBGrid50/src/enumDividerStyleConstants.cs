/*
 * Divider styles from 0, no dividers, to 6; _LightGrayLine comes last at 6 rather than next to
 * _DarkGrayLine.
 */
namespace TrueDBGrid50
{
    using System.Runtime.InteropServices;

    [TypeLibType((short) 0x10)]
    public enum enumDividerStyleConstants
    {
        _NoDividers = 0,
        _BlackLine = 1,
        _DarkGrayLine = 2,
        _Raised = 3,
        _Inset = 4,
        _UseForeColor = 5,
        _LightGrayLine = 6
    }
}
