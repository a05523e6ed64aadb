/*
 * Reserve mode: reserve (0), try to reserve (1) or leave unreserved (2).
 */
namespace LordeVel
{
    using System.Runtime.InteropServices;

    [System.Runtime.InteropServices.GuidAttribute("C4B99865-0B0E-11D4-B9E0-000064657374")]
    public enum edtsReserveFlag
    {
        edtsReserve = 0,
        edtsTryReserve = 1,
        edtsUnreserved = 2,
    }
}
