/*
 * Declares the COM interface for an import, exposing only SaveAsFile to managed code.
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
    [Guid("5483564F-5E3E-11D4-8A56-0010A40082A3")]
    [TypeLibType(4304)]
    public interface _Import
    {
        // Metodos 
        void ReservedSlot1();
        /// <summary>
        /// These placeholders keep SaveAsFile in the fourth interface slot. Deleting any of them
        /// would send the call to another method.
        /// </summary>
        void ReservedSlot2();
        void ReservedSlot3();
        
        [DispId(1610809357)]
        void SaveAsFile([In, Out, MarshalAs(UnmanagedType.BStr)] ref string FileName);
    }
}

#pragma warning restore CS1591, CS0108, CS0114
