/*
 * Declares .NET bindings for a COM component's work-item objects: four classes that wrap COM
 * objects and one hidden interface. Every member is extern, and the runtime supplies its body by
 * forwarding the call to the COM object behind the wrapper. Each member carries a DispId that
 * names it on the COM side, and the getter and setter of one property share the same DispId.
 * Values cross the boundary according to the marshalling attributes: strings travel as BSTRs,
 * objects as IDispatch or interface pointers, and collections are enumerated through a custom
 * marshaler. None of these types holds state of its own; all state lives in the COM object.
 */
namespace LordeVel
{
    using System;
    using System.Collections;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Creating this class with new activates the COM class whose CLSID is in the Guid attribute.
    /// FCanCreate records that the type library marks the class as creatable, and it is the only
    /// class here with that flag.
    /// </summary>
    [ComImport, Guid("DAB1431A-3BB1-11D4-BA35-000064657374"), ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FCanCreate)]
    public class dtsWorkitemClass_2 : _dtsWorkitem, dtsWorkitem
    {
        /// <summary>
        /// Options is passed by reference in both directions, so the COM side can write a changed
        /// value back into the caller's variable. The viewer is returned as a late-bound IDispatch
        /// object, so it must be used through dynamic or reflection.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003001d)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        public virtual extern object OpenDocumentViewer([In, Out] ref edtsDocumentViewerOptions Options);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003001f)]
        public virtual extern void CloseDocumentViewer();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030020)]
        public virtual extern bool IsVisible();
        /// <summary>
        /// This getter and set_DocumentViewer use the same DispId 0x6803001b. COM tells them apart
        /// by invoke kind, property get versus property put, not by the id.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803001b)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        public virtual extern object get_DocumentViewer();
        /// <summary>
        /// RequestedPageType is passed by reference, so the caller's enum variable may hold a
        /// different value after the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030021)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern dtsPages GetPages([In, Out] ref edtsPageType RequestedPageType);
        /// <summary>
        /// Both arguments are in/out. InternalName is marshalled as a BSTR in each direction, so
        /// the caller's string reference can be replaced by the one the COM side returns.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030022)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern dtsWorkitem FindChild([In, Out, MarshalAs(UnmanagedType.BStr)] ref string InternalName, [In, Out] ref int Revision);
        /// <summary>
        /// Retain is exposed as a pair of explicit methods rather than a C# property. The getter
        /// and setter share DispId 0x68030000.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030000)]
        public virtual extern bool get_Retain();
        /// <summary>
        /// The new value is taken by reference, so callers must pass a bool variable rather than a
        /// literal.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030000)]
        public virtual extern void set_Retain([In, Out] ref bool p0);
        /// <summary>
        /// The outcome of the save comes back as a dtsError interface object, marshalled as an
        /// interface pointer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030029)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern dtsError Save();
        /// <summary>
        /// Takes its value by reference and shares DispId 0x6803002d with
        /// get_DoThumbnailsNeedRepainting.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803002d)]
        public virtual extern void set_DoThumbnailsNeedRepainting([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803002d)]
        public virtual extern bool get_DoThumbnailsNeedRepainting();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803001b)]
        public virtual extern void set_DocumentViewer([In, Out, MarshalAs(UnmanagedType.IDispatch)] ref object p0);
    }

    /// <summary>
    /// Wraps a COM collection of dtsWorkitemClass objects. Implementing IEnumerable through the
    /// DISPID_NEWENUM member lets foreach walk the collection.
    /// </summary>
    [ComImport, Guid("DAB142FE-3BB1-11D4-BA35-000064657374"), ClassInterface(ClassInterfaceType.None)]
    public class dtsWorkitemClassesClass : _dtsWorkitemClasses, dtsWorkitemClasses, IEnumerable
    {
        /// <summary>
        /// The class object is passed as an interface pointer by reference, so the caller's
        /// variable can be reassigned by the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030001)]
        public virtual extern void Add([In, Out, MarshalAs(UnmanagedType.Interface)] ref dtsWorkitemClass NewWorkitemClass);
        /// <summary>
        /// The argument is marshalled as a VARIANT (UnmanagedType.Struct on object), so it can
        /// carry any value a VARIANT can hold. The COM side decides which item that value selects.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030002)]
        public virtual extern void Remove([In, Out, MarshalAs(UnmanagedType.Struct)] ref object vntIndexKey);
        /// <summary>
        /// DispId -4 is DISPID_NEWENUM, the standard COM id for a collection's enumerator. The
        /// custom marshaler wraps the returned IEnumVARIANT in an IEnumerator, and each Current
        /// value is the marshalled VARIANT. FRestricted hides the member from Visual Basic–style
        /// clients, which reach it only through For Each.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc(TypeLibFuncFlags.FRestricted), DispId(-4)] [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        public virtual extern IEnumerator GetEnumerator();
    }

    /// <summary>
    /// A COM collection with the same remove-and-enumerate shape as the work item class collection
    /// but no Add. Items can only be removed or enumerated through this wrapper.
    /// </summary>
    [ComImport, Guid("DAB1430E-3BB1-11D4-BA35-000064657374"), ClassInterface(ClassInterfaceType.None)]
    public class dtsWorkitemHistoryClass : _dtsWorkitemHistory, dtsWorkitemHistory, IEnumerable
    {
        /// <summary>
        /// The VARIANT argument is marshalled the same way as in the other collections' Remove.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030002)]
        public virtual extern void Remove([In, Out, MarshalAs(UnmanagedType.Struct)] ref object vntIndexKey);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc(TypeLibFuncFlags.FRestricted), DispId(-4)] [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        public virtual extern IEnumerator GetEnumerator();
    }

    /// <summary>
    /// A collection wrapper with the same Remove and enumerator pattern, for dtsWorkitemLocations.
    /// </summary>
    [ComImport, Guid("DAB14312-3BB1-11D4-BA35-000064657374"), ClassInterface(ClassInterfaceType.None)]
    public class dtsWorkitemLocationsClass : _dtsWorkitemLocations, dtsWorkitemLocations, IEnumerable
    {
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030002)]
        public virtual extern void Remove([In, Out, MarshalAs(UnmanagedType.Struct)] ref object vntIndexKey);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc(TypeLibFuncFlags.FRestricted), DispId(-4)] [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        public virtual extern IEnumerator GetEnumerator();
    }

    /// <summary>
    /// Has no InterfaceType attribute, so it is dual by default, and its vtable slots after
    /// IDispatch follow member declaration order. Reordering, inserting or removing members shifts
    /// those slots, and calls then land on the wrong COM method. FHidden keeps the interface out of
    /// type browsers.
    /// </summary>
    [ComImport, Guid("DAB14319-3BB1-11D4-BA35-000064657374"), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface dtsWorkitem___v0
    {
        /// <summary>
        /// A read-only property whose string is returned as a BSTR, which the marshaller converts
        /// to a managed string.
        /// </summary>
        [DispId(0x6803001c)]
        string FormViews { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803001c)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(0x6003001d), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.IDispatch)]
        object OpenDocumentViewer([In, Out] ref edtsDocumentViewerOptions Options);
        [DispId(0x6003001f), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void CloseDocumentViewer();
        [DispId(0x60030020), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool IsVisible();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803001b)] [return: MarshalAs(UnmanagedType.IDispatch)]
        object get_DocumentViewer();
        /// <summary>
        /// Read-only. The value is an edtsAccess enum returned directly.
        /// </summary>
        [DispId(0x6803001a)]
        edtsAccess Access { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803001a)] get; }
        [DispId(0x68030019)]
        dtsWorkitemHistory History { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030019)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x68030018)]
        bool IsDirty { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030018)] get; }
        [DispId(0x68030016)]
        dtsWorkitemClass WorkitemClassDefinition { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030016)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x68030015)]
        dtsFormFields FormFields { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030015)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x60030021), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)]
        dtsPages GetPages([In, Out] ref edtsPageType RequestedPageType);
        [DispId(0x68030014)]
        dtsPages Pages { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030014)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// The setter is declared before the getter, and that order fixes their vtable slots.
        /// Unlike set_Retain, the setter takes its int by value ([param: In]).
        /// </summary>
        [DispId(0x68030013)]
        int Revision { [DispId(0x68030013)] [param: In] 
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030013)] get; }
        /// <summary>
        /// A read/write BSTR property, also declared setter first. Its DispId 0x68030012 differs
        /// from that of InternalNameOriginal.
        /// </summary>
        [DispId(0x68030012)]
        string InternalName { [param: In, MarshalAs(UnmanagedType.BStr)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030012)]
            set; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030012)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// Mirrors the class member. Both arguments are passed by reference, and InternalName is
        /// marshalled as a BSTR in each direction.
        /// </summary>
        [DispId(0x60030022), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)]
        dtsWorkitem FindChild([In, Out, MarshalAs(UnmanagedType.BStr)] ref string InternalName, [In, Out] ref int Revision);
        [DispId(0x68030010)]
        dtsWorkitems Children { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030010)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x6803000f)]
        bool IsOpened { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803000f)] get; }
        [DispId(0x6803000e)]
        bool IsNew { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803000e)] get; }
        [DispId(0x6803000d)]
        bool HasBeenModified { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803000d)] get; }
        [DispId(0x6803000c)]
        bool IsReserved { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803000c)] get; }
        [DispId(0x6803000b)]
        bool IsInWorkflow { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803000b)] get; }
        [DispId(0x6803000a)]
        string WorkitemClassName { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803000a)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(0x68030009)]
        edtsWorkitemType WorkitemType { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030009)] get; }
        [DispId(0x68030008)]
        string TimeStamp { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030008)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(0x68030006)]
        string SourceWorkset { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030006)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(0x68030005)]
        string SourceWorkstep { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030005)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(0x68030004)]
        string ServerName { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030004)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// A read/write BSTR property declared setter first. Each accessor repeats DispId
        /// 0x68030003.
        /// </summary>
        [DispId(0x68030003)]
        string ExternalName { [param: In, MarshalAs(UnmanagedType.BStr)]
            [DispId(0x68030003)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set; [DispId(0x68030003), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(0x68030002)]
        string DomainName { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030002)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(0x68030001)]
        dtsWorkitemLocations WorkitemLocations { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030001)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// Unlike the surrounding properties, Retain appears as explicit methods, with the getter
        /// first and the setter taking a ref bool. Both use DispId 0x68030000.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030000)]
        bool get_Retain();
        [DispId(0x68030000)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void set_Retain([In, Out] ref bool p0);
        /// <summary>
        /// Declared after the Retain pair, which fixes its vtable slot. It returns the save outcome
        /// as a dtsError interface object.
        /// </summary>
        [DispId(0x60030029), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)]
        dtsError Save();
        /// <summary>
        /// A read-only BSTR with its own DispId 0x6803002c, distinct from the read/write
        /// InternalName property.
        /// </summary>
        [DispId(0x6803002c)]
        string InternalNameOriginal { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803002c)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// This setter is declared before its getter, and both take slots after Save and
        /// InternalNameOriginal. They share DispId 0x6803002d, and the setter takes its value by
        /// reference.
        /// </summary>
        [DispId(0x6803002d)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void set_DoThumbnailsNeedRepainting([In, Out] ref bool p0);
        [DispId(0x6803002d)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool get_DoThumbnailsNeedRepainting();
        /// <summary>
        /// Declared last, away from its getter, yet sharing DispId 0x6803001b with it. Its vtable
        /// slot is therefore the final one, and the object is passed by reference as an IDispatch
        /// pointer.
        /// </summary>
        [DispId(0x6803001b)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void set_DocumentViewer([In, Out, MarshalAs(UnmanagedType.IDispatch)] ref object p0);
    }
}
