/*
 * Queue types as single bits from 64 to 2048. The value 512 has no member, and nothing is 0.
 */
namespace LordeVel
{
    using System.Runtime.InteropServices;

    [System.Runtime.InteropServices.GuidAttribute("C4B998A1-0B0E-11D4-B9E0-000064657374")]
    public enum edtsQueueType
    {
        edtsQueueTypeSource = 64,
        edtsQueueTypeDestination = 128,
        edtsQueueTypeMailbox = 256,
        edtsQueueTypePrint = 1024,
        edtsQueueTypeFax = 2048,
    }
}
