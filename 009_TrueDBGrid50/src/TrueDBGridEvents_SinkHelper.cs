/*
 * Receives the grid's event calls through the TrueDBGridEvents interface and passes each one on to
 * a delegate held in a public field, one field per event. Every interface method first checks its
 * own field and returns without doing anything when it is null, so an event with no subscriber
 * costs only that test. Arguments are handed on exactly as they arrive and in the same order. Ref
 * and out parameters reach the handler by reference, so whatever the handler writes goes back to
 * whoever called the interface method. Outside code assigns the delegate fields and may store into
 * the integer cookie field; the class itself only sets that field to 0 when it is built.
 */
namespace TrueDBGrid50 {
    using System.Runtime.InteropServices;
    using System.Security;
    
    /// <summary>
    /// ClassInterfaceType.None stops COM interop from generating a class interface, so COM callers
    /// reach this object only through the interfaces it implements, here TrueDBGridEvents.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    internal sealed class TrueDBGridEvents_SinkHelper : TrueDBGrid50.TrueDBGridEvents {
        
        /// <summary>
        /// Each m_...Delegate field backs the interface method of the same name below, and a null
        /// field means that event is dropped. These are plain public fields, not C# events, so any
        /// code holding the instance can replace or clear a handler by simple assignment, and
        /// nothing here keeps two subscribers from overwriting each other.
        /// </summary>
        public TrueDBGridEvents_FetchCellTipsEventHandler m_FetchCellTipsDelegate;
        
        public TrueDBGridEvents_PostEventEventHandler m_PostEventDelegate;
        
        public TrueDBGridEvents_ColMoveEventHandler m_ColMoveDelegate;
        
        public TrueDBGridEvents_PaintEventHandler m_PaintDelegate;
        
        public TrueDBGridEvents_OnAddNewEventHandler m_OnAddNewDelegate;
        
        public TrueDBGridEvents_FetchRowStyleEventHandler m_FetchRowStyleDelegate;
        
        public TrueDBGridEvents_FetchCellStyleEventHandler m_FetchCellStyleDelegate;
        
        public TrueDBGridEvents_ValueItemErrorEventHandler m_ValueItemErrorDelegate;
        
        public TrueDBGridEvents_ComboSelectEventHandler m_ComboSelectDelegate;
        
        public TrueDBGridEvents_ButtonClickEventHandler m_ButtonClickDelegate;
        
        public TrueDBGridEvents_DragCellEventHandler m_DragCellDelegate;
        
        public TrueDBGridEvents_FormatTextEventHandler m_FormatTextDelegate;
        
        public TrueDBGridEvents_LeftColChangeEventHandler m_LeftColChangeDelegate;
        
        public TrueDBGridEvents_FirstRowChangeEventHandler m_FirstRowChangeDelegate;
        
        public TrueDBGridEvents_ColEditEventHandler m_ColEditDelegate;
        
        public TrueDBGridEvents_BeforeColEditEventHandler m_BeforeColEditDelegate;
        
        public TrueDBGridEvents_AfterColEditEventHandler m_AfterColEditDelegate;
        
        public TrueDBGridEvents_UnboundColumnFetchEventHandler m_UnboundColumnFetchDelegate;
        
        public TrueDBGridEvents_ErrorEventHandler m_ErrorDelegate;
        
        public TrueDBGridEvents_UnboundDeleteRowEventHandler m_UnboundDeleteRowDelegate;
        
        public TrueDBGridEvents_UnboundAddDataEventHandler m_UnboundAddDataDelegate;
        
        public TrueDBGridEvents_UnboundWriteDataEventHandler m_UnboundWriteDataDelegate;
        
        public TrueDBGridEvents_ClassicAddEventHandler m_ClassicAddDelegate;
        
        public TrueDBGridEvents_ClassicDeleteEventHandler m_ClassicDeleteDelegate;
        
