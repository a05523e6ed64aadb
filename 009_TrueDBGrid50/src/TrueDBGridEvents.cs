/*
 * Declares, for .NET code, a dispatch-only COM event interface with a grid-style set of callbacks,
 * plus handler delegate types. The interface is ComImport with InterfaceType 2
 * (InterfaceIsIDispatch) and TypeLibType 4096 (FDispatchable), so the event source reaches a sink
 * through IDispatch::Invoke and picks the method by the DispId on each member. Member order
 * therefore does not affect binding, but every DispId and parameter list must match what the
 * source sends. Objects travel as VARIANTs (UnmanagedType.Struct), row buffers and styles as
 * interface pointers, and by-reference parameters are the only way a sink hands values back. The
 * delegates at the end copy the signatures of matching interface methods, marshaling attributes
 * included, and are hidden from COM with ComVisible(false).
 */
using System;
using System.Runtime.InteropServices;

namespace TrueDBGrid50 {
    /// <summary>
    /// Interface TrueDBGridEvents
    /// </summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.GuidAttribute("00028C4E-0000-0000-0000-000000000046")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4096)))]
    [System.Runtime.InteropServices.InterfaceTypeAttribute(((short)(2)))]
    public interface TrueDBGridEvents {
        /// <summary>
        /// DispId -600 is the value the source passes to Invoke for this member. With no arguments,
        /// a handler receives nothing but the fact that the call happened, and sends nothing back.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(-600)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Click();

        /// <summary>
        /// Same argument-less shape as Click but bound to DispId -601. Since dispatch matches only
        /// the ID, swapping the two IDs would route each call to the other method without any
        /// error.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(-601)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void DblClick();

        /// <summary>
        /// ColIndex is a 16-bit value passed by value, so any change a handler makes to it stays
        /// local and never reaches the source.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void AfterColUpdate(short ColIndex);

        /// <summary>
        /// No parameters, DispId 2. Like the other After members it has no Cancel argument, so
        /// there is no way to return a value through this call.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void AfterDelete();

        /// <summary>
        /// DispId 3 and argument-less, the same shape as AfterDelete, with nothing returned to the
        /// caller.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(3)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void AfterInsert();

        /// <summary>
        /// DispId 4, no arguments. Of the members with DispIds 1 to 4, only AfterColUpdate receives
        /// a column index.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(4)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void AfterUpdate();

        /// <summary>
        /// OldValue is a by-reference VARIANT, so the handler sees whatever the source stored in it
        /// as an object: a string, a number, null for an empty VARIANT, or DBNull for a null one.
        /// An assignment to it goes back with the call. Cancel is also by reference: if a handler
        /// writes 1 to it, 1 is returned to the source; if it leaves Cancel untouched, the incoming
        /// value is returned.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(5)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void BeforeColUpdate(short ColIndex, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object OldValue, ref short Cancel);

        /// <summary>
        /// Cancel, passed by reference, is the only argument. The source reads back whatever 16-bit
        /// value the handler leaves in it once the call returns.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(6)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void BeforeDelete(ref short Cancel);

        /// <summary>
        /// Same single by-reference Cancel as BeforeDelete, told apart at dispatch time only by
        /// DispId 7.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(7)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void BeforeInsert(ref short Cancel);

        /// <summary>
        /// DispId 8 with one by-reference Cancel. A handler that returns without assigning it hands
        /// back the value it received.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(8)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void BeforeUpdate(ref short Cancel);

        /// <summary>
        /// ColIndex is by value and Cancel by reference. A handler can therefore report back
        /// through Cancel, but changing ColIndex has no effect outside the call.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(9)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ColResize(short ColIndex, ref short Cancel);

        /// <summary>
        /// DispId 10 with one by-value column index. Nothing flows back to the source.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(10)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void HeadClick(short ColIndex);

        /// <summary>
        /// LastRow is a by-reference VARIANT, while LastCol is a plain short. The row arrives as an
        /// object whose runtime type depends on what the source stored, so code must check for null
        /// or DBNull before casting it.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(11)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void RowColChange([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object LastRow, short LastCol);

        /// <summary>
        /// DispIds jump from 11 to 13 here, and no member of this interface carries 12. Cancel is
        /// the only argument and travels back by reference.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(13)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void RowResize(ref short Cancel);

        /// <summary>
        /// A single by-reference Cancel, the same contract as RowResize and SelChange. At the
        /// dispatch level only the DispId (14) tells these three apart.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(14)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Scroll(ref short Cancel);

