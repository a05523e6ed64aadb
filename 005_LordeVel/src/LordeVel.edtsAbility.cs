/*
 * A three-level permission answer whose numeric order is No (0), YesIfCreator (1), Yes (2), which
 * differs from the declaration order.
 */
namespace LordeVel
{
    using System.Runtime.InteropServices;

    [System.Runtime.InteropServices.GuidAttribute("C4B99886-0B0E-11D4-B9E0-000064657374")]
    public enum edtsAbility
    {
        edtsAbilityNo = 0,
        edtsAbilityYes = 2,
        edtsAbilityYesIfCreator = 1,
    }
}
