/*
 * Bridges the grid's event interface to the .NET side. Each interface method packs its arguments
 * into a new event object, or a plain EventArgs when there are none, and hands it to a matching
 * RaiseOn method on the AxTDBGrid held in parent, passing that same AxTDBGrid as the sender. For
 * ref and out parameters the data flows both ways: after the raise call returns, fields of the
 * event object are copied back into the parameters, so values changed there reach whoever called
 * the interface method. The only shared state is the parent reference set once in the constructor,
 * and no method keeps anything between calls.
 */
namespace AxTrueDBGrid50 
{
using System;
using System.Windows.Forms;
using stdole;

/// <include file='doc\AxTDBGridEventMulticaster.uex' path='docs/doc[@for="AxTDBGridEventMulticaster"]/*' />
/// <devdoc>
///    <para>
///       Provides access to the AxTrueDBGrid event multicaster class.
///    </para>
/// </devdoc>
public class AxTDBGridEventMulticaster : TrueDBGrid50.TrueDBGridEvents
{
    /// <summary>
    /// Receives every event through its RaiseOn methods and is also passed as the sender with each
    /// one. Nothing here checks it for null, so a null parent makes the first incoming event throw
    /// NullReferenceException.
    /// </summary>
    AxTDBGrid	parent;
    
    /// <include file='doc\AxTDBGridEventMulticaster.uex' path='docs/doc[@for="AxTDBGridEventMulticaster.AxTDBGridEventMulticaster"]/*' />
    public AxTDBGridEventMulticaster(AxTDBGrid parent)
    {
        // Only stores the reference. No handler is attached and nothing is raised here, so the
        // instance does nothing until one of the interface methods is called.
        this.parent = parent;
    }

    /// <include file='doc\AxTDBGridEventMulticaster.uex' path='docs/doc[@for="AxTDBGridEventMulticaster.FetchCellTips"]/*' />
    public virtual void FetchCellTips(Int16 splitIndex, Int16 colIndex, Int32 rowIndex, out String cellTip, Boolean fullyDisplayed, TrueDBGrid50.Style tipStyle)
    {
        // cellTip is an out parameter, so it is not given to the constructor; only the position,
        // the fullyDisplayed flag and the tip style go in.
        TrueDBGridEvents_FetchCellTipsEvent e = new TrueDBGridEvents_FetchCellTipsEvent(splitIndex, colIndex, rowIndex, fullyDisplayed, tipStyle);
        parent.RaiseOnFetchCellTips(parent, e);
        // The tip returned is whatever e.cellTip holds once the raise call returns. An out
        // parameter must be assigned on every normal return, and this line does that even when
        // nothing set the field.
        cellTip = e.cellTip;
    }

    /// <include file='doc\AxTDBGridEventMulticaster.uex' path='docs/doc[@for="AxTDBGridEventMulticaster.PostEvent"]/*' />
    public virtual void PostEvent(Int16 msgId)
    {
        // One-way event: msgId goes in and nothing is read back from e.
        TrueDBGridEvents_PostEventEvent e = new TrueDBGridEvents_PostEventEvent(msgId);
        parent.RaiseOnPostEvent(parent, e);
    }

    /// <include file='doc\AxTDBGridEventMulticaster.uex' path='docs/doc[@for="AxTDBGridEventMulticaster.ColMove"]/*' />
    public virtual void ColMove(Int16 position, ref Int16 cancel)
    {
        // cancel enters the event object with the caller's current value, so the raise call sees
        // that value rather than a fresh zero.
        TrueDBGridEvents_ColMoveEvent e = new TrueDBGridEvents_ColMoveEvent(position, cancel);
        parent.RaiseOnColMove(parent, e);
        // The copy-back must follow the raise call. Swapping the two lines would return the
        // original cancel and drop any change made during the raise. The Int16 is passed through
        // as is, with no conversion to Boolean.
        cancel = e.cancel;
    }

