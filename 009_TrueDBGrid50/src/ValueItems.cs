/*
 * Exposes a COM dispatch collection of ValueItem objects to managed code. Every call goes through
 * IDispatch using the listed DispIds, so each id must match the component's type library, or a
 * different member is invoked. Items are looked up or removed by a VARIANT index, added as
 * interface pointers, and enumerated with foreach through the marshaled enumerator.
 * Collection-wide display settings sit beside them as properties, with Presentation typed by
 * enumPresentationConstants.
 */
namespace TrueDBGrid50
{
    using System;
    using System.Collections;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// ComImport with no managed body: the runtime wraps the COM object in a proxy that is matched
    /// to this interface by its GUID.
    /// </summary>
    [ComImport, Guid("00028C63-0000-0000-0000-000000000046"), TypeLibType((short) 0x1000), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface ValueItems
    {
        /// <summary>
        /// DispId 0 is the COM default member, so this indexer maps to the collection's default
        /// property; the index may be any VARIANT-compatible object.
        /// </summary>
        [DispId(0)]
        ValueItem this[[In, MarshalAs(UnmanagedType.Struct)] object Index] { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// DispId -4 is the standard new-enumerator id; the custom marshaler wraps the returned
        /// IEnumVARIANT so foreach works in managed code.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(-4)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.3300.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        IEnumerator GetEnumerator();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(2005)]
        void Add([MarshalAs(UnmanagedType.Interface)] ValueItem vitem);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(2006)]
        void Remove([In, MarshalAs(UnmanagedType.Struct)] object Index);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(5)]
        void Clear();

        // Properties
        [DispId(1)]
        enumPresentationConstants Presentation { [MethodImpl(MethodImplOptions.InternalCall), DispId(1)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(1)] set; }
        [DispId(2)]
        bool Translate { [MethodImpl(MethodImplOptions.InternalCall), DispId(2)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(2)] set; }
        [DispId(3)]
        bool Validate { [MethodImpl(MethodImplOptions.InternalCall), DispId(3)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(3)] set; }
        [DispId(4)]
        bool CycleOnClick { [MethodImpl(MethodImplOptions.InternalCall), DispId(4)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(4)] set; }
        /// <summary>
        /// Read-only item count, kept by the COM object; unlike the other properties, it has no
        /// setter.
        /// </summary>
        [DispId(2002)]
        int Count { [MethodImpl(MethodImplOptions.InternalCall), DispId(2002)] get; }
        [DispId(6)]
        short MaxComboItems { [MethodImpl(MethodImplOptions.InternalCall), DispId(6)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(6)] set; }
        [DispId(7)]
        short DefaultItem { [MethodImpl(MethodImplOptions.InternalCall), DispId(7)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(7)] set; }
        [DispId(8)]
        bool AnnotatePicture { [MethodImpl(MethodImplOptions.InternalCall), DispId(8)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(8)] set; }
    }
}