        /// <summary>
        /// DispId 15 with a by-reference Cancel. To return exactly what it was given, a handler
        /// should leave Cancel unchanged.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(15)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void SelChange(ref short Cancel);

        /// <summary>
        /// DispId 24 sits out of numeric order among its neighbours. In an IDispatch interface only
        /// the ID matters for routing, not the member's position.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(24)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void SplitChange();

        /// <summary>
        /// The ComAliasName values stdole.OLE_XPOS_PIXELS and OLE_YPOS_PIXELS on X and Y only
        /// record the type-library typedef. In managed code both are ordinary 32-bit ints. Button
        /// and Shift are by-value 16-bit values whose bit meanings this declaration does not give.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(-606)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void MouseMove(short Button, short Shift, [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_XPOS_PIXELS")] int X, [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_YPOS_PIXELS")] int Y);

        /// <summary>
        /// Same parameter list as MouseMove and MouseUp, with DispId -605. Every argument is by
        /// value, so nothing goes back to the source.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(-605)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void MouseDown(short Button, short Shift, [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_XPOS_PIXELS")] int X, [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_YPOS_PIXELS")] int Y);

        /// <summary>
        /// DispId -607. The three mouse members are not declared in ID order, with -606 listed
        /// first, which is harmless because dispatch matches by ID.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(-607)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void MouseUp(short Button, short Shift, [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_XPOS_PIXELS")] int X, [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_YPOS_PIXELS")] int Y);

        /// <summary>
        /// KeyCode is by reference and Shift by value. A handler can change the key code the source
        /// sees after the call (writing 0, for example, returns 0), while any change to Shift stays
        /// local.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(-604)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void KeyUp(ref short KeyCode, short Shift);

        /// <summary>
        /// Same shape as KeyUp under DispId -602: KeyCode can be written back, Shift cannot.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(-602)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void KeyDown(ref short KeyCode, short Shift);

        /// <summary>
        /// KeyAscii is the one value a handler can change, and it goes back by reference. Because
        /// it is a short, any value the handler assigns must fit between -32768 and 32767.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(-603)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void KeyPress(ref short KeyAscii);

        /// <summary>
        /// DispId 16, no arguments, nothing returned.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(16)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Change();

        /// <summary>
        /// StartLocation and NewLocation are by-reference VARIANTs, offset is a by-value int, and
        /// ApproximatePosition is a by-reference int. Every parameter carries In, which declares it
        /// as inbound to the marshaler, so even the by-reference ones are described as flowing into
        /// the handler only.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(42)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void UnboundGetRelativeBookmark([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object StartLocation, [System.Runtime.InteropServices.In()] int offset, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object NewLocation, [System.Runtime.InteropServices.In()] ref int ApproximatePosition);

        /// <summary>
        /// RowBuf is marshaled as a COM interface pointer, so calls a handler makes through it act
        /// on the source's own object rather than a copy. StartLocation is an In by-reference
        /// VARIANT and ReadPriorRows a by-value bool. DispId 18.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(18)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void UnboundReadData([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] RowBuffer RowBuf, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object StartLocation, [System.Runtime.InteropServices.In()] bool ReadPriorRows);

        /// <summary>
        /// Differs from UnboundReadData by taking a by-value int offset and an In by-reference int
        /// ApproximatePosition in place of the bool. RowBuf again arrives as an interface pointer,
        /// and the DispId is 41.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(41)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void UnboundReadDataEx([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] RowBuffer RowBuf, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object StartLocation, [System.Runtime.InteropServices.In()] int offset, [System.Runtime.InteropServices.In()] ref int ApproximatePosition);

        /// <summary>
        /// Bookmark arrives as an In VARIANT and Col as a short. Value is a by-reference VARIANT
        /// without In, which makes it the parameter a handler fills. Whatever object is assigned is
        /// converted back to a VARIANT: a string becomes a BSTR variant, an int a 32-bit integer
        /// variant.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(43)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ClassicRead([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object Bookmark, [System.Runtime.InteropServices.In()] short Col, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object Value);

        /// <summary>
        /// Same parameter list as ClassicRead under DispId 44. Here too, Value is the only
        /// by-reference VARIANT without In.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(44)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ClassicWrite([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object Bookmark, [System.Runtime.InteropServices.In()] short Col, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object Value);

        /// <summary>
        /// Takes only the In by-reference Bookmark VARIANT, under DispId 45. There is no parameter
        /// through which anything can come back.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(45)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ClassicDelete([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object Bookmark);