    /// <include file='doc\AxTDBGridEventMulticaster.uex' path='docs/doc[@for="AxTDBGridEventMulticaster.Paint"]/*' />
    public virtual void Paint()
    {
        // No arguments to wrap, so a new EventArgs is built for each call and nothing can be
        // returned through it.
        EventArgs e = new EventArgs();
        parent.RaiseOnPaintEvent(parent, e);
    }

    /// <include file='doc\AxTDBGridEventMulticaster.uex' path='docs/doc[@for="AxTDBGridEventMulticaster.OnAddNew"]/*' />
    public virtual void OnAddNew()
    {
        // Same shape as Paint: a fresh EventArgs and no copy-back.
        EventArgs e = new EventArgs();
        parent.RaiseOnOnAddNew(parent, e);
    }

	/// <include file='doc\AxTDBGridEventMulticaster.uex' path='docs/doc[@for="AxTDBGridEventMulticaster.FetchRowStyle"]/*' />
    public virtual void FetchRowStyle(Int16 split, ref Object bookmark, TrueDBGrid50.Style rowStyle)
    {
        // Only bookmark is ref. rowStyle has no copy-back step here, so of the three arguments
        // only bookmark is written back.
        TrueDBGridEvents_FetchRowStyleEvent e = new TrueDBGridEvents_FetchRowStyleEvent(split, bookmark, rowStyle);
        parent.RaiseOnFetchRowStyleEvent(parent, e);
        // The write-back is unconditional, so the caller always receives e.bookmark, which may be
        // a different object if one was assigned during the raise call.
        bookmark = e.bookmark;
    }

    /// <include file='doc\AxTDBGridEventMulticaster.uex' path='docs/doc[@for="AxTDBGridEventMulticaster.FetchCellStyle"]/*' />
    public virtual void FetchCellStyle(Int16 condition, Int16 split, ref Object bookmark, Int16 col, TrueDBGrid50.Style cellStyle)
    {
        // condition, split and col are inputs only; of the five arguments, bookmark alone is
        // returned to the caller.
        TrueDBGridEvents_FetchCellStyleEvent e = new TrueDBGridEvents_FetchCellStyleEvent(condition, split, bookmark, col, cellStyle);
        parent.RaiseOnFetchCellStyle(parent, e);
        bookmark = e.bookmark;
    }

    /// <include file='doc\AxTDBGridEventMulticaster.uex' path='docs/doc[@for="AxTDBGridEventMulticaster.ValueItemError"]/*' />
    public virtual void ValueItemError(Int16 colIndex)
    {
        // A single column index goes in and nothing comes back. ComboSelect, ButtonClick, ColEdit,
        // AfterColEdit, HeadClick and AfterColUpdate use the same one-way shape.
        TrueDBGridEvents_ValueItemErrorEvent e = new TrueDBGridEvents_ValueItemErrorEvent(colIndex);
        parent.RaiseOnValueItemError(parent, e);
    }

    /// <include file='doc\AxTDBGridEventMulticaster.uex' path='docs/doc[@for="AxTDBGridEventMulticaster.ComboSelect"]/*' />
    public virtual void ComboSelect(Int16 colIndex)
    {
        TrueDBGridEvents_ComboSelectEvent e = new TrueDBGridEvents_ComboSelectEvent(colIndex);
        // Input-only event, so no ordering matters after the raise call.
        parent.RaiseOnComboSelect(parent, e);
    }

    /// <include file='doc\AxTDBGridEventMulticaster.uex' path='docs/doc[@for="AxTDBGridEventMulticaster.ButtonClick"]/*' />
    public virtual void ButtonClick(Int16 colIndex)
    {
        TrueDBGridEvents_ButtonClickEvent e = new TrueDBGridEvents_ButtonClickEvent(colIndex);
        parent.RaiseOnButtonClick(parent, e);
    }

