/*
 * Form field options as single bits from 1 to 4096, meant to be combined: Required | UpperCase
 * gives 1 | 8 = 9. The enum has no [Flags] attribute, so ToString on such a mix prints the number.
 */
namespace LordeVel
{
    using System.Runtime.InteropServices;

    [System.Runtime.InteropServices.GuidAttribute("C4B99896-0B0E-11D4-B9E0-000064657374")]
    public enum edtsFormFieldFlag
    {
        edstFormFieldFlagRequired = 1,
        edstFormFieldFlagDisplayOnly = 2,
        edstFormFieldFlagNoEcho = 4,
        edstFormFieldFlagUpperCase = 8,
        edstFormFieldFlagRightJustify = 16,
        edstFormFieldFlagAutoClear = 32,
        edstFormFieldFlagAutoAdvance = 64,
        edstFormFieldFlagGroupTab = 128,
        edstFormFieldFlagRetainZeros = 256,
        edstFormFieldFlagYesNo = 512,
        edstFormFieldFlagVerify = 1024,
        edstFormFieldFlagScratch = 2048,
        edstFormFieldFlagValueList = 4096,
    }
}