        /// <summary>
        /// Unlike the other Classic members, the bookmark parameter NewRowBookmark has no In. Both
        /// it and Value are therefore plain by-reference VARIANTs whose handler-assigned contents
        /// can travel back. Col is by value.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(46)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ClassicAdd([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object NewRowBookmark, [System.Runtime.InteropServices.In()] short Col, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object Value);

        /// <summary>
        /// RowBuf is an interface pointer and WriteLocation an In by-reference VARIANT. DispId 19.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(19)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void UnboundWriteData([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] RowBuffer RowBuf, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object WriteLocation);

        /// <summary>
        /// Like UnboundWriteData, except the location parameter NewRowBookmark has no In. That
        /// makes it a by-reference VARIANT a handler can assign for the return trip.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(20)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void UnboundAddData([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] RowBuffer RowBuf, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object NewRowBookmark);

        /// <summary>
        /// A single In by-reference Bookmark VARIANT, the same shape as ClassicDelete but under
        /// DispId 21.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(21)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void UnboundDeleteRow([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object Bookmark);

        /// <summary>
        /// DataError arrives by value and Response by reference, so Response is the handler's only
        /// channel back to the source.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(22)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Error(short DataError, ref short Response);

        /// <summary>
        /// Same parameter list and attributes as ClassicRead, but a separate member under DispId
        /// 23. Handlers for the two are therefore wired independently.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(23)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void UnboundColumnFetch([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object Bookmark, [System.Runtime.InteropServices.In()] short Col, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object Value);

        /// <summary>
        /// ColIndex carries In and is passed by value. DispId 25.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(25)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void AfterColEdit([System.Runtime.InteropServices.In()] short ColIndex);

        /// <summary>
        /// ColIndex and KeyAscii are both In by-value shorts, and only Cancel comes back by
        /// reference. Unlike KeyPress, where KeyAscii is by reference, a handler cannot change the
        /// key value here.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(26)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void BeforeColEdit([System.Runtime.InteropServices.In()] short ColIndex, [System.Runtime.InteropServices.In()] short KeyAscii, ref short Cancel);

        /// <summary>
        /// DispId 27 with a single In by-value column index. Nothing is returned.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(27)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ColEdit([System.Runtime.InteropServices.In()] short ColIndex);

        /// <summary>
        /// SplitIndex is an In by-value short. DispId 28.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(28)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void FirstRowChange([System.Runtime.InteropServices.In()] short SplitIndex);

        /// <summary>
        /// Same single SplitIndex parameter as FirstRowChange, told apart only by DispId 29.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(29)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void LeftColChange([System.Runtime.InteropServices.In()] short SplitIndex);

        /// <summary>
        /// ColIndex is by value and Value is a by-reference VARIANT without In. A handler can
        /// replace the incoming value with another object, which goes back converted to a VARIANT.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(30)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void FormatText([System.Runtime.InteropServices.In()] short ColIndex, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object Value);

        /// <summary>
        /// SplitIndex and ColIndex are In by-value shorts on either side of an In by-reference
        /// RowBookmark VARIANT. DispId 32 follows 30, and no member here uses 31.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(32)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void DragCell([System.Runtime.InteropServices.In()] short SplitIndex, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object RowBookmark, [System.Runtime.InteropServices.In()] short ColIndex);

        /// <summary>
        /// DispId 33 with one In by-value column index.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(33)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ButtonClick([System.Runtime.InteropServices.In()] short ColIndex);

        /// <summary>
        /// Same single-index shape as ButtonClick, under DispId 34.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(34)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ComboSelect([System.Runtime.InteropServices.In()] short ColIndex);

        /// <summary>
        /// DispId 35 with one In by-value column index. Nothing is returned.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(35)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ValueItemError([System.Runtime.InteropServices.In()] short ColIndex);

        /// <summary>
        /// Condition, Split and Col are In by-value shorts, and Bookmark is an In by-reference
        /// VARIANT. CellStyle is an interface pointer to the source's Style object. Although the
        /// parameter itself is by value, changes made through its members affect that object
        /// directly.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(36)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void FetchCellStyle([System.Runtime.InteropServices.In()] short Condition, [System.Runtime.InteropServices.In()] short Split, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object Bookmark, [System.Runtime.InteropServices.In()] short Col, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Style CellStyle);

