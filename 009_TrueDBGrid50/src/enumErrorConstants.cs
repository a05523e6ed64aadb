/*
 * Error codes in three hex bands: 0x1001–0x1002, 0x1801–0x1814 and 0x1864–0x186f. Each band counts
 * up by one with no gaps, and codes outside these bands have no name here, so casting one yields
 * an unnamed value.
 */
namespace TrueDBGrid50
{
    using System.Runtime.InteropServices;

    [TypeLibType((short) 0x10)]
    public enum enumErrorConstants
    {
        _BINDERROR = 0x1001,
        _INVPROPVAL = 0x1002,
        _COLINDEX = 0x1801,
        _NOTINIT = 0x1802,
        _CNOTFOUND = 0x1803,
        _INVROWNUM = 0x1804,
        _INVBOOKMARK = 0x1805,
        _BADSELRIDX = 0x1806,
        _SCROLLRANGE = 0x1807,
        _INVSBSTYLE = 0x1808,
        _UPDERROR = 0x1809,
        _ADDERROR = 0x180a,
        _DELERROR = 0x180b,
        _COLDATA = 0x180c,
        _INCOMPAT = 0x180d,
        _FIELDERR = 0x180e,
        _DELMULTROWS = 0x180f,
        _DATAACCESS = 0x1810,
        _BADEVENT = 0x1811,
        _NOPROPNOW = 0x1812,
        _NOCURREC = 0x1813,
        _CAPTOOLONG = 0x1814,
        /// <summary>
        /// The codes jump from 0x1814 to 0x1864, a gap of 0x50 (80) values.
        /// </summary>
        _SPLITINDEX = 0x1864,
        _VLINDEX = 0x1865,
        _VITEMERR = 0x1866,
        _STYLEINDEX = 0x1867,
        _DUPSTYLE = 0x1868,
        _STYLEERR = 0x1869,
        _UPDSTYLE = 0x186a,
        _REMSTYLE = 0x186b,
        _ADDCELLCOND = 0x186c,
        _STYLENAME = 0x186d,
        _APPLYSTYLE = 0x186e,
        _BMPTOOLARGE = 0x186f
    }
}
