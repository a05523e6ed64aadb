/*
 * Delete mode, where 0 is the default option and 1 asks for a system delete.
 */
namespace LordeVel
{
    using System.Runtime.InteropServices;

    [System.Runtime.InteropServices.GuidAttribute("C4B99867-0B0E-11D4-B9E0-000064657374")]
    public enum edtsDeleteOption
    {
        edtsDeleteOptionDefault = 0,
        edtsDeleteOptionSystemDelete = 1,
    }
}
