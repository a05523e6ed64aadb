/*
 * When the grid scrolls to expose a cell: on select, on edit, or never, valued 0 to 2.
 */
namespace TrueDBGrid50
{
    using System.Runtime.InteropServices;

    [TypeLibType((short) 0x10)]
    public enum enumExposeCellModeConstants
    {
        _ScrollOnSelect = 0,
        _ScrollOnEdit = 1,
        _ScrollNever = 2
    }
}
