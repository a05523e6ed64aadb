/*
 * Unbound write callback that hands handlers the row buffer and the target row's location as an
 * in-only VARIANT reference.
 */
namespace TrueDBGrid50
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void TrueDBGridEvents_UnboundWriteDataEventHandler([MarshalAs(UnmanagedType.Interface)] RowBuffer RowBuf, [In, MarshalAs(UnmanagedType.Struct)] ref object WriteLocation);
}
