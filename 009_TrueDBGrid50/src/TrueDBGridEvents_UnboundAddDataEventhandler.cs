/*
 * Unbound add-data callback: handlers get a COM row buffer and can return the new row's bookmark
 * through the by-reference VARIANT.
 */
namespace TrueDBGrid50
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void TrueDBGridEvents_UnboundAddDataEventHandler([MarshalAs(UnmanagedType.Interface)] RowBuffer RowBuf, [MarshalAs(UnmanagedType.Struct)] ref object NewRowBookmark);
}
