/*
 * Declares the dispatch event interface of a COM drop-down control, plus a matching .NET delegate
 * type for each of its events. ComImport, the Guid and InterfaceIsIDispatch let an event sink
 * implement the interface, so the control can call its methods by dispatch id through IDispatch.
 * The delegates repeat each method's parameters and marshaling attributes. A handler bound to one
 * of them therefore sees the same values the sink method received. Values written to ref
 * parameters flow back to the control when the call returns.
 */
using System;
using System.Runtime.InteropServices;

namespace TrueDBGrid50
{
    #region 'TrueDBDropDown Event Interface'
    // ------------- 'TrueDBDropDown Event Interface' -------------
    [ComImport]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [Guid("00028C74-0000-0000-0000-000000000046")]
    public interface TrueDBDropDownEvents
    {
        
        /// <summary>
        /// Negative ids -600 to -607 are the standard OLE stock event DISPIDs for click,
        /// double-click, key and mouse events. The positive ids are specific to this control. Calls
        /// are matched by these ids, not by method order, so changing an id breaks the binding to
        /// that event.
        /// </summary>
        [DispId(-600)]
        void Click();
        
        [DispId(-601)]
        void DblClick();
        
        /// <summary>
        /// Cancel is passed by reference, so a value the handler assigns to it before returning
        /// travels back to the control through the dispatch call.
        /// </summary>
        [DispId(9)]
        void ColResize(short ColIndex, ref short Cancel);
        
        [DispId(10)]
        void HeadClick(short ColIndex);
        
        [DispId(13)]
        void RowResize(ref short Cancel);
        
        [DispId(14)]
        void Scroll(ref short Cancel);
        
        [DispId(15)]
        void SelChange(ref short Cancel);
        
        /// <summary>
        /// X and Y are plain ints, but the stdole aliases record them in exported type information
        /// as pixel coordinates, not twips or other OLE units.
        /// </summary>
        [DispId(-606)]
        void MouseMove(short Button, short Shift, [ComAliasName("stdole.OLE_XPOS_PIXELS")]
            int X, [ComAliasName("stdole.OLE_YPOS_PIXELS")]
            int Y);
        
        [DispId(-605)]
        void MouseDown(short Button, short Shift, [ComAliasName("stdole.OLE_XPOS_PIXELS")]
            int X, [ComAliasName("stdole.OLE_YPOS_PIXELS")]
            int Y);
        
        [DispId(-607)]
        void MouseUp(short Button, short Shift, [ComAliasName("stdole.OLE_XPOS_PIXELS")]
            int X, [ComAliasName("stdole.OLE_YPOS_PIXELS")]
            int Y);
        
        /// <summary>
        /// KeyCode is by reference, so a handler can replace the key code the control will go on to
        /// use. Shift is input only.
        /// </summary>
        [DispId(-604)]
        void KeyUp(ref short KeyCode, short Shift);
        
        [DispId(-602)]
        void KeyDown(ref short KeyCode, short Shift);
        
        [DispId(-603)]
        void KeyPress(ref short KeyAscii);
        
        /// <summary>
        /// Bookmarks travel as VARIANTs (UnmanagedType.Struct), so object holds whatever bookmark
        /// value the control or handler supplies. NewLocation and ApproximatePosition are by
        /// reference, letting the handler return a location offset rows from StartLocation.
        /// </summary>
        [DispId(42)]
        void UnboundGetRelativeBookmark([In, MarshalAs(UnmanagedType.Struct)]
            ref object StartLocation, [In]
            int offset, [In, MarshalAs(UnmanagedType.Struct)]
            ref object NewLocation, [In]
            ref int ApproximatePosition);
        
        /// <summary>
        /// RowBuf is marshaled as an interface pointer to the control's buffer object, which the
        /// handler fills. ReadPriorRows selects the reading direction from StartLocation.
        /// </summary>
        [DispId(18)]
        void UnboundReadData([MarshalAs(UnmanagedType.Interface)]
            RowBuffer RowBuf, [In, MarshalAs(UnmanagedType.Struct)]
            ref object StartLocation, [In]
            bool ReadPriorRows);
        
        /// <summary>
        /// Like UnboundReadData, but takes a signed row offset instead of a direction flag, and
        /// returns an approximate position by reference.
        /// </summary>
        [DispId(41)]
        void UnboundReadDataEx([MarshalAs(UnmanagedType.Interface)]
            RowBuffer RowBuf, [In, MarshalAs(UnmanagedType.Struct)]
            ref object StartLocation, [In]
            int offset, [In]
            ref int ApproximatePosition);
        
        /// <summary>
        /// Value is a by-reference VARIANT: the handler supplies the cell content for the given
        /// bookmark and column by assigning it.
        /// </summary>
        [DispId(43)]
        void ClassicRead([In, MarshalAs(UnmanagedType.Struct)]
            ref object Bookmark, [In]
            short Col, [MarshalAs(UnmanagedType.Struct)]
            ref object Value);
        
