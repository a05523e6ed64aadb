/*
 * Receives each callback of the TrueDBGrid50 drop-down event interface and re-raises it on the
 * AxTDBDropDown that owns this object. Every method follows the same path: pack the arguments into
 * an event-argument object (or a new EventArgs when there are none), then call the owner's
 * matching Raise method with the owner as the first argument and that object as the second. For
 * ref parameters, the method then copies the object's fields back. The only state is the owner
 * reference set at construction, so one instance forwards for one drop-down for its whole
 * lifetime.
 */
using System;
using System.Windows.Forms;
using Microsoft.Win32;
using System.Drawing.Design;
namespace AxTrueDBGrid50
{
    /// <summary>
    /// The callbacks are public virtual methods, so a subclass can override a single callback and
    /// leave the forwarding of all the others unchanged.
    /// </summary>
    public class AxTDBDropDownEventMulticaster : TrueDBGrid50.TrueDBDropDownEvents
    {
        /// <summary>
        /// Set only by the constructor and used both as the target of every Raise call and as its
        /// first argument. It is never checked for null, so with a null owner each callback throws
        /// NullReferenceException when it dereferences this field.
        /// </summary>
        private AxTDBDropDown parent;

        public AxTDBDropDownEventMulticaster(AxTDBDropDown parent)
        {
            this.parent = parent;
        }

        /// <summary>
        /// The style object goes into the event arguments and is never read back. Only the
        /// bookmark, the one ref parameter, is copied back to the caller.
        /// </summary>
        public virtual void FetchRowStyle(ref object bookmark, TrueDBGrid50.Style rowStyle)
        {
            TrueDBDropDownEvents_FetchRowStyleEvent e = new TrueDBDropDownEvents_FetchRowStyleEvent(bookmark, rowStyle);
            this.parent.RaiseOnFetchRowStyleEvent(this.parent, e);
            // Runs after the raise call returns, so whatever e.bookmark holds at that point
            // becomes the caller's bookmark.
            bookmark = e.bookmark;
        }

        public virtual void RowChange()
        {
            EventArgs e = new EventArgs();
            this.parent.RaiseOnRowChange(this.parent, e);
        }

        public virtual void DropDownClose()
        {
            EventArgs e = new EventArgs();
            this.parent.RaiseOnDropDownClose(this.parent, e);
        }

        public virtual void DropDownOpen()
        {
            EventArgs e = new EventArgs();
            this.parent.RaiseOnDropDownOpen(this.parent, e);
        }

        public virtual void PostEvent(short msgId)
        {
            TrueDBDropDownEvents_PostEventEvent e = new TrueDBDropDownEvents_PostEventEvent(msgId);
            this.parent.RaiseOnPostEvent(this.parent, e);
        }

        /// <summary>
        /// position is passed by value and not copied back; only cancel travels both ways.
        /// </summary>
        public virtual void ColMove(short position, ref short cancel)
        {
            TrueDBDropDownEvents_ColMoveEvent e = new TrueDBDropDownEvents_ColMoveEvent(position, cancel);
            this.parent.RaiseOnColMove(this.parent, e);
            // Example: cancel arrives as 0, a handler sets e.cancel to 1, and after this line the
            // caller's cancel is 1.
            cancel = e.cancel;
        }

        public virtual void Paint()
        {
            EventArgs e = new EventArgs();
            this.parent.RaiseOnPaintEvent(this.parent, e);
        }

        /// <summary>
        /// Of the four parameters only bookmark is ref. condition and col go in by value, and the
        /// style object is passed along without being read back.
        /// </summary>
        public virtual void FetchCellStyle(short condition, ref object bookmark, short col, TrueDBGrid50.Style cellStyle)
        {
            TrueDBDropDownEvents_FetchCellStyleEvent e = new TrueDBDropDownEvents_FetchCellStyleEvent(condition, bookmark, col, cellStyle);
            this.parent.RaiseOnFetchCellStyle(this.parent, e);
            bookmark = e.bookmark;
        }

        public virtual void ValueItemError(short colIndex)
        {
            TrueDBDropDownEvents_ValueItemErrorEvent e = new TrueDBDropDownEvents_ValueItemErrorEvent(colIndex);
            this.parent.RaiseOnValueItemError(this.parent, e);
        }

        public virtual void FormatText(short colIndex, ref object value)
        {
            TrueDBDropDownEvents_FormatTextEvent e = new TrueDBDropDownEvents_FormatTextEvent(colIndex, value);
            this.parent.RaiseOnFormatText(this.parent, e);
            value = e.value;
        }

