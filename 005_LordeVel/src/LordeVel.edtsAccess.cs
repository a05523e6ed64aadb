/*
 * Workitem access level, where Unknown is 0 and so is also the default value.
 */
namespace LordeVel
{
    using System.Runtime.InteropServices;

    [System.Runtime.InteropServices.GuidAttribute("C4B998C2-0B0E-11D4-B9E0-000064657374")]
    public enum edtsAccess
    {
        edtsAccessUnknown = 0,
        edtsAccessReadOnly = 1,
        edtsAccessReadWrite = 2,
    }
}
