/*
 * Unbound delete-row callback that receives the row's bookmark as a VARIANT passed by reference
 * but marked in-only.
 */
namespace TrueDBGrid50
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void TrueDBGridEvents_UnboundDeleteRowEventHandler([In, MarshalAs(UnmanagedType.Struct)] ref object Bookmark);
}
