/*
 * Declares a COM collection interface whose only member is the enumerator. The new keyword hides
 * IEnumerable.GetEnumerator so that the DispId -4 and custom marshaler attributes apply. This lets
 * foreach walk the COM collection.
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
    [TypeLibType(4304)]
    [Guid("54835620-5E3E-11D4-8A56-0010A40082A3")]
    public interface _Domains : IEnumerable
    {
        // Metodos 
        
        [TypeLibFunc((short)0x40), DispId(-4)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalTypeRef=typeof(EnumeratorToEnumVariantMarshaler))]
        new IEnumerator GetEnumerator();
    }
}

#pragma warning restore CS1591, CS0108, CS0114
