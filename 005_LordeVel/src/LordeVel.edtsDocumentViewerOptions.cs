/*
 * Window and notification options for OpenDocumentViewer, given as bit values so callers can
 * combine them with OR.
 */
namespace LordeVel
{
    using System.Runtime.InteropServices;

    [System.Runtime.InteropServices.GuidAttribute("C4B998C0-0B0E-11D4-B9E0-000064657374")]
    public enum edtsDocumentViewerOptions
    {
        edtsDocumentViewerActivate = 128,
        edtsDocumentViewerAllowNotification = 512,
        edtsDocumentViewerBottom = 8,
        edtsDocumentViewerDeactivate = 256,
        edtsDocumentViewerHide = 2,
        edtsDocumentViewerMaximize = 16,
        edtsDocumentViewerMinimize = 32,
        /// <summary>
        /// 325 is 256 + 64 + 4 + 1, the same bits as Deactivate, Restore, Top and Show together.
        /// </summary>
        edtsDocumentViewerNormal = 325,
        edtsDocumentViewerRestore = 64,
        edtsDocumentViewerShow = 1,
        edtsDocumentViewerTop = 4,
    }
}