	/// <include file='doc\AxTDBGridEventMulticaster.uex' path='docs/doc[@for="AxTDBGridEventMulticaster.DragCell"]/*' />
    public virtual void DragCell(Int16 splitIndex, ref Object rowBookmark, Int16 colIndex)
    {
        // The row bookmark travels in and back out; splitIndex and colIndex are read-only for the
        // caller.
        TrueDBGridEvents_DragCellEvent e = new TrueDBGridEvents_DragCellEvent(splitIndex, rowBookmark, colIndex);
        parent.RaiseOnDragCell(parent, e);
        rowBookmark = e.rowBookmark;
    }

    /// <include file='doc\AxTDBGridEventMulticaster.uex' path='docs/doc[@for="AxTDBGridEventMulticaster.FormatText"]/*' />
    public virtual void FormatText(Int16 colIndex, ref Object value)
    {
        // value is typed Object, so it may be replaced during the raise call by an object of
        // another type, for example a string in place of a number, and that replacement is what
        // the caller receives.
        TrueDBGridEvents_FormatTextEvent e = new TrueDBGridEvents_FormatTextEvent(colIndex, value);
        parent.RaiseOnFormatText(parent, e);
        // Copied back even when unchanged, so the caller always gets e.value.
        value = e.value;
    }

    /// <include file='doc\AxTDBGridEventMulticaster.uex' path='docs/doc[@for="AxTDBGridEventMulticaster.LeftColChange"]/*' />
    public virtual void LeftColChange(Int16 splitIndex)
    {
        // Only the split index is passed and nothing is read back.
        TrueDBGridEvents_LeftColChangeEvent e = new TrueDBGridEvents_LeftColChangeEvent(splitIndex);
        parent.RaiseOnLeftColChange(parent, e);
    }

    /// <include file='doc\AxTDBGridEventMulticaster.uex' path='docs/doc[@for="AxTDBGridEventMulticaster.FirstRowChange"]/*' />
    public virtual void FirstRowChange(Int16 splitIndex)
    {
        // Same one-way shape as LeftColChange, with a different event type and raise method.
        TrueDBGridEvents_FirstRowChangeEvent e = new TrueDBGridEvents_FirstRowChangeEvent(splitIndex);
        parent.RaiseOnFirstRowChange(parent, e);
    }

    /// <include file='doc\AxTDBGridEventMulticaster.uex' path='docs/doc[@for="AxTDBGridEventMulticaster.ColEdit"]/*' />
    public virtual void ColEdit(Int16 colIndex)
    {
        TrueDBGridEvents_ColEditEvent e = new TrueDBGridEvents_ColEditEvent(colIndex);
        parent.RaiseOnColEdit(parent, e);
    }

    /// <include file='doc\AxTDBGridEventMulticaster.uex' path='docs/doc[@for="AxTDBGridEventMulticaster.BeforeColEdit"]/*' />
    public virtual void BeforeColEdit(Int16 colIndex, Int16 keyAscii, ref Int16 cancel)
    {
        // keyAscii is passed by value here, so unlike KeyPress the key cannot be altered through
        // this event; only cancel is returned.
        TrueDBGridEvents_BeforeColEditEvent e = new TrueDBGridEvents_BeforeColEditEvent(colIndex, keyAscii, cancel);
        parent.RaiseOnBeforeColEdit(parent, e);
        // Must run after the raise call so a change to e.cancel reaches the caller.
        cancel = e.cancel;
    }

    /// <include file='doc\AxTDBGridEventMulticaster.uex' path='docs/doc[@for="AxTDBGridEventMulticaster.AfterColEdit"]/*' />
    public virtual void AfterColEdit(Int16 colIndex)
    {
        TrueDBGridEvents_AfterColEditEvent e = new TrueDBGridEvents_AfterColEditEvent(colIndex);
        parent.RaiseOnAfterColEdit(parent, e);
    }

