/*
 * Unbound relative-bookmark callback taking a start location and an int offset, plus by-reference
 * slots for the new location and approximate position; every parameter is marked [In].
 */
namespace TrueDBGrid50
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void TrueDBGridEvents_UnboundGetRelativeBookmarkEventHandler([In, MarshalAs(UnmanagedType.Struct)] ref object StartLocation, [In] int offset, [In, MarshalAs(UnmanagedType.Struct)] ref object NewLocation, [In] ref int ApproximatePosition);
}