        public TrueDBGridEvents_ClassicWriteEventHandler m_ClassicWriteDelegate;
        
        public TrueDBGridEvents_ClassicReadEventHandler m_ClassicReadDelegate;
        
        public TrueDBGridEvents_UnboundReadDataExEventHandler m_UnboundReadDataExDelegate;
        
        public TrueDBGridEvents_UnboundReadDataEventHandler m_UnboundReadDataDelegate;
        
        public TrueDBGridEvents_UnboundGetRelativeBookmarkEventHandler m_UnboundGetRelativeBookmarkDelegate;
        
        public TrueDBGridEvents_ChangeEventHandler m_ChangeDelegate;
        
        public TrueDBGridEvents_KeyPressEventHandler m_KeyPressDelegate;
        
        public TrueDBGridEvents_KeyDownEventHandler m_KeyDownDelegate;
        
        public TrueDBGridEvents_KeyUpEventHandler m_KeyUpDelegate;
        
        public TrueDBGridEvents_MouseUpEventHandler m_MouseUpDelegate;
        
        public TrueDBGridEvents_MouseDownEventHandler m_MouseDownDelegate;
        
        public TrueDBGridEvents_MouseMoveEventHandler m_MouseMoveDelegate;
        
        public TrueDBGridEvents_SplitChangeEventHandler m_SplitChangeDelegate;
        
        public TrueDBGridEvents_SelChangeEventHandler m_SelChangeDelegate;
        
        public TrueDBGridEvents_ScrollEventHandler m_ScrollDelegate;
        
        public TrueDBGridEvents_RowResizeEventHandler m_RowResizeDelegate;
        
        public TrueDBGridEvents_RowColChangeEventHandler m_RowColChangeDelegate;
        
        public TrueDBGridEvents_HeadClickEventHandler m_HeadClickDelegate;
        
        public TrueDBGridEvents_ColResizeEventHandler m_ColResizeDelegate;
        
        public TrueDBGridEvents_BeforeUpdateEventHandler m_BeforeUpdateDelegate;
        
        public TrueDBGridEvents_BeforeInsertEventHandler m_BeforeInsertDelegate;
        
        public TrueDBGridEvents_BeforeDeleteEventHandler m_BeforeDeleteDelegate;
        
        public TrueDBGridEvents_BeforeColUpdateEventHandler m_BeforeColUpdateDelegate;
        
        public TrueDBGridEvents_AfterUpdateEventHandler m_AfterUpdateDelegate;
        
        public TrueDBGridEvents_AfterInsertEventHandler m_AfterInsertDelegate;
        
        public TrueDBGridEvents_AfterDeleteEventHandler m_AfterDeleteDelegate;
        
        public TrueDBGridEvents_AfterColUpdateEventHandler m_AfterColUpdateDelegate;
        
        public TrueDBGridEvents_DblClickEventHandler m_DblClickDelegate;
        
        public TrueDBGridEvents_ClickEventHandler m_ClickDelegate;
        
        /// <summary>
        /// Public integer kept next to the handlers; the constructor starts it at 0 and no method
        /// in this class changes it afterwards.
        /// </summary>
        public int m_dwCookie;
        
        /// <summary>
        /// Internal, so only code in the same assembly can create the sink. No delegate is assigned
        /// here, so every event is ignored until outside code fills in the matching field.
        /// </summary>
        internal TrueDBGridEvents_SinkHelper() {
            m_dwCookie = 0;
        }
        
        /// <summary>
        /// The only method that sets an argument itself before dispatching: C# requires an out
        /// parameter to be assigned on every path, and the early assignment covers the path where
        /// no handler is attached.
        /// </summary>
        public void FetchCellTips(short Col, short RowBookmark, int CellStyle, out string CellTip, bool ShowRowCol, TrueDBGrid50.Style Style) {
            CellTip = null;
            if ((m_FetchCellTipsDelegate != null)) {
                // CellTip is out, as in the COM signature: the handler must assign it before
                // returning. When no handler is attached, the grid gets no tip (null).
                m_FetchCellTipsDelegate(Col, RowBookmark, CellStyle, out CellTip, ShowRowCol, Style);
            }
        }
        
