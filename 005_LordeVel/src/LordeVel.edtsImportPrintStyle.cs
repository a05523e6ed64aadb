/*
 * Page orientation for an import: portrait (0, also the default) or landscape (1).
 */
namespace LordeVel
{
    using System.Runtime.InteropServices;

    [System.Runtime.InteropServices.GuidAttribute("C4B99880-0B0E-11D4-B9E0-000064657374")]
    public enum edtsImportPrintStyle
    {
        edtsImportPrintStylePortrait = 0,
        edtsImportPrintStyleLandscape = 1,
    }
}
