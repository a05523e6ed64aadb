/*
 * Print page range choice: all (0), none (1) or from-to (2), with the same numbers as
 * edtsFaxPageRange.
 */
namespace LordeVel
{
    using System.Runtime.InteropServices;

    [System.Runtime.InteropServices.GuidAttribute("C4B99913-0B0E-11D4-B9E0-000064657374")]
    public enum edtsPrintPageRange
    {
        edtsPrintPageRangeAll = 0,
        edtsPrintPageRangeNone = 1,
        edtsPrintPageRangeFromTo = 2,
    }
}