	/// <include file='doc\AxTDBGridEventMulticaster.uex' path='docs/doc[@for="AxTDBGridEventMulticaster.UnboundColumnFetch"]/*' />
    public virtual void UnboundColumnFetch(ref Object bookmark, Int16 col, ref Object value)
    {
        // Both bookmark and value go into the event object and both are read back. The order of
        // the two copy-backs does not matter because they write different parameters.
        TrueDBGridEvents_UnboundColumnFetchEvent e = new TrueDBGridEvents_UnboundColumnFetchEvent(bookmark, col, value);
        parent.RaiseOnUnboundColumnFetch(parent, e);
        bookmark = e.bookmark;
        value = e.value;
    }

    /// <include file='doc\AxTDBGridEventMulticaster.uex' path='docs/doc[@for="AxTDBGridEventMulticaster.Error"]/*' />
    public virtual void Error(Int16 dataError, ref Int16 response)
    {
        // response is the only value that returns to the caller; dataError is input only.
        TrueDBGridEvents_ErrorEvent e = new TrueDBGridEvents_ErrorEvent(dataError, response);
        parent.RaiseOnError(parent, e);
        response = e.response;
    }

    /// <include file='doc\AxTDBGridEventMulticaster.uex' path='docs/doc[@for="AxTDBGridEventMulticaster.UnboundDeleteRow"]/*' />
    public virtual void UnboundDeleteRow(ref Object bookmark)
    {
        // Only the bookmark crosses in both directions.
        TrueDBGridEvents_UnboundDeleteRowEvent e = new TrueDBGridEvents_UnboundDeleteRowEvent(bookmark);
        parent.RaiseOnUnboundDeleteRow(parent, e);
        bookmark = e.bookmark;
    }

	/// <include file='doc\AxTDBGridEventMulticaster.uex' path='docs/doc[@for="AxTDBGridEventMulticaster.UnboundAddData"]/*' />
    public virtual void UnboundAddData(TrueDBGrid50.RowBuffer rowBuf, ref Object newRowBookmark)
    {
        // rowBuf is passed without a copy-back step, while newRowBookmark is read back so the
        // caller receives whatever bookmark e holds after the raise call.
        TrueDBGridEvents_UnboundAddDataEvent e = new TrueDBGridEvents_UnboundAddDataEvent(rowBuf, newRowBookmark);
        parent.RaiseOnUnboundAddData(parent, e);
        newRowBookmark = e.newRowBookmark;
    }

	/// <include file='doc\AxTDBGridEventMulticaster.uex' path='docs/doc[@for="AxTDBGridEventMulticaster.UnboundWriteData"]/*' />
    public virtual void UnboundWriteData(TrueDBGrid50.RowBuffer rowBuf, ref Object writeLocation)
    {
        // Same pattern as UnboundAddData: rowBuf goes in once, and writeLocation comes back from
        // e.
        TrueDBGridEvents_UnboundWriteDataEvent e = new TrueDBGridEvents_UnboundWriteDataEvent(rowBuf, writeLocation);
        parent.RaiseOnUnboundWriteData(parent, e);
        writeLocation = e.writeLocation;
    }

    /// <include file='doc\AxTDBGridEventMulticaster.uex' path='docs/doc[@for="AxTDBGridEventMulticaster.ClassicAdd"]/*' />
    public virtual void ClassicAdd(ref Object newRowBookmark, Int16 col, ref Object value)
    {
        // newRowBookmark and value are both ref and both read back; col is input only.
        // ClassicWrite and ClassicRead use the same three-argument shape.
        TrueDBGridEvents_ClassicAddEvent e = new TrueDBGridEvents_ClassicAddEvent(newRowBookmark, col, value);
        parent.RaiseOnClassicAdd(parent, e);
        newRowBookmark = e.newRowBookmark;
        value = e.value;
    }

    /// <include file='doc\AxTDBGridEventMulticaster.uex' path='docs/doc[@for="AxTDBGridEventMulticaster.ClassicDelete"]/*' />
    public virtual void ClassicDelete(ref Object bookmark)
    {
        // Single ref bookmark, round-tripped through e.
        TrueDBGridEvents_ClassicDeleteEvent e = new TrueDBGridEvents_ClassicDeleteEvent(bookmark);
        parent.RaiseOnClassicDelete(parent, e);
        bookmark = e.bookmark;
    }

