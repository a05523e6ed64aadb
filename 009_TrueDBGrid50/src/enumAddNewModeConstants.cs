/*
 * Add-new row states numbered 0 through 2: none, current, and pending.
 */
namespace TrueDBGrid50
{
    using System.Runtime.InteropServices;

    [TypeLibType((short) 0x10)]
    public enum enumAddNewModeConstants
    {
        _NoAddNew = 0,
        _AddNewCurrent = 1,
        _AddNewPending = 2
    }
}
