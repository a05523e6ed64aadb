/*
 * Defines integer code sets, each enum carrying a GuidAttribute identity: sign-off choices,
 * content modifications, workitem kinds, transaction types, send options, workflow variable
 * categories and types, security rights, and workitem modification kinds. Each enum uses the
 * default int underlying type, and every member is given an explicit value. Most sets are runs of
 * consecutive codes starting at 0 or 1, while edtsSignOff and edtsSendOptions use the separate
 * bits 1, 2, 4 and 8.
 */
namespace LordeVel {
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// The GUID gives this enum its identity in the COM type library, so COM callers depend on it
    /// staying the same. The same applies to every GuidAttribute in this file. Member values cross
    /// the COM boundary as plain integers, so changing a number silently changes what callers mean.
    /// </summary>
    [GuidAttribute("C4B99864-0B0E-11D4-B9E0-000064657374")]
    public enum edtsSignOff {
        
        /// <summary>
        /// No member of edtsSignOff has the value 0, so default(edtsSignOff), or an unassigned
        /// field, holds a value with no name. Enum.IsDefined returns false for it, and ToString
        /// prints "0".
        /// </summary>
        edtsSignOffAbortChanges = 1,
        
        edtsSignOffAbortNew = 2,
        
        /// <summary>
        /// This member is declared before SaveChanges but has the higher bit. Only the explicit
        /// value matters, not the order of declaration.
        /// </summary>
        edtsSignOffSendModWIP = 8,
        
        /// <summary>
        /// The four values occupy separate bits, so they can be combined with |. For example,
        /// AbortChanges | SaveChanges is 5. The enum has no [Flags] attribute, so ToString of 5
        /// prints "5", not the two names.
        /// </summary>
        edtsSignOffSaveChanges = 4,
    }
    
    [GuidAttribute("C4B998C1-0B0E-11D4-B9E0-000064657374")]
    public enum edtsTypeOfModification {
        
        /// <summary>
        /// The values run 0 to 7 with no gaps, so the default is edtsAddNewImage. Casting an int
        /// outside that range, such as 8, compiles and runs but names no member.
        /// </summary>
        edtsAddNewImage = 0,
        
        edtsAddNewImport = 1,
        
        edtsAddNewNote = 2,
        
        edtsAddNewDocument = 3,
        
        edtsAddNewFolder = 4,
        
        edtsAddExistingElement = 5,
        
        edtsRemoveFromParent = 6,
        
        edtsRemoveElement = 7,
    }
    
    [GuidAttribute("C4B998C3-0B0E-11D4-B9E0-000064657374")]
    public enum edtsWorkitemType {
        
        /// <summary>
        /// Because DOCUMENT is 0, a default or unassigned edtsWorkitemType reads as DOCUMENT.
        /// </summary>
        edtsWorkitemTypeDOCUMENT = 0,
        
        edtsWorkitemTypeFOLDER = 1,
    }
    
    [GuidAttribute("C4B99860-0B0E-11D4-B9E0-000064657374")]
    public enum edtsTransType {
        
        /// <summary>
        /// The codes run 0 to 27 in declaration order with no gaps. Since each value is written
        /// out, inserting or appending a member does not renumber the existing ones.
        /// </summary>
        edtsTransTypeSignOn = 0,
        
        edtsTransTypeSignOff = 1,
        
        edtsTransTypeGetClientList = 2,
        
        edtsTransTypeOpenWorkitem = 3,
        
        edtsTransTypeCloseWorkitem = 4,
        
        edtsTransTypeAddToClientList = 5,
        
        edtsTransTypeRemoveFromClientList = 6,
        
        edtsTransTypeGetPageFile = 7,
        
        edtsTransTypeQuery = 8,
        
        edtsTransTypeGetQueueContents = 9,
        
        edtsTransTypeGetNextQueueItem = 10,
        
        edtsTransTypeGetImportIcon = 11,
        
        edtsTransTypeRetrieveFromQueue = 12,
        
        edtsTransTypeReserveWorkitem = 13,
        
        edtsTransTypeUnreserveWorkitem = 14,
        
        edtsTransTypeGetOverlayFile = 15,
        
        edtsTransTypeSendWorkitem = 16,
        
        edtsTransTypeCreateWorkitem = 17,
        
        edtsTransTypeCreateImagesFile = 18,
        
        edtsTransTypeModifyWorkitemContent = 19,
        
        edtsTransTypeSaveWorkitem = 20,
        
        edtsTransTypeDeleteWorkitem = 21,
        
        edtsTransTypeReclassifyWorkitem = 22,
        
        edtsTransTypeFindInWorkflow = 23,
        