    /// <include file='doc\AxTDBGridEventMulticaster.uex' path='docs/doc[@for="AxTDBGridEventMulticaster.ClassicWrite"]/*' />
    public virtual void ClassicWrite(ref Object bookmark, Int16 col, ref Object value)
    {
        // Both ref values are returned, so a changed bookmark and a changed value can reach the
        // caller together.
        TrueDBGridEvents_ClassicWriteEvent e = new TrueDBGridEvents_ClassicWriteEvent(bookmark, col, value);
        parent.RaiseOnClassicWrite(parent, e);
        bookmark = e.bookmark;
        value = e.value;
    }

    /// <include file='doc\AxTDBGridEventMulticaster.uex' path='docs/doc[@for="AxTDBGridEventMulticaster.ClassicRead"]/*' />
    public virtual void ClassicRead(ref Object bookmark, Int16 col, ref Object value)
    {
        // The value the caller ends up with is whatever e.value holds after the raise call, not
        // necessarily the value it passed in.
        TrueDBGridEvents_ClassicReadEvent e = new TrueDBGridEvents_ClassicReadEvent(bookmark, col, value);
        parent.RaiseOnClassicRead(parent, e);
        bookmark = e.bookmark;
        value = e.value;
    }

    /// <include file='doc\AxTDBGridEventMulticaster.uex' path='docs/doc[@for="AxTDBGridEventMulticaster.UnboundReadDataEx"]/*' />
    public virtual void UnboundReadDataEx(TrueDBGrid50.RowBuffer rowBuf, ref Object startLocation, Int32 offset, ref Int32 approximatePosition)
    {
        // offset goes in by value; startLocation and approximatePosition are ref and both copied
        // back, while rowBuf has no copy-back step.
        TrueDBGridEvents_UnboundReadDataExEvent e = new TrueDBGridEvents_UnboundReadDataExEvent(rowBuf, startLocation, offset, approximatePosition);
        parent.RaiseOnUnboundReadDataEx(parent, e);
        startLocation = e.startLocation;
        approximatePosition = e.approximatePosition;
    }

    /// <include file='doc\AxTDBGridEventMulticaster.uex' path='docs/doc[@for="AxTDBGridEventMulticaster.UnboundReadData"]/*' />
    public virtual void UnboundReadData(TrueDBGrid50.RowBuffer rowBuf, ref Object startLocation, Boolean readPriorRows)
    {	
        // readPriorRows is a plain Boolean input; only startLocation is returned.
        TrueDBGridEvents_UnboundReadDataEvent e = new TrueDBGridEvents_UnboundReadDataEvent(rowBuf, startLocation, readPriorRows);
        parent.RaiseOnUnboundReadData(parent, e);
        startLocation = e.startLocation;
    }

    /// <include file='doc\AxTDBGridEventMulticaster.uex' path='docs/doc[@for="AxTDBGridEventMulticaster.UnboundGetRelativeBookmark"]/*' />
    public virtual void UnboundGetRelativeBookmark(ref Object startLocation, Int32 offset, ref Object newLocation, ref Int32 approximatePosition)
    {
        // Three ref values come back: startLocation, newLocation and approximatePosition, in that
        // order; offset is input only. If the raise call throws, none of the copy-backs runs and
        // the caller's variables keep their entry values, which holds for every method here.
        TrueDBGridEvents_UnboundGetRelativeBookmarkEvent e = new TrueDBGridEvents_UnboundGetRelativeBookmarkEvent(startLocation, offset, newLocation, approximatePosition);
        parent.RaiseOnUnboundGetRelativeBookmark(parent, e);
        startLocation = e.startLocation;
        newLocation = e.newLocation;
        approximatePosition = e.approximatePosition;
    }