        /// <summary>
        /// Value is the only VARIANT here passed by value, since it is just the search input. The
        /// result goes back through NewLocation.
        /// </summary>
        [DispId(50)]
        void UnboundFindData([In, MarshalAs(UnmanagedType.Struct)]
            ref object StartLocation, [In]
            bool ReadPriorRows, [In]
            bool IncludeCurrent, [In]
            short Col, [In, MarshalAs(UnmanagedType.Struct)]
            object Value, [In]
            short SeekFlags, [MarshalAs(UnmanagedType.Struct)]
            ref object NewLocation);
        
        /// <summary>
        /// Response is by reference so the handler's choice for the reported data error is returned
        /// to the control.
        /// </summary>
        [DispId(22)]
        void Error(short DataError, ref short Response);
        
        [DispId(23)]
        void UnboundColumnFetch([In, MarshalAs(UnmanagedType.Struct)]
            ref object Bookmark, [In]
            short Col, [MarshalAs(UnmanagedType.Struct)]
            ref object Value);
        
        [DispId(28)]
        void FirstRowChange();
        
        [DispId(29)]
        void LeftColChange();
        
        [DispId(30)]
        void FormatText([In]
            short ColIndex, [MarshalAs(UnmanagedType.Struct)]
            ref object Value);
        
        [DispId(35)]
        void ValueItemError([In]
            short ColIndex);
        
        /// <summary>
        /// CellStyle is a live interface pointer to a style object, so a handler changes formatting
        /// by setting its properties, not by replacing it.
        /// </summary>
        [DispId(36)]
        void FetchCellStyle([In]
            short Condition, [In, MarshalAs(UnmanagedType.Struct)]
            ref object Bookmark, [In]
            short Col, [MarshalAs(UnmanagedType.Interface)]
            Style CellStyle);
        
        [DispId(38)]
        void Paint();
        
        [DispId(39)]
        void ColMove(short Position, ref short Cancel);
        
        [DispId(40)]
        void PostEvent([In]
            short MsgId);
        
        [DispId(47)]
        void DropDownOpen();
        
        [DispId(48)]
        void DropDownClose();
        
        [DispId(52)]
        void RowChange();
        
        /// <summary>
        /// DispId 51 is declared after 52. Member order has no effect because the control invokes
        /// events by id.
        /// </summary>
        [DispId(51)]
        void FetchRowStyle([In, MarshalAs(UnmanagedType.Struct)]
            ref object Bookmark, [MarshalAs(UnmanagedType.Interface)]
            Style RowStyle);
    }
    #endregion
    
    #region 'TrueDBDropDown Call Back Prototypes'
    // ------------- 'TrueDBDropDown Call Back Prototypes' -------------
    
    [ComVisible(false)]
    public delegate void TrueDBDropDownEvents_ClickEventHandler();
    
    /// <summary>
    /// Like the Click delegate above, each delegate here repeats the signature and marshaling
    /// attributes of the interface method it is named after. ComVisible(false) keeps these types
    /// out of exported COM type information.
    /// </summary>
    [ComVisible(false)]
    public delegate void TrueDBDropDownEvents_DblClickEventHandler();
    
    [ComVisible(false)]
    public delegate void TrueDBDropDownEvents_ColResizeEventHandler(short ColIndex, ref short Cancel);
    
    [ComVisible(false)]
    public delegate void TrueDBDropDownEvents_HeadClickEventHandler(short ColIndex);
    
    [ComVisible(false)]
    public delegate void TrueDBDropDownEvents_RowResizeEventHandler(ref short Cancel);
    
    [ComVisible(false)]
    public delegate void TrueDBDropDownEvents_ScrollEventHandler(ref short Cancel);
    
    [ComVisible(false)]
    public delegate void TrueDBDropDownEvents_SelChangeEventHandler(ref short Cancel);
    
    [ComVisible(false)]
    public delegate void TrueDBDropDownEvents_MouseMoveEventHandler(short Button, short Shift, [ComAliasName("stdole.OLE_XPOS_PIXELS")]
        int X, [ComAliasName("stdole.OLE_YPOS_PIXELS")]
        int Y);
    
    [ComVisible(false)]
    public delegate void TrueDBDropDownEvents_MouseDownEventHandler(short Button, short Shift, [ComAliasName("stdole.OLE_XPOS_PIXELS")]
        int X, [ComAliasName("stdole.OLE_YPOS_PIXELS")]
        int Y);
    
    [ComVisible(false)]
    public delegate void TrueDBDropDownEvents_MouseUpEventHandler(short Button, short Shift, [ComAliasName("stdole.OLE_XPOS_PIXELS")]
        int X, [ComAliasName("stdole.OLE_YPOS_PIXELS")]
        int Y);
    
    [ComVisible(false)]
    public delegate void TrueDBDropDownEvents_KeyUpEventHandler(ref short KeyCode, short Shift);
    
    [ComVisible(false)]
    public delegate void TrueDBDropDownEvents_KeyDownEventHandler(ref short KeyCode, short Shift);
    
