/*
 * Wraps a creatable COM collection of workitems. Constructing it with new asks COM to create the
 * native object registered under the class GUID, and every member is an extern call forwarded to
 * that object. ClassInterfaceType.None means the class adds no interface of its own, so calls go
 * through _dtsWorkitems and dtsWorkitems. IEnumerable lets foreach walk the items.
 */
#pragma warning disable 1591

namespace LordeVel {
    using System;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    ///dtsWorkitems
    ///<para>GUID: {DAB14306-3BB1-11D4-BA35-000064657374}</para>
    ///</summary>
    [System.Runtime.InteropServices.GuidAttribute("DAB14306-3BB1-11D4-BA35-000064657374")]
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(2)))]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class dtsWorkitemsClass : LordeVel._dtsWorkitems, LordeVel.dtsWorkitems, System.Collections.IEnumerable {
        
        /// <summary>
        /// The key is passed as a VARIANT, so any object the native side accepts as an index or key
        /// can be given. It is In/Out and may be rewritten.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809347)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void Remove([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object vntIndexKey);
        
        /// <summary>
        /// The workitem goes over as an interface pointer by ref, and the caller's variable may
        /// refer to another object after the call.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809345)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void Add([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ref LordeVel.dtsWorkitem newWorkitem);
        
        /// <summary>
        /// The type filter is an optional VARIANT, and the count comes back as an int.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809346)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern int Count([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out, System.Runtime.InteropServices.Optional] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object RequestedWorkitemType);
        
        /// <summary>
        /// Takes the same name and revision pair as dtsWorkitem___v1.FindChild, plus a Deep flag,
        /// and all three are In/Out refs.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809344)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern LordeVel.dtsWorkitem FindWorkitem([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string InternalName, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref int Revision, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref bool Deep);

        /// <summary>
        /// DispId -4 is the standard COM enumerator id. The custom marshaler turns the native
        /// IEnumVARIANT into an IEnumerator, so foreach can step through the items.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(-4)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, C" +
            "ustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d" +
            "50a3a")]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(64)))]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern System.Collections.IEnumerator GetEnumerator();
    }
}
