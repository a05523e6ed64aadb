/*
 * Negative codes for cell-tip locations outside data cells; two names reuse -1 and two reuse -2,
 * so mapping a number back to a name is ambiguous.
 */
namespace TrueDBGrid50
{
    using System.Runtime.InteropServices;

    [TypeLibType((short) 0x10)]
    public enum enumCellTipConstants
    {
        _OnColumnHeader = -1,
        _OnSplitHeader = -2,
        _OnEmptyRow = -3,
        _OnCaption = -4,
        _OnAddNew = -5,
        _OnRecordSelector = -1,
        _OnEmptyColumn = -2
    }
}
