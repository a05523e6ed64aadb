/*
 * Row/column change callback: the previous row arrives as a VARIANT by reference and the previous
 * column as a short.
 */
namespace TrueDBGrid50
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void TrueDBGridEvents_RowColChangeEventHandler([MarshalAs(UnmanagedType.Struct)] ref object LastRow, short LastCol);
}