    /// <include file='doc\AxTDBGridEventMulticaster.uex' path='docs/doc[@for="AxTDBGridEventMulticaster.Change"]/*' />
    public virtual void Change()
    {
        // No arguments, so no copy-back.
        EventArgs e = new EventArgs();
        parent.RaiseOnChange(parent, e);
    }

    /// <include file='doc\AxTDBGridEventMulticaster.uex' path='docs/doc[@for="AxTDBGridEventMulticaster.KeyPress"]/*' />
    public virtual void KeyPress(ref Int16 keyAscii)
    {
        // keyAscii is ref, so a different key code can be put in e.keyAscii during the raise call
        // and that Int16 is returned to the caller.
        TrueDBGridEvents_KeyPressEvent e = new TrueDBGridEvents_KeyPressEvent(keyAscii);
        parent.RaiseOnKeyPressEvent(parent, e);
        keyAscii = e.keyAscii;
    }

    /// <include file='doc\AxTDBGridEventMulticaster.uex' path='docs/doc[@for="AxTDBGridEventMulticaster.KeyDown"]/*' />
    public virtual void KeyDown(ref Int16 keyCode, Int16 shift)
    {
        // keyCode is returned but shift is not, so only the key itself can change for the caller.
        TrueDBGridEvents_KeyDownEvent e = new TrueDBGridEvents_KeyDownEvent(keyCode, shift);
        parent.RaiseOnKeyDownEvent(parent, e);
        keyCode = e.keyCode;
    }

    /// <include file='doc\AxTDBGridEventMulticaster.uex' path='docs/doc[@for="AxTDBGridEventMulticaster.KeyUp"]/*' />
    public virtual void KeyUp(ref Int16 keyCode, Int16 shift)
    {
        // Same shape as KeyDown: keyCode round-trips, shift is input only.
        TrueDBGridEvents_KeyUpEvent e = new TrueDBGridEvents_KeyUpEvent(keyCode, shift);
        parent.RaiseOnKeyUpEvent(parent, e);
        keyCode = e.keyCode;
    }

    /// <include file='doc\AxTDBGridEventMulticaster.uex' path='docs/doc[@for="AxTDBGridEventMulticaster.MouseUp"]/*' />
    public virtual void MouseUp(Int16 button, Int16 shift, Int32 x, Int32 y)
    {
        // button, shift and the x, y position are passed by value and nothing is returned;
        // MouseDown and MouseMove follow the same shape.
        TrueDBGridEvents_MouseUpEvent e = new TrueDBGridEvents_MouseUpEvent(button, shift, x, y);
        parent.RaiseOnMouseUpEvent(parent, e);
    }

    /// <include file='doc\AxTDBGridEventMulticaster.uex' path='docs/doc[@for="AxTDBGridEventMulticaster.MouseDown"]/*' />
    public virtual void MouseDown(Int16 button, Int16 shift, Int32 x, Int32 y)
    {
        // One-way mouse event; no copy-back.
        TrueDBGridEvents_MouseDownEvent e = new TrueDBGridEvents_MouseDownEvent(button, shift, x, y);
        parent.RaiseOnMouseDownEvent(parent, e);
    }

    /// <include file='doc\AxTDBGridEventMulticaster.uex' path='docs/doc[@for="AxTDBGridEventMulticaster.MouseMove"]/*' />
    public virtual void MouseMove(Int16 button, Int16 shift, Int32 x, Int32 y)
    {
        // Called through the same interface as the other mouse events, with identical argument
        // handling.
        TrueDBGridEvents_MouseMoveEvent e = new TrueDBGridEvents_MouseMoveEvent(button, shift, x, y);
        parent.RaiseOnMouseMoveEvent(parent, e);
    }

    /// <include file='doc\AxTDBGridEventMulticaster.uex' path='docs/doc[@for="AxTDBGridEventMulticaster.SplitChange"]/*' />
    public virtual void SplitChange()
    {
        // Plain EventArgs, nothing returned.
        EventArgs e = new EventArgs();
        parent.RaiseOnSplitChange(parent, e);
    }

