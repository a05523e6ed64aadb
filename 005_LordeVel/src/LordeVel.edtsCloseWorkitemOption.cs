/*
 * Save or drop changes when closing; default(edtsCloseWorkitemOption) is 0, which means save
 * changes.
 */
namespace LordeVel
{
    using System.Runtime.InteropServices;

    [System.Runtime.InteropServices.GuidAttribute("C4B998D2-0B0E-11D4-B9E0-000064657374")]
    public enum edtsCloseWorkitemOption
    {
        edtsCloseWorkitemSaveChanges = 0,
        edtsCloseWorkitemAbortChanges = 1,
    }
}
