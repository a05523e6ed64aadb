/*
 * On reclassify, clear the form data (0, the default) or keep it (1).
 */
namespace LordeVel
{
    using System.Runtime.InteropServices;

    [System.Runtime.InteropServices.GuidAttribute("C4B99868-0B0E-11D4-B9E0-000064657374")]
    public enum edtsReclassifyOption
    {
        edtsReclassifyClearFormData = 0,
        edtsReclassifyRetainFormData = 1,
    }
}
