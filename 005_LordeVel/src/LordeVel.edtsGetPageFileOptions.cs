/*
 * Two bit options for getting a page file; using both gives 1 | 2 = 3.
 */
namespace LordeVel
{
    using System.Runtime.InteropServices;

    [System.Runtime.InteropServices.GuidAttribute("C4B99869-0B0E-11D4-B9E0-000064657374")]
    public enum edtsGetPageFileOptions
    {
        edtsMergeMarkups = 1,
        edtsTrackImportedFile = 2,
    }
}
