/*
 * Row-resize callback whose only argument is a short passed by reference, so handlers can write a
 * value back.
 */
namespace TrueDBGrid50
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void TrueDBGridEvents_RowResizeEventHandler(ref short Cancel);
}
