/*
 * Inbox listing mode: list every item (0) or only the next one (1).
 */
namespace LordeVel
{
    using System.Runtime.InteropServices;

    [System.Runtime.InteropServices.GuidAttribute("C4B998A7-0B0E-11D4-B9E0-000064657374")]
    public enum edtsInBoxListMode
    {
        edtsInBoxListAll = 0,
        edtsInBoxListNext = 1,
    }
}
