/*
 * Where a file cabinet retrieve places its result: the desktop (0) or a folder (1).
 */
namespace LordeVel
{
    using System.Runtime.InteropServices;

    [System.Runtime.InteropServices.GuidAttribute("C4B998A6-0B0E-11D4-B9E0-000064657374")]
    public enum edtsFileCabinetRetrieveMode
    {
        edtsFileCabinetRetrieveToDesktop = 0,
        edtsFileCabinetRetrieveToFolder = 1,
    }
}
