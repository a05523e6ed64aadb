/*
 * Declares int-based enumerations of fixed codes for print page ranges, query location and type,
 * queue types, reclassify options, security permissions, and workflow variable categories and
 * types. Every member has an explicit value, and each enum carries a GuidAttribute, so it keeps a
 * fixed identity when described to COM.
 */
namespace WorkMan {
    /// <summary>
    /// An enum crosses interop as its underlying int, so callers that store or send the integer see
    /// the numbers rather than the names; renumbering a member changes its meaning for them.
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("14326FE1-3E4F-11D4-BA40-00C04F3DF09B")]
    public enum wmPrintPageRangeConstants {
        
        /// <summary>
        /// Zero is the enum's default value, so an unassigned field of this type reads as All.
        /// </summary>
        wmPrintPageRangeAll = 0,
        
        wmPrintPageRangeNone = 1,
        
        wmPrintPageRangeFromTo = 2,
    }
    
    [System.Runtime.InteropServices.GuidAttribute("14326FF7-3E4F-11D4-BA40-00C04F3DF09B")]
    public enum wmQueryLocationConstants {
        
        wmQueryLocationDomain = 0,
        
        wmQueryLocationArchive = 1,
    }
    
    [System.Runtime.InteropServices.GuidAttribute("14326FF6-3E4F-11D4-BA40-00C04F3DF09B")]
    public enum wmQueryTypeConstants {
        
        wmQueryTypeDocument = 0,
        
        wmQueryTypeFolder = 1,
    }
    
    [System.Runtime.InteropServices.GuidAttribute("14326FF8-3E4F-11D4-BA40-00C04F3DF09B")]
    public enum wmQueueTypeConstants {
        
        /// <summary>
        /// Each value is a distinct single bit, from 64 (2^6) to 2048 (2^11), with 512 unused, so
        /// members can be ORed without overlap; without FlagsAttribute, ToString on a combined
        /// value such as 192 (inbox plus send-to) returns just "192".
        /// </summary>
        wmQueueTypeWorkflowInbox = 64,
        
        wmQueueTypeWorkflowSendTo = 128,
        
        wmQueueTypeMailbox = 256,
        
        wmQueueTypePrint = 1024,
        
        wmQueueTypeFax = 2048,
    }
    
    [System.Runtime.InteropServices.GuidAttribute("14326FE9-3E4F-11D4-BA40-00C04F3DF09B")]
    public enum wmReclassifyOption {
        
        /// <summary>
        /// Zero is the default, so an unset option means clearing form data.
        /// </summary>
        wmReclassifyClearFormData = 0,
        
        wmReclassifyRetainFormData = 1,
    }
    
    [System.Runtime.InteropServices.GuidAttribute("14326FFA-3E4F-11D4-BA40-00C04F3DF09B")]
    public enum wmSecurity {
        
        /// <summary>
        /// Codes run consecutively from 1 to 52 and are not bits, so ORing them gives another code:
        /// 1 | 2 = 3, which is NoteDelete; default(wmSecurity) is 0, which names no permission.
        /// </summary>
        wmSecurityNoteCreate = 1,
        
        wmSecurityNoteModify = 2,
        
        wmSecurityNoteDelete = 3,
        
        wmSecurityMarkupCreate = 4,
        
        wmSecurityMarkupModify = 5,
        
        wmSecurityMarkupDelete = 6,
        
        wmSecurityDocPrintFax = 7,
        
        wmSecurityDocReserve = 8,
        
        wmSecurityDocIndex = 9,
        
        wmSecurityDocName = 10,
        
        wmSecurityDocImport = 11,
        
        wmSecurityDocExport = 12,
        
        wmSecurityDocImportImage = 13,
        
        wmSecurityDocExportImage = 14,
        
        wmSecurityDocFile = 15,
        
        wmSecurityDocUnfile = 16,
        
        wmSecurityDocReclassify = 17,
        
        wmSecurityDocScan = 18,
        
        wmSecurityDocCut = 19,
        
        wmSecurityDocCopy = 20,
        
        wmSecurityDocPaste = 21,
        
        wmSecurityDocDelete = 22,
        
        wmSecurityDocPreferences = 23,
        
        wmSecurityDocImportNew = 24,
        
        wmSecurityDocScanSetup = 25,
        
        wmSecurityDesktopFileCabinet = 26,
        
        wmSecurityDesktopInBox = 27,
        
        wmSecurityDesktopOutBox = 28,
        
        wmSecurityDesktopScanner = 29,
        
        wmSecurityDesktopFormsCreator = 30,
        
        wmSecurityDesktopBatchPrint = 31,
        
        wmSecurityDesktopSystemConsole = 32,
        
        wmSecurityFolderReserve = 33,
        
        wmSecurityFolderIndex = 34,
        
        wmSecurityFolderName = 35,
        
        wmSecurityFolderImport = 36,
        
        wmSecurityFolderExport = 37,
        
        wmSecurityFolderFile = 38,
        
        wmSecurityFolderUnfile = 39,
        
        wmSecurityFolderPrintFax = 40,
        
        wmSecurityFolderReclassify = 41,
        
        wmSecurityFolderCut = 42,
        
        wmSecurityFolderCopy = 43,
        
        wmSecurityFolderPaste = 44,
        
        wmSecurityFolderDelete = 45,
        
        wmSecurityFolderCreateSubfolder = 46,
        
        wmSecurityFolderImportNew = 47,
        
        wmSecurityPagePrintFax = 48,
        
        wmSecurityResultsViewerPrintFax = 49,
        
        wmSecurityResultsViewerRetrieveReserved = 50,
        
        wmSecurityScanOptions = 51,
        
        wmSecurityScanLoadProfile = 52,
    }

    [System.Runtime.InteropServices.GuidAttribute("14326FEE-3E4F-11D4-BA40-00C04F3DF09B")]
    public enum wmWorkflowVariableCategory {
        
        /// <summary>
        /// Numbering starts at 1, so the default value 0 names no category.
        /// </summary>
        wmWorkflowVariableCategoryRoute = 1,
        
        wmWorkflowVariableCategoryUser = 2,
    }
    
    [System.Runtime.InteropServices.GuidAttribute("14326FEF-3E4F-11D4-BA40-00C04F3DF09B")]
    public enum wmWorkflowVariableType {
        
        /// <summary>
        /// The default value 0 means no type; the list types follow their scalar types in order.
        /// </summary>
        wmWorkflowVariableTypeNone = 0,
        
        wmWorkflowVariableTypeString = 1,
        
        wmWorkflowVariableTypeInteger = 2,
        
        wmWorkflowVariableTypeStringList = 3,
        
        wmWorkflowVariableTypeIntegerList = 4,
    }
}
