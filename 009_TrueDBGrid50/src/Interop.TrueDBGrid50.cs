/*
 * Named integer constants for grid settings, each enum pinning its underlying numeric values
 * explicitly.
 */
namespace TrueDBGrid50
{
    public enum AddNewModeConstants : int {
        dbgNoAddNew = 0, dbgAddNewCurrent = 1, dbgAddNewPending = 2
    }

    public enum AlignmentConstants : int {
        dbgLeft = 0, dbgRight = 1, dbgCenter = 2, dbgGeneral = 3
    }

    public enum AppearanceConstants : int {
        dbgFlat = 0, dbg3D = 1
    }

    public enum BorderStyleConstants : int {
        dbgNoBorder = 0, dbgFixedSingle = 1
    }

    public enum CellStyleConstants : int {
        /// <summary>
        /// Apart from zero, each value is a distinct single bit, and -1 has every bit set in two's
        /// complement.
        /// </summary>
        dbgAllCells = -1, dbgNormalCell = 0, dbgCurrentCell = 1,
        dbgMarqueeRow = 2, dbgUpdatedCell = 4, dbgSelectedRow = 8
    }

    public enum CellTipConstants : int {
        dbgOnColumnHeader = -1, dbgOnSplitHeader = -2, dbgOnEmptyRow = -3,
        /// <summary>
        /// Record selector and empty column reuse -1 and -2, so they compare equal to column header
        /// and split header.
        /// </summary>
        dbgOnCaption = -4, dbgOnAddNew = -5, dbgOnRecordSelector = -1,
        dbgOnEmptyColumn = -2
    }

    public enum CellTipPresentationConstants : int {
        dbgNoCellTips = 0, dbgAnchored = 1, dbgFloating = 2
    }
}
