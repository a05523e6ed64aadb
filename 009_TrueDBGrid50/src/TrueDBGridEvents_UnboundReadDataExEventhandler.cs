/*
 * Extended unbound read callback: besides the row buffer and start location, it takes an int
 * offset and a by-reference approximate position.
 */
namespace TrueDBGrid50
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void TrueDBGridEvents_UnboundReadDataExEventHandler([MarshalAs(UnmanagedType.Interface)] RowBuffer RowBuf, [In, MarshalAs(UnmanagedType.Struct)] ref object StartLocation, [In] int offset, [In] ref int ApproximatePosition);
}
