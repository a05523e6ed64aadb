/*
 * Query file type: a form (0) or form defaults (1).
 */
namespace LordeVel
{
    using System.Runtime.InteropServices;

    [System.Runtime.InteropServices.GuidAttribute("C4B9988E-0B0E-11D4-B9E0-000064657374")]
    public enum edtsQueryFileType
    {
        edtsQueryForm = 0,
        edtsQueryFormDefaults = 1,
    }
}
