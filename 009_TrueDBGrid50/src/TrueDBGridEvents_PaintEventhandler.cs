/*
 * Parameterless callback signature for painting; handlers receive no arguments.
 */
namespace TrueDBGrid50
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void TrueDBGridEvents_PaintEventHandler();
}