    [ComVisible(false)]
    public delegate void TrueDBDropDownEvents_KeyPressEventHandler(ref short KeyAscii);
    
    /// <summary>
    /// Must keep the same ref pattern as the interface method, or values written into NewLocation
    /// and ApproximatePosition would not reach the caller.
    /// </summary>
    [ComVisible(false)]
    public delegate void TrueDBDropDownEvents_UnboundGetRelativeBookmarkEventHandler([In, MarshalAs(UnmanagedType.Struct)]
        ref object StartLocation, [In]
        int offset, [In, MarshalAs(UnmanagedType.Struct)]
        ref object NewLocation, [In]
        ref int ApproximatePosition);
    
    [ComVisible(false)]
    public delegate void TrueDBDropDownEvents_UnboundReadDataEventHandler([MarshalAs(UnmanagedType.Interface)]
        RowBuffer RowBuf, [In, MarshalAs(UnmanagedType.Struct)]
        ref object StartLocation, [In]
        bool ReadPriorRows);
    
    [ComVisible(false)]
    public delegate void TrueDBDropDownEvents_UnboundReadDataExEventHandler([MarshalAs(UnmanagedType.Interface)]
        RowBuffer RowBuf, [In, MarshalAs(UnmanagedType.Struct)]
        ref object StartLocation, [In]
        int offset, [In]
        ref int ApproximatePosition);
    
    [ComVisible(false)]
    public delegate void TrueDBDropDownEvents_ClassicReadEventHandler([In, MarshalAs(UnmanagedType.Struct)]
        ref object Bookmark, [In]
        short Col, [MarshalAs(UnmanagedType.Struct)]
        ref object Value);
    
    /// <summary>
    /// Value stays by value and NewLocation by reference, matching UnboundFindData, so only the
    /// found location is returned.
    /// </summary>
    [ComVisible(false)]
    public delegate void TrueDBDropDownEvents_UnboundFindDataEventHandler([In, MarshalAs(UnmanagedType.Struct)]
        ref object StartLocation, [In]
        bool ReadPriorRows, [In]
        bool IncludeCurrent, [In]
        short Col, [In, MarshalAs(UnmanagedType.Struct)]
        object Value, [In]
        short SeekFlags, [MarshalAs(UnmanagedType.Struct)]
        ref object NewLocation);
    
    [ComVisible(false)]
    public delegate void TrueDBDropDownEvents_ErrorEventHandler(short DataError, ref short Response);
    
    [ComVisible(false)]
    public delegate void TrueDBDropDownEvents_UnboundColumnFetchEventHandler([In, MarshalAs(UnmanagedType.Struct)]
        ref object Bookmark, [In]
        short Col, [MarshalAs(UnmanagedType.Struct)]
        ref object Value);
    
    [ComVisible(false)]
    public delegate void TrueDBDropDownEvents_FirstRowChangeEventHandler();
    
    [ComVisible(false)]
    public delegate void TrueDBDropDownEvents_LeftColChangeEventHandler();
    
    [ComVisible(false)]
    public delegate void TrueDBDropDownEvents_FormatTextEventHandler([In]
        short ColIndex, [MarshalAs(UnmanagedType.Struct)]
        ref object Value);
    
    [ComVisible(false)]
    public delegate void TrueDBDropDownEvents_ValueItemErrorEventHandler([In]
        short ColIndex);
    
    /// <summary>
    /// The Style argument is an interface pointer shared with the control, not a copy, so property
    /// changes made here apply to the cell being drawn.
    /// </summary>
    [ComVisible(false)]
    public delegate void TrueDBDropDownEvents_FetchCellStyleEventHandler([In]
        short Condition, [In, MarshalAs(UnmanagedType.Struct)]
        ref object Bookmark, [In]
        short Col, [MarshalAs(UnmanagedType.Interface)]
        Style CellStyle);
    
    [ComVisible(false)]
    public delegate void TrueDBDropDownEvents_PaintEventHandler();
    
    [ComVisible(false)]
    public delegate void TrueDBDropDownEvents_ColMoveEventHandler(short Position, ref short Cancel);
    
    [ComVisible(false)]
    public delegate void TrueDBDropDownEvents_PostEventEventHandler([In]
        short MsgId);
    
    [ComVisible(false)]
    public delegate void TrueDBDropDownEvents_DropDownOpenEventHandler();
    
    [ComVisible(false)]
    public delegate void TrueDBDropDownEvents_DropDownCloseEventHandler();
    
    [ComVisible(false)]
    public delegate void TrueDBDropDownEvents_RowChangeEventHandler();
    
    /// <summary>
    /// Receives the row's bookmark VARIANT and a Style interface, mirroring FetchRowStyle (DispId
    /// 51).
    /// </summary>
    [ComVisible(false)]
    public delegate void TrueDBDropDownEvents_FetchRowStyleEventHandler([In, MarshalAs(UnmanagedType.Struct)]
        ref object Bookmark, [MarshalAs(UnmanagedType.Interface)]
        Style RowStyle);
    #endregion
}
