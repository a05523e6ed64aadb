/*
 * Where a query runs: domain (0), archive (1) or enterprise (2).
 */
namespace LordeVel
{
    using System.Runtime.InteropServices;

    [System.Runtime.InteropServices.GuidAttribute("C4B99863-0B0E-11D4-B9E0-000064657374")]
    public enum edtsQueryLocation
    {
        edtsQueryLocationDomain = 0,
        edtsQueryLocationArchive = 1,
        edtsQueryLocationEnterprise = 2,
    }
}
