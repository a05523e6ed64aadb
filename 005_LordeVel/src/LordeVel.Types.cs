/*
 * Declares the COM interop surface of an external workitem library and the plumbing for receiving
 * its events. The interfaces are dispatch-bound by DispId. Where a get and a set share a DispId,
 * they are the two halves of one COM property. Where a plain interface carries a CoClass
 * attribute, `new` on that interface creates the named class. Events flow one way: the library
 * calls a sink helper through its source interface, and the helper forwards the call to a delegate
 * if one is attached.
 */
namespace LordeVel
{
    using System;
    using System.Collections;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    // Types the other files use and do not declare. The type library is not in the repository:
    // a _X interface takes its coclass's CLSID less one, as every pair in these files does, and X takes
    // _X's IID; the IIDs of _dtsWorkitem, _dtsPage, dtsWorkitemClass, dtsPages, dtsError, dtsFormFields
    // and dtsClaimCheck are generated here and must be taken from the type library before use.
    [ComImport, Guid("8D6772D5-9C0F-479E-9F10-A9A2E495E858"), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface _dtsWorkitem
    {
        /// <summary>
        /// The viewer comes back as a bare IDispatch object, so the caller must cast it or call it
        /// late-bound. Options is passed by reference, so the library can change it.
        /// </summary>
        [DispId(0x6003001d)] [return: MarshalAs(UnmanagedType.IDispatch)]
        object OpenDocumentViewer([In, Out] ref edtsDocumentViewerOptions Options);
        [DispId(0x6003001f)]
        void CloseDocumentViewer();
        [DispId(0x60030020)]
        bool IsVisible();
        /// <summary>
        /// Shares DispId 0x6803001b with set_DocumentViewer because they are the get and put halves
        /// of one property. Retain and DoThumbnailsNeedRepainting follow the same pattern.
        /// </summary>
        [DispId(0x6803001b)] [return: MarshalAs(UnmanagedType.IDispatch)]
        object get_DocumentViewer();
        [DispId(0x60030021)] [return: MarshalAs(UnmanagedType.Interface)]
        dtsPages GetPages([In, Out] ref edtsPageType RequestedPageType);
        [DispId(0x60030022)] [return: MarshalAs(UnmanagedType.Interface)]
        dtsWorkitem FindChild([In, Out, MarshalAs(UnmanagedType.BStr)] ref string InternalName, [In, Out] ref int Revision);
        [DispId(0x68030000)]
        bool get_Retain();
        [DispId(0x68030000)]
        void set_Retain([In, Out] ref bool p0);
        [DispId(0x60030029)] [return: MarshalAs(UnmanagedType.Interface)]
        dtsError Save();
        [DispId(0x6803002d)]
        void set_DoThumbnailsNeedRepainting([In, Out] ref bool p0);
        [DispId(0x6803002d)]
        bool get_DoThumbnailsNeedRepainting();
        [DispId(0x6803001b)]
        void set_DocumentViewer([In, Out, MarshalAs(UnmanagedType.IDispatch)] ref object p0);
    }

    /// <summary>
    /// Same IID as _dtsWorkitem. The CoClass attribute makes `new dtsWorkitem()` create
    /// dtsWorkitemClass_2.
    /// </summary>
    [ComImport, Guid("8D6772D5-9C0F-479E-9F10-A9A2E495E858"), CoClass(typeof(dtsWorkitemClass_2))]
    public interface dtsWorkitem : _dtsWorkitem
    {
    }

    [ComImport, Guid("DAB14305-3BB1-11D4-BA35-000064657374"), CoClass(typeof(dtsWorkitemsClass))]
    public interface dtsWorkitems : _dtsWorkitems
    {
    }

    [ComImport, Guid("DAB142FD-3BB1-11D4-BA35-000064657374"), CoClass(typeof(dtsWorkitemClassesClass))]
    public interface dtsWorkitemClasses : _dtsWorkitemClasses
    {
    }

    [ComImport, Guid("DAB1430D-3BB1-11D4-BA35-000064657374"), CoClass(typeof(dtsWorkitemHistoryClass))]
    public interface dtsWorkitemHistory : _dtsWorkitemHistory
    {
    }

    [ComImport, Guid("DAB14311-3BB1-11D4-BA35-000064657374"), CoClass(typeof(dtsWorkitemLocationsClass))]
    public interface dtsWorkitemLocations : _dtsWorkitemLocations
    {
    }

    [ComImport, Guid("DAB14345-3BB1-11D4-BA35-000064657374"), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface _dtsDebug
    {
        /// <summary>
        /// Indent is optional and defaults to 0. Both arguments are by reference.
        /// </summary>
        [DispId(0x60020004)]
        void Add([In, Out, MarshalAs(UnmanagedType.BStr)] ref string Msg, [In, Out, Optional, DefaultParameterValue(0)] ref int Indent);
    }

    [ComImport, Guid("DAB14345-3BB1-11D4-BA35-000064657374"), CoClass(typeof(dtsDebugClass))]
    public interface dtsDebug : _dtsDebug
    {
    }

    /// <summary>
    /// Inheriting IEnumerable lets callers run foreach over the collection, with the enumerator
    /// supplied by GetEnumerator below.
    /// </summary>
    [ComImport, Guid("C4B9986A-0B0E-11D4-B9E0-000064657374"), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface _dtsClaimChecks : IEnumerable
    {
        [DispId(0x60020001)] [return: MarshalAs(UnmanagedType.Interface)]
        dtsClaimCheck Add();
        /// <summary>
        /// vntIndexKey travels as a VARIANT, so the caller passes a boxed value.
        /// </summary>
        [DispId(0x60020002)]
        void Remove([In, Out, MarshalAs(UnmanagedType.Struct)] ref object vntIndexKey);
        /// <summary>
        /// DispId -4 is the standard new-enumerator member, and TypeLibFunc 0x40 hides it. The
        /// custom marshaler wraps the returned IEnumVARIANT as an IEnumerator.
        /// </summary>
        [TypeLibFunc(0x40), DispId(-4)][return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new IEnumerator GetEnumerator();
    }

    [ComImport, Guid("C4B9986A-0B0E-11D4-B9E0-000064657374"), CoClass(typeof(dtsClaimChecksClass))]
    public interface dtsClaimChecks : _dtsClaimChecks
    {
    }

    /// <summary>
    /// Has no members, so it serves only as a typed handle. Any calls on it have to be late-bound.
    /// </summary>
    [ComImport, Guid("7EB56AD1-DC64-4702-BB32-C360FDA9F94D")]
    public interface dtsClaimCheck
    {
    }

    [ComImport, Guid("F4B82FD8-0C84-4D27-BB66-927316865977")]
    public interface dtsWorkitemClass
    {
    }

    [ComImport, Guid("13219785-A150-47BE-9932-854651D9D618")]
    public interface dtsPages
    {
    }

    [ComImport, Guid("6C58A6E2-589E-4CB2-81BC-244287127EA8"), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface _dtsPage
    {
    }

    [ComImport, Guid("23D7FAC4-A248-4FB4-82B2-A86EA8F60AB0")]
    public interface dtsError
    {
    }

    /// <summary>
    /// __dtsFormFields_Event declares no events, so this interface adds no members.
    /// </summary>
    [ComImport, Guid("DEA8A3BA-1AED-434A-A0E2-D12AE9C0431F")]
    public interface dtsFormFields : __dtsFormFields_Event
    {
    }

    // Source interfaces with the IIDs their event providers ask for. The event arguments are not in
    // the code, so the events are declared without any.
    [ComImport, Guid("C4B9989A-0B0E-11D4-B9E0-000064657374"), InterfaceType((short)2), TypeLibType((short)0x1090)]
    public interface __dtsFormFields
    {
        /// <summary>
        /// InterfaceType 2 makes this a dispatch-only source interface. The Runtime code type with
        /// InternalCall means the runtime, not C#, supplies the body.
        /// </summary>
        [DispId(1), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ValueChanged();
    }

    [ComImport, Guid("26072C67-6972-11D4-BA70-000064657374"), InterfaceType((short)2), TypeLibType((short)0x1090)]
    public interface __dtsUser
    {
        [DispId(1), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SendNotice();
    }

    /// <summary>
    /// ComEventInterface links the source interface to the provider type that the runtime uses to
    /// implement this event interface.
    /// </summary>
    [ComVisible(false), ComEventInterface(typeof(__dtsFormFields), typeof(__dtsFormFields_EventProvider)), TypeLibType((short)16)]
    public interface __dtsFormFields_Event
    {
    }

    [ComVisible(false), ComEventInterface(typeof(__dtsUser), typeof(__dtsUser_EventProvider)), TypeLibType((short)16)]
    public interface __dtsUser_Event
    {
    }

    [ComVisible(false)]
    public delegate void __dtsFormFields_ValueChangedEventHandler();

    [ComVisible(false)]
    public delegate void __dtsUser_SendNoticeEventHandler();

    /// <summary>
    /// ClassInterfaceType.None means COM sees only the __dtsFormFields implementation, not a
    /// generated class interface.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class __dtsFormFields_SinkHelper : __dtsFormFields
    {
        public __dtsFormFields_ValueChangedEventHandler m_ValueChangedDelegate;
        /// <summary>
        /// Starts at 0 and is not read anywhere in this class.
        /// </summary>
        public int m_dwCookie;

        /// <summary>
        /// If the library raises ValueChanged while no delegate is attached, the call returns and
        /// nothing happens.
        /// </summary>
        public void ValueChanged()
        {
            if (this.m_ValueChangedDelegate == null)
                return;
            this.m_ValueChangedDelegate();
        }

        /// <summary>
        /// Internal, so only code in this assembly can create the sink. It starts with no delegate
        /// and a cookie of 0.
        /// </summary>
        internal __dtsFormFields_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_ValueChangedDelegate = null;
        }
    }

    [ClassInterface(ClassInterfaceType.None)]
    public sealed class __dtsUser_SinkHelper : __dtsUser
    {
        public __dtsUser_SendNoticeEventHandler m_SendNoticeDelegate;
        public int m_dwCookie;

        /// <summary>
        /// If no delegate is attached, SendNotice is dropped, the same as ValueChanged above.
        /// </summary>
        public void SendNotice()
        {
            if (this.m_SendNoticeDelegate == null)
                return;
            this.m_SendNoticeDelegate();
        }

        internal __dtsUser_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_SendNoticeDelegate = null;
        }
    }
}
