/*
 * Declares a COM collection interface for form fields. It can be walked with foreach and also
 * exposes a SyncDesktop call.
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
    [Guid("5483562F-5E3E-11D4-8A56-0010A40082A3")]
    public interface _FormFields : IEnumerable
    {
        // Metodos 
        
        [TypeLibFunc((short)0x40), DispId(-4)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalTypeRef=typeof(EnumeratorToEnumVariantMarshaler))]
        new IEnumerator GetEnumerator();
        
        /// <summary>
        /// Declared after GetEnumerator, so it takes the next interface slot. Moving it would
        /// change which COM method is called.
        /// </summary>
        [DispId(1610809350)]
        void SyncDesktop();
    }
}

#pragma warning restore CS1591, CS0108, CS0114
