/*
 * Page kinds 1 to 3, as passed to GetPages. No member has 0.
 */
namespace LordeVel
{
    using System.Runtime.InteropServices;

    [System.Runtime.InteropServices.GuidAttribute("C4B998B3-0B0E-11D4-B9E0-000064657374")]
    public enum edtsPageType
    {
        edtsPageTypeImage = 1,
        edtsPageTypeImport = 2,
        edtsPageTypeNote = 3,
    }
}
