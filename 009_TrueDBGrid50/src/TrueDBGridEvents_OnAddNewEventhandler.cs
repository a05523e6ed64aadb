/*
 * Parameterless callback signature for the add-new notification; handlers receive no data.
 */
namespace TrueDBGrid50
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void TrueDBGridEvents_OnAddNewEventHandler();
}
