/*
 * Unbound column-fetch callback: a bookmark and a column index come in, and the handler writes the
 * cell value back through the by-reference VARIANT.
 */
namespace TrueDBGrid50
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void TrueDBGridEvents_UnboundColumnFetchEventHandler([In, MarshalAs(UnmanagedType.Struct)] ref object Bookmark, [In] short Col, [MarshalAs(UnmanagedType.Struct)] ref object Value);
}
