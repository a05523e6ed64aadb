/*
 * Value-item display modes used by ValueItems.Presentation: normal, radio buttons, combo box, or
 * sorted combo box.
 */
namespace TrueDBGrid50
{
    using System.Runtime.InteropServices;

    [TypeLibType((short) 0x10)]
    public enum enumPresentationConstants
    {
        _Normal = 0,
        _RadioButton = 1,
        _ComboBox = 2,
        _SortedComboBox = 3
    }
}
