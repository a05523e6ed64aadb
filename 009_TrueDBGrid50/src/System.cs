/*
 * Declares managed views of a grid control's COM automation types so .NET code can drive the
 * control: a per-column dispatch interface, a column collection that hands out those column
 * objects, and integer enumerations for data modes, divider styles, error codes and cell-exposure
 * modes. Both interfaces are dispatch-only, so each member call goes through IDispatch by its
 * DispId rather than through a vtable slot. The runtime supplies every member body, and nothing
 * here holds state. A caller gets a Columns object from the control, indexes or enumerates it to
 * reach a Column, then reads or sets that column's properties or calls its cell methods.
 */
[assembly: System.Reflection.AssemblyVersionAttribute("5.0.0.0")]

namespace TrueDBGrid50 {
    using System;
    using System.Reflection;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// ComImport with this GUID binds the interface to an existing COM type instead of defining a
    /// new one. InterfaceType 2 is InterfaceIsIDispatch, so member order here carries no meaning
    /// and only each DispId has to match the COM object. TypeLibType 4096 is the dispatchable flag.
    /// DefaultMember "Text" matches the property with DispId 0, so late-bound callers that use a
    /// column as a plain value get its Text.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Reflection.DefaultMemberAttribute("Text")]
    [System.Runtime.InteropServices.GuidAttribute("00028C5E-0000-0000-0000-000000000046")]
    [System.Runtime.InteropServices.InterfaceTypeAttribute(((short)(2)))]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4096)))]
    public interface Column {
        
        /// <summary>
        /// Each property carries the same DispId on itself and on both accessors. IDispatch tells a
        /// read from a write by the invoke flag, not by a separate id, so get and set must keep the
        /// same number. Renumbering any DispId silently binds the call to a different member of the
        /// COM object. Alignment is typed with an enumeration declared outside this file.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1)]
        TrueDBGrid50.enumAlignmentConstants Alignment {
            // InternalCall with no body means the runtime's COM interop layer forwards the access
            // to the wrapped COM object; every accessor and method in both interfaces works this
            // way.
            [System.Runtime.InteropServices.DispIdAttribute(1)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(1)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// AllowSizing crosses the dispatch boundary as an automation boolean, so only true and
        /// false reach the control.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        bool AllowSizing {
            [System.Runtime.InteropServices.DispIdAttribute(2)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(2)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// The ComAlias marks this uint as an OLE_COLOR. A high byte of 0 means the low three bytes
        /// are red, green and blue from lowest to highest, so 0x000000FF is pure red and 0x00FF0000
        /// pure blue. A high byte of 0x80 means the low bits select a system color instead. A
        /// System.Drawing.Color must be converted first, for example with ColorTranslator.ToOle.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(3)]
        [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_COLOR")]
        uint BackColor {
            [System.Runtime.InteropServices.DispIdAttribute(3)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(3)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// DividerStyle is typed with enumDividerStyleConstants, a different type from the
        /// DividerStyleConstants enum declared at the end of this file. Moving a value between the
        /// two needs an explicit cast by integer value.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(4)]
        TrueDBGrid50.enumDividerStyleConstants DividerStyle {
            [System.Runtime.InteropServices.DispIdAttribute(4)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(4)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Caption is a string and travels as a BSTR, so a null string and an empty string may both
        /// reach the control.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(5)]
        string Caption {
            [System.Runtime.InteropServices.DispIdAttribute(5)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(5)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// DataChanged has only a getter, so this interface gives no way to set or clear it
        /// directly. Its DispId of 35 sits out of sequence with its neighbours, which is harmless
        /// for a dispatch interface because only the number has to match.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(35)]
        bool DataChanged {
            [System.Runtime.InteropServices.DispIdAttribute(35)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// DataField is passed as a string; this interface does no lookup and no check of the name
        /// it is given.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(8)]
        string DataField {
            [System.Runtime.InteropServices.DispIdAttribute(8)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(8)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// DataWidth is a 32-bit int in both directions.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(36)]
        int DataWidth {
            [System.Runtime.InteropServices.DispIdAttribute(36)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(36)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// DefaultValue is typed object, so it crosses as a VARIANT. Any automation-compatible
        /// value can be assigned, with DBNull.Value sent as a null variant. A managed type that has
        /// no VARIANT form fails at the call, not at compile time.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(9)]
        object DefaultValue {
            [System.Runtime.InteropServices.DispIdAttribute(9)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(9)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// EditBackColor uses the same OLE_COLOR encoding as BackColor.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(33)]
        [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_COLOR")]
        uint EditBackColor {
            [System.Runtime.InteropServices.DispIdAttribute(33)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(33)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// EditForeColor is an OLE_COLOR as well, so a system-color value with high byte 0x80 is
        /// accepted here just like an RGB value.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(34)]
        [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_COLOR")]
        uint EditForeColor {
            [System.Runtime.InteropServices.DispIdAttribute(34)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(34)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// ForeColor follows the same OLE_COLOR rules as BackColor.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(10)]
        [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_COLOR")]
        uint ForeColor {
            [System.Runtime.InteropServices.DispIdAttribute(10)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(10)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// HeadAlignment shares the enumeration type of Alignment, so the same constants apply to
        /// both.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(42)]
        TrueDBGrid50.enumAlignmentConstants HeadAlignment {
            [System.Runtime.InteropServices.DispIdAttribute(42)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(42)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// HeadBackColor is another OLE_COLOR.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(11)]
        [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_COLOR")]
        uint HeadBackColor {
            [System.Runtime.InteropServices.DispIdAttribute(11)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(11)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// HeadForeColor is an OLE_COLOR, using the same encoding as the other color properties.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(12)]
        [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_COLOR")]
        uint HeadForeColor {
            [System.Runtime.InteropServices.DispIdAttribute(12)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(12)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// ColIndex is read-only and 16-bit, so values past 32767 cannot be represented through
        /// this interface.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(14)]
        short ColIndex {
            [System.Runtime.InteropServices.DispIdAttribute(14)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Left is read-only and aliased to OLE_XPOS_CONTAINER, so it is a float in the container's
        /// coordinate units rather than in pixels. Convert it before comparing it with Windows
        /// Forms pixel positions.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(15)]
        [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_XPOS_CONTAINER")]
        float Left {
            [System.Runtime.InteropServices.DispIdAttribute(15)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Locked is a plain read/write boolean.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(16)]
        bool Locked {
            [System.Runtime.InteropServices.DispIdAttribute(16)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(16)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// NumberFormat is passed as a string; any check of its contents happens in the control,
        /// not here.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(17)]
        string NumberFormat {
            [System.Runtime.InteropServices.DispIdAttribute(17)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(17)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// DispId 0 is the dispatch default member, which is why the interface's DefaultMember
        /// names Text. Changing this id would break both explicit Text access and default-value
        /// access to a column.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0)]
        string Text {
            [System.Runtime.InteropServices.DispIdAttribute(0)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(0)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Top is read-only and aliased to OLE_YPOS_CONTAINER, so it uses the same container units
        /// as Left.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(20)]
        [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_YPOS_CONTAINER")]
        float Top {
            [System.Runtime.InteropServices.DispIdAttribute(20)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Value is typed object, so the managed type that comes back follows the VARIANT type the
        /// control returns. Test it with is or as rather than assuming one type, unlike Text, which
        /// is always a string.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(21)]
        object Value {
            [System.Runtime.InteropServices.DispIdAttribute(21)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(21)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Visible is a read/write boolean.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(22)]
        bool Visible {
            [System.Runtime.InteropServices.DispIdAttribute(22)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(22)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Width is settable, unlike Left and Top, and uses OLE_XSIZE_CONTAINER container units
        /// rather than pixels.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(23)]
        [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_XSIZE_CONTAINER")]
        float Width {
            [System.Runtime.InteropServices.DispIdAttribute(23)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(23)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// WrapText is a read/write boolean.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(37)]
        bool WrapText {
            [System.Runtime.InteropServices.DispIdAttribute(37)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(37)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Button and FetchStyle below are plain booleans with DispIds 40 and 41.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(40)]
        bool Button {
            [System.Runtime.InteropServices.DispIdAttribute(40)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(40)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(41)]
        bool FetchStyle {
            [System.Runtime.InteropServices.DispIdAttribute(41)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(41)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Style, HeadingStyle and EditorStyle hand out and accept the Style interface, so an
        /// assignment passes an interface pointer to the control rather than a copied value.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(29)]
        TrueDBGrid50.Style Style {
            [System.Runtime.InteropServices.DispIdAttribute(29)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(29)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// HeadingStyle shares the Style type with Style and EditorStyle and differs only in its
        /// DispId.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(30)]
        TrueDBGrid50.Style HeadingStyle {
            [System.Runtime.InteropServices.DispIdAttribute(30)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(30)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// EditorStyle also takes and returns a Style interface pointer.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(31)]
        TrueDBGrid50.Style EditorStyle {
            [System.Runtime.InteropServices.DispIdAttribute(31)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(31)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Font takes and returns a stdole.IFontDisp, the OLE font dispatch interface, not a
        /// System.Drawing.Font. A managed font has to be converted to this interface before it is
        /// assigned.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(28)]
        [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.IFontDisp")]
        stdole.IFontDisp Font {
            [System.Runtime.InteropServices.DispIdAttribute(28)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(28)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// HeadFont uses the same IFontDisp type as Font.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(32)]
        [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.IFontDisp")]
        stdole.IFontDisp HeadFont {
            [System.Runtime.InteropServices.DispIdAttribute(32)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(32)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Order is a 16-bit short, the same width as ColIndex.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(43)]
        short Order {
            [System.Runtime.InteropServices.DispIdAttribute(43)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(43)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// EditMask is a plain string, and EditMaskUpdate below is a boolean paired with it by name
        /// only; this interface does not link the two.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(44)]
        string EditMask {
            [System.Runtime.InteropServices.DispIdAttribute(44)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(44)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(45)]
        bool EditMaskUpdate {
            [System.Runtime.InteropServices.DispIdAttribute(45)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(45)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// DropDown is typed as a string, not as an object reference, so it is assigned with a
        /// string value.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(47)]
        string DropDown {
            [System.Runtime.InteropServices.DispIdAttribute(47)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(47)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// CellTop is read-only and uses OLE_YPOS_CONTAINER container units, like Top.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(48)]
        [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_YPOS_CONTAINER")]
        float CellTop {
            [System.Runtime.InteropServices.DispIdAttribute(48)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// ButtonPicture is typed object, so whatever is assigned travels as a VARIANT.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(49)]
        object ButtonPicture {
            [System.Runtime.InteropServices.DispIdAttribute(49)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(49)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// AllowFocus is a read/write boolean.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(50)]
        bool AllowFocus {
            [System.Runtime.InteropServices.DispIdAttribute(50)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(50)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// ValueItems has only a getter that returns an interface pointer, so callers change value
        /// items through the returned object and cannot replace it through this property.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(24)]
        TrueDBGrid50.ValueItems ValueItems {
            [System.Runtime.InteropServices.DispIdAttribute(24)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImplAttribute(((System.Runtime.CompilerServices.MethodImplOptions)(((System.Runtime.CompilerServices.MethodImplOptions.InternalCall | System.Runtime.CompilerServices.MethodImplOptions.PreserveSig)))))]
            get;
        }
        
        /// <summary>
        /// The object Bookmark marshaled as UnmanagedType.Struct is sent as a VARIANT, so the boxed
        /// managed value decides the variant type. The result comes back as a BSTR and is seen as a
        /// string.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(6)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        [System.Runtime.CompilerServices.MethodImplAttribute(((System.Runtime.CompilerServices.MethodImplOptions)(((System.Runtime.CompilerServices.MethodImplOptions.InternalCall | System.Runtime.CompilerServices.MethodImplOptions.PreserveSig)))))]
        string CellText([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Bookmark);
        
        /// <summary>
        /// CellValue takes the same VARIANT bookmark as CellText but returns a VARIANT. The managed
        /// type of its result therefore follows the variant type the control supplies.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(7)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)]
        [System.Runtime.CompilerServices.MethodImplAttribute(((System.Runtime.CompilerServices.MethodImplOptions)(((System.Runtime.CompilerServices.MethodImplOptions.InternalCall | System.Runtime.CompilerServices.MethodImplOptions.PreserveSig)))))]
        object CellValue([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Bookmark);
        
        /// <summary>
        /// Condition is a 16-bit short. Style is declared as object sent as a VARIANT, not as the
        /// Style interface, so the compiler does not check what is passed.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(26)]
        [System.Runtime.CompilerServices.MethodImplAttribute(((System.Runtime.CompilerServices.MethodImplOptions)(((System.Runtime.CompilerServices.MethodImplOptions.InternalCall | System.Runtime.CompilerServices.MethodImplOptions.PreserveSig)))))]
        void AddCellStyle([System.Runtime.InteropServices.InAttribute()] short Condition, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Style);
        
        /// <summary>
        /// AddRegexCellStyle adds a third argument, a string sent as a BSTR, to the same Condition
        /// and VARIANT Style pair that AddCellStyle takes.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(27)]
        [System.Runtime.CompilerServices.MethodImplAttribute(((System.Runtime.CompilerServices.MethodImplOptions)(((System.Runtime.CompilerServices.MethodImplOptions.InternalCall | System.Runtime.CompilerServices.MethodImplOptions.PreserveSig)))))]
        void AddRegexCellStyle([System.Runtime.InteropServices.InAttribute()] short Condition, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Style, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Regex);
        
        /// <summary>
        /// ClearCellStyle takes only the condition, using the same 16-bit short as AddCellStyle.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(38)]
        [System.Runtime.CompilerServices.MethodImplAttribute(((System.Runtime.CompilerServices.MethodImplOptions)(((System.Runtime.CompilerServices.MethodImplOptions.InternalCall | System.Runtime.CompilerServices.MethodImplOptions.PreserveSig)))))]
        void ClearCellStyle([System.Runtime.InteropServices.InAttribute()] short Condition);
        
        /// <summary>
        /// Regex is marked optional but has no C# default value, so a C# caller must still pass an
        /// argument. Passing System.Reflection.Missing.Value or Type.Missing sends the
        /// missing-argument VARIANT, while null sends an empty VARIANT, which is a different value.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(39)]
        [System.Runtime.CompilerServices.MethodImplAttribute(((System.Runtime.CompilerServices.MethodImplOptions)(((System.Runtime.CompilerServices.MethodImplOptions.InternalCall | System.Runtime.CompilerServices.MethodImplOptions.PreserveSig)))))]
        void ClearRegexCellStyle([System.Runtime.InteropServices.InAttribute()] short Condition, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Regex);
    }
    
    /// <summary>
    /// Columns uses the same ComImport and IDispatch-only setup as Column. Its indexer and get_Add
    /// return Column interfaces, and its enumerator yields the items.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("00028C4F-0000-0000-0000-000000000046")]
    [System.Runtime.InteropServices.InterfaceTypeAttribute(((short)(2)))]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4096)))]
    public interface Columns {
        
        /// <summary>
        /// Count is a read-only 32-bit int.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(2002)]
        int Count {
            [System.Runtime.InteropServices.DispIdAttribute(2002)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// DispId -4 is the standard new-enumerator id. The named custom marshaler turns the
        /// IEnumVARIANT that the control returns into a System.Collections.IEnumerator. Because the
        /// method is named GetEnumerator, C# foreach works on a Columns instance. Each item arrives
        /// as object, so "foreach (Column c in cols)" casts each one. The marshaler is referenced
        /// by full assembly name, so that assembly must be loadable at run time.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(-4)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, Cu" +
            "stomMarshalers, Version=1.0.3300.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50" +
            "a3a")]
        [System.Runtime.CompilerServices.MethodImplAttribute(((System.Runtime.CompilerServices.MethodImplOptions)(((System.Runtime.CompilerServices.MethodImplOptions.InternalCall | System.Runtime.CompilerServices.MethodImplOptions.PreserveSig)))))]
        System.Collections.IEnumerator GetEnumerator();
        
        /// <summary>
        /// The indexer uses DispId 0, the dispatch default member, and takes its key as a VARIANT,
        /// so a boxed number or a string can be passed. Which kinds of key and which ranges are
        /// accepted is decided by the COM object, and a key it rejects fails at the call.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0)]
        TrueDBGrid50.Column this[[System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Index] {
            [System.Runtime.InteropServices.DispIdAttribute(0)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImplAttribute(((System.Runtime.CompilerServices.MethodImplOptions)(((System.Runtime.CompilerServices.MethodImplOptions.InternalCall | System.Runtime.CompilerServices.MethodImplOptions.PreserveSig)))))]
            get;
        }
        
        /// <summary>
        /// SpecialName marks this as the getter of a parameterized property named Add. C# cannot
        /// use such a property by name, so callers invoke get_Add(index) as a method and receive a
        /// Column. The argument is a 16-bit short, unlike the VARIANT taken by the indexer and by
        /// Remove.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(2005)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(((System.Runtime.CompilerServices.MethodImplOptions)(((System.Runtime.CompilerServices.MethodImplOptions.InternalCall | System.Runtime.CompilerServices.MethodImplOptions.PreserveSig)))))]
        [System.Runtime.CompilerServices.SpecialNameAttribute()]
        TrueDBGrid50.Column get_Add(short Index);
        
        /// <summary>
        /// Remove takes its index as a VARIANT, just as the indexer does, so the same kinds of key
        /// apply.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(2006)]
        [System.Runtime.CompilerServices.MethodImplAttribute(((System.Runtime.CompilerServices.MethodImplOptions)(((System.Runtime.CompilerServices.MethodImplOptions.InternalCall | System.Runtime.CompilerServices.MethodImplOptions.PreserveSig)))))]
        void Remove([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Index);
    }
    
    /// <summary>
    /// The constants are int-backed and pass to the control as plain integers, so each value must
    /// match the number the control uses. The five members run from 0 to 4 with no gaps.
    /// </summary>
    public enum DataModeConstants : int {
        dbgBound = 0,
        dbgUnbound = 1,
        dbgUnboundEx = 2,
        dbgUnboundAp = 3,
        dbgUnboundSt = 4,
    }
    
    /// <summary>
    /// The seven values run from 0 to 6, but dbgLightGrayLine comes after dbgUseForeColor, so
    /// numeric order does not group the line colors together.
    /// </summary>
    public enum DividerStyleConstants : int {
        dbgNoDividers = 0,
        dbgBlackLine = 1,
        dbgDarkGrayLine = 2,
        dbgRaised = 3,
        dbgInset = 4,
        dbgUseForeColor = 5,
        dbgLightGrayLine = 6,
    }
    
    /// <summary>
    /// The error codes are not contiguous. Two sit at 4097 and 4098, a run goes from 6145 to 6164,
    /// and a second run goes from 6244 to 6255. Never derive one code by offset from another, and
    /// cast the error number to int before comparing it with a member.
    /// </summary>
    public enum ErrorConstants : int {
        dbgBINDERROR = 4097,
        dbgINVPROPVAL = 4098,
        dbgCOLINDEX = 6145,
        dbgNOTINIT = 6146,
        dbgCNOTFOUND = 6147,
        dbgINVROWNUM = 6148,
        dbgINVBOOKMARK = 6149,
        dbgBADSELRIDX = 6150,
        dbgSCROLLRANGE = 6151,
        dbgINVSBSTYLE = 6152,
        dbgUPDERROR = 6153,
        dbgADDERROR = 6154,
        dbgDELERROR = 6155,
        dbgCOLDATA = 6156,
        dbgINCOMPAT = 6157,
        dbgFIELDERR = 6158,
        dbgDELMULTROWS = 6159,
        dbgDATAACCESS = 6160,
        dbgBADEVENT = 6161,
        dbgNOPROPNOW = 6162,
        dbgNOCURREC = 6163,
        dbgCAPTOOLONG = 6164,
        /// <summary>
        /// dbgSPLITINDEX begins the second run at 6244, 80 above dbgCAPTOOLONG at 6164, so a new
        /// member added to the first run must stay below 6244 to avoid overlap.
        /// </summary>
        dbgSPLITINDEX = 6244,
        dbgVLINDEX = 6245,
        dbgVITEMERR = 6246,
        dbgSTYLEINDEX = 6247,
        dbgDUPSTYLE = 6248,
        dbgSTYLEERR = 6249,
        dbgUPDSTYLE = 6250,
        dbgREMSTYLE = 6251,
        dbgADDCELLCOND = 6252,
        dbgSTYLENAME = 6253,
        dbgAPPLYSTYLE = 6254,
        dbgBMPTOOLARGE = 6255,
    }
    
    /// <summary>
    /// The three modes are numbered 0 to 2 and, like the other enums here, cross to the control as
    /// plain integers.
    /// </summary>
    public enum ExposeCellModeConstants : int {
        dbgScrollOnSelect = 0,
        dbgScrollOnEdit = 1,
        dbgScrollNever = 2,
    }
}
