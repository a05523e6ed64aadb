/*
 * Import file formats with codes from 128 to 174. Declaration order does not follow the numbers:
 * MS_PUB (136) sits among the LOTUS entries, and MWORKS (174) sits mid-list.
 */
namespace LordeVel
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// The codes 162 and 167 have no member, so Enum.IsDefined returns false for them and ToString
    /// prints the bare number. default(edtsImportFormat) is 0, which is also unnamed.
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("C4B9987F-0B0E-11D4-B9E0-000064657374")]
    public enum edtsImportFormat
    {
        edtsImportFormat_AMI = 128,
        edtsImportFormat_ASCII = 129,
        edtsImportFormat_DB_ASCII = 130,
        edtsImportFormat_DCARFT = 131,
        edtsImportFormat_DCOL_ASCII = 132,
        edtsImportFormat_EBCDIC = 133,
        edtsImportFormat_EXCEL = 134,
        edtsImportFormat_FRAMEMAKER = 135,
        edtsImportFormat_LOTUS_123_1 = 137,
        edtsImportFormat_LOTUS_123_3 = 138,
        edtsImportFormat_LOTUS_123_4 = 139,
        edtsImportFormat_LOTUS_MS_2X = 140,
        edtsImportFormat_MS_PUB = 136,
        edtsImportFormat_MW40 = 141,
        edtsImportFormat_MW5X = 142,
        edtsImportFormat_MW60 = 143,
        edtsImportFormat_MWORKS = 174,
        edtsImportFormat_MM33 = 144,
        edtsImportFormat_MMA36 = 145,
        edtsImportFormat_MMA2_37 = 146,
        edtsImportFormat_MMA4 = 147,
        edtsImportFormat_OW6X = 148,
        edtsImportFormat_PM = 149,
        edtsImportFormat_PDA = 150,
        edtsImportFormat_PFSFC20 = 151,
        edtsImportFormat_PFSFC30 = 152,
        edtsImportFormat_PFSPRO2X = 153,
        edtsImportFormat_QUATTRO = 154,
        edtsImportFormat_RTF = 155,
        edtsImportFormat_SAMNAW_IVP = 156,
        edtsImportFormat_VENTURA = 157,
        edtsImportFormat_WRITE3X = 158,
        edtsImportFormat_WINWORD1X = 159,
        edtsImportFormat_WINWORD2X = 160,
        edtsImportFormat_WINWORD60 = 161,
        edtsImportFormat_WP50 = 163,
        edtsImportFormat_WP5152 = 164,
        edtsImportFormat_WP60 = 165,
        edtsImportFormat_WP61 = 166,
        edtsImportFormat_WS55 = 168,
        edtsImportFormat_WS60 = 169,
        edtsImportFormat_WS70 = 170,
        edtsImportFormat_WS_WIN_1X = 171,
        edtsImportFormat_XYW30 = 172,
        edtsImportFormat_XYW4 = 173,
    }
}
