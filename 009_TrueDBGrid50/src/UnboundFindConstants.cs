/*
 * Seek comparison codes, all negative from -1 to -6, matching enumUnboundFindConstants value for
 * value.
 */
namespace TrueDBGrid50
{
    public enum UnboundFindConstants
    {
        dbgSeekLT = -1,
        dbgSeekLE = -2,
        dbgSeekEQ = -3,
        dbgSeekGE = -4,
        dbgSeekGT = -5,
        dbgSeekPartialEQ = -6
    }
}
