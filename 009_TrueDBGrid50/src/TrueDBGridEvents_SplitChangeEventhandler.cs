/*
 * Parameterless callback signature for a split change; handlers receive no arguments.
 */
namespace TrueDBGrid50
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void TrueDBGridEvents_SplitChangeEventHandler();
}
