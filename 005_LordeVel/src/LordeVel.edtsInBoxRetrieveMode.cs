/*
 * Inbox retrieve mode: unreserved (0), reserved (1) or an attempt to reserve (2).
 */
namespace LordeVel
{
    using System.Runtime.InteropServices;

    [System.Runtime.InteropServices.GuidAttribute("C4B998A8-0B0E-11D4-B9E0-000064657374")]
    public enum edtsInBoxRetrieveMode
    {
        edtsInBoxRetrieveUnreserved = 0,
        edtsInBoxRetrieveReserved = 1,
        edtsInBoxRetrieveAttemptReserved = 2,
    }
}