        /// <summary>
        /// Like FetchCellStyle without Condition and Col. RowStyle is again an interface pointer,
        /// so the handler works on the source's object. DispId 51 is the highest in the interface.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(51)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void FetchRowStyle([System.Runtime.InteropServices.In()] short Split, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object Bookmark, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Style RowStyle);

        /// <summary>
        /// DispId 37, no arguments.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(37)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnAddNew();

        /// <summary>
        /// DispId 38, no arguments, nothing returned.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(38)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Paint();

        /// <summary>
        /// Position is by value and Cancel by reference, the same pattern as ColResize but with a
        /// position instead of a column index.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(39)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ColMove(short Position, ref short Cancel);

        /// <summary>
        /// MsgId, an In by-value short, is the only argument. A handler receives the 16-bit ID and
        /// returns nothing.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(40)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void PostEvent([System.Runtime.InteropServices.In()] short MsgId);

        /// <summary>
        /// CellTip is an out string marshaled as a BSTR, so a C# implementation must assign it on
        /// every path before returning; assigning null sends a null BSTR. RowIndex is an int, while
        /// the other indexes are shorts. TipStyle arrives as an interface pointer, like the other
        /// Style parameters.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(49)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void FetchCellTips([System.Runtime.InteropServices.In()] short SplitIndex, [System.Runtime.InteropServices.In()] short ColIndex, [System.Runtime.InteropServices.In()] int RowIndex, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] out string CellTip, [System.Runtime.InteropServices.In()] bool FullyDisplayed, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Style TipStyle);
    }
    
    /// <summary>
    /// Delegate TrueDBGridEvents_AfterColEditEventHandler 
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void TrueDBGridEvents_AfterColEditEventHandler([System.Runtime.InteropServices.In()] short ColIndex);
    
    /// <summary>
    /// Delegate TrueDBGridEvents_AfterColUpdateEventHandler 
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void TrueDBGridEvents_AfterColUpdateEventHandler(short ColIndex);
    
    /// <summary>
    /// Delegate TrueDBGridEvents_AfterDeleteEventHandler 
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void TrueDBGridEvents_AfterDeleteEventHandler();
    
    /// <summary>
    /// Delegate TrueDBGridEvents_AfterInsertEventHandler 
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void TrueDBGridEvents_AfterInsertEventHandler();
    
    /// <summary>
    /// Delegate TrueDBGridEvents_AfterUpdateEventHandler 
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void TrueDBGridEvents_AfterUpdateEventHandler();
    
    /// <summary>
    /// Delegate TrueDBGridEvents_BeforeColEditEventHandler 
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void TrueDBGridEvents_BeforeColEditEventHandler([System.Runtime.InteropServices.In()] short ColIndex, [System.Runtime.InteropServices.In()] short KeyAscii, ref short Cancel);
    
    /// <summary>
    /// Delegate TrueDBGridEvents_BeforeColUpdateEventHandler 
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void TrueDBGridEvents_BeforeColUpdateEventHandler(short ColIndex, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object OldValue, ref short Cancel);
    
    /// <summary>
    /// Delegate TrueDBGridEvents_BeforeDeleteEventHandler 
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void TrueDBGridEvents_BeforeDeleteEventHandler(ref short Cancel);
    
    /// <summary>
    /// Delegate TrueDBGridEvents_BeforeInsertEventHandler 
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void TrueDBGridEvents_BeforeInsertEventHandler(ref short Cancel);
    
    /// <summary>
    /// Delegate TrueDBGridEvents_BeforeUpdateEventHandler 
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void TrueDBGridEvents_BeforeUpdateEventHandler(ref short Cancel);
    
    /// <summary>
    /// Delegate TrueDBGridEvents_ButtonClickEventHandler 
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void TrueDBGridEvents_ButtonClickEventHandler([System.Runtime.InteropServices.In()] short ColIndex);
    
    /// <summary>
    /// Delegate TrueDBGridEvents_ChangeEventHandler 
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void TrueDBGridEvents_ChangeEventHandler();
    
