/*
 * Declares managed views of a COM grid control and its drop-down, plus a style collection, so .NET
 * code can call them through IDispatch. Each member is an extern stub marked InternalCall with
 * Runtime code type. The runtime's COM interop layer supplies the body and routes each call by its
 * DispId to the live COM object; no C# runs here. Each coclass is bound to its COM object by the
 * Guid on the class, implements the listed interfaces, and names an event source interface.
 * Arguments and results cross as VARIANTs, BSTRs or interface pointers, as the MarshalAs
 * attributes choose.
 */
using System;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace TrueDBGrid50
{
    /// <summary>
    /// InterfaceType 2 is InterfaceIsIDispatch, so calls go through IDispatch::Invoke by DispId
    /// rather than by vtable slot. Member order does not matter here, but every DispId must match
    /// the COM type library. TypeLibType 4096 marks it dispatchable.
    /// </summary>
    [ComImport, Guid("00028C66-0000-0000-0000-000000000046"), InterfaceType((short)(2))]
    [TypeLibType((short)4096)]
    public interface Styles {
        /// <summary>
        /// DispId -4 is the standard DISPID_NEWENUM. The custom marshaler wraps the returned
        /// IEnumVARIANT as an IEnumerator, so foreach works over the collection, with each element
        /// arriving as object.
        /// </summary>
        [DispId(-4)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.3300.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        System.Collections.IEnumerator GetEnumerator();
        /// <summary>
        /// Read-only; only a getter is declared, so setting Count does not compile.
        /// </summary>
        [DispId(2002)]
        int Count { [DispId(2002), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// DispId 0 is DISPID_VALUE, the collection's default member. Index is marshaled as a
        /// VARIANT, so any boxed value is passed through and the COM side decides which kinds it
        /// accepts.
        /// </summary>
        [DispId(0)]
        Style this[[In, MarshalAs(UnmanagedType.Struct)] object Index] { [DispId(0), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// Name crosses as a BSTR, and the created Style comes back as an interface pointer wrapped
        /// for managed use.
        /// </summary>
        [DispId(2005)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Style Add([In, MarshalAs(UnmanagedType.BStr)] string Name);
        /// <summary>
        /// Takes the same VARIANT-typed Index as the indexer, so any value usable there has the
        /// same form here.
        /// </summary>
        [DispId(2006)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Remove([In, MarshalAs(UnmanagedType.Struct)] object Index);
    }
    /// <summary>
    /// TypeLibType 4240 is 4096 + 128 + 16, that is dispatchable, nonextensible and hidden.
    /// </summary>
    [ComImport, InterfaceType((short)(2))]
    [DefaultMember("Value")]
    [TypeLibType(4240)]
    [Guid("00028C67-0000-0000-0000-000000000046")]
    public interface StyleDisp
    {
        /// <summary>
        /// StyleClass declares Reset with the same DispId 13, so calling it through the class or
        /// through this interface reaches one COM member.
        /// </summary>
        [DispId(13)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Reset();
    }
    #region Enumeration: TabActionConstants
    /// <summary>
    /// Enumerated constants for TabActionConstants
    /// </summary>
    public enum TabActionConstants
    {
        /// <summary>
        /// Explicit values fix each member's integer, so reordering the members leaves the numbers
        /// unchanged.
        /// </summary>
        dbgControlNavigation = 0,
        dbgColumnNavigation = 1,
        dbgGridNavigation = 2,
    }
    #endregion
    #region CoClass: StyleClass
    /// <summary>
    /// Because of ComImport, new StyleClass() asks COM to create the object with this Guid as
    /// CLSID. ClassInterfaceType.None generates no extra class interface, and TypeLibType 2 is
    /// FCanCreate.
    /// </summary>
    [ComImport()]
    [Guid("00028C6C-0000-0000-0000-000000000046")]
    [DefaultMember("Value")]
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType((short)2)]
    public class StyleClass : StyleDisp, Style {
       /// <summary>
       /// The body is supplied by the runtime through InternalCall, so the method stays extern and
       /// has no C# code.
       /// </summary>
       [DispId(13)]
       [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
       public virtual extern void Reset();
    }
    #endregion
    #region TDBDROPDOWN DISPATCH API CLASS
    #region CoClass: TDBDropDownClass
    [ComImport()]
    [Guid("00028C70-0000-0000-0000-000000000046")]
    [DefaultMember("Text")]
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType((short)38)]
    [ComSourceInterfaces("TrueDBGrid50.TrueDBDropDownEvents\0\0")] 
    public partial class TDBDropDownClass : ITrueDBDropDownCtrl, TDBDropDown, TrueDBDropDownEvents_Event 
    {
      
       /// <summary>
       /// DispId -552 is the standard DISPID_ABOUTBOX. On the class, TypeLibType 38 is 32 + 4 + 2
       /// (control, licensed, creatable). The ComSourceInterfaces string ends its list of event
       /// interface names with a double null.
       /// </summary>
       [DispId(-552)]
       [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
       public virtual extern void AboutBox();
     
       /// <summary>
       /// TypeLibFunc 64 marks Splits hidden in the type library, though it stays callable. It is
       /// declared as a parameterless method, not a property, so callers write Splits().
       /// </summary>
       [DispId(35)]
       [TypeLibFunc((short)64)]
       [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
       [return: MarshalAs(UnmanagedType.Interface)]
       public virtual extern Splits Splits();

       /// <summary>
       /// X goes in as a float coordinate and a short comes back. The grid class declares DispId 24
       /// with the same signature.
       /// </summary>
       [DispId(24)]
       [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
       public virtual extern short ColContaining([In] float X);
       /// <summary>
       /// RowNum is a 32-bit int here while RowBookmark takes a short. The VARIANT result surfaces
       /// as object and needs a cast or can be passed on as is.
       /// </summary>
       [DispId(25)]
       [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
       [return: MarshalAs(UnmanagedType.Struct)]
       public virtual extern object GetBookmark([In] int RowNum);
       [DispId(26)]
       [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
       public virtual extern void ReBind();
       /// <summary>
       /// Same VARIANT-to-object return as GetBookmark, but the row number must fit in a short,
       /// from -32768 to 32767.
       /// </summary>
       [DispId(27)]
       [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
       [return: MarshalAs(UnmanagedType.Struct)]
       public virtual extern object RowBookmark([In] short RowNum);
       /// <summary>
       /// Maps a float Y to a short row number; RowTop takes a short row number and returns a
       /// float.
       /// </summary>
       [DispId(28)]
       [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
       public virtual extern short RowContaining([In] float Y);
       [DispId(29)]
       [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
       public virtual extern float RowTop([In] short RowNum);
       /// <summary>
       /// Both counts are 32-bit ints passed by value in one call.
       /// </summary>
       [DispId(30)]
       [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
       public virtual extern void Scroll([In] int Cols, [In] int Rows);
       /// <summary>
       /// DispId -550 is the standard DISPID_REFRESH.
       /// </summary>
       [DispId(-550)]
       [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
       public virtual extern void Refresh();
       /// <summary>
       /// The result is a stdole.IPictureDisp interface pointer, so callers need the stdole interop
       /// types. ComAliasName records the type library's name for that type.
       /// </summary>
       [DispId(36)]
       [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
       [return: MarshalAs(UnmanagedType.Interface)]
       [return: ComAliasName("stdole.IPictureDisp")]
       public virtual extern stdole.IPictureDisp CaptureImage();
       /// <summary>
       /// Condition crosses as a short and Style as a VARIANT, so a Style object or any other boxed
       /// value is passed through unchanged.
       /// </summary>
       [DispId(41)]
       [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
       public virtual extern void AddCellStyle([In] short Condition, [In, MarshalAs(UnmanagedType.Struct)] object Style);
       /// <summary>
       /// Like AddCellStyle, with Regex as an extra BSTR argument.
       /// </summary>
       [DispId(42)]
       [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
       public virtual extern void AddRegexCellStyle([In] short Condition, [In, MarshalAs(UnmanagedType.Struct)] object Style, [In, MarshalAs(UnmanagedType.BStr)] string Regex);
       [DispId(78)]
       [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
       public virtual extern void ClearCellStyle([In] short Condition);
       /// <summary>
       /// Regex is an optional VARIANT, so callers may leave it out and pass only Condition.
       /// </summary>
       [DispId(79)]
       [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
       public virtual extern void ClearRegexCellStyle([In] short Condition, [Optional, In, MarshalAs(UnmanagedType.Struct)] object Regex);
       [DispId(76)]
       [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
       public virtual extern void ClearSelCols();
       [DispId(77)]
       [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
       public virtual extern void ClearFields();
       [DispId(89)]
       [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
       public virtual extern void HoldFields();
       /// <summary>
       /// MsgId must fit in a short.
       /// </summary>
       [DispId(90)]
       [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
       public virtual extern void PostMsg([In] short MsgId);
    }
    #endregion
    #endregion

    #region TDBGRID DISPATCH API CLASS
    #region CoClass: TDBGridClass
    [ComImport()]
    [Guid("00028C49-0000-0000-0000-000000000046")]
    [DefaultMember("Text")]
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType((short)38)]
    [ComSourceInterfaces("TrueDBGrid50.TrueDBGridEvents\0\0")] 
    public partial class TDBGridClass : ITrueDBGridCtrl, TDBGrid, TrueDBGridEvents_Event {
      
       /// <summary>
       /// The grid's coclass uses the drop-down's attribute pattern. It reuses DispIds -552, -550,
       /// 24 to 30, 36, 41, 42, 76 to 79, 89 and 90 with matching signatures. DispIds 83, 91, 102
       /// to 106, 109 to 111 and 118 appear only on the grid, and DispId 35 only on the drop-down.
       /// </summary>
       [DispId(-552)]
       [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
       public virtual extern void AboutBox();

       [DispId(24)]
       [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
       public virtual extern short ColContaining([In] float X);
       /// <summary>
       /// The int/short difference between GetBookmark and RowBookmark is the same as on the
       /// drop-down.
       /// </summary>
       [DispId(25)]
       [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
       [return: MarshalAs(UnmanagedType.Struct)]
       public virtual extern object GetBookmark([In] int RowNum);
       [DispId(26)]
       [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
       public virtual extern void ReBind();
       [DispId(27)]
       [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
       [return: MarshalAs(UnmanagedType.Struct)]
       public virtual extern object RowBookmark([In] short RowNum);
       [DispId(28)]
       [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
       public virtual extern short RowContaining([In] float Y);
       [DispId(29)]
       [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
       public virtual extern float RowTop([In] short RowNum);
       [DispId(30)]
       [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
       public virtual extern void Scroll([In] int Cols, [In] int Rows);
       [DispId(-550)]
       [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
       public virtual extern void Refresh();
       [DispId(36)]
       [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
       [return: MarshalAs(UnmanagedType.Interface)]
       [return: ComAliasName("stdole.IPictureDisp")]
       public virtual extern stdole.IPictureDisp CaptureImage();
       /// <summary>
       /// Style is a VARIANT here too, so a Style from the Styles collection can be passed as
       /// object.
       /// </summary>
       [DispId(41)]
       [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
       public virtual extern void AddCellStyle([In] short Condition, [In, MarshalAs(UnmanagedType.Struct)] object Style);
       [DispId(42)]
       [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
       public virtual extern void AddRegexCellStyle([In] short Condition, [In, MarshalAs(UnmanagedType.Struct)] object Style, [In, MarshalAs(UnmanagedType.BStr)] string Regex);
       [DispId(78)]
       [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
       public virtual extern void ClearCellStyle([In] short Condition);
       /// <summary>
       /// Regex is optional, as on the drop-down.
       /// </summary>
       [DispId(79)]
       [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
       public virtual extern void ClearRegexCellStyle([In] short Condition, [Optional, In, MarshalAs(UnmanagedType.Struct)] object Regex);
       [DispId(76)]
       [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
       public virtual extern void ClearSelCols();
       [DispId(77)]
       [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
       public virtual extern void ClearFields();
       [DispId(89)]
       [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
       public virtual extern void HoldFields();
       /// <summary>
       /// The only lookup taking two coordinates: X and Y go in as floats and a short comes back.
       /// </summary>
       [DispId(83)]
       [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
       public virtual extern short SplitContaining([In] float X, [In] float Y);
       [DispId(90)]
       [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
       public virtual extern void PostMsg([In] short MsgId);
       /// <summary>
       /// Takes no arguments and returns nothing, so any outcome is seen only on the COM side or
       /// through events.
       /// </summary>
       [DispId(91)]
       [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
       public virtual extern void Update();
       /// <summary>
       /// offset is a 32-bit int. Bookmark is an optional VARIANT of the same object type that
       /// GetBookmark and RowBookmark return, so such a value can be passed straight back.
       /// </summary>
       [DispId(102)]
       [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
       public virtual extern void MoveRelative([In] int offset, [Optional, In, MarshalAs(UnmanagedType.Struct)] object Bookmark);
       [DispId(103)]
       [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
       public virtual extern void MoveFirst();
       [DispId(104)]
       [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
       public virtual extern void MoveLast();
       [DispId(105)]
       [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
       public virtual extern void MoveNext();
       [DispId(106)]
       [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
       public virtual extern void MovePrevious();
       [DispId(109)]
       [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
       public virtual extern void Delete();
       /// <summary>
       /// Repaint is an optional VARIANT, so any boxed value can be given or the argument left out.
       /// </summary>
       [DispId(110)]
       [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
       public virtual extern void Close([Optional, In, MarshalAs(UnmanagedType.Struct)] object Repaint);
       /// <summary>
       /// Bookmark is an optional VARIANT, like in MoveRelative.
       /// </summary>
       [DispId(111)]
       [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
       public virtual extern void ReOpen([Optional, In, MarshalAs(UnmanagedType.Struct)] object Bookmark);
       /// <summary>
       /// Takes no arguments and returns nothing.
       /// </summary>
       [DispId(118)]
       [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
       public virtual extern void LoadLayout();
    }
    #endregion
    #endregion
}
