/*
 * Query target: documents (0) or folders (1).
 */
namespace LordeVel
{
    using System.Runtime.InteropServices;

    [System.Runtime.InteropServices.GuidAttribute("C4B99862-0B0E-11D4-B9E0-000064657374")]
    public enum edtsQueryType
    {
        edtsQueryTypeDocument = 0,
        edtsQueryTypeFolder = 1,
    }
}
