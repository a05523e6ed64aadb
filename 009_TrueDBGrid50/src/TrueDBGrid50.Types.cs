using System;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace TrueDBGrid50
{
    // Types the other files use and do not declare. The type library is not in the repository:
    // the IIDs of Splits and ValueItem are generated here and must be taken from it before use.
    [ComImport, Guid("00028C67-0000-0000-0000-000000000046"), CoClass(typeof(StyleClass))]
    public interface Style : StyleDisp {
    }

    [ComImport, Guid("DFCB85CC-60B0-47CD-85A6-D9BAB2693A13"), InterfaceType((short)(2))]
    [TypeLibType((short)4096)]
    public interface Splits {
        [DispId(-4)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.3300.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        System.Collections.IEnumerator GetEnumerator();
        [DispId(2002)]
        int Count { [DispId(2002), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(0)]
        object this[[In, MarshalAs(UnmanagedType.Struct)] object Index] { [DispId(0), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }
    }

    [ComImport, Guid("04155916-8F5A-4DBE-87EF-4AA4E99E219F"), InterfaceType((short)(2))]
    [TypeLibType((short)4096)]
    public interface ValueItem {
    }

    [ComImport, Guid("00028C4B-0000-0000-0000-000000000046"), CoClass(typeof(TDBGridClass))]
    public interface TDBGrid : ITrueDBGridCtrl, TrueDBGridEvents_Event {
    }

    [ComImport, Guid("00028C71-0000-0000-0000-000000000046"), CoClass(typeof(TDBDropDownClass))]
    public interface TDBDropDown : ITrueDBDropDownCtrl, TrueDBDropDownEvents_Event {
    }

    [ComVisible(false), TypeLibType((short)16)]
    public interface TrueDBGridEvents_Event {
    }

    [ComVisible(false), TypeLibType((short)16)]
    public interface TrueDBDropDownEvents_Event {
    }
}
