/*
 * Callback signature for value-item errors, passing a column index as a short.
 */
namespace TrueDBGrid50
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void TrueDBGridEvents_ValueItemErrorEventHandler([In] short ColIndex);
}