        /// <summary>
        /// ErrorOccurred is passed by value, so a handler that changes its copy has no effect on
        /// the caller.
        /// </summary>
        public void PostEvent(short ErrorOccurred) {
            if ((m_PostEventDelegate != null)) {
                m_PostEventDelegate(ErrorOccurred);
            }
        }
        
        /// <summary>
        /// NewPos is ref, so the handler may overwrite it and the caller reads the new number after
        /// return; with no handler, NewPos comes back exactly as it was passed.
        /// </summary>
        public void ColMove(short ColIndex, ref short NewPos) {
            if ((m_ColMoveDelegate != null)) {
                m_ColMoveDelegate(ColIndex, ref NewPos);
            }
        }
        
        /// <summary>
        /// Parameterless notifications like this one carry nothing back to the caller; the handler
        /// is simply invoked.
        /// </summary>
        public void Paint() {
            if ((m_PaintDelegate != null)) {
                m_PaintDelegate();
            }
        }
        
        public void OnAddNew() {
            if ((m_OnAddNewDelegate != null)) {
                m_OnAddNewDelegate();
            }
        }
        
        /// <summary>
        /// Style is not passed by ref, so a handler cannot replace the argument the caller holds;
        /// only ref arguments such as BookmarkOrRecordNumber can come back changed, and since it is
        /// typed object the handler may even return a value of a different type.
        /// </summary>
        public void FetchRowStyle(short OnNewRow, ref object BookmarkOrRecordNumber, TrueDBGrid50.Style Style) {
            if ((m_FetchRowStyleDelegate != null)) {
                m_FetchRowStyleDelegate(OnNewRow, ref BookmarkOrRecordNumber, Style);
            }
        }
        
        /// <summary>
        /// Same pattern as FetchRowStyle, with two extra by-value flags and a column index passed
        /// through untouched ahead of and after the ref bookmark.
        /// </summary>
        public void FetchCellStyle(short OnAddNew, short bFirstRow, ref object BookmarkOrRecordNumber, short ColIndex, TrueDBGrid50.Style Style) {
            if ((m_FetchCellStyleDelegate != null)) {
                m_FetchCellStyleDelegate(OnAddNew, bFirstRow, ref BookmarkOrRecordNumber, ColIndex, Style);
            }
        }
        
        public void ValueItemError(short ErrorOccurred) {
            if ((m_ValueItemErrorDelegate != null)) {
                m_ValueItemErrorDelegate(ErrorOccurred);
            }
        }
        
        public void ComboSelect(short ByValue) {
            if ((m_ComboSelectDelegate != null)) {
                m_ComboSelectDelegate(ByValue);
            }
        }
        
        public void ButtonClick(short ColIndex) {
            if ((m_ButtonClickDelegate != null)) {
                m_ButtonClickDelegate(ColIndex);
            }
        }
        
        /// <summary>
        /// vBookmark is ref object, so a handler's assignment to it is visible to the caller; iType
        /// and aCol are copies.
        /// </summary>
        public void DragCell(short iType, ref object vBookmark, short aCol) {
            if ((m_DragCellDelegate != null)) {
                m_DragCellDelegate(iType, ref vBookmark, aCol);
            }
        }
        
        /// <summary>
        /// aVal is ref object, so the value a handler assigns, of any type, is what the caller sees
        /// after return; with no handler the caller gets back its own value.
        /// </summary>
        public void FormatText(short ColIndex, ref object aVal) {
            if ((m_FormatTextDelegate != null)) {
                m_FormatTextDelegate(ColIndex, ref aVal);
            }
        }
        
