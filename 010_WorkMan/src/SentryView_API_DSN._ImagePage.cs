/*
 * Declares the COM interface for an image page, exposing only SaveAsFile to managed code.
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
    [Guid("54835651-5E3E-11D4-8A56-0010A40082A3")]
    [TypeLibType(4304)]
    public interface _ImagePage
    {
        // Metodos 
        void ReservedSlot1();
        /// <summary>
        /// The placeholder methods fill the three slots before SaveAsFile so the call reaches the
        /// right COM entry. Removing them shifts it.
        /// </summary>
        void ReservedSlot2();
        void ReservedSlot3();
        
        [DispId(1610809357)]
        void SaveAsFile([In, Out, MarshalAs(UnmanagedType.BStr)] ref string FileName);
    }
}

#pragma warning restore CS1591, CS0108, CS0114