        edtsTransTypePrintFax = 24,
        
        edtsTransTypeDocViewerClosed = 25,
        
        edtsTransTypeWorkitemToolClick = 26,
        
        edtsTransTypeWorkitemModified = 27,
    }

    [GuidAttribute("C4B99866-0B0E-11D4-B9E0-000064657374")]
    public enum edtsSendOptions {
        
        /// <summary>
        /// As in edtsSignOff, there is no 0 member and the values are distinct bits. ToDefault |
        /// Retain is 9, and it prints as "9" because the enum lacks [Flags].
        /// </summary>
        edtsSendOptionsToDefault = 1,
        
        edtsSendOptionsReturn = 2,
        
        edtsSendOptionsToQueues = 4,
        
        edtsSendOptionsRetain = 8,
    }
    
    [GuidAttribute("C4B998AB-0B0E-11D4-B9E0-000064657374")]
    public enum edtsWorkflowVariableCategory {
        
        /// <summary>
        /// The category starts at 1, with no 0 member, so an unassigned value is 0 and matches
        /// neither Route nor User.
        /// </summary>
        edtsWorkflowVariableCategoryRoute = 1,
        
        edtsWorkflowVariableCategoryUser = 2,
    }
    
    [GuidAttribute("C4B998AC-0B0E-11D4-B9E0-000064657374")]
    public enum edtsWorkflowVariableType {
        
        /// <summary>
        /// Unlike the category enum, this one names 0 as None, so a default value maps to
        /// edtsWorkflowVariableTypeNone.
        /// </summary>
        edtsWorkflowVariableTypeNone = 0,
        
        edtsWorkflowVariableTypeString = 1,
        
        edtsWorkflowVariableTypeInteger = 2,
        
        edtsWorkflowVariableTypeStringList = 3,
        
        edtsWorkflowVariableTypeIntegerList = 4,
    }
    
    [GuidAttribute("C4B99885-0B0E-11D4-B9E0-000064657374")]
    public enum edtsSecurity {
        
        /// <summary>
        /// The members run 1 to 74 with no gaps and no 0. Their names begin with dts rather than
        /// the enum's edts, so parsing by name must use the dts spelling.
        /// </summary>
        dtsSecurityNoteCreate = 1,
        
        dtsSecurityNoteModify = 2,
        
        dtsSecurityNoteDelete = 3,
        
        dtsSecurityMarkupCreate = 4,
        
        dtsSecurityMarkupModify = 5,
        
        dtsSecurityMarkupDelete = 6,
        
        dtsSecurityDocPrintFax = 7,
        
        dtsSecurityDocReserve = 8,
        
        dtsSecurityDocIndex = 9,
        
        dtsSecurityDocName = 10,
        
        dtsSecurityDocImport = 11,
        
        dtsSecurityDocExport = 12,
        
        dtsSecurityDocImportImage = 13,
        
        dtsSecurityDocExportImage = 14,
        
        dtsSecurityDocFile = 15,
        
        dtsSecurityDocUnfile = 16,
        
        dtsSecurityDocReclassify = 17,
        
        dtsSecurityDocScan = 18,
        
        dtsSecurityDocCut = 19,
        
        dtsSecurityDocCopy = 20,
        
        dtsSecurityDocPaste = 21,
        
        dtsSecurityDocDelete = 22,
        
        dtsSecurityDocPreferences = 23,
        
        dtsSecurityDocImportNew = 24,
        
        dtsSecurityDocScanSetup = 25,
        
        dtsSecurityDesktopFileCabinet = 26,
        
        dtsSecurityDesktopInBox = 27,
        
        dtsSecurityDesktopOutBox = 28,
        
        dtsSecurityDesktopScanner = 29,
        
        dtsSecurityDesktopFormsCreator = 30,
        
        dtsSecurityDesktopBatchPrint = 31,
        
        dtsSecurityDesktopSystemConsole = 32,
        
        dtsSecurityFolderReserve = 33,
        
        dtsSecurityFolderIndex = 34,
        
        dtsSecurityFolderName = 35,
        
        dtsSecurityFolderImport = 36,
        
        dtsSecurityFolderExport = 37,
        
        dtsSecurityFolderFile = 38,
        
        dtsSecurityFolderUnfile = 39,
        
        dtsSecurityFolderPrintFax = 40,
        
        dtsSecurityFolderReclassify = 41,
        
        dtsSecurityFolderCut = 42,
        
        dtsSecurityFolderCopy = 43,
        
        dtsSecurityFolderPaste = 44,
        
        dtsSecurityFolderDelete = 45,
        
