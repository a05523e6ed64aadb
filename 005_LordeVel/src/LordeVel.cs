/*
 * Declares the .NET bindings for a set of COM collection objects; no logic runs in managed code.
 * Each ComImport class stands for the COM object registered under its Guid, and its extern members
 * are carried out by that object. The underscore-prefixed interfaces are hidden dual interfaces
 * that can be called through the vtable or by DispId. Removal takes a VARIANT argument, and
 * enumeration goes through DISPID_NEWENUM, which a custom marshaler turns into a .NET IEnumerator
 * so foreach works.
 */
namespace LordeVel
{
    using System;
    using System.Collections;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Creating this class with new activates the COM object registered under this CLSID. With
    /// ClassInterfaceType.None no class interface is generated, so calls go through the implemented
    /// interfaces.
    /// </summary>
    [ComImport, Guid("C4B9986B-0B0E-11D4-B9E0-000064657374"), ClassInterface(ClassInterfaceType.None)]
    public class dtsClaimChecksClass : _dtsClaimChecks, dtsClaimChecks, IEnumerable
    {
        /// <summary>
        /// Takes no arguments and returns the newly created item as a COM interface pointer.
        /// </summary>
        [DispId(0x60020001)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern dtsClaimCheck Add();
        /// <summary>
        /// UnmanagedType.Struct marshals the object as a VARIANT, so the argument can hold a number
        /// or a string. Because it is ref with In and Out, the COM side can write a value back into
        /// the caller's variable.
        /// </summary>
        [DispId(0x60020002)]
        public virtual extern void Remove([In, Out, MarshalAs(UnmanagedType.Struct)] ref object vntIndexKey);
        /// <summary>
        /// DispId -4 is DISPID_NEWENUM. The custom marshaler wraps the returned IEnumVARIANT as an
        /// IEnumerator, and the TypeLibFunc flag hides the member from type-library browsers.
        /// </summary>
        [TypeLibFunc(0x40), DispId(-4)][return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        public virtual extern IEnumerator GetEnumerator();
    }

    /// <summary>
    /// FCanCreate marks the coclass as creatable by clients.
    /// </summary>
    [ComImport, Guid("DAB14346-3BB1-11D4-BA35-000064657374"), TypeLibType(TypeLibTypeFlags.FCanCreate), ClassInterface(ClassInterfaceType.None)]
    public class dtsDebugClass : _dtsDebug, dtsDebug
    {
        /// <summary>
        /// When Indent is left out it defaults to 0. Both arguments are passed by reference.
        /// </summary>
        [DispId(0x60020004)]
        public virtual extern void Add([In, Out, MarshalAs(UnmanagedType.BStr)] ref string Msg, [In, Out, Optional, DefaultParameterValue(0)] ref int Indent);
    }

    /// <summary>
    /// For an imported dual interface, the order of member declarations must match the COM vtable
    /// order. Inserting or reordering members shifts the slots, so calls would reach the wrong
    /// method.
    /// </summary>
    [ComImport, TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable), Guid("DAB14305-3BB1-11D4-BA35-000064657374")]
    public interface _dtsWorkitems : IEnumerable
    {
        [DispId(0x60020000)]
        [return: MarshalAs(UnmanagedType.Interface)]
        dtsWorkitem FindWorkitem([In, Out, MarshalAs(UnmanagedType.BStr)] ref string InternalName, [In, Out] ref int Revision, [In, Out] ref bool Deep);
        [DispId(0x60020001)]
        void Add([In, Out, MarshalAs(UnmanagedType.Interface)] ref dtsWorkitem newWorkitem);
        /// <summary>
        /// RequestedWorkitemType is optional and may be left out by callers. When present it is
        /// passed as a VARIANT.
        /// </summary>
        [DispId(0x60020002)]
        int Count([In, Out, Optional, MarshalAs(UnmanagedType.Struct)] ref object RequestedWorkitemType);
        [DispId(0x60020003)]
        void Remove([In, Out, MarshalAs(UnmanagedType.Struct)] ref object vntIndexKey);
        [TypeLibFunc(0x40), DispId(-4)][return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new IEnumerator GetEnumerator();
    }

    [ComImport, Guid("DAB142FD-3BB1-11D4-BA35-000064657374"), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface _dtsWorkitemClasses : IEnumerable
    {
        [DispId(0x60020001)]
        void Add([In, Out, MarshalAs(UnmanagedType.Interface)] ref dtsWorkitemClass NewWorkitemClass);
        [DispId(0x60020002)]
        void Remove([In, Out, MarshalAs(UnmanagedType.Struct)] ref object vntIndexKey);
        [DispId(-4), TypeLibFunc(0x40)][return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new IEnumerator GetEnumerator();
    }

    [ComImport, Guid("DAB1430D-3BB1-11D4-BA35-000064657374"), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface _dtsWorkitemHistory : IEnumerable
    {
        [DispId(0x60020002)]
        void Remove([In, Out, MarshalAs(UnmanagedType.Struct)] ref object vntIndexKey);
        [TypeLibFunc(0x40)][return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")][DispId(-4)]
        new IEnumerator GetEnumerator();
    }

    [ComImport, Guid("DAB14311-3BB1-11D4-BA35-000064657374"), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface _dtsWorkitemLocations : IEnumerable
    {
        [DispId(0x60020002)]
        void Remove([In, Out, MarshalAs(UnmanagedType.Struct)] ref object vntIndexKey);
        [DispId(-4), TypeLibFunc(0x40)][return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new IEnumerator GetEnumerator();
    }
}
