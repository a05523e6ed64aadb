/*
 * Declares, for each grid event and each drop-down event, a plain class of public mutable fields
 * and a matching delegate that takes a sender and an instance of that class. Each constructor
 * copies its arguments into the fields of the same names and does nothing else: it does not
 * validate, convert or default them. Handlers read the fields and can overwrite them in place. The
 * event argument is a class, so all handlers on a multicast delegate receive the same instance. A
 * write by one handler is therefore seen by later handlers and by any code that kept the reference
 * it passed in.
 */
namespace AxTrueDBGrid50
{
    // Event data of the grid and drop-down events, as the multicasters build and read it.
    public class TrueDBGridEvents_FetchCellTipsEvent
    {
        /// <summary>
        /// Split, column and row positions are stored exactly as passed. Nothing here checks them
        /// against a grid, so negative or out-of-range numbers pass through unchanged. splitIndex
        /// and colIndex are short, which limits them to -32768..32767, while rowIndex is an int.
        /// </summary>
        public short splitIndex;
        public short colIndex;
        public int rowIndex;
        public bool fullyDisplayed;
        public TrueDBGrid50.Style tipStyle;
        /// <summary>
        /// cellTip is the only field in this class that the constructor leaves unset. It starts as
        /// null and stays null unless a handler assigns it, so anything reading it after the
        /// handlers run must allow for null.
        /// </summary>
        public string cellTip;
        /// <summary>
        /// The parameters share their names with the fields, so each assignment needs this. to
        /// reach the field. Written as splitIndex = splitIndex, the parameter would be assigned to
        /// itself and the field would keep its default: 0 for short and int, false for bool, null
        /// for a reference. Every constructor in the file follows the same pattern.
        /// </summary>
        public TrueDBGridEvents_FetchCellTipsEvent(short splitIndex, short colIndex, int rowIndex, bool fullyDisplayed, TrueDBGrid50.Style tipStyle)
        {
            this.splitIndex = splitIndex;
            this.colIndex = colIndex;
            this.rowIndex = rowIndex;
            this.fullyDisplayed = fullyDisplayed;
            this.tipStyle = tipStyle;
        }
    }
    /// <summary>
    /// With several handlers attached, they run in subscription order on one shared instance. If a
    /// first handler sets cellTip to "A" and a second sets it to "B", the object ends up holding
    /// "B".
    /// </summary>
    public delegate void TrueDBGridEvents_FetchCellTipsEventHandler(object sender, TrueDBGridEvents_FetchCellTipsEvent e);
    public class TrueDBGridEvents_PostEventEvent
    {
        /// <summary>
        /// msgId is stored as a short and is not interpreted anywhere in this class. The drop-down
        /// class TrueDBDropDownEvents_PostEventEvent has exactly the same shape.
        /// </summary>
        public short msgId;
        public TrueDBGridEvents_PostEventEvent(short msgId)
        {
            this.msgId = msgId;
        }
    }
    public delegate void TrueDBGridEvents_PostEventEventHandler(object sender, TrueDBGridEvents_PostEventEvent e);
    public class TrueDBGridEvents_ColMoveEvent
    {
        public short position;
        /// <summary>
        /// cancel is a short, not a bool, so it can hold any value from -32768 to 32767. This class
        /// gives no meaning to any particular value and enforces none.
        /// </summary>
        public short cancel;
        /// <summary>
        /// The caller supplies the starting value of cancel, so its initial state is whatever the
        /// raiser passes rather than a default of zero. Both parameters are short, so swapping
        /// position and cancel at a call site compiles without complaint.
        /// </summary>
        public TrueDBGridEvents_ColMoveEvent(short position, short cancel)
        {
            this.position = position;
            this.cancel = cancel;
        }
    }
    public delegate void TrueDBGridEvents_ColMoveEventHandler(object sender, TrueDBGridEvents_ColMoveEvent e);
    public class TrueDBGridEvents_FetchRowStyleEvent
    {
        public short split;
        /// <summary>
        /// bookmark is typed object, so null or any value fits. A value type passed in is boxed.
        /// Comparing two bookmarks with == compares references, not contents: two boxed 5s are not
        /// ==, though Equals reports them equal.
        /// </summary>
        public object bookmark;
        /// <summary>
        /// rowStyle is a public field, so a handler can assign a different Style to it. Code that
        /// still holds this event object then sees the newly assigned one, not the one given to the
        /// constructor.
        /// </summary>
        public TrueDBGrid50.Style rowStyle;
        public TrueDBGridEvents_FetchRowStyleEvent(short split, object bookmark, TrueDBGrid50.Style rowStyle)
        {
            this.split = split;
            this.bookmark = bookmark;
            this.rowStyle = rowStyle;
        }
    }
    /// <summary>
    /// The sender is typed object, so a handler must cast it to reach the raising control. None of
    /// the event classes keeps a reference back to its source.
    /// </summary>
    public delegate void TrueDBGridEvents_FetchRowStyleEventHandler(object sender, TrueDBGridEvents_FetchRowStyleEvent e);
    public class TrueDBGridEvents_FetchCellStyleEvent
    {
        /// <summary>
        /// Compared with the row-style class, this one adds condition and col beside split and
        /// bookmark. condition is stored as given and is not interpreted here.
        /// </summary>
        public short condition;
        public short split;
        public object bookmark;
        public short col;
        public TrueDBGrid50.Style cellStyle;
        /// <summary>
        /// The argument order is condition, split, bookmark, col, cellStyle. condition, split and
        /// col are all short, so a call that swaps any two of them compiles and silently stores the
        /// wrong value in each.
        /// </summary>
        public TrueDBGridEvents_FetchCellStyleEvent(short condition, short split, object bookmark, short col, TrueDBGrid50.Style cellStyle)
        {
            this.condition = condition;
            this.split = split;
            this.bookmark = bookmark;
            this.col = col;
            this.cellStyle = cellStyle;
        }
    }
    public delegate void TrueDBGridEvents_FetchCellStyleEventHandler(object sender, TrueDBGridEvents_FetchCellStyleEvent e);
    /// <summary>
    /// ValueItemError, ComboSelect, ButtonClick, ColEdit, AfterColEdit, HeadClick and
    /// AfterColUpdate each carry only one short, colIndex. Because they are separate types, a
    /// method whose second parameter is one of them cannot be bound to another's delegate. Only a
    /// method taking object for that parameter fits all of them.
    /// </summary>
    public class TrueDBGridEvents_ValueItemErrorEvent
    {
        public short colIndex;
        public TrueDBGridEvents_ValueItemErrorEvent(short colIndex)
        {
            this.colIndex = colIndex;
        }
    }
    public delegate void TrueDBGridEvents_ValueItemErrorEventHandler(object sender, TrueDBGridEvents_ValueItemErrorEvent e);
    public class TrueDBGridEvents_ComboSelectEvent
    {
        public short colIndex;
        public TrueDBGridEvents_ComboSelectEvent(short colIndex)
        {
            this.colIndex = colIndex;
        }
    }
    public delegate void TrueDBGridEvents_ComboSelectEventHandler(object sender, TrueDBGridEvents_ComboSelectEvent e);
    public class TrueDBGridEvents_ButtonClickEvent
    {
        public short colIndex;
        public TrueDBGridEvents_ButtonClickEvent(short colIndex)
        {
            this.colIndex = colIndex;
        }
    }
    public delegate void TrueDBGridEvents_ButtonClickEventHandler(object sender, TrueDBGridEvents_ButtonClickEvent e);
    /// <summary>
    /// The row here is identified by an object, rowBookmark, while split and column are shorts.
    /// FetchCellTips instead uses an int rowIndex, so the two events locate a cell in different
    /// ways.
    /// </summary>
    public class TrueDBGridEvents_DragCellEvent
    {
        public short splitIndex;
        public object rowBookmark;
        public short colIndex;
        public TrueDBGridEvents_DragCellEvent(short splitIndex, object rowBookmark, short colIndex)
        {
            this.splitIndex = splitIndex;
            this.rowBookmark = rowBookmark;
            this.colIndex = colIndex;
        }
    }
    public delegate void TrueDBGridEvents_DragCellEventHandler(object sender, TrueDBGridEvents_DragCellEvent e);
    public class TrueDBGridEvents_FormatTextEvent
    {
        public short colIndex;
        /// <summary>
        /// value is both the input and, being public, the place where a handler can leave a
        /// replacement. The class keeps no second copy, so once a handler overwrites the field, the
        /// value passed in is gone from this object.
        /// </summary>
        public object value;
        public TrueDBGridEvents_FormatTextEvent(short colIndex, object value)
        {
            this.colIndex = colIndex;
            this.value = value;
        }
    }
    public delegate void TrueDBGridEvents_FormatTextEventHandler(object sender, TrueDBGridEvents_FormatTextEvent e);
    /// <summary>
    /// LeftColChange and FirstRowChange have the same single field, splitIndex. Neither class holds
    /// the new column or row itself, only which split changed.
    /// </summary>
    public class TrueDBGridEvents_LeftColChangeEvent
    {
        public short splitIndex;
        public TrueDBGridEvents_LeftColChangeEvent(short splitIndex)
        {
            this.splitIndex = splitIndex;
        }
    }
    public delegate void TrueDBGridEvents_LeftColChangeEventHandler(object sender, TrueDBGridEvents_LeftColChangeEvent e);
    public class TrueDBGridEvents_FirstRowChangeEvent
    {
        public short splitIndex;
        public TrueDBGridEvents_FirstRowChangeEvent(short splitIndex)
        {
            this.splitIndex = splitIndex;
        }
    }
    public delegate void TrueDBGridEvents_FirstRowChangeEventHandler(object sender, TrueDBGridEvents_FirstRowChangeEvent e);
    public class TrueDBGridEvents_ColEditEvent
    {
        public short colIndex;
        public TrueDBGridEvents_ColEditEvent(short colIndex)
        {
            this.colIndex = colIndex;
        }
    }
    public delegate void TrueDBGridEvents_ColEditEventHandler(object sender, TrueDBGridEvents_ColEditEvent e);
    /// <summary>
    /// keyAscii is stored as the short it arrives as. Nothing here converts it to a char or checks
    /// its range, and a handler may overwrite it as freely as cancel.
    /// </summary>
    public class TrueDBGridEvents_BeforeColEditEvent
    {
        public short colIndex;
        public short keyAscii;
        public short cancel;
        public TrueDBGridEvents_BeforeColEditEvent(short colIndex, short keyAscii, short cancel)
        {
            this.colIndex = colIndex;
            this.keyAscii = keyAscii;
            this.cancel = cancel;
        }
    }
    public delegate void TrueDBGridEvents_BeforeColEditEventHandler(object sender, TrueDBGridEvents_BeforeColEditEvent e);
    public class TrueDBGridEvents_AfterColEditEvent
    {
        public short colIndex;
        public TrueDBGridEvents_AfterColEditEvent(short colIndex)
        {
            this.colIndex = colIndex;
        }
    }
    public delegate void TrueDBGridEvents_AfterColEditEventHandler(object sender, TrueDBGridEvents_AfterColEditEvent e);
    public class TrueDBGridEvents_UnboundColumnFetchEvent
    {
        /// <summary>
        /// bookmark and col together name a cell. value starts as whatever the constructor
        /// received, which may be null, and a handler can replace it in place.
        /// </summary>
        public object bookmark;
        public short col;
        public object value;
        public TrueDBGridEvents_UnboundColumnFetchEvent(object bookmark, short col, object value)
        {
            this.bookmark = bookmark;
            this.col = col;
            this.value = value;
        }
    }
    public delegate void TrueDBGridEvents_UnboundColumnFetchEventHandler(object sender, TrueDBGridEvents_UnboundColumnFetchEvent e);
    public class TrueDBGridEvents_ErrorEvent
    {
        /// <summary>
        /// dataError and response are both plain shorts, stored as given. The class does not link
        /// one to the other, and either can be overwritten by a handler.
        /// </summary>
        public short dataError;
        public short response;
        public TrueDBGridEvents_ErrorEvent(short dataError, short response)
        {
            this.dataError = dataError;
            this.response = response;
        }
    }
    public delegate void TrueDBGridEvents_ErrorEventHandler(object sender, TrueDBGridEvents_ErrorEvent e);
    /// <summary>
    /// UnboundDeleteRow and ClassicDelete hold the same single object field, bookmark, yet are
    /// unrelated types. A method with a typed second parameter written for one cannot be attached
    /// to the other's delegate.
    /// </summary>
    public class TrueDBGridEvents_UnboundDeleteRowEvent
    {
        public object bookmark;
        public TrueDBGridEvents_UnboundDeleteRowEvent(object bookmark)
        {
            this.bookmark = bookmark;
        }
    }
    public delegate void TrueDBGridEvents_UnboundDeleteRowEventHandler(object sender, TrueDBGridEvents_UnboundDeleteRowEvent e);
    public class TrueDBGridEvents_UnboundAddDataEvent
    {
        /// <summary>
        /// rowBuf holds whatever RowBuffer the constructor receives. This class neither creates,
        /// fills nor sizes it.
        /// </summary>
        public TrueDBGrid50.RowBuffer rowBuf;
        /// <summary>
        /// newRowBookmark comes in through the constructor, so it starts as the raiser's value,
        /// possibly null, and a handler can replace it.
        /// </summary>
        public object newRowBookmark;
        public TrueDBGridEvents_UnboundAddDataEvent(TrueDBGrid50.RowBuffer rowBuf, object newRowBookmark)
        {
            this.rowBuf = rowBuf;
            this.newRowBookmark = newRowBookmark;
        }
    }
    public delegate void TrueDBGridEvents_UnboundAddDataEventHandler(object sender, TrueDBGridEvents_UnboundAddDataEvent e);
    public class TrueDBGridEvents_UnboundWriteDataEvent
    {
        public TrueDBGrid50.RowBuffer rowBuf;
        /// <summary>
        /// writeLocation is typed object, like the bookmarks elsewhere, so the == comparison caveat
        /// for boxed values applies to it as well.
        /// </summary>
        public object writeLocation;
        public TrueDBGridEvents_UnboundWriteDataEvent(TrueDBGrid50.RowBuffer rowBuf, object writeLocation)
        {
            this.rowBuf = rowBuf;
            this.writeLocation = writeLocation;
        }
    }
    public delegate void TrueDBGridEvents_UnboundWriteDataEventHandler(object sender, TrueDBGridEvents_UnboundWriteDataEvent e);
    /// <summary>
    /// ClassicAdd, ClassicWrite and ClassicRead each hold an object location, a short column and an
    /// object value. They differ only in the first field's name: newRowBookmark here, bookmark in
    /// the other two.
    /// </summary>
    public class TrueDBGridEvents_ClassicAddEvent
    {
        public object newRowBookmark;
        public short col;
        public object value;
        public TrueDBGridEvents_ClassicAddEvent(object newRowBookmark, short col, object value)
        {
            this.newRowBookmark = newRowBookmark;
            this.col = col;
            this.value = value;
        }
    }
    public delegate void TrueDBGridEvents_ClassicAddEventHandler(object sender, TrueDBGridEvents_ClassicAddEvent e);
    public class TrueDBGridEvents_ClassicDeleteEvent
    {
        public object bookmark;
        public TrueDBGridEvents_ClassicDeleteEvent(object bookmark)
        {
            this.bookmark = bookmark;
        }
    }
    public delegate void TrueDBGridEvents_ClassicDeleteEventHandler(object sender, TrueDBGridEvents_ClassicDeleteEvent e);
    public class TrueDBGridEvents_ClassicWriteEvent
    {
        public object bookmark;
        public short col;
        public object value;
        public TrueDBGridEvents_ClassicWriteEvent(object bookmark, short col, object value)
        {
            this.bookmark = bookmark;
            this.col = col;
            this.value = value;
        }
    }
    public delegate void TrueDBGridEvents_ClassicWriteEventHandler(object sender, TrueDBGridEvents_ClassicWriteEvent e);
    public class TrueDBGridEvents_ClassicReadEvent
    {
        public object bookmark;
        public short col;
        public object value;
        public TrueDBGridEvents_ClassicReadEvent(object bookmark, short col, object value)
        {
            this.bookmark = bookmark;
            this.col = col;
            this.value = value;
        }
    }
    public delegate void TrueDBGridEvents_ClassicReadEventHandler(object sender, TrueDBGridEvents_ClassicReadEvent e);
    public class TrueDBGridEvents_UnboundReadDataExEvent
    {
        public TrueDBGrid50.RowBuffer rowBuf;
        public object startLocation;
        /// <summary>
        /// offset and approximatePosition are ints, and negative values are accepted. The class
        /// does no arithmetic with them and never combines startLocation with offset.
        /// </summary>
        public int offset;
        public int approximatePosition;
        public TrueDBGridEvents_UnboundReadDataExEvent(TrueDBGrid50.RowBuffer rowBuf, object startLocation, int offset, int approximatePosition)
        {
            this.rowBuf = rowBuf;
            this.startLocation = startLocation;
            this.offset = offset;
            this.approximatePosition = approximatePosition;
        }
    }
    public delegate void TrueDBGridEvents_UnboundReadDataExEventHandler(object sender, TrueDBGridEvents_UnboundReadDataExEvent e);
    public class TrueDBGridEvents_UnboundReadDataEvent
    {
        public TrueDBGrid50.RowBuffer rowBuf;
        public object startLocation;
        /// <summary>
        /// In place of UnboundReadDataEx's int offset and approximatePosition, this variant carries
        /// only the bool readPriorRows beside the buffer and start location.
        /// </summary>
        public bool readPriorRows;
        public TrueDBGridEvents_UnboundReadDataEvent(TrueDBGrid50.RowBuffer rowBuf, object startLocation, bool readPriorRows)
        {
            this.rowBuf = rowBuf;
            this.startLocation = startLocation;
            this.readPriorRows = readPriorRows;
        }
    }
    public delegate void TrueDBGridEvents_UnboundReadDataEventHandler(object sender, TrueDBGridEvents_UnboundReadDataEvent e);
    public class TrueDBGridEvents_UnboundGetRelativeBookmarkEvent
    {
        public object startLocation;
        public int offset;
        /// <summary>
        /// This class has the same startLocation, offset and approximatePosition as
        /// UnboundReadDataEx, but newLocation takes the place of a row buffer. newLocation is also
        /// a constructor argument, so its starting value is the caller's, possibly null.
        /// </summary>
        public object newLocation;
        public int approximatePosition;
        public TrueDBGridEvents_UnboundGetRelativeBookmarkEvent(object startLocation, int offset, object newLocation, int approximatePosition)
        {
            this.startLocation = startLocation;
            this.offset = offset;
            this.newLocation = newLocation;
            this.approximatePosition = approximatePosition;
        }
    }
    public delegate void TrueDBGridEvents_UnboundGetRelativeBookmarkEventHandler(object sender, TrueDBGridEvents_UnboundGetRelativeBookmarkEvent e);
    public class TrueDBGridEvents_KeyPressEvent
    {
        public short keyAscii;
        public TrueDBGridEvents_KeyPressEvent(short keyAscii)
        {
            this.keyAscii = keyAscii;
        }
    }
    public delegate void TrueDBGridEvents_KeyPressEventHandler(object sender, TrueDBGridEvents_KeyPressEvent e);
    public class TrueDBGridEvents_KeyDownEvent
    {
        /// <summary>
        /// KeyDown and KeyUp share the same two short fields, keyCode and shift, while KeyPress
        /// carries only keyAscii. None of the three interprets or checks these numbers.
        /// </summary>
        public short keyCode;
        public short shift;
        public TrueDBGridEvents_KeyDownEvent(short keyCode, short shift)
        {
            this.keyCode = keyCode;
            this.shift = shift;
        }
    }
    public delegate void TrueDBGridEvents_KeyDownEventHandler(object sender, TrueDBGridEvents_KeyDownEvent e);
    public class TrueDBGridEvents_KeyUpEvent
    {
        public short keyCode;
        public short shift;
        public TrueDBGridEvents_KeyUpEvent(short keyCode, short shift)
        {
            this.keyCode = keyCode;
            this.shift = shift;
        }
    }
    public delegate void TrueDBGridEvents_KeyUpEventHandler(object sender, TrueDBGridEvents_KeyUpEvent e);
    public class TrueDBGridEvents_MouseUpEvent
    {
        public short button;
        public short shift;
        /// <summary>
        /// In all three mouse classes, button and shift are short while x and y are int. The
        /// coordinates are stored unchecked, so negative values pass through. Swapping x and y at a
        /// call site compiles, because both are int.
        /// </summary>
        public int x;
        public int y;
        public TrueDBGridEvents_MouseUpEvent(short button, short shift, int x, int y)
        {
            this.button = button;
            this.shift = shift;
            this.x = x;
            this.y = y;
        }
    }
    public delegate void TrueDBGridEvents_MouseUpEventHandler(object sender, TrueDBGridEvents_MouseUpEvent e);
    public class TrueDBGridEvents_MouseDownEvent
    {
        public short button;
        public short shift;
        public int x;
        public int y;
        public TrueDBGridEvents_MouseDownEvent(short button, short shift, int x, int y)
        {
            this.button = button;
            this.shift = shift;
            this.x = x;
            this.y = y;
        }
    }
    public delegate void TrueDBGridEvents_MouseDownEventHandler(object sender, TrueDBGridEvents_MouseDownEvent e);
    public class TrueDBGridEvents_MouseMoveEvent
    {
        public short button;
        public short shift;
        public int x;
        public int y;
        public TrueDBGridEvents_MouseMoveEvent(short button, short shift, int x, int y)
        {
            this.button = button;
            this.shift = shift;
            this.x = x;
            this.y = y;
        }
    }
    public delegate void TrueDBGridEvents_MouseMoveEventHandler(object sender, TrueDBGridEvents_MouseMoveEvent e);
    public class TrueDBGridEvents_SelChangeEvent
    {
        /// <summary>
        /// SelChange, Scroll, RowResize, BeforeUpdate, BeforeInsert and BeforeDelete hold nothing
        /// but a short cancel whose starting value comes from the constructor. The drop-down has
        /// the first three in the same shape.
        /// </summary>
        public short cancel;
        public TrueDBGridEvents_SelChangeEvent(short cancel)
        {
            this.cancel = cancel;
        }
    }
    public delegate void TrueDBGridEvents_SelChangeEventHandler(object sender, TrueDBGridEvents_SelChangeEvent e);
    public class TrueDBGridEvents_ScrollEvent
    {
        public short cancel;
        public TrueDBGridEvents_ScrollEvent(short cancel)
        {
            this.cancel = cancel;
        }
    }
    public delegate void TrueDBGridEvents_ScrollEventHandler(object sender, TrueDBGridEvents_ScrollEvent e);
    public class TrueDBGridEvents_RowResizeEvent
    {
        public short cancel;
        public TrueDBGridEvents_RowResizeEvent(short cancel)
        {
            this.cancel = cancel;
        }
    }
    public delegate void TrueDBGridEvents_RowResizeEventHandler(object sender, TrueDBGridEvents_RowResizeEvent e);
    public class TrueDBGridEvents_RowColChangeEvent
    {
        /// <summary>
        /// lastRow is an object while lastCol is a short, so == on lastRow compares references,
        /// while == on lastCol compares numbers.
        /// </summary>
        public object lastRow;
        public short lastCol;
        public TrueDBGridEvents_RowColChangeEvent(object lastRow, short lastCol)
        {
            this.lastRow = lastRow;
            this.lastCol = lastCol;
        }
    }
    public delegate void TrueDBGridEvents_RowColChangeEventHandler(object sender, TrueDBGridEvents_RowColChangeEvent e);
    public class TrueDBGridEvents_HeadClickEvent
    {
        public short colIndex;
        public TrueDBGridEvents_HeadClickEvent(short colIndex)
        {
            this.colIndex = colIndex;
        }
    }
    public delegate void TrueDBGridEvents_HeadClickEventHandler(object sender, TrueDBGridEvents_HeadClickEvent e);
    public class TrueDBGridEvents_ColResizeEvent
    {
        public short colIndex;
        public short cancel;
        public TrueDBGridEvents_ColResizeEvent(short colIndex, short cancel)
        {
            this.colIndex = colIndex;
            this.cancel = cancel;
        }
    }
    public delegate void TrueDBGridEvents_ColResizeEventHandler(object sender, TrueDBGridEvents_ColResizeEvent e);
    public class TrueDBGridEvents_BeforeUpdateEvent
    {
        public short cancel;
        public TrueDBGridEvents_BeforeUpdateEvent(short cancel)
        {
            this.cancel = cancel;
        }
    }
    public delegate void TrueDBGridEvents_BeforeUpdateEventHandler(object sender, TrueDBGridEvents_BeforeUpdateEvent e);
    public class TrueDBGridEvents_BeforeInsertEvent
    {
        public short cancel;
        public TrueDBGridEvents_BeforeInsertEvent(short cancel)
        {
            this.cancel = cancel;
        }
    }
    public delegate void TrueDBGridEvents_BeforeInsertEventHandler(object sender, TrueDBGridEvents_BeforeInsertEvent e);
    public class TrueDBGridEvents_BeforeDeleteEvent
    {
        public short cancel;
        public TrueDBGridEvents_BeforeDeleteEvent(short cancel)
        {
            this.cancel = cancel;
        }
    }
    public delegate void TrueDBGridEvents_BeforeDeleteEventHandler(object sender, TrueDBGridEvents_BeforeDeleteEvent e);
    public class TrueDBGridEvents_BeforeColUpdateEvent
    {
        public short colIndex;
        /// <summary>
        /// oldValue is whatever the constructor receives. The class has no field for a new value,
        /// so only the prior one travels in this object.
        /// </summary>
        public object oldValue;
        public short cancel;
        public TrueDBGridEvents_BeforeColUpdateEvent(short colIndex, object oldValue, short cancel)
        {
            this.colIndex = colIndex;
            this.oldValue = oldValue;
            this.cancel = cancel;
        }
    }
    public delegate void TrueDBGridEvents_BeforeColUpdateEventHandler(object sender, TrueDBGridEvents_BeforeColUpdateEvent e);
    public class TrueDBGridEvents_AfterColUpdateEvent
    {
        public short colIndex;
        public TrueDBGridEvents_AfterColUpdateEvent(short colIndex)
        {
            this.colIndex = colIndex;
        }
    }
    public delegate void TrueDBGridEvents_AfterColUpdateEventHandler(object sender, TrueDBGridEvents_AfterColUpdateEvent e);
    /// <summary>
    /// This is the drop-down counterpart of the grid's FetchRowStyle, without the split field. It
    /// is an unrelated type, so a handler typed for the grid class cannot be attached to this
    /// delegate.
    /// </summary>
    public class TrueDBDropDownEvents_FetchRowStyleEvent
    {
        public object bookmark;
        public TrueDBGrid50.Style rowStyle;
        public TrueDBDropDownEvents_FetchRowStyleEvent(object bookmark, TrueDBGrid50.Style rowStyle)
        {
            this.bookmark = bookmark;
            this.rowStyle = rowStyle;
        }
    }
    public delegate void TrueDBDropDownEvents_FetchRowStyleEventHandler(object sender, TrueDBDropDownEvents_FetchRowStyleEvent e);
    public class TrueDBDropDownEvents_PostEventEvent
    {
        public short msgId;
        public TrueDBDropDownEvents_PostEventEvent(short msgId)
        {
            this.msgId = msgId;
        }
    }
    public delegate void TrueDBDropDownEvents_PostEventEventHandler(object sender, TrueDBDropDownEvents_PostEventEvent e);
    public class TrueDBDropDownEvents_ColMoveEvent
    {
        public short position;
        public short cancel;
        public TrueDBDropDownEvents_ColMoveEvent(short position, short cancel)
        {
            this.position = position;
            this.cancel = cancel;
        }
    }
    public delegate void TrueDBDropDownEvents_ColMoveEventHandler(object sender, TrueDBDropDownEvents_ColMoveEvent e);
    public class TrueDBDropDownEvents_FetchCellStyleEvent
    {
        public short condition;
        public object bookmark;
        public short col;
        public TrueDBGrid50.Style cellStyle;
        /// <summary>
        /// The drop-down cell-style class drops split and takes four arguments: condition,
        /// bookmark, col, cellStyle. condition and col are both short, so swapping them compiles.
        /// </summary>
        public TrueDBDropDownEvents_FetchCellStyleEvent(short condition, object bookmark, short col, TrueDBGrid50.Style cellStyle)
        {
            this.condition = condition;
            this.bookmark = bookmark;
            this.col = col;
            this.cellStyle = cellStyle;
        }
    }
    public delegate void TrueDBDropDownEvents_FetchCellStyleEventHandler(object sender, TrueDBDropDownEvents_FetchCellStyleEvent e);
    public class TrueDBDropDownEvents_ValueItemErrorEvent
    {
        public short colIndex;
        public TrueDBDropDownEvents_ValueItemErrorEvent(short colIndex)
        {
            this.colIndex = colIndex;
        }
    }
    public delegate void TrueDBDropDownEvents_ValueItemErrorEventHandler(object sender, TrueDBDropDownEvents_ValueItemErrorEvent e);
    public class TrueDBDropDownEvents_FormatTextEvent
    {
        public short colIndex;
        public object value;
        public TrueDBDropDownEvents_FormatTextEvent(short colIndex, object value)
        {
            this.colIndex = colIndex;
            this.value = value;
        }
    }
    public delegate void TrueDBDropDownEvents_FormatTextEventHandler(object sender, TrueDBDropDownEvents_FormatTextEvent e);
    public class TrueDBDropDownEvents_UnboundColumnFetchEvent
    {
        /// <summary>
        /// This class has the same fields and constructor order as the grid's UnboundColumnFetch,
        /// but as a distinct type it needs its own handler signature.
        /// </summary>
        public object bookmark;
        public short col;
        public object value;
        public TrueDBDropDownEvents_UnboundColumnFetchEvent(object bookmark, short col, object value)
        {
            this.bookmark = bookmark;
            this.col = col;
            this.value = value;
        }
    }
    public delegate void TrueDBDropDownEvents_UnboundColumnFetchEventHandler(object sender, TrueDBDropDownEvents_UnboundColumnFetchEvent e);
    public class TrueDBDropDownEvents_ErrorEvent
    {
        public short dataError;
        public short response;
        public TrueDBDropDownEvents_ErrorEvent(short dataError, short response)
        {
            this.dataError = dataError;
            this.response = response;
        }
    }
    public delegate void TrueDBDropDownEvents_ErrorEventHandler(object sender, TrueDBDropDownEvents_ErrorEvent e);
    /// <summary>
    /// This is the only drop-down class here with no grid counterpart. It holds a start location,
    /// two direction-style bools, a column, a value, a short seekFlags and a result location.
    /// </summary>
    public class TrueDBDropDownEvents_UnboundFindDataEvent
    {
        public object startLocation;
        public bool readPriorRows;
        public bool includeCurrent;
        public short col;
        public object value;
        public short seekFlags;
        public object newLocation;
        /// <summary>
        /// The seven arguments are positional. readPriorRows and includeCurrent are both bool, and
        /// col and seekFlags are both short, so swapping either pair compiles and stores each value
        /// in the other's field.
        /// </summary>
        public TrueDBDropDownEvents_UnboundFindDataEvent(object startLocation, bool readPriorRows, bool includeCurrent, short col, object value, short seekFlags, object newLocation)
        {
            this.startLocation = startLocation;
            this.readPriorRows = readPriorRows;
            this.includeCurrent = includeCurrent;
            this.col = col;
            this.value = value;
            this.seekFlags = seekFlags;
            this.newLocation = newLocation;
        }
    }
    public delegate void TrueDBDropDownEvents_UnboundFindDataEventHandler(object sender, TrueDBDropDownEvents_UnboundFindDataEvent e);
    public class TrueDBDropDownEvents_ClassicReadEvent
    {
        public object bookmark;
        public short col;
        public object value;
        public TrueDBDropDownEvents_ClassicReadEvent(object bookmark, short col, object value)
        {
            this.bookmark = bookmark;
            this.col = col;
            this.value = value;
        }
    }
    public delegate void TrueDBDropDownEvents_ClassicReadEventHandler(object sender, TrueDBDropDownEvents_ClassicReadEvent e);
    /// <summary>
    /// The fields and order match the grid's UnboundReadDataEx, including int offset and
    /// approximatePosition. Negative values are accepted here too.
    /// </summary>
    public class TrueDBDropDownEvents_UnboundReadDataExEvent
    {
        public TrueDBGrid50.RowBuffer rowBuf;
        public object startLocation;
        public int offset;
        public int approximatePosition;
        public TrueDBDropDownEvents_UnboundReadDataExEvent(TrueDBGrid50.RowBuffer rowBuf, object startLocation, int offset, int approximatePosition)
        {
            this.rowBuf = rowBuf;
            this.startLocation = startLocation;
            this.offset = offset;
            this.approximatePosition = approximatePosition;
        }
    }
    public delegate void TrueDBDropDownEvents_UnboundReadDataExEventHandler(object sender, TrueDBDropDownEvents_UnboundReadDataExEvent e);
    public class TrueDBDropDownEvents_UnboundReadDataEvent
    {
        public TrueDBGrid50.RowBuffer rowBuf;
        public object startLocation;
        public bool readPriorRows;
        public TrueDBDropDownEvents_UnboundReadDataEvent(TrueDBGrid50.RowBuffer rowBuf, object startLocation, bool readPriorRows)
        {
            this.rowBuf = rowBuf;
            this.startLocation = startLocation;
            this.readPriorRows = readPriorRows;
        }
    }
    public delegate void TrueDBDropDownEvents_UnboundReadDataEventHandler(object sender, TrueDBDropDownEvents_UnboundReadDataEvent e);
    /// <summary>
    /// newLocation and approximatePosition arrive as constructor arguments, just as in the grid
    /// version. A handler can overwrite both in place.
    /// </summary>
    public class TrueDBDropDownEvents_UnboundGetRelativeBookmarkEvent
    {
        public object startLocation;
        public int offset;
        public object newLocation;
        public int approximatePosition;
        public TrueDBDropDownEvents_UnboundGetRelativeBookmarkEvent(object startLocation, int offset, object newLocation, int approximatePosition)
        {
            this.startLocation = startLocation;
            this.offset = offset;
            this.newLocation = newLocation;
            this.approximatePosition = approximatePosition;
        }
    }
    public delegate void TrueDBDropDownEvents_UnboundGetRelativeBookmarkEventHandler(object sender, TrueDBDropDownEvents_UnboundGetRelativeBookmarkEvent e);
    /// <summary>
    /// The drop-down key classes mirror the grid ones: KeyPress has a short keyAscii, and KeyDown
    /// and KeyUp have keyCode and shift.
    /// </summary>
    public class TrueDBDropDownEvents_KeyPressEvent
    {
        public short keyAscii;
        public TrueDBDropDownEvents_KeyPressEvent(short keyAscii)
        {
            this.keyAscii = keyAscii;
        }
    }
    public delegate void TrueDBDropDownEvents_KeyPressEventHandler(object sender, TrueDBDropDownEvents_KeyPressEvent e);
    public class TrueDBDropDownEvents_KeyDownEvent
    {
        public short keyCode;
        public short shift;
        public TrueDBDropDownEvents_KeyDownEvent(short keyCode, short shift)
        {
            this.keyCode = keyCode;
            this.shift = shift;
        }
    }
    public delegate void TrueDBDropDownEvents_KeyDownEventHandler(object sender, TrueDBDropDownEvents_KeyDownEvent e);
    public class TrueDBDropDownEvents_KeyUpEvent
    {
        public short keyCode;
        public short shift;
        public TrueDBDropDownEvents_KeyUpEvent(short keyCode, short shift)
        {
            this.keyCode = keyCode;
            this.shift = shift;
        }
    }
    public delegate void TrueDBDropDownEvents_KeyUpEventHandler(object sender, TrueDBDropDownEvents_KeyUpEvent e);
    /// <summary>
    /// The drop-down mouse classes match the grid's field for field: short button and shift, int x
    /// and y.
    /// </summary>
    public class TrueDBDropDownEvents_MouseUpEvent
    {
        public short button;
        public short shift;
        public int x;
        public int y;
        public TrueDBDropDownEvents_MouseUpEvent(short button, short shift, int x, int y)
        {
            this.button = button;
            this.shift = shift;
            this.x = x;
            this.y = y;
        }
    }
    public delegate void TrueDBDropDownEvents_MouseUpEventHandler(object sender, TrueDBDropDownEvents_MouseUpEvent e);
    public class TrueDBDropDownEvents_MouseDownEvent
    {
        public short button;
        public short shift;
        public int x;
        public int y;
        public TrueDBDropDownEvents_MouseDownEvent(short button, short shift, int x, int y)
        {
            this.button = button;
            this.shift = shift;
            this.x = x;
            this.y = y;
        }
    }
    public delegate void TrueDBDropDownEvents_MouseDownEventHandler(object sender, TrueDBDropDownEvents_MouseDownEvent e);
    public class TrueDBDropDownEvents_MouseMoveEvent
    {
        public short button;
        public short shift;
        public int x;
        public int y;
        public TrueDBDropDownEvents_MouseMoveEvent(short button, short shift, int x, int y)
        {
            this.button = button;
            this.shift = shift;
            this.x = x;
            this.y = y;
        }
    }
    public delegate void TrueDBDropDownEvents_MouseMoveEventHandler(object sender, TrueDBDropDownEvents_MouseMoveEvent e);
    public class TrueDBDropDownEvents_SelChangeEvent
    {
        public short cancel;
        public TrueDBDropDownEvents_SelChangeEvent(short cancel)
        {
            this.cancel = cancel;
        }
    }
    public delegate void TrueDBDropDownEvents_SelChangeEventHandler(object sender, TrueDBDropDownEvents_SelChangeEvent e);
    public class TrueDBDropDownEvents_ScrollEvent
    {
        public short cancel;
        public TrueDBDropDownEvents_ScrollEvent(short cancel)
        {
            this.cancel = cancel;
        }
    }
    public delegate void TrueDBDropDownEvents_ScrollEventHandler(object sender, TrueDBDropDownEvents_ScrollEvent e);
    public class TrueDBDropDownEvents_RowResizeEvent
    {
        public short cancel;
        public TrueDBDropDownEvents_RowResizeEvent(short cancel)
        {
            this.cancel = cancel;
        }
    }
    public delegate void TrueDBDropDownEvents_RowResizeEventHandler(object sender, TrueDBDropDownEvents_RowResizeEvent e);
    /// <summary>
    /// HeadClick carries only colIndex, in the same shape as the grid's HeadClick.
    /// </summary>
    public class TrueDBDropDownEvents_HeadClickEvent
    {
        public short colIndex;
        public TrueDBDropDownEvents_HeadClickEvent(short colIndex)
        {
            this.colIndex = colIndex;
        }
    }
    public delegate void TrueDBDropDownEvents_HeadClickEventHandler(object sender, TrueDBDropDownEvents_HeadClickEvent e);
    /// <summary>
    /// ColResize holds colIndex and cancel, both short, and mirrors the grid's class. Swapping the
    /// two arguments compiles.
    /// </summary>
    public class TrueDBDropDownEvents_ColResizeEvent
    {
        public short colIndex;
        public short cancel;
        public TrueDBDropDownEvents_ColResizeEvent(short colIndex, short cancel)
        {
            this.colIndex = colIndex;
            this.cancel = cancel;
        }
    }
    public delegate void TrueDBDropDownEvents_ColResizeEventHandler(object sender, TrueDBDropDownEvents_ColResizeEvent e);
}