    /// <include file='doc\AxTDBGridEventMulticaster.uex' path='docs/doc[@for="AxTDBGridEventMulticaster.SelChange"]/*' />
    public virtual void SelChange(ref Int16 cancel)
    {
        // cancel is the sole argument and it is read back after the raise call.
        TrueDBGridEvents_SelChangeEvent e = new TrueDBGridEvents_SelChangeEvent(cancel);
        parent.RaiseOnSelChange(parent, e);
		cancel = e.cancel;
    }

    /// <include file='doc\AxTDBGridEventMulticaster.uex' path='docs/doc[@for="AxTDBGridEventMulticaster.Scroll"]/*' />
    public virtual void Scroll(ref Int16 cancel)
    {
        // As with SelChange, only cancel crosses both ways.
        TrueDBGridEvents_ScrollEvent e = new TrueDBGridEvents_ScrollEvent(cancel);
        parent.RaiseOnScrollEvent(parent, e);
		cancel = e.cancel;
    }

    /// <include file='doc\AxTDBGridEventMulticaster.uex' path='docs/doc[@for="AxTDBGridEventMulticaster.RowResize"]/*' />
    public virtual void RowResize(ref Int16 cancel)
    {
        // Single cancel value round-tripped through e.
        TrueDBGridEvents_RowResizeEvent e = new TrueDBGridEvents_RowResizeEvent(cancel);
        parent.RaiseOnRowResize(parent, e);
        cancel = e.cancel;
    }

    /// <include file='doc\AxTDBGridEventMulticaster.uex' path='docs/doc[@for="AxTDBGridEventMulticaster.RowColChange"]/*' />
    public virtual void RowColChange(ref Object lastRow, Int16 lastCol)
    {
        // lastCol is passed by value, so of the previous position only lastRow is returned.
        TrueDBGridEvents_RowColChangeEvent e = new TrueDBGridEvents_RowColChangeEvent(lastRow, lastCol);
        parent.RaiseOnRowColChange(parent, e);
        lastRow = e.lastRow;
    }

    /// <include file='doc\AxTDBGridEventMulticaster.uex' path='docs/doc[@for="AxTDBGridEventMulticaster.HeadClick"]/*' />
    public virtual void HeadClick(Int16 colIndex)
    {
        // Column index in, nothing back.
        TrueDBGridEvents_HeadClickEvent e = new TrueDBGridEvents_HeadClickEvent(colIndex);
        parent.RaiseOnHeadClick(parent, e);
    }

    /// <include file='doc\AxTDBGridEventMulticaster.uex' path='docs/doc[@for="AxTDBGridEventMulticaster.ColResize"]/*' />
    public virtual void ColResize(Int16 colIndex, ref Int16 cancel)
    {
        // colIndex is input only; cancel is read back once the raise call returns.
        TrueDBGridEvents_ColResizeEvent e = new TrueDBGridEvents_ColResizeEvent(colIndex, cancel);
        parent.RaiseOnColResize(parent, e);
        cancel = e.cancel;
    }

    /// <include file='doc\AxTDBGridEventMulticaster.uex' path='docs/doc[@for="AxTDBGridEventMulticaster.BeforeUpdate"]/*' />
    public virtual void BeforeUpdate(ref Int16 cancel)
    {
        // BeforeUpdate, BeforeInsert and BeforeDelete each wrap only cancel and return it; they
        // differ only in which event type and raise method they use.
        TrueDBGridEvents_BeforeUpdateEvent e = new TrueDBGridEvents_BeforeUpdateEvent(cancel);
        parent.RaiseOnBeforeUpdate(parent, e);
        cancel = e.cancel;
    }

    /// <include file='doc\AxTDBGridEventMulticaster.uex' path='docs/doc[@for="AxTDBGridEventMulticaster.BeforeInsert"]/*' />
    public virtual void BeforeInsert(ref Int16 cancel)
    {
        // Same single-cancel round trip as BeforeUpdate.
        TrueDBGridEvents_BeforeInsertEvent e = new TrueDBGridEvents_BeforeInsertEvent(cancel);
        parent.RaiseOnBeforeInsert(parent, e);
        cancel = e.cancel;
    }

