/*
 * Callback signature for posted events, passing a short message identifier to handlers.
 */
namespace TrueDBGrid50
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void TrueDBGridEvents_PostEventEventHandler([In] short MsgId);
}