        public virtual void LeftColChange()
        {
            EventArgs e = new EventArgs();
            this.parent.RaiseOnLeftColChange(this.parent, e);
        }

        public virtual void FirstRowChange()
        {
            EventArgs e = new EventArgs();
            this.parent.RaiseOnFirstRowChange(this.parent, e);
        }

        /// <summary>
        /// Both bookmark and value are ref and are copied back from e separately. A handler can
        /// therefore supply the fetched value, change the bookmark, or do both in one call.
        /// </summary>
        public virtual void UnboundColumnFetch(ref object bookmark, short col, ref object value)
        {
            TrueDBDropDownEvents_UnboundColumnFetchEvent e = new TrueDBDropDownEvents_UnboundColumnFetchEvent(bookmark, col, value);
            this.parent.RaiseOnUnboundColumnFetch(this.parent, e);
            bookmark = e.bookmark;
            value = e.value;
        }

        public virtual void Error(short dataError, ref short response)
        {
            TrueDBDropDownEvents_ErrorEvent e = new TrueDBDropDownEvents_ErrorEvent(dataError, response);
            this.parent.RaiseOnError(this.parent, e);
            // response follows the same order as cancel in ColMove. If it arrives as 1 and a
            // handler sets e.response to 0, the caller receives 0.
            response = e.response;
        }

        /// <summary>
        /// Of the seven parameters only startLocation and newLocation are ref. readPriorRows,
        /// includeCurrent, col, value and seekFlags go in by value and are never copied back, so
        /// whatever e holds for them does not reach the caller.
        /// </summary>
        public virtual void UnboundFindData(ref object startLocation, bool readPriorRows, bool includeCurrent, short col, object value, short seekFlags, ref object newLocation)
        {
            TrueDBDropDownEvents_UnboundFindDataEvent e = new TrueDBDropDownEvents_UnboundFindDataEvent(startLocation, readPriorRows, includeCurrent, col, value, seekFlags, newLocation);
            this.parent.RaiseOnUnboundFindData(this.parent, e);
            startLocation = e.startLocation;
            newLocation = e.newLocation;
        }

        public virtual void ClassicRead(ref object bookmark, short col, ref object value)
        {
            TrueDBDropDownEvents_ClassicReadEvent e = new TrueDBDropDownEvents_ClassicReadEvent(bookmark, col, value);
            this.parent.RaiseOnClassicRead(this.parent, e);
            bookmark = e.bookmark;
            value = e.value;
        }

        /// <summary>
        /// rowBuf is handed over as an object and not read back. Only startLocation and
        /// approximatePosition return through e, each copied after the raise call.
        /// </summary>
        public virtual void UnboundReadDataEx(TrueDBGrid50.RowBuffer rowBuf, ref object startLocation, int offset, ref int approximatePosition)
        {
            TrueDBDropDownEvents_UnboundReadDataExEvent e = new TrueDBDropDownEvents_UnboundReadDataExEvent(rowBuf, startLocation, offset, approximatePosition);
            this.parent.RaiseOnUnboundReadDataEx(this.parent, e);
            startLocation = e.startLocation;
            approximatePosition = e.approximatePosition;
        }

        public virtual void UnboundReadData(TrueDBGrid50.RowBuffer rowBuf, ref object startLocation, bool readPriorRows)
        {
            TrueDBDropDownEvents_UnboundReadDataEvent e = new TrueDBDropDownEvents_UnboundReadDataEvent(rowBuf, startLocation, readPriorRows);
            this.parent.RaiseOnUnboundReadData(this.parent, e);
            startLocation = e.startLocation;
        }

        /// <summary>
        /// Three of the four parameters are ref, and all three are copied back after the raise. A
        /// handler can therefore report a new location and an approximate position in one call,
        /// while offset stays input only.
        /// </summary>
        public virtual void UnboundGetRelativeBookmark(ref object startLocation, int offset, ref object newLocation, ref int approximatePosition)
        {
            TrueDBDropDownEvents_UnboundGetRelativeBookmarkEvent e = new TrueDBDropDownEvents_UnboundGetRelativeBookmarkEvent(startLocation, offset, newLocation, approximatePosition);
            this.parent.RaiseOnUnboundGetRelativeBookmark(this.parent, e);
            startLocation = e.startLocation;
            newLocation = e.newLocation;
            approximatePosition = e.approximatePosition;
        }