        public void LeftColChange(short LeftCol) {
            if ((m_LeftColChangeDelegate != null)) {
                m_LeftColChangeDelegate(LeftCol);
            }
        }
        
        public void FirstRowChange(short aFirstRow) {
            if ((m_FirstRowChangeDelegate != null)) {
                m_FirstRowChangeDelegate(aFirstRow);
            }
        }
        
        public void ColEdit(short ColIndex) {
            if ((m_ColEditDelegate != null)) {
                m_ColEditDelegate(ColIndex);
            }
        }
        
        /// <summary>
        /// Cancel is ref short: the value the caller passed is returned unchanged when no handler
        /// is attached, and otherwise it is whatever the handler left in it. KeyAscii is a copy
        /// here, unlike in KeyPress.
        /// </summary>
        public void BeforeColEdit(short ColIndex, short KeyAscii, ref short Cancel) {
            if ((m_BeforeColEditDelegate != null)) {
                m_BeforeColEditDelegate(ColIndex, KeyAscii, ref Cancel);
            }
        }
        
        public void AfterColEdit(short ColIndex) {
            if ((m_AfterColEditDelegate != null)) {
                m_AfterColEditDelegate(ColIndex);
            }
        }
        
        /// <summary>
        /// Both Row and Value are ref, so a handler can fill in Value for the caller and can also
        /// change Row; ColIndex is a copy.
        /// </summary>
        public void UnboundColumnFetch(ref object Row, short ColIndex, ref object Value) {
            if ((m_UnboundColumnFetchDelegate != null)) {
                m_UnboundColumnFetchDelegate(ref Row, ColIndex, ref Value);
            }
        }
        
        /// <summary>
        /// NewErrorCode is ref, so a handler's assignment reaches the caller; ErrorOccurred is a
        /// copy.
        /// </summary>
        public void Error(short ErrorOccurred, ref short NewErrorCode) {
            if ((m_ErrorDelegate != null)) {
                m_ErrorDelegate(ErrorOccurred, ref NewErrorCode);
            }
        }
        
        public void UnboundDeleteRow(ref object vBookmark) {
            if ((m_UnboundDeleteRowDelegate != null)) {
                m_UnboundDeleteRowDelegate(ref vBookmark);
            }
        }
        
        /// <summary>
        /// RowBuf is passed by value, so the handler works on the object the caller supplied and
        /// cannot swap in another; NewRowBookmark is ref and carries the handler's assignment back.
        /// </summary>
        public void UnboundAddData(TrueDBGrid50.RowBuffer RowBuf, ref object NewRowBookmark) {
            if ((m_UnboundAddDataDelegate != null)) {
                m_UnboundAddDataDelegate(RowBuf, ref NewRowBookmark);
            }
        }
        
        /// <summary>
        /// Same shape as UnboundAddData: the buffer by value, WriteLocation by ref.
        /// </summary>
        public void UnboundWriteData(TrueDBGrid50.RowBuffer RowBuf, ref object WriteLocation) {
            if ((m_UnboundWriteDataDelegate != null)) {
                m_UnboundWriteDataDelegate(RowBuf, ref WriteLocation);
            }
        }
        
        /// <summary>
        /// Two ref objects surround a by-value type code; the handler can assign both NewRowData
        /// and NewRowBookmark.
        /// </summary>
        public void ClassicAdd(ref object NewRowData, short NewRowDataType, ref object NewRowBookmark) {
            if ((m_ClassicAddDelegate != null)) {
                m_ClassicAddDelegate(ref NewRowData, NewRowDataType, ref NewRowBookmark);
            }
        }
        
        public void ClassicDelete(ref object vBookmark) {
            if ((m_ClassicDeleteDelegate != null)) {
                m_ClassicDeleteDelegate(ref vBookmark);
            }
        }
        
