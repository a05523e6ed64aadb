/*
 * Wraps a COM collection class so managed code can walk it with foreach. GetEnumerator is
 * forwarded to the COM object. The custom marshaler turns the returned IEnumVARIANT into a managed
 * IEnumerator.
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

    [ComImport]
    [Guid("54835615-5E3E-11D4-8A56-0010A40082A3")]
    [ClassInterface((short)0)]
    public class WorkitemClassesClass : _WorkitemClasses, WorkitemClasses, IEnumerable
    {
        // Methods
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc((short)0x40)]
        [DispId(-4)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalTypeRef=typeof(EnumeratorToEnumVariantMarshaler))]
        public virtual extern IEnumerator GetEnumerator();
    }
}

#pragma warning restore CS1591, CS0108, CS0114
