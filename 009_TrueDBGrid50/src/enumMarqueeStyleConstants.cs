/*
 * Current-cell marquee styles numbered 0 to 6, ranging from dotted or solid borders and highlights
 * to no marquee or a floating editor.
 */
namespace TrueDBGrid50
{
    using System.Runtime.InteropServices;

    [TypeLibType((short) 0x10)]
    public enum enumMarqueeStyleConstants
    {
        _DottedCellBorder = 0,
        _SolidCellBorder = 1,
        _HighlightCell = 2,
        _HighlightRow = 3,
        _HighlightRowRaiseCell = 4,
        _NoMarquee = 5,
        _FloatingEditor = 6
    }
}