        /// <summary>
        /// UpdateData and aChange are ref, UpdateDataType is a copy, matching the layout of
        /// ClassicAdd.
        /// </summary>
        public void ClassicWrite(ref object UpdateData, short UpdateDataType, ref object aChange) {
            if ((m_ClassicWriteDelegate != null)) {
                m_ClassicWriteDelegate(ref UpdateData, UpdateDataType, ref aChange);
            }
        }
        
        public void ClassicRead(ref object ReadDataType, short ReadDataCol, ref object ReadData) {
            if ((m_ClassicReadDelegate != null)) {
                m_ClassicReadDelegate(ref ReadDataType, ReadDataCol, ref ReadData);
            }
        }
        
        /// <summary>
        /// RowCount is ref int, so a handler can report a count back; with no handler the caller
        /// keeps the count it passed in. ReadPriorRows is an int here but a bool in
        /// UnboundReadData, so the two delegate types differ and one handler method cannot fit
        /// both.
        /// </summary>
        public void UnboundReadDataEx(TrueDBGrid50.RowBuffer RowBuf, ref object StartLocation, int ReadPriorRows, ref int RowCount) {
            if ((m_UnboundReadDataExDelegate != null)) {
                m_UnboundReadDataExDelegate(RowBuf, ref StartLocation, ReadPriorRows, ref RowCount);
            }
        }
        
        public void UnboundReadData(TrueDBGrid50.RowBuffer RowBuf, ref object StartLocation, bool ReadPriorRows) {
            if ((m_UnboundReadDataDelegate != null)) {
                m_UnboundReadDataDelegate(RowBuf, ref StartLocation, ReadPriorRows);
            }
        }
        
        /// <summary>
        /// Three ref values pass through: StartLocation, NewLocation and ApproximatePosition may
        /// all be reassigned by the handler, while NumberOfRowsToMove is a copy.
        /// </summary>
        public void UnboundGetRelativeBookmark(ref object StartLocation, int NumberOfRowsToMove, ref object NewLocation, ref int ApproximatePosition) {
            if ((m_UnboundGetRelativeBookmarkDelegate != null)) {
                m_UnboundGetRelativeBookmarkDelegate(ref StartLocation, NumberOfRowsToMove, ref NewLocation, ref ApproximatePosition);
            }
        }
        
        public void Change() {
            if ((m_ChangeDelegate != null)) {
                m_ChangeDelegate();
            }
        }
        
        /// <summary>
        /// KeyAscii is ref, so a handler may change the key code the caller sees after return.
        /// </summary>
        public void KeyPress(ref short KeyAscii) {
            if ((m_KeyPressDelegate != null)) {
                m_KeyPressDelegate(ref KeyAscii);
            }
        }
        
        /// <summary>
        /// KeyCode is ref and may be changed by the handler; Shift is a copy.
        /// </summary>
        public void KeyDown(ref short KeyCode, short Shift) {
            if ((m_KeyDownDelegate != null)) {
                m_KeyDownDelegate(ref KeyCode, Shift);
            }
        }
        
        public void KeyUp(ref short KeyCode, short Shift) {
            if ((m_KeyUpDelegate != null)) {
                m_KeyUpDelegate(ref KeyCode, Shift);
            }
        }
        
        /// <summary>
        /// All four values are copies, so nothing flows back to the caller from the mouse handlers.
        /// </summary>
        public void MouseUp(short Button, short Shift, int X, int Y) {
            if ((m_MouseUpDelegate != null)) {
                m_MouseUpDelegate(Button, Shift, X, Y);
            }
        }
        
        public void MouseDown(short Button, short Shift, int X, int Y) {
            if ((m_MouseDownDelegate != null)) {
                m_MouseDownDelegate(Button, Shift, X, Y);
            }
        }
        
        public void MouseMove(short Button, short Shift, int X, int Y) {
            if ((m_MouseMoveDelegate != null)) {
                m_MouseMoveDelegate(Button, Shift, X, Y);
            }
        }
        
        public void SplitChange() {
            if ((m_SplitChangeDelegate != null)) {
                m_SplitChangeDelegate();
            }
        }
        
