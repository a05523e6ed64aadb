/*
 * Unbound read callback: handlers get the COM row buffer, the start location as an in-only
 * VARIANT, and a flag selecting prior rows.
 */
namespace TrueDBGrid50
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void TrueDBGridEvents_UnboundReadDataEventHandler([MarshalAs(UnmanagedType.Interface)] RowBuffer RowBuf, [In, MarshalAs(UnmanagedType.Struct)] ref object StartLocation, [In] bool ReadPriorRows);
}
