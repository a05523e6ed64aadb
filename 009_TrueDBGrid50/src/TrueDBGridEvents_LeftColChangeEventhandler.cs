/*
 * Callback signature for a left-column change, receiving a split index as a short.
 */
namespace TrueDBGrid50
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void TrueDBGridEvents_LeftColChangeEventHandler([In] short SplitIndex);
}