    /// <include file='doc\AxTDBGridEventMulticaster.uex' path='docs/doc[@for="AxTDBGridEventMulticaster.BeforeDelete"]/*' />
    public virtual void BeforeDelete(ref Int16 cancel)
    {
        // Same single-cancel round trip as BeforeUpdate.
        TrueDBGridEvents_BeforeDeleteEvent e = new TrueDBGridEvents_BeforeDeleteEvent(cancel);
        parent.RaiseOnBeforeDelete(parent, e);
        cancel = e.cancel;
    }

    /// <include file='doc\AxTDBGridEventMulticaster.uex' path='docs/doc[@for="AxTDBGridEventMulticaster.BeforeColUpdate"]/*' />
    public virtual void BeforeColUpdate(Int16 colIndex, ref Object oldValue, ref Int16 cancel)
    {
    	// oldValue and cancel are both ref, so a different old value can be handed back along with
    	// cancel; oldValue is copied first, then cancel.
    	TrueDBGridEvents_BeforeColUpdateEvent e = new TrueDBGridEvents_BeforeColUpdateEvent(colIndex, oldValue, cancel);
        parent.RaiseOnBeforeColUpdate(parent, e);
        oldValue = e.oldValue;
        cancel = e.cancel;
    }

    /// <include file='doc\AxTDBGridEventMulticaster.uex' path='docs/doc[@for="AxTDBGridEventMulticaster.AfterUpdate"]/*' />
    public virtual void AfterUpdate()
    {
        // AfterUpdate, AfterInsert and AfterDelete carry no data and return nothing.
        EventArgs e = new EventArgs();
        parent.RaiseOnAfterUpdate(parent, e);
    }

    /// <include file='doc\AxTDBGridEventMulticaster.uex' path='docs/doc[@for="AxTDBGridEventMulticaster.AfterInsert"]/*' />
    public virtual void AfterInsert()
    {
        // Fresh EventArgs for each call.
        EventArgs e = new EventArgs();
        parent.RaiseOnAfterInsert(parent, e);
    }

    /// <include file='doc\AxTDBGridEventMulticaster.uex' path='docs/doc[@for="AxTDBGridEventMulticaster.AfterDelete"]/*' />
    public virtual void AfterDelete()
    {
        // Fresh EventArgs for each call.
        EventArgs e = new EventArgs();
        parent.RaiseOnAfterDelete(parent, e);
    }

	/// <include file='doc\AxTDBGridEventMulticaster.uex' path='docs/doc[@for="AxTDBGridEventMulticaster.AfterColUpdate"]/*' />
    public virtual void AfterColUpdate(Int16 colIndex)
    {
        // Column index in, nothing back.
        TrueDBGridEvents_AfterColUpdateEvent e = new TrueDBGridEvents_AfterColUpdateEvent(colIndex);
        parent.RaiseOnAfterColUpdate(parent, e);
    }

    /// <include file='doc\AxTDBGridEventMulticaster.uex' path='docs/doc[@for="AxTDBGridEventMulticaster.DblClick"]/*' />
    public virtual void DblClick()
    {
        // DblClick calls RaiseOnDblClick while Click calls RaiseOnClickEvent. The names differ, so
        // a rename must keep each pairing.
        EventArgs e = new EventArgs();
        parent.RaiseOnDblClick(parent, e);
    }

    /// <include file='doc\AxTDBGridEventMulticaster.uex' path='docs/doc[@for="AxTDBGridEventMulticaster.Click"]/*' />
    public virtual void Click()
    {
        // Last of the argument-free events. A new EventArgs goes to the parent, which is also the
        // sender.
        EventArgs e = new EventArgs();
        parent.RaiseOnClickEvent(parent, e);
    }


}

}
