/*
 * Form field data types numbered 1 to 9. No member has 0, so default(edtsDataType) holds an
 * unnamed value that matches no listed type.
 */
namespace LordeVel
{
    using System.Runtime.InteropServices;

    [System.Runtime.InteropServices.GuidAttribute("C4B99897-0B0E-11D4-B9E0-000064657374")]
    public enum edtsDataType
    {
        dtsFormTypeText = 1,
        dtsFormTypeNumber = 2,
        dtsFormTypeBoolean = 3,
        dtsFormTypeCurrency = 4,
        dtsFormTypeDate = 5,
        dtsFormTypePercent = 6,
        dtsFormTypeDecimal = 7,
        dtsFormTypeSignature = 8,
        dtsFormTypeMemo = 9,
    }
}
