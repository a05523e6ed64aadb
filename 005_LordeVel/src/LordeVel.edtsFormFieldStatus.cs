/*
 * Form field status bits from 1 to 16. Each member is a distinct power of two, so several can be
 * OR-ed together.
 */
namespace LordeVel
{
    using System.Runtime.InteropServices;

    [System.Runtime.InteropServices.GuidAttribute("C4B99895-0B0E-11D4-B9E0-000064657374")]
    public enum edtsFormFieldStatus
    {
        edstFormFieldStatusKeyVerify = 1,
        edstFormFieldStatusOCRVerify = 2,
        edstFormFieldStatusKeyUpdate = 4,
        edstFormFieldStatusReadOnly = 8,
        edstFormFieldStatusReadOnlyOverride = 16,
    }
}
