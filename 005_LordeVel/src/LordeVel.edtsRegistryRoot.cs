/*
 * Registry roots held as seven consecutive values from int.MinValue (-2147483648) up to
 * -2147483642. Each has the sign bit set, so read as unsigned they run from 2147483648 upward.
 */
namespace LordeVel
{
    using System.Runtime.InteropServices;

    [System.Runtime.InteropServices.GuidAttribute("C4B998F5-0B0E-11D4-B9E0-000064657374")]
    public enum edtsRegistryRoot
    {
        dtsRegistryRootHKEY_CLASSES_ROOT = -2147483648,
        dtsRegistryRootHKEY_CURRENT_USER = -2147483647,
        dtsRegistryRootHKEY_LOCAL_MACHINE = -2147483646,
        dtsRegistryRootHKEY_USERS = -2147483645,
        dtsRegistryRootHKEY_PERFORMANCE_DATA = -2147483644,
        dtsRegistryRootHKEY_CURRENT_CONFIG = -2147483643,
        dtsRegistryRootHKEY_DYN_DATA = -2147483642,
    }
}
