/*
 * Import class access bits: Read (1) and Write (4) combine to 5, and the value 2 has no member.
 */
namespace LordeVel
{
    using System.Runtime.InteropServices;

    [System.Runtime.InteropServices.GuidAttribute("C4B9987E-0B0E-11D4-B9E0-000064657374")]
    public enum edtsImportClassAccess
    {
        edtsImportClassAccessNone = 0,
        edtsImportClassAccessRead = 1,
        edtsImportClassAccessWrite = 4,
    }
}
