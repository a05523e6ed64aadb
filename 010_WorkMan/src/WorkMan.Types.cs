/*
 * Declares the COM interop interfaces through which C# code drives a workflow COM library, plus
 * the VBA Collection interface. Each coclass interface inherits its members from the
 * underscore-prefixed interface and names a class in CoClass, so C# `new` on the interface
 * constructs that class through COM activation. The interfaces with no base and an empty body
 * carry only an IID. A cast to one of them succeeds only when the object answers QueryInterface
 * for that IID, and no members can be called through them.
 */
namespace WorkMan
{
    using System;
    using System.Collections;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    // Types the other files use and do not declare. The type library is not in the repository:
    // X takes the IID of its coclass's _X; the IIDs of QueryForm, PrintRequest, FaxRequest, wmError
    // and iiCollection are generated here and must be taken from the type library before use.
    [ComImport, Guid("54835641-5E3E-11D4-8A56-0010A40082A3"), CoClass(typeof(WorkitemClass_2))]
    public interface Workitem : _Workitem
    {
    }

    [ComImport, Guid("54835610-5E3E-11D4-8A56-0010A40082A3"), CoClass(typeof(WorkitemsClass))]
    public interface Workitems : _Workitems
    {
    }

    [ComImport, Guid("54835614-5E3E-11D4-8A56-0010A40082A3"), CoClass(typeof(WorkitemClassesClass))]
    public interface WorkitemClasses : _WorkitemClasses
    {
    }

    /// <summary>
    /// Desktop is the only interface here that also inherits an event interface. This lets callers
    /// use `+=` on Desktop's events directly, instead of wiring connection points by hand.
    /// </summary>
    [ComImport, Guid("54835626-5E3E-11D4-8A56-0010A40082A3"), CoClass(typeof(DesktopClass))]
    public interface Desktop : _Desktop, __Desktop_Event
    {
    }

    /// <summary>
    /// ComEventInterface ties the events declared here to the __Desktop source interface.
    /// Subscriptions are routed through __Desktop_EventProvider, which does the connection-point
    /// work. ComVisible(false) keeps this interface out of any type library exported from the
    /// assembly.
    /// </summary>
    [ComVisible(false), ComEventInterface(typeof(__Desktop), typeof(__Desktop_EventProvider)), TypeLibType((short)16)]
    public interface __Desktop_Event
    {
    }

    [ComImport, Guid("5483564B-5E3E-11D4-8A56-0010A40082A3"), CoClass(typeof(DomainClass))]
    public interface Domain : _Domain
    {
    }

    [ComImport, Guid("54835620-5E3E-11D4-8A56-0010A40082A3"), CoClass(typeof(DomainsClass))]
    public interface Domains : _Domains
    {
    }

    [ComImport, Guid("5483562F-5E3E-11D4-8A56-0010A40082A3"), CoClass(typeof(FormFieldsClass))]
    public interface FormFields : _FormFields
    {
    }

    [ComImport, Guid("54835631-5E3E-11D4-8A56-0010A40082A3"), CoClass(typeof(PageClass))]
    public interface Page : _Page
    {
    }

    [ComImport, Guid("54835633-5E3E-11D4-8A56-0010A40082A3"), CoClass(typeof(PagesClass))]
    public interface Pages : _Pages
    {
    }

    [ComImport, Guid("54835651-5E3E-11D4-8A56-0010A40082A3"), CoClass(typeof(ImagePageClass))]
    public interface ImagePage : _ImagePage
    {
    }

    [ComImport, Guid("5483564F-5E3E-11D4-8A56-0010A40082A3"), CoClass(typeof(ImportClass_2))]
    public interface Import : _Import
    {
    }

    [ComImport, Guid("54835618-5E3E-11D4-8A56-0010A40082A3"), CoClass(typeof(ImportClassesClass))]
    public interface ImportClasses : _ImportClasses
    {
    }

    [ComImport, Guid("54835653-5E3E-11D4-8A56-0010A40082A3"), CoClass(typeof(NoteClass))]
    public interface Note : _Note
    {
    }

    [ComImport, Guid("5483561E-5E3E-11D4-8A56-0010A40082A3"), CoClass(typeof(QueryFormsClass))]
    public interface QueryForms : _QueryForms
    {
    }

    [ComImport, Guid("5483561A-5E3E-11D4-8A56-0010A40082A3"), CoClass(typeof(WorkflowQueueClass))]
    public interface WorkflowQueue : _WorkflowQueue
    {
    }

