/*
 * Cell alignment choices numbered 0 to 3: left, right, center, and general.
 */
namespace TrueDBGrid50
{
    using System.Runtime.InteropServices;

    [TypeLibType((short) 0x10)]
    public enum enumAlignmentConstants
    {
        _Left = 0,
        _Right = 1,
        _Center = 2,
        _General = 3
    }
}
