/*
 * Declares the COM interface for a desktop object. Its Cleanup call returns a VARIANT, and its
 * SelectedItems property exposes a Workitems collection.
 */
#pragma warning disable CS1591, CS0108, CS0114

namespace WorkMan
{
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.CustomMarshalers;
    using System.Runtime.CompilerServices;
    using System.Runtime.Versioning;

    [ComImport]
    [Guid("54835626-5E3E-11D4-8A56-0010A40082A3")]
    [TypeLibType(4304)]
    public interface _Desktop
    {
        // Metodos 
        
        [DispId(1610809352)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object Cleanup();

        // Propiedades 
        
        [DispId(1745027076)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Workitems get_SelectedItems();

        /// <summary>
        /// Shares the getter's DispId, so COM treats the pair as one property. Because the value is
        /// by reference, the callee may replace the caller's reference.
        /// </summary>
        [DispId(1745027076)]
        void set_SelectedItems([In, Out, MarshalAs(UnmanagedType.Interface)] ref Workitems value);
    }
}

#pragma warning restore CS1591, CS0108, CS0114