    [ComImport, Guid("5483561C-5E3E-11D4-8A56-0010A40082A3"), CoClass(typeof(WorkflowQueuesClass))]
    public interface WorkflowQueues : _WorkflowQueues
    {
    }

    [ComImport, Guid("54835647-5E3E-11D4-8A56-0010A40082A3"), CoClass(typeof(WorkflowVariablesClass))]
    public interface WorkflowVariables : _WorkflowVariables
    {
    }

    [ComImport, Guid("54835645-5E3E-11D4-8A56-0010A40082A3"), CoClass(typeof(WorkFlowVariableClass))]
    public interface WorkFlowVariable : _WorkFlowVariable
    {
    }

    [ComImport, Guid("54835637-5E3E-11D4-8A56-0010A40082A3"), CoClass(typeof(WorkflowHistoryClass))]
    public interface WorkflowHistory : _WorkflowHistory
    {
    }

    [ComImport, Guid("5483563B-5E3E-11D4-8A56-0010A40082A3"), CoClass(typeof(WorkflowLocationsClass))]
    public interface WorkflowLocations : _WorkflowLocations
    {
    }

    /// <summary>
    /// Since QueryForm and the four interfaces after it declare no members, code can hold, pass and
    /// compare them but cannot call into them. Calls would need members with matching dispatch IDs
    /// added to the body.
    /// </summary>
    [ComImport, Guid("E1BEBC7E-9D42-4EF9-B79D-477793E8B4A1")]
    public interface QueryForm
    {
    }

    [ComImport, Guid("D04F8624-8196-4060-B232-92D9B32187C7")]
    public interface PrintRequest
    {
    }

    [ComImport, Guid("7FB1443A-2CE4-453E-A1D9-4EDE96D4BA19")]
    public interface FaxRequest
    {
    }

    [ComImport, Guid("B632B416-E0F7-4ABA-ABBA-44A5C331CE0B")]
    public interface wmError
    {
    }

    [ComImport, Guid("C740AFA3-C076-4246-B88D-4222E256E205")]
    public interface iiCollection
    {
    }
}

namespace VBA
{
    using System.Collections;
    using System.Runtime.InteropServices;

    // The VBA library's Collection (msvbvm60 type library, which is not to be had here).
    [ComImport, Guid("A4C46780-499F-101B-BB78-00AA00383CBB"), TypeLibType((short)0x1050)]
    public interface _Collection : IEnumerable
    {
        /// <summary>
        /// DispId 0 makes Item the default member, so late-bound callers can index the collection
        /// directly. MarshalAs Struct marshals each object parameter and return value as a VARIANT.
        /// </summary>
        [DispId(0)] [return: MarshalAs(UnmanagedType.Struct)]
        object Item([In, MarshalAs(UnmanagedType.Struct)] ref object Index);
        /// <summary>
        /// The Optional attribute lets C# callers omit Key, Before and After when calling through
        /// this COM interface.
        /// </summary>
        [DispId(1)]
        void Add([In, MarshalAs(UnmanagedType.Struct)] ref object Item, [In, Optional, MarshalAs(UnmanagedType.Struct)] ref object Key, [In, Optional, MarshalAs(UnmanagedType.Struct)] ref object Before, [In, Optional, MarshalAs(UnmanagedType.Struct)] ref object After);
        /// <summary>
        /// Count is declared as a method here, so C# callers write Count() rather than reading a
        /// property.
        /// </summary>
        [DispId(2)]
        int Count();
        [DispId(3)]
        void Remove([In, MarshalAs(UnmanagedType.Struct)] ref object Index);
        /// <summary>
        /// DispId -4 is the standard new-enum member. The custom marshaler turns the returned
        /// IEnumVARIANT into an IEnumerator, which lets foreach work over the collection. The `new`
        /// modifier hides IEnumerable.GetEnumerator with this marshaled version.
        /// </summary>
        [DispId(-4)] [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new IEnumerator GetEnumerator();
    }

    /// <summary>
    /// Collection shares _Collection's IID but names no CoClass. C# therefore cannot create an
    /// instance with `new`; it can only wrap a Collection obtained from another COM call.
    /// </summary>
    [ComImport, Guid("A4C46780-499F-101B-BB78-00AA00383CBB")]
    public interface Collection : _Collection
    {
    }
}
