/*
 * Tab-key scope numbered 0 to 2: control, column, or grid navigation.
 */
namespace TrueDBGrid50
{
    using System.Runtime.InteropServices;

    [TypeLibType((short) 0x10)]
    public enum enumTabActionConstants
    {
        _ControlNavigation = 0,
        _ColumnNavigation = 1,
        _GridNavigation = 2
    }
}
