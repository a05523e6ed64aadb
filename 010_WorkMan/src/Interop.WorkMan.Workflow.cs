/*
 * Declares managed wrappers for COM classes, so workflow objects are created and called through
 * the runtime's COM interop rather than through managed code. Each class is marked ComImport with
 * its class GUID and ClassInterfaceType.None, so the runtime generates no class interface and
 * callers reach members through the interfaces each class lists. Every member is extern with
 * InternalCall and has no managed body: the runtime forwards each call to the underlying COM
 * object. The collection classes expose the COM enumerator member, so foreach can walk them.
 */
namespace WorkMan {
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Collections;
    
    
    /// <summary>
    ///WorkFlowVariableClass 的 Coclass 包装
    ///</summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.GuidAttribute("54835646-5E3E-11D4-8A56-0010A40082A3")]
    public class WorkFlowVariableClass : _WorkFlowVariable, WorkFlowVariable {
        /// <summary>
        /// Getter half of a property pair: SpecialName, the get_ prefix and the dispatch ID shared
        /// with set_VariableValue map both accessors onto one COM property. The value comes back as
        /// a VARIANT (UnmanagedType.Struct) boxed in an object, so callers cast it to the type they
        /// expect.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispIdAttribute(1745027073)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        virtual public extern object get_VariableValue();

        /// <summary>
        /// Setter takes the value by reference as an in/out VARIANT, so the COM object may write a
        /// changed value back into p0 during the call. It must keep the same dispatch ID as the
        /// getter, or the two accessors would address different COM properties.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispIdAttribute(1745027073)]
        virtual public extern void set_VariableValue([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object p0);

        /// <summary>
        /// Takes no arguments and returns nothing, so its whole effect stays on the COM object and
        /// is reached only through its own dispatch ID.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809351)]
        virtual public extern void VariableValueNone();
    }
    
    /// <summary>
    ///WorkflowHistoryClass 的 Coclass 包装
    ///</summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.GuidAttribute("54835638-5E3E-11D4-8A56-0010A40082A3")]
    public class WorkflowHistoryClass : _WorkflowHistory, WorkflowHistory, IEnumerable {
        /// <summary>
        /// Dispatch ID -4 is the standard COM new-enumerator ID. The custom marshaler wraps the
        /// returned IEnumVARIANT as an IEnumerator, so foreach over this object yields each COM
        /// item as an object. FHidden hides the member from type-library browsers. The marshaler is
        /// loaded by the assembly-qualified name in MarshalType, so that assembly must be loadable
        /// at run time.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
        [System.Runtime.InteropServices.DispIdAttribute(-4)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        virtual public extern IEnumerator GetEnumerator();
    }
    
    /// <summary>
    ///WorkflowLocationsClass 的 Coclass 包装
    ///</summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.GuidAttribute("5483563C-5E3E-11D4-8A56-0010A40082A3")]
    public class WorkflowLocationsClass : _WorkflowLocations, WorkflowLocations, System.Collections.IEnumerable {
        /// <summary>
        /// Uses the same enumerator pattern as the history collection: dispatch ID -4, IEnumVARIANT
        /// converted to IEnumerator, so this class can be walked with foreach.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
        [System.Runtime.InteropServices.DispIdAttribute(-4)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        virtual public extern IEnumerator GetEnumerator();
    }
    
    /// <summary>
    ///WorkflowQueueClass 的 Coclass 包装
    ///</summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.GuidAttribute("5483561B-5E3E-11D4-8A56-0010A40082A3")]
    public class WorkflowQueueClass : _WorkflowQueue, WorkflowQueue {
        /// <summary>
        /// MaxMatches is passed by reference in both directions. The COM object receives the
        /// caller's value and may overwrite it, so read the variable again after the call instead
        /// of relying on what was passed in.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809349)]
        virtual public extern void GetContents([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref int MaxMatches);

        /// <summary>
        /// Returns nothing directly. ReserveOption goes in and comes back by reference, so its
        /// value after the call may differ from the one supplied.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809350)]
        virtual public extern void GetNextWorkitem([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref bool ReserveOption);

        /// <summary>
        /// Both arguments are in/out. Workitem is marshaled as a COM interface pointer, so the
        /// caller's variable may be replaced with a different item when the call returns, and
        /// ReserveOption may likewise be rewritten.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809353)]
        virtual public extern void RetrieveWorkitem([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ref Workitem Workitem, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref bool ReserveOption);
    }
    
    /// <summary>
    ///WorkflowQueuesClass 的 Coclass 包装
    ///</summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.GuidAttribute("5483561D-5E3E-11D4-8A56-0010A40082A3")]
    public class WorkflowQueuesClass : _WorkflowQueues, WorkflowQueues, System.Collections.IEnumerable {
        /// <summary>
        /// Dispatch ID -4 with the enumerator marshaler lets foreach walk this collection. Items
        /// arrive as plain objects and need a cast to their interface type.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
        [System.Runtime.InteropServices.DispIdAttribute(-4)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        virtual public extern IEnumerator GetEnumerator();
    }
    
    /// <summary>
    ///WorkflowVariablesClass 的 Coclass 包装
    ///</summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.GuidAttribute("54835648-5E3E-11D4-8A56-0010A40082A3")]
    public class WorkflowVariablesClass : _WorkflowVariables, WorkflowVariables, System.Collections.IEnumerable {
        /// <summary>
        /// Dispatch ID -4 with the same enumerator marshaler gives foreach support. Each variable
        /// arrives as an object, to be cast before use.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
        [System.Runtime.InteropServices.DispIdAttribute(-4)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        virtual public extern IEnumerator GetEnumerator();
    }
}
