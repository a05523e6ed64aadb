/*
 * Notice kinds numbered 0 to 3 in the order initiated, activity, completed, errored.
 */
namespace LordeVel
{
    using System.Runtime.InteropServices;

    [System.Runtime.InteropServices.GuidAttribute("C4B99861-0B0E-11D4-B9E0-000064657374")]
    public enum edtsNoticeType
    {
        edtsNoticeInitiated = 0,
        edtsNoticeActivity = 1,
        edtsNoticeCompleted = 2,
        edtsNoticeErrored = 3,
    }
}