    /// <summary>
    /// Delegate TrueDBGridEvents_ClassicAddEventHandler 
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void TrueDBGridEvents_ClassicAddEventHandler([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object NewRowBookmark, [System.Runtime.InteropServices.In()] short Col, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object Value);
    
    /// <summary>
    /// Delegate TrueDBGridEvents_ClassicDeleteEventHandler 
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void TrueDBGridEvents_ClassicDeleteEventHandler([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object Bookmark);
    
    /// <summary>
    /// Delegate TrueDBGridEvents_ClassicReadEventHandler 
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void TrueDBGridEvents_ClassicReadEventHandler([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object Bookmark, [System.Runtime.InteropServices.In()] short Col, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object Value);
    
    /// <summary>
    /// Delegate TrueDBGridEvents_ClassicWriteEventHandler 
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void TrueDBGridEvents_ClassicWriteEventHandler([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object Bookmark, [System.Runtime.InteropServices.In()] short Col, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object Value);
    
    /// <summary>
    /// Delegate TrueDBGridEvents_ClickEventHandler 
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void TrueDBGridEvents_ClickEventHandler();
    
    /// <summary>
    /// Delegate TrueDBGridEvents_ColEditEventHandler 
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void TrueDBGridEvents_ColEditEventHandler([System.Runtime.InteropServices.In()] short ColIndex);
    
    /// <summary>
    /// Delegate TrueDBGridEvents_ColMoveEventHandler 
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void TrueDBGridEvents_ColMoveEventHandler(short Position, ref short Cancel);
    
    /// <summary>
    /// Delegate TrueDBGridEvents_ColResizeEventHandler 
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void TrueDBGridEvents_ColResizeEventHandler(short ColIndex, ref short Cancel);
    
    /// <summary>
    /// Delegate TrueDBGridEvents_ComboSelectEventHandler 
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void TrueDBGridEvents_ComboSelectEventHandler([System.Runtime.InteropServices.In()] short ColIndex);
    
    /// <summary>
    /// Delegate TrueDBGridEvents_DblClickEventHandler 
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void TrueDBGridEvents_DblClickEventHandler();
    
    /// <summary>
    /// Delegate TrueDBGridEvents_DragCellEventHandler 
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void TrueDBGridEvents_DragCellEventHandler([System.Runtime.InteropServices.In()] short SplitIndex, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object RowBookmark, [System.Runtime.InteropServices.In()] short ColIndex);
    
    /// <summary>
    /// Delegate TrueDBGridEvents_ErrorEventHandler 
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void TrueDBGridEvents_ErrorEventHandler(short DataError, ref short Response);
    
    /// <summary>
    /// Delegate TrueDBGridEvents_FetchCellStyleEventHandler 
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void TrueDBGridEvents_FetchCellStyleEventHandler([System.Runtime.InteropServices.In()] short Condition, [System.Runtime.InteropServices.In()] short Split, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object Bookmark, [System.Runtime.InteropServices.In()] short Col, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Style CellStyle);
    
    /// <summary>
    /// Delegate TrueDBGridEvents_FetchCellTipsEventHandler 
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void TrueDBGridEvents_FetchCellTipsEventHandler([System.Runtime.InteropServices.In()] short SplitIndex, [System.Runtime.InteropServices.In()] short ColIndex, [System.Runtime.InteropServices.In()] int RowIndex, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] out string CellTip, [System.Runtime.InteropServices.In()] bool FullyDisplayed, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Style TipStyle);
    
    /// <summary>
    /// Delegate TrueDBGridEvents_FetchRowStyleEventHandler 
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void TrueDBGridEvents_FetchRowStyleEventHandler([System.Runtime.InteropServices.In()] short Split, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object Bookmark, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Style RowStyle);
    
    /// <summary>
    /// Delegate TrueDBGridEvents_FirstRowChangeEventHandler 
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void TrueDBGridEvents_FirstRowChangeEventHandler([System.Runtime.InteropServices.In()] short SplitIndex);
    
    /// <summary>
    /// Delegate TrueDBGridEvents_FormatTextEventHandler 
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void TrueDBGridEvents_FormatTextEventHandler([System.Runtime.InteropServices.In()] short ColIndex, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object Value);
    
    /// <summary>
    /// Delegate TrueDBGridEvents_HeadClickEventHandler 
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void TrueDBGridEvents_HeadClickEventHandler(short ColIndex);
    
    /// <summary>
    /// Delegate TrueDBGridEvents_KeyDownEventHandler 
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void TrueDBGridEvents_KeyDownEventHandler(ref short KeyCode, short Shift);
    
    /// <summary>
    /// Delegate TrueDBGridEvents_KeyPressEventHandler 
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void TrueDBGridEvents_KeyPressEventHandler(ref short KeyAscii);
    
    /// <summary>
    /// Delegate TrueDBGridEvents_KeyUpEventHandler 
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void TrueDBGridEvents_KeyUpEventHandler(ref short KeyCode, short Shift);
}
