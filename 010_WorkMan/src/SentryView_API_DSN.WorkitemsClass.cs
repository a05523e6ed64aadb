/*
 * Wraps a COM collection of work items that takes new entries through AddWorkitem and can be
 * walked with foreach. AddWorkitem's argument is by reference, so it needs a variable. DispId -4
 * marks GetEnumerator as the standard COM new-enum member. The custom marshaler converts the
 * result to an IEnumerator.
 */
#pragma warning disable CS1591, CS0108, CS0114

namespace WorkMan
{
    using System;
    using System.Collections;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.CustomMarshalers;
    using System.Runtime.CompilerServices;
    using System.Runtime.Versioning;

    [TypeLibType(2)]
    [ClassInterface((short)0)]
    [ComImport]
    [Guid("54835611-5E3E-11D4-8A56-0010A40082A3")]
    public class WorkitemsClass : _Workitems, Workitems, IEnumerable
    {
        // Methods
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809347)]
        public virtual extern void AddWorkitem([In, Out, MarshalAs(UnmanagedType.Interface)] ref Workitem Workitem);

        [TypeLibFunc((short)0x40)]
        [DispId(-4)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalTypeRef=typeof(EnumeratorToEnumVariantMarshaler))]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern IEnumerator GetEnumerator();
    }
}

#pragma warning restore CS1591, CS0108, CS0114