        /// <summary>
        /// keyAscii is copied back, so a handler can change the key the caller sees. For example,
        /// setting e.keyAscii to 0 makes the caller's keyAscii 0.
        /// </summary>
        public virtual void KeyPress(ref short keyAscii)
        {
            TrueDBDropDownEvents_KeyPressEvent e = new TrueDBDropDownEvents_KeyPressEvent(keyAscii);
            this.parent.RaiseOnKeyPressEvent(this.parent, e);
            keyAscii = e.keyAscii;
        }

        /// <summary>
        /// Only keyCode returns to the caller; shift is passed by value. KeyUp below follows the
        /// same pattern.
        /// </summary>
        public virtual void KeyDown(ref short keyCode, short shift)
        {
            TrueDBDropDownEvents_KeyDownEvent e = new TrueDBDropDownEvents_KeyDownEvent(keyCode, shift);
            this.parent.RaiseOnKeyDownEvent(this.parent, e);
            keyCode = e.keyCode;
        }

        public virtual void KeyUp(ref short keyCode, short shift)
        {
            TrueDBDropDownEvents_KeyUpEvent e = new TrueDBDropDownEvents_KeyUpEvent(keyCode, shift);
            this.parent.RaiseOnKeyUpEvent(this.parent, e);
            keyCode = e.keyCode;
        }

        /// <summary>
        /// The mouse callbacks pass button, shift and both coordinates by value and copy nothing
        /// back. They only notify the owner.
        /// </summary>
        public virtual void MouseUp(short button, short shift, int x, int y)
        {
            TrueDBDropDownEvents_MouseUpEvent e = new TrueDBDropDownEvents_MouseUpEvent(button, shift, x, y);
            this.parent.RaiseOnMouseUpEvent(this.parent, e);
        }

        public virtual void MouseDown(short button, short shift, int x, int y)
        {
            TrueDBDropDownEvents_MouseDownEvent e = new TrueDBDropDownEvents_MouseDownEvent(button, shift, x, y);
            this.parent.RaiseOnMouseDownEvent(this.parent, e);
        }

        public virtual void MouseMove(short button, short shift, int x, int y)
        {
            TrueDBDropDownEvents_MouseMoveEvent e = new TrueDBDropDownEvents_MouseMoveEvent(button, shift, x, y);
            this.parent.RaiseOnMouseMoveEvent(this.parent, e);
        }

        /// <summary>
        /// SelChange, Scroll and RowResize each carry only cancel, which is copied back after the
        /// raise in the same way as in ColMove.
        /// </summary>
        public virtual void SelChange(ref short cancel)
        {
            TrueDBDropDownEvents_SelChangeEvent e = new TrueDBDropDownEvents_SelChangeEvent(cancel);
            this.parent.RaiseOnSelChange(this.parent, e);
            cancel = e.cancel;
        }

        public virtual void Scroll(ref short cancel)
        {
            TrueDBDropDownEvents_ScrollEvent e = new TrueDBDropDownEvents_ScrollEvent(cancel);
            this.parent.RaiseOnScrollEvent(this.parent, e);
            cancel = e.cancel;
        }

        public virtual void RowResize(ref short cancel)
        {
            TrueDBDropDownEvents_RowResizeEvent e = new TrueDBDropDownEvents_RowResizeEvent(cancel);
            this.parent.RaiseOnRowResize(this.parent, e);
            cancel = e.cancel;
        }

        /// <summary>
        /// HeadClick has no ref parameter, so nothing flows back to the caller.
        /// </summary>
        public virtual void HeadClick(short colIndex)
        {
            TrueDBDropDownEvents_HeadClickEvent e = new TrueDBDropDownEvents_HeadClickEvent(colIndex);
            this.parent.RaiseOnHeadClick(this.parent, e);
        }

        /// <summary>
        /// colIndex goes in by value; only cancel is read back from e after the raise.
        /// </summary>
        public virtual void ColResize(short colIndex, ref short cancel)
        {
            TrueDBDropDownEvents_ColResizeEvent e = new TrueDBDropDownEvents_ColResizeEvent(colIndex, cancel);
            this.parent.RaiseOnColResize(this.parent, e);
            cancel = e.cancel;
        }

        public virtual void DblClick()
        {
            EventArgs e = new EventArgs();
            this.parent.RaiseOnDblClick(this.parent, e);
        }

        public virtual void Click()
        {
            // Click goes through RaiseOnClickEvent with a new EventArgs, like the other callbacks
            // that carry no data, such as DblClick, Paint and RowChange.
            EventArgs e = new EventArgs();
            this.parent.RaiseOnClickEvent(this.parent, e);
        }
    }
}
