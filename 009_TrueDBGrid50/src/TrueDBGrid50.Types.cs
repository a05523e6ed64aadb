/*
 * Declares the managed COM interop surface for two ActiveX controls, a data grid and a drop-down
 * list: dispatch-style property interfaces, coclasses whose members have no managed body, and
 * memberless interfaces that stand for related objects. When code writes new TDBGrid() or new
 * TDBDropDown(), the CoClass attribute makes C# construct TDBGridClass or TDBDropDownClass. Each
 * get or set on either the interface or the class goes to the native control by the DispId
 * attached to it. The DispId is the only link from a member to the control's property, so the
 * number on an interface member and on its class twin must stay equal. No state is kept on the
 * managed side; every read comes back from the control.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace TrueDBGrid50
{
    // Types the other files use and do not declare. The type library is not in the repository:
    // the IIDs of Splits and ValueItem are generated here and must be taken from it before use.
    [ComImport, Guid("00028C67-0000-0000-0000-000000000046"), CoClass(typeof(StyleClass))]
    public interface Style : StyleDisp {
    }

    /// <summary>
    /// InterfaceType value 2 is ComInterfaceType.InterfaceIsIDispatch, so any call made on this
    /// interface goes through IDispatch rather than a vtable. TypeLibType 4096 is the FDispatchable
    /// flag. No members are declared, so managed code can only hold the reference from the grid's
    /// Splits property, pass it on, or reach members by late binding.
    /// </summary>
    [ComImport, Guid("DFCB85CC-60B0-47CD-85A6-D9BAB2693A13"), InterfaceType((short)(2))]
    [TypeLibType((short)4096)]
    public interface Splits {
    }

    /// <summary>
    /// Declared the same way as Splits: dispatch-only and dispatchable, with no members. A
    /// reference of this type can be stored, compared or passed back to the control, but typed
    /// calls on it are not possible.
    /// </summary>
    [ComImport, Guid("04155916-8F5A-4DBE-87EF-4AA4E99E219F"), InterfaceType((short)(2))]
    [TypeLibType((short)4096)]
    public interface ValueItem {
    }

    /// <summary>
    /// This is the type client code holds for a grid. It joins the property interface with the
    /// event interface. Because of the CoClass attribute, new TDBGrid() builds a TDBGridClass. That
    /// object can then be used as TDBGrid, ITrueDBGridCtrl or TDBGridClass, and each view reaches
    /// the same native control.
    /// </summary>
    [ComImport, Guid("00028C4B-0000-0000-0000-000000000046"), CoClass(typeof(TDBGridClass))]
    public interface TDBGrid : ITrueDBGridCtrl, TrueDBGridEvents_Event {
    }

    /// <summary>
    /// Same pattern as TDBGrid, for the drop-down. new TDBDropDown() builds a TDBDropDownClass, and
    /// the properties come from ITrueDBDropDownCtrl. The event side comes from its own managed-only
    /// interface.
    /// </summary>
    [ComImport, Guid("00028C71-0000-0000-0000-000000000046"), CoClass(typeof(TDBDropDownClass))]
    public interface TDBDropDown : ITrueDBDropDownCtrl, TrueDBDropDownEvents_Event {
    }

    /// <summary>
    /// ComVisible(false) keeps this interface out of anything exposed to COM, and TypeLibType 16 is
    /// the FHidden flag. It declares no events, so nothing can be subscribed to through a TDBGrid
    /// reference by this type.
    /// </summary>
    [ComVisible(false), TypeLibType((short)16)]
    public interface TrueDBGridEvents_Event {
    }

    /// <summary>
    /// Hidden, managed-only event interface for the drop-down. Like the grid's, it declares no
    /// events.
    /// </summary>
    [ComVisible(false), TypeLibType((short)16)]
    public interface TrueDBDropDownEvents_Event {
    }

    // The OLE data-binding cursor (ocdb.h) the controls take as DataSource.
    [ComImport, Guid("9F6AA700-D188-11CD-AD48-00AA003C9CB6"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface ICursor {
    }

    // Control properties the wrappers in AxTrueDBGrid50 call, with the DispIds the wrappers carry.
    public partial interface ITrueDBGridCtrl {
        /// <summary>
        /// Each property carries its DispId three times: on the property and on each accessor. The
        /// runtime sends the accessor's number to the control, so a getter and a setter with
        /// different ids would read one property and write another. The bool members marshal across
        /// dispatch as VARIANT_BOOL.
        /// </summary>
        [DispId(1)] bool AllowDelete { [DispId(1)] get; [DispId(1)] set; }
        [DispId(2)] bool AllowAddNew { [DispId(2)] get; [DispId(2)] set; }
        [DispId(3)] bool AllowRowSizing { [DispId(3)] get; [DispId(3)] set; }
        [DispId(4)] bool AllowUpdate { [DispId(4)] get; [DispId(4)] set; }
        /// <summary>
        /// The negative DispIds in this list are -520, -504, -514, -515, -501, -513, -518 and -512.
        /// They lie in the range OLE Automation reserves for standard stock properties, so they are
        /// fixed by that standard rather than by the control's own positive numbering. Keep them
        /// exactly as written when adding or reordering members.
        /// </summary>
        [DispId(-520)] enumAppearanceConstants Appearance { [DispId(-520)] get; [DispId(-520)] set; }
        [DispId(-504)] enumBorderStyleConstants BorderStyle { [DispId(-504)] get; [DispId(-504)] set; }
        /// <summary>
        /// Typed object because the value crosses as a VARIANT. Whatever the control returns is
        /// boxed as it is, and a value set here is sent back as a VARIANT. Its content and runtime
        /// type are therefore decided by the control, not by this declaration.
        /// </summary>
        [DispId(5)] object Bookmark { [DispId(5)] get; [DispId(5)] set; }
        /// <summary>
        /// Row, column, split and left-column positions in this interface are 16-bit short. They
        /// can only carry values from -32768 to 32767, so a managed int must be narrowed before it
        /// is assigned.
        /// </summary>
        [DispId(6)] short Col { [DispId(6)] get; [DispId(6)] set; }
        [DispId(7)] bool ColumnHeaders { [DispId(7)] get; [DispId(7)] set; }
        [DispId(72)] bool CurrentCellVisible { [DispId(72)] get; [DispId(72)] set; }
        /// <summary>
        /// CurrentCellModified (64), DataChanged (70), EditActive (63) and EditDropDown (80) are
        /// read-write bools. Each get asks the control afresh; no value is cached on the managed
        /// side.
        /// </summary>
        [DispId(64)] bool CurrentCellModified { [DispId(64)] get; [DispId(64)] set; }
        [DispId(70)] bool DataChanged { [DispId(70)] get; [DispId(70)] set; }
        /// <summary>
        /// Enum-typed properties such as DataMode, Appearance and BorderStyle marshal as their
        /// underlying integer. A cast of a number that no constant names still reaches the control
        /// unchecked by this code.
        /// </summary>
        [DispId(37)] enumDataModeConstants DataMode { [DispId(37)] get; [DispId(37)] set; }
        /// <summary>
        /// Takes the ICursor declared above. That interface has no members, so managed code only
        /// passes the interface pointer through. The control is the one that uses it.
        /// </summary>
        [DispId(9)] ICursor DataSource { [DispId(9)] get; [DispId(9)] set; }
        [DispId(10)] float DefColWidth { [DispId(10)] get; [DispId(10)] set; }
        [DispId(63)] bool EditActive { [DispId(63)] get; [DispId(63)] set; }
        [DispId(80)] bool EditDropDown { [DispId(80)] get; [DispId(80)] set; }
        [DispId(-514)] bool Enabled { [DispId(-514)] get; [DispId(-514)] set; }
        [DispId(73)] bool ExtendRightColumn { [DispId(73)] get; [DispId(73)] set; }
        /// <summary>
        /// Like Bookmark, FirstRow is a VARIANT boxed as object. Reading it and writing the same
        /// value back round-trips whatever form the control produced.
        /// </summary>
        [DispId(22)] object FirstRow { [DispId(22)] get; [DispId(22)] set; }
        /// <summary>
        /// Fonts use stdole.IFontDisp, the OLE font dispatch interface. Font attributes are read or
        /// changed through the returned object, and setting the property passes an IFontDisp
        /// reference to the control.
        /// </summary>
        [DispId(11)] stdole.IFontDisp HeadFont { [DispId(11)] get; [DispId(11)] set; }
        [DispId(12)] float HeadLines { [DispId(12)] get; [DispId(12)] set; }
        /// <summary>
        /// Read-only: no setter is declared here or on the class, so assigning hWnd or hWndEditor
        /// does not compile. The window handle arrives as a 32-bit int.
        /// </summary>
        [DispId(-515)] int hWnd { [DispId(-515)] get; }
        [DispId(40)] int hWndEditor { [DispId(40)] get; }
        [DispId(74)] bool MarqueeUnique { [DispId(74)] get; [DispId(74)] set; }
        /// <summary>
        /// MarqueeStyle and MarqueeUnique (74, 75) sit next to each other in the DispId numbering
        /// but are separate properties. Setting one does not set the other.
        /// </summary>
        [DispId(75)] enumMarqueeStyleConstants MarqueeStyle { [DispId(75)] get; [DispId(75)] set; }
        [DispId(13)] bool RecordSelectors { [DispId(13)] get; [DispId(13)] set; }
        [DispId(14)] short Row { [DispId(14)] get; [DispId(14)] set; }
        [DispId(15)] enumDividerStyleConstants RowDividerStyle { [DispId(15)] get; [DispId(15)] set; }
        [DispId(16)] float RowHeight { [DispId(16)] get; [DispId(16)] set; }
        [DispId(32)] enumScrollBarsConstants ScrollBars { [DispId(32)] get; [DispId(32)] set; }
        /// <summary>
        /// SelStart and SelLength are 32-bit int and SelText is a string. SelStartCol and SelEndCol
        /// just below are 16-bit short, so these two pairs have different ranges.
        /// </summary>
        [DispId(65)] int SelLength { [DispId(65)] get; [DispId(65)] set; }
        [DispId(66)] int SelStart { [DispId(66)] get; [DispId(66)] set; }
        [DispId(67)] string SelText { [DispId(67)] get; [DispId(67)] set; }
        /// <summary>
        /// SelStartCol (17) and SelEndCol (18) are written separately. After setting one, the other
        /// keeps whatever value it already had in the control until it is set too.
        /// </summary>
        [DispId(17)] short SelStartCol { [DispId(17)] get; [DispId(17)] set; }
        [DispId(18)] short SelEndCol { [DispId(18)] get; [DispId(18)] set; }
        /// <summary>
        /// Split is a short position, kept apart from the Splits collection getter further down,
        /// which has DispId 35.
        /// </summary>
        [DispId(43)] short Split { [DispId(43)] get; [DispId(43)] set; }
        /// <summary>
        /// VisibleCols and VisibleRows have only getters, so callers can read these counts but
        /// cannot change them through this interface.
        /// </summary>
        [DispId(33)] short VisibleCols { [DispId(33)] get; }
        [DispId(19)] short VisibleRows { [DispId(19)] get; }
        /// <summary>
        /// Colors are unsigned 32-bit values, the width of an OLE_COLOR. A System.Drawing.Color
        /// must be turned into that form first, for example ColorTranslator.ToOle cast to uint. The
        /// same holds for the Head, Edit, Inactive and Selected color pairs below.
        /// </summary>
        [DispId(-501)] uint BackColor { [DispId(-501)] get; [DispId(-501)] set; }
        [DispId(-513)] uint ForeColor { [DispId(-513)] get; [DispId(-513)] set; }
        /// <summary>
        /// Caption uses a stock DispId (-518) and Font uses another (-512). LeftCol (23), just
        /// after them, is back in the control's positive numbering.
        /// </summary>
        [DispId(-518)] string Caption { [DispId(-518)] get; [DispId(-518)] set; }
        [DispId(-512)] stdole.IFontDisp Font { [DispId(-512)] get; [DispId(-512)] set; }
        [DispId(23)] short LeftCol { [DispId(23)] get; [DispId(23)] set; }
        [DispId(513)] int _StyleDefs { [DispId(513)] get; [DispId(513)] set; }
        [DispId(47)] bool AllowArrows { [DispId(47)] get; [DispId(47)] set; }
        /// <summary>
        /// ExposeCellMode and TabAction are enums, and AllowArrows, TabAcrossSplits and
        /// WrapCellPointer are bools. They take DispIds 47 to 51, each its own property.
        /// </summary>
        [DispId(48)] enumExposeCellModeConstants ExposeCellMode { [DispId(48)] get; [DispId(48)] set; }
        [DispId(49)] bool TabAcrossSplits { [DispId(49)] get; [DispId(49)] set; }
        [DispId(50)] enumTabActionConstants TabAction { [DispId(50)] get; [DispId(50)] set; }
        [DispId(51)] bool WrapCellPointer { [DispId(51)] get; [DispId(51)] set; }
        /// <summary>
        /// Nine properties here return the Style interface: Style, HeadingStyle, EditorStyle,
        /// InactiveStyle, SelectedStyle, CaptionStyle, HighlightRowStyle, EvenRowStyle and
        /// OddRowStyle. Since Style has a CoClass, new Style() creates a StyleClass that can be
        /// assigned to any of them.
        /// </summary>
        [DispId(44)] Style Style { [DispId(44)] get; [DispId(44)] set; }
        [DispId(45)] Style HeadingStyle { [DispId(45)] get; [DispId(45)] set; }
        [DispId(46)] Style EditorStyle { [DispId(46)] get; [DispId(46)] set; }
        [DispId(52)] Style InactiveStyle { [DispId(52)] get; [DispId(52)] set; }
        [DispId(53)] Style SelectedStyle { [DispId(53)] get; [DispId(53)] set; }
        [DispId(54)] Style CaptionStyle { [DispId(54)] get; [DispId(54)] set; }
        /// <summary>
        /// HighlightRowStyle, EvenRowStyle and OddRowStyle use DispIds 120, 122 and 123, while 121
        /// goes to FetchRowStyle further down. The numbering is not contiguous per group, so match
        /// ids one by one rather than by position.
        /// </summary>
        [DispId(120)] Style HighlightRowStyle { [DispId(120)] get; [DispId(120)] set; }
        [DispId(122)] Style EvenRowStyle { [DispId(122)] get; [DispId(122)] set; }
        [DispId(123)] Style OddRowStyle { [DispId(123)] get; [DispId(123)] set; }
        /// <summary>
        /// These are color pairs for heading, editor, inactive and selected state (DispIds 55 to
        /// 62). Each is a separate uint, so changing a back color leaves its fore color as it was.
        /// </summary>
        [DispId(55)] uint HeadBackColor { [DispId(55)] get; [DispId(55)] set; }
        [DispId(56)] uint HeadForeColor { [DispId(56)] get; [DispId(56)] set; }
        [DispId(57)] uint EditBackColor { [DispId(57)] get; [DispId(57)] set; }
        [DispId(58)] uint EditForeColor { [DispId(58)] get; [DispId(58)] set; }
        [DispId(59)] uint InactiveBackColor { [DispId(59)] get; [DispId(59)] set; }
        [DispId(60)] uint InactiveForeColor { [DispId(60)] get; [DispId(60)] set; }
        [DispId(61)] uint SelectedBackColor { [DispId(61)] get; [DispId(61)] set; }
        [DispId(62)] uint SelectedForeColor { [DispId(62)] get; [DispId(62)] set; }
        /// <summary>
        /// ApproxCount is a read-write int. ErrorText and AddNewMode, which follow, have getters
        /// only.
        /// </summary>
        [DispId(81)] int ApproxCount { [DispId(81)] get; [DispId(81)] set; }
        [DispId(82)] string ErrorText { [DispId(82)] get; }
        [DispId(84)] enumAddNewModeConstants AddNewMode { [DispId(84)] get; }
        [DispId(86)] bool AllowColSelect { [DispId(86)] get; [DispId(86)] set; }
        [DispId(87)] bool AllowColMove { [DispId(87)] get; [DispId(87)] set; }
        [DispId(88)] bool AllowRowSelect { [DispId(88)] get; [DispId(88)] set; }
        /// <summary>
        /// ISVServices is get-only and typed object, so the caller receives a boxed VARIANT. Any
        /// interface inside it must be cast or late-bound.
        /// </summary>
        [DispId(85)] object ISVServices { [DispId(85)] get; }
        /// <summary>
        /// DispId 0 is DISPID_VALUE, the default member. A late-bound use of the control object
        /// itself, with no member name, reaches Text. On the grid it is read-write.
        /// </summary>
        [DispId(0)] string Text { [DispId(0)] get; [DispId(0)] set; }
        /// <summary>
        /// LayoutName (92) and LayoutFileName (93) are independent string properties. Each must be
        /// set on its own; this code keeps no link between them.
        /// </summary>
        [DispId(92)] string LayoutName { [DispId(92)] get; [DispId(92)] set; }
        [DispId(93)] string LayoutFileName { [DispId(93)] get; [DispId(93)] set; }
        [DispId(97)] bool MultipleLines { [DispId(97)] get; [DispId(97)] set; }
        /// <summary>
        /// Array is a read-write VARIANT boxed as object. EmptyRows (95) and MultipleLines (97) sit
        /// on either side of it in the numbering.
        /// </summary>
        [DispId(94)] object Array { [DispId(94)] get; [DispId(94)] set; }
        [DispId(95)] bool EmptyRows { [DispId(95)] get; [DispId(95)] set; }
        [DispId(96)] enumCellTipPresentationConstants CellTips { [DispId(96)] get; [DispId(96)] set; }
        /// <summary>
        /// VScrollWidth, HScrollHeight, BOF and EOF have getters only. Each read asks the control,
        /// so the value reflects its state at that moment.
        /// </summary>
        [DispId(112)] float VScrollWidth { [DispId(112)] get; }
        [DispId(113)] float HScrollHeight { [DispId(113)] get; }
        [DispId(107)] bool BOF { [DispId(107)] get; }
        [DispId(108)] bool EOF { [DispId(108)] get; }
        /// <summary>
        /// FetchRowStyle (121), AlternatingRowStyle (124), CellTipsWidth (125) and CellTipsDelay
        /// (126) are read-write settings. CellTipsWidth is a float and CellTipsDelay an int.
        /// </summary>
        [DispId(121)] bool FetchRowStyle { [DispId(121)] get; [DispId(121)] set; }
        [DispId(124)] bool AlternatingRowStyle { [DispId(124)] get; [DispId(124)] set; }
        [DispId(125)] float CellTipsWidth { [DispId(125)] get; [DispId(125)] set; }
        [DispId(126)] int CellTipsDelay { [DispId(126)] get; [DispId(126)] set; }
        /// <summary>
        /// The collection properties have getters only, so a collection cannot be replaced from
        /// managed code. Changes go through the returned object. Splits hands back the memberless
        /// dispatch interface declared above, which allows only late-bound use.
        /// </summary>
        [DispId(8)] Columns Columns { [DispId(8)] get; }
        [DispId(35)] Splits Splits { [DispId(35)] get; }
        [DispId(38)] Styles Styles { [DispId(38)] get; }
        [DispId(21)] SelBookmarks SelBookmarks { [DispId(21)] get; }
        [DispId(127)] Layouts Layouts { [DispId(127)] get; }
    }

    public partial class TDBGridClass {
        /// <summary>
        /// Each member is virtual extern with MethodImplOptions.InternalCall and
        /// MethodCodeType.Runtime, so it has no managed body. The runtime carries the call to the
        /// COM object using the member's DispId. Names, types, ids and accessors match
        /// ITrueDBGridCtrl in the same order, so any change on one side needs the same change here.
        /// </summary>
        [DispId(1)] public virtual extern bool AllowDelete { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(2)] public virtual extern bool AllowAddNew { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(3)] public virtual extern bool AllowRowSizing { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(4)] public virtual extern bool AllowUpdate { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(-520)] public virtual extern enumAppearanceConstants Appearance { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(-504)] public virtual extern enumBorderStyleConstants BorderStyle { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        /// <summary>
        /// Bookmark on the class is the same VARIANT-as-object property as on the interface, with
        /// DispId 5 on both, so either route reaches one control property.
        /// </summary>
        [DispId(5)] public virtual extern object Bookmark { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(6)] public virtual extern short Col { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(7)] public virtual extern bool ColumnHeaders { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(72)] public virtual extern bool CurrentCellVisible { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(64)] public virtual extern bool CurrentCellModified { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(70)] public virtual extern bool DataChanged { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(37)] public virtual extern enumDataModeConstants DataMode { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        /// <summary>
        /// DataSource on the class takes the same memberless ICursor. A reference set through the
        /// class can be read back through the interface, since both use DispId 9.
        /// </summary>
        [DispId(9)] public virtual extern ICursor DataSource { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(10)] public virtual extern float DefColWidth { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(63)] public virtual extern bool EditActive { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(80)] public virtual extern bool EditDropDown { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(-514)] public virtual extern bool Enabled { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(73)] public virtual extern bool ExtendRightColumn { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(22)] public virtual extern object FirstRow { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(11)] public virtual extern stdole.IFontDisp HeadFont { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(12)] public virtual extern float HeadLines { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        /// <summary>
        /// hWnd (-515) and hWndEditor (40) have getters only here as well. A setter added to the
        /// class without one on the interface would leave the two declarations out of step.
        /// </summary>
        [DispId(-515)] public virtual extern int hWnd { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(40)] public virtual extern int hWndEditor { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(74)] public virtual extern bool MarqueeUnique { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(75)] public virtual extern enumMarqueeStyleConstants MarqueeStyle { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(13)] public virtual extern bool RecordSelectors { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(14)] public virtual extern short Row { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(15)] public virtual extern enumDividerStyleConstants RowDividerStyle { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(16)] public virtual extern float RowHeight { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(32)] public virtual extern enumScrollBarsConstants ScrollBars { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(65)] public virtual extern int SelLength { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(66)] public virtual extern int SelStart { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(67)] public virtual extern string SelText { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(17)] public virtual extern short SelStartCol { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(18)] public virtual extern short SelEndCol { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(43)] public virtual extern short Split { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(33)] public virtual extern short VisibleCols { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(19)] public virtual extern short VisibleRows { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// BackColor and ForeColor keep their stock DispIds (-501, -513) and uint type on the
        /// class, the same as the interface. The colors pass through unchanged by managed code.
        /// </summary>
        [DispId(-501)] public virtual extern uint BackColor { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(-513)] public virtual extern uint ForeColor { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(-518)] public virtual extern string Caption { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(-512)] public virtual extern stdole.IFontDisp Font { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(23)] public virtual extern short LeftCol { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(513)] public virtual extern int _StyleDefs { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(47)] public virtual extern bool AllowArrows { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(48)] public virtual extern enumExposeCellModeConstants ExposeCellMode { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(49)] public virtual extern bool TabAcrossSplits { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(50)] public virtual extern enumTabActionConstants TabAction { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(51)] public virtual extern bool WrapCellPointer { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        /// <summary>
        /// The nine Style properties repeat here with DispIds 44, 45, 46, 52, 53, 54, 120, 122 and
        /// 123. Values set through the class or the interface reach the same control properties.
        /// </summary>
        [DispId(44)] public virtual extern Style Style { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(45)] public virtual extern Style HeadingStyle { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(46)] public virtual extern Style EditorStyle { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(52)] public virtual extern Style InactiveStyle { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(53)] public virtual extern Style SelectedStyle { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(54)] public virtual extern Style CaptionStyle { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(120)] public virtual extern Style HighlightRowStyle { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(122)] public virtual extern Style EvenRowStyle { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(123)] public virtual extern Style OddRowStyle { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(55)] public virtual extern uint HeadBackColor { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(56)] public virtual extern uint HeadForeColor { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(57)] public virtual extern uint EditBackColor { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(58)] public virtual extern uint EditForeColor { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(59)] public virtual extern uint InactiveBackColor { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(60)] public virtual extern uint InactiveForeColor { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(61)] public virtual extern uint SelectedBackColor { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(62)] public virtual extern uint SelectedForeColor { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(81)] public virtual extern int ApproxCount { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(82)] public virtual extern string ErrorText { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(84)] public virtual extern enumAddNewModeConstants AddNewMode { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(86)] public virtual extern bool AllowColSelect { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(87)] public virtual extern bool AllowColMove { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(88)] public virtual extern bool AllowRowSelect { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(85)] public virtual extern object ISVServices { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Text keeps DispId 0 on the class too, so the default-member behaviour does not depend on
        /// whether the caller holds the class or the interface.
        /// </summary>
        [DispId(0)] public virtual extern string Text { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(92)] public virtual extern string LayoutName { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(93)] public virtual extern string LayoutFileName { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(97)] public virtual extern bool MultipleLines { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(94)] public virtual extern object Array { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(95)] public virtual extern bool EmptyRows { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(96)] public virtual extern enumCellTipPresentationConstants CellTips { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(112)] public virtual extern float VScrollWidth { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(113)] public virtual extern float HScrollHeight { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(107)] public virtual extern bool BOF { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(108)] public virtual extern bool EOF { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(121)] public virtual extern bool FetchRowStyle { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(124)] public virtual extern bool AlternatingRowStyle { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(125)] public virtual extern float CellTipsWidth { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(126)] public virtual extern int CellTipsDelay { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        /// <summary>
        /// Columns, Splits, Styles, SelBookmarks and Layouts have getters only on the class as
        /// well. The returned objects are the only way to work with these collections from managed
        /// code.
        /// </summary>
        [DispId(8)] public virtual extern Columns Columns { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(35)] public virtual extern Splits Splits { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(38)] public virtual extern Styles Styles { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(21)] public virtual extern SelBookmarks SelBookmarks { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Layouts (127) is the last grid member. A property added to ITrueDBGridCtrl needs a twin
        /// at this end with the same DispId and accessors.
        /// </summary>
        [DispId(127)] public virtual extern Layouts Layouts { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
    }

    public partial interface ITrueDBDropDownCtrl {
        /// <summary>
        /// A smaller property set for the drop-down. Where it declares a property the grid also
        /// has, the DispId is the same, for example BackColor at -501 and Columns at 8. It has no
        /// AllowDelete, EditActive, SelText, Splits, SelBookmarks or Layouts.
        /// </summary>
        [DispId(3)] bool AllowRowSizing { [DispId(3)] get; [DispId(3)] set; }
        [DispId(-520)] enumAppearanceConstants Appearance { [DispId(-520)] get; [DispId(-520)] set; }
        [DispId(-504)] enumBorderStyleConstants BorderStyle { [DispId(-504)] get; [DispId(-504)] set; }
        /// <summary>
        /// Bookmark and FirstRow are VARIANTs boxed as object here too. Whatever the drop-down
        /// returns passes through as it is.
        /// </summary>
        [DispId(5)] object Bookmark { [DispId(5)] get; [DispId(5)] set; }
        [DispId(6)] short Col { [DispId(6)] get; [DispId(6)] set; }
        [DispId(7)] bool ColumnHeaders { [DispId(7)] get; [DispId(7)] set; }
        [DispId(72)] bool CurrentCellVisible { [DispId(72)] get; [DispId(72)] set; }
        [DispId(37)] enumDataModeConstants DataMode { [DispId(37)] get; [DispId(37)] set; }
        /// <summary>
        /// The drop-down takes the same ICursor data source as the grid. The reference is passed to
        /// the control, not used by managed code.
        /// </summary>
        [DispId(9)] ICursor DataSource { [DispId(9)] get; [DispId(9)] set; }
        [DispId(10)] float DefColWidth { [DispId(10)] get; [DispId(10)] set; }
        [DispId(-514)] bool Enabled { [DispId(-514)] get; [DispId(-514)] set; }
        [DispId(73)] bool ExtendRightColumn { [DispId(73)] get; [DispId(73)] set; }
        [DispId(22)] object FirstRow { [DispId(22)] get; [DispId(22)] set; }
        [DispId(11)] stdole.IFontDisp HeadFont { [DispId(11)] get; [DispId(11)] set; }
        [DispId(12)] float HeadLines { [DispId(12)] get; [DispId(12)] set; }
        /// <summary>
        /// Read-only window handle as a 32-bit int. The drop-down declares no editor handle, unlike
        /// the grid's hWndEditor.
        /// </summary>
        [DispId(-515)] int hWnd { [DispId(-515)] get; }
        [DispId(14)] short Row { [DispId(14)] get; [DispId(14)] set; }
        [DispId(15)] enumDividerStyleConstants RowDividerStyle { [DispId(15)] get; [DispId(15)] set; }
        [DispId(16)] float RowHeight { [DispId(16)] get; [DispId(16)] set; }
        [DispId(32)] enumScrollBarsConstants ScrollBars { [DispId(32)] get; [DispId(32)] set; }
        [DispId(17)] short SelStartCol { [DispId(17)] get; [DispId(17)] set; }
        [DispId(18)] short SelEndCol { [DispId(18)] get; [DispId(18)] set; }
        [DispId(33)] short VisibleCols { [DispId(33)] get; }
        [DispId(19)] short VisibleRows { [DispId(19)] get; }
        /// <summary>
        /// The drop-down has only BackColor, ForeColor, HeadBackColor and HeadForeColor as color
        /// properties, each an unsigned 32-bit OLE_COLOR-width value.
        /// </summary>
        [DispId(-501)] uint BackColor { [DispId(-501)] get; [DispId(-501)] set; }
        [DispId(-513)] uint ForeColor { [DispId(-513)] get; [DispId(-513)] set; }
        [DispId(-512)] stdole.IFontDisp Font { [DispId(-512)] get; [DispId(-512)] set; }
        [DispId(23)] short LeftCol { [DispId(23)] get; [DispId(23)] set; }
        [DispId(513)] int _StyleDefs { [DispId(513)] get; [DispId(513)] set; }
        /// <summary>
        /// Only five Style properties exist on the drop-down: Style, HeadingStyle,
        /// HighlightRowStyle, EvenRowStyle and OddRowStyle. The editor, inactive, selected and
        /// caption styles are grid-only.
        /// </summary>
        [DispId(44)] Style Style { [DispId(44)] get; [DispId(44)] set; }
        [DispId(45)] Style HeadingStyle { [DispId(45)] get; [DispId(45)] set; }
        [DispId(120)] Style HighlightRowStyle { [DispId(120)] get; [DispId(120)] set; }
        [DispId(122)] Style EvenRowStyle { [DispId(122)] get; [DispId(122)] set; }
        [DispId(123)] Style OddRowStyle { [DispId(123)] get; [DispId(123)] set; }
        [DispId(55)] uint HeadBackColor { [DispId(55)] get; [DispId(55)] set; }
        [DispId(56)] uint HeadForeColor { [DispId(56)] get; [DispId(56)] set; }
        /// <summary>
        /// ApproxCount is read-write, while ErrorText and ISVServices just below have getters only,
        /// as on the grid.
        /// </summary>
        [DispId(81)] int ApproxCount { [DispId(81)] get; [DispId(81)] set; }
        [DispId(82)] string ErrorText { [DispId(82)] get; }
        [DispId(86)] bool AllowColSelect { [DispId(86)] get; [DispId(86)] set; }
        [DispId(87)] bool AllowColMove { [DispId(87)] get; [DispId(87)] set; }
        [DispId(85)] object ISVServices { [DispId(85)] get; }
        /// <summary>
        /// Text keeps the default-member DispId 0, but here it has only a getter. Late-bound writes
        /// to the drop-down's default value have no managed declaration to go through.
        /// </summary>
        [DispId(0)] string Text { [DispId(0)] get; }
        [DispId(94)] object Array { [DispId(94)] get; [DispId(94)] set; }
        [DispId(95)] bool EmptyRows { [DispId(95)] get; [DispId(95)] set; }
        /// <summary>
        /// ListField (99) and DataField (114) are string properties found only on the drop-down.
        /// Each is set on its own; this code does not link one to the other.
        /// </summary>
        [DispId(99)] string ListField { [DispId(99)] get; [DispId(99)] set; }
        [DispId(114)] string DataField { [DispId(114)] get; [DispId(114)] set; }
        /// <summary>
        /// IntegralHeight is a read-write bool with DispId 101. It appears only on the drop-down.
        /// </summary>
        [DispId(101)] bool IntegralHeight { [DispId(101)] get; [DispId(101)] set; }
        /// <summary>
        /// SelectedItem is a VARIANT boxed as object, so its type is whatever the control produces.
        /// Write back values in the same form they were read.
        /// </summary>
        [DispId(100)] object SelectedItem { [DispId(100)] get; [DispId(100)] set; }
        [DispId(121)] bool FetchRowStyle { [DispId(121)] get; [DispId(121)] set; }
        [DispId(124)] bool AlternatingRowStyle { [DispId(124)] get; [DispId(124)] set; }
        /// <summary>
        /// The drop-down exposes only Columns and Styles as collections. Both have getters only,
        /// with the same DispIds as on the grid.
        /// </summary>
        [DispId(8)] Columns Columns { [DispId(8)] get; }
        [DispId(38)] Styles Styles { [DispId(38)] get; }
    }

    public partial class TDBDropDownClass {
        /// <summary>
        /// Each member here is extern with a runtime-supplied body, like TDBGridClass. Names,
        /// types, ids and accessors match ITrueDBDropDownCtrl line by line, so edits must be made
        /// on both sides.
        /// </summary>
        [DispId(3)] public virtual extern bool AllowRowSizing { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(-520)] public virtual extern enumAppearanceConstants Appearance { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(-504)] public virtual extern enumBorderStyleConstants BorderStyle { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(5)] public virtual extern object Bookmark { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(6)] public virtual extern short Col { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(7)] public virtual extern bool ColumnHeaders { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(72)] public virtual extern bool CurrentCellVisible { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(37)] public virtual extern enumDataModeConstants DataMode { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        /// <summary>
        /// DataSource on the class is the same ICursor property with DispId 9, shared with the
        /// interface.
        /// </summary>
        [DispId(9)] public virtual extern ICursor DataSource { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(10)] public virtual extern float DefColWidth { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(-514)] public virtual extern bool Enabled { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(73)] public virtual extern bool ExtendRightColumn { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(22)] public virtual extern object FirstRow { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(11)] public virtual extern stdole.IFontDisp HeadFont { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(12)] public virtual extern float HeadLines { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(-515)] public virtual extern int hWnd { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(14)] public virtual extern short Row { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(15)] public virtual extern enumDividerStyleConstants RowDividerStyle { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(16)] public virtual extern float RowHeight { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(32)] public virtual extern enumScrollBarsConstants ScrollBars { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(17)] public virtual extern short SelStartCol { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(18)] public virtual extern short SelEndCol { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(33)] public virtual extern short VisibleCols { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(19)] public virtual extern short VisibleRows { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Colors on the drop-down class are uint with stock DispIds, matching the interface.
        /// </summary>
        [DispId(-501)] public virtual extern uint BackColor { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(-513)] public virtual extern uint ForeColor { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(-512)] public virtual extern stdole.IFontDisp Font { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(23)] public virtual extern short LeftCol { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(513)] public virtual extern int _StyleDefs { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        /// <summary>
        /// The five Style properties are repeated with DispIds 44, 45, 120, 122 and 123. Each
        /// accepts a Style, including one created with new Style().
        /// </summary>
        [DispId(44)] public virtual extern Style Style { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(45)] public virtual extern Style HeadingStyle { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(120)] public virtual extern Style HighlightRowStyle { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(122)] public virtual extern Style EvenRowStyle { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(123)] public virtual extern Style OddRowStyle { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(55)] public virtual extern uint HeadBackColor { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(56)] public virtual extern uint HeadForeColor { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(81)] public virtual extern int ApproxCount { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(82)] public virtual extern string ErrorText { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(86)] public virtual extern bool AllowColSelect { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(87)] public virtual extern bool AllowColMove { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(85)] public virtual extern object ISVServices { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Text on the drop-down class has a getter only, the same as its interface. Adding a
        /// setter on one side alone would break the match.
        /// </summary>
        [DispId(0)] public virtual extern string Text { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(94)] public virtual extern object Array { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(95)] public virtual extern bool EmptyRows { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        /// <summary>
        /// ListField, DataField, IntegralHeight and SelectedItem keep the drop-down-only DispIds
        /// 99, 114, 101 and 100 on the class.
        /// </summary>
        [DispId(99)] public virtual extern string ListField { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(114)] public virtual extern string DataField { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(101)] public virtual extern bool IntegralHeight { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        /// <summary>
        /// SelectedItem is boxed as object, so its runtime type depends on what the control
        /// returns.
        /// </summary>
        [DispId(100)] public virtual extern object SelectedItem { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(121)] public virtual extern bool FetchRowStyle { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(124)] public virtual extern bool AlternatingRowStyle { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        /// <summary>
        /// Columns has a getter only. The returned object is how the drop-down's columns are read
        /// or changed.
        /// </summary>
        [DispId(8)] public virtual extern Columns Columns { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Styles (38) is the last drop-down member. A property added to ITrueDBDropDownCtrl needs
        /// a matching extern member here with the same DispId.
        /// </summary>
        [DispId(38)] public virtual extern Styles Styles { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
    }
}
