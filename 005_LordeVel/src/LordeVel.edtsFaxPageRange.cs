/*
 * Fax page range choice: all pages (0), none (1) or an explicit from-to range (2).
 */
namespace LordeVel
{
    using System.Runtime.InteropServices;

    [System.Runtime.InteropServices.GuidAttribute("C4B99910-0B0E-11D4-B9E0-000064657374")]
    public enum edtsFaxPageRange
    {
        edtsFaxPageRangeAll = 0,
        edtsFaxPageRangeNone = 1,
        edtsFaxPageRangeFromTo = 2,
    }
}