        dtsSecurityFolderCreateSubfolder = 46,
        
        dtsSecurityFolderImportNew = 47,
        
        dtsSecurityPagePrintFax = 48,
        
        dtsSecurityResultsViewerPrintFax = 49,
        
        dtsSecurityResultsViewerRetrieveReserved = 50,
        
        dtsSecurityScanOptions = 51,
        
        dtsSecurityScanLoadProfile = 52,
        
        dtsSecurityDesktopInBoxPreferences = 53,
        
        dtsSecurityDesktopFileCabinetPreferences = 54,
        
        dtsSecurityDesktopReturnToQueue = 55,
        
        dtsSecurityDesktopPreferences = 56,
        
        dtsSecurityDesktopNewBatch = 57,
        
        dtsSecurityDesktopNewFolder = 58,
        
        dtsSecurityDesktopNewDocument = 59,
        
        dtsSecurityBatchReserve = 60,
        
        dtsSecurityBatchPrint = 61,
        
        dtsSecurityBatchScan = 62,
        
        dtsSecurityBatchCut = 63,
        
        dtsSecurityBatchCopy = 64,
        
        dtsSecurityBatchPaste = 65,
        
        dtsSecurityBatchDelete = 66,
        
        dtsSecurityBatchReclassify = 67,
        
        dtsSecurityBatchDocIndex = 68,
        
        dtsSecurityBatchDocImportImage = 69,
        
        dtsSecurityBatchDocExportImage = 70,
        
        dtsSecurityBatchPageQuality = 71,
        
        dtsSecurityBatchPageRescan = 72,
        
        dtsSecurityOpBatchCommit = 73,
        
        dtsSecurityOpBatchScanSetup = 74,
    }
    
    [GuidAttribute("DAB142EA-3BB1-11D4-BA35-000064657374")]
    public enum edtsWorkitemModificationType {
        
        /// <summary>
        /// Every value from 0 to 45 appears exactly once, but SetName (1) is declared after
        /// Reclassify (2). Enum.GetValues returns members sorted by value, so SetName comes before
        /// Reclassify there.
        /// </summary>
        calModifyDocumentPagesImport = 0,

        calModifyDocumentReclassify = 2,
        
        calModifyDocumentSetName = 1,
        
        calModifyDocImportsAdd = 3,
        
        calModifyDocImportsRemove = 4,
        
        calModifyFChildrenAdd = 5,
        
        calModifyFChildrenRemove = 6,
        
        calModifyFormFieldValue = 7,
        
        calModifyFormFieldStatus = 8,
        
        calModifyFolderSetName = 9,
        
        calModifyFolderReclassify = 10,
        
        calModifyImportUpdate = 11,
        
        calModifyImportSetName = 12,
        
        calModifyImportReclassify = 13,
        
        calModifyPageMarkupsAdd = 14,
        
        calModifyPageMarkupsRemove = 15,
        
        calModifyNotesAdd = 16,
        
        calModifyNotesRemove = 17,
        
        calModifyPageSetName = 18,
        
        calModifyPagesAdd = 19,
        
        calModifyPagesRemove = 20,
        
        calModifyDocImportRename = 21,
        
        calModifyDocImportReclassify = 22,
        
        calModifyDocImportUpdate = 23,
        
        calModifyCLItemSetRetain = 24,
        
        calModifyFolderChildStatus = 25,
        
        /// <summary>
        /// BkgColor (27) is declared before SubType (26). Lookups, casts and sorting depend only on
        /// these numbers, never on the line order.
        /// </summary>
        calModifyMarkupBkgColor = 27,
        
        calModifyMarkupSubType = 26,
        
        calModifyMarkupPatternColor = 28,
        
        calModifyMarkupTextColor = 29,
        
        calModifyMarkupBorderColor = 30,
        
        calModifyMarkupPatternType = 31,
        
        calModifyMarkupTransparent = 32,
        
        calModifyMarkupBorder = 33,
        
        calModifyMarkupRotateWithImage = 34,
        
        calModifyMarkupFontName = 35,
        
        calModifyMarkupFontSize = 36,
        
        calModifyMarkupFontStyle = 37,
        
        calModifyMarkupText = 38,
        
        calModifyMarkupZOrder = 39,
        
        calModifyMarkupPosition = 40,
        
        calModifyNoteName = 41,
        
        calModifyNoteText = 42,
        
        calModifyPageSetUserData = 43,
        
        calModifyPageModified = 44,
        
        /// <summary>
        /// The highest code is 45, so a new member needs a value above it to avoid reusing a number
        /// that callers already send.
        /// </summary>
        calModifyPageMoved = 45,
    }
}