        /// <summary>
        /// Cancel is ref; with no handler the caller's own value comes back unchanged.
        /// </summary>
        public void SelChange(ref short Cancel) {
            if ((m_SelChangeDelegate != null)) {
                m_SelChangeDelegate(ref Cancel);
            }
        }
        
        public void Scroll(ref short Cancel) {
            if ((m_ScrollDelegate != null)) {
                m_ScrollDelegate(ref Cancel);
            }
        }
        
        public void RowResize(ref short Cancel) {
            if ((m_RowResizeDelegate != null)) {
                m_RowResizeDelegate(ref Cancel);
            }
        }
        
        /// <summary>
        /// LastRow is ref object even though this is a notification, so a handler's assignment to
        /// it still reaches the caller; LastCol is a copy.
        /// </summary>
        public void RowColChange(ref object LastRow, short LastCol) {
            if ((m_RowColChangeDelegate != null)) {
                m_RowColChangeDelegate(ref LastRow, LastCol);
            }
        }
        
        public void HeadClick(short ColIndex) {
            if ((m_HeadClickDelegate != null)) {
                m_HeadClickDelegate(ColIndex);
            }
        }
        
        /// <summary>
        /// ColIndex is a copy and Cancel is ref, as in the other resize and scroll methods.
        /// </summary>
        public void ColResize(short ColIndex, ref short Cancel) {
            if ((m_ColResizeDelegate != null)) {
                m_ColResizeDelegate(ColIndex, ref Cancel);
            }
        }
        
        /// <summary>
        /// If a field holds several combined handlers, they run in order and each sees the ref
        /// Cancel left by the one before, so the caller gets the value set by the last handler.
        /// </summary>
        public void BeforeUpdate(ref short Cancel) {
            if ((m_BeforeUpdateDelegate != null)) {
                m_BeforeUpdateDelegate(ref Cancel);
            }
        }
        
        public void BeforeInsert(ref short Cancel) {
            if ((m_BeforeInsertDelegate != null)) {
                m_BeforeInsertDelegate(ref Cancel);
            }
        }
        
        public void BeforeDelete(ref short Cancel) {
            if ((m_BeforeDeleteDelegate != null)) {
                m_BeforeDeleteDelegate(ref Cancel);
            }
        }
        
        /// <summary>
        /// OldValue and Cancel are both ref, so a handler can change either before the caller reads
        /// them back.
        /// </summary>
        public void BeforeColUpdate(short ColIndex, ref object OldValue, ref short Cancel) {
            if ((m_BeforeColUpdateDelegate != null)) {
                m_BeforeColUpdateDelegate(ColIndex, ref OldValue, ref Cancel);
            }
        }
        
        public void AfterUpdate() {
            if ((m_AfterUpdateDelegate != null)) {
                m_AfterUpdateDelegate();
            }
        }
        
        public void AfterInsert() {
            if ((m_AfterInsertDelegate != null)) {
                m_AfterInsertDelegate();
            }
        }
        
        public void AfterDelete() {
            if ((m_AfterDeleteDelegate != null)) {
                m_AfterDeleteDelegate();
            }
        }
        
        /// <summary>
        /// Only a copy of ColIndex goes to the handler, so nothing is returned to the caller.
        /// </summary>
        public void AfterColUpdate(short ColIndex) {
            if ((m_AfterColUpdateDelegate != null)) {
                m_AfterColUpdateDelegate(ColIndex);
            }
        }
        
        public void DblClick() {
            if ((m_DblClickDelegate != null)) {
                m_DblClickDelegate();
            }
        }
        
        /// <summary>
        /// Like every method here, the null test and the call read the field separately, so a
        /// handler assigned between events takes effect on the next call.
        /// </summary>
        public void Click() {
            if ((m_ClickDelegate != null)) {
                m_ClickDelegate();
            }
        }
    }
}
