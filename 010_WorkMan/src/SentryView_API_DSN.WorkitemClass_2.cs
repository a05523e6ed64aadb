/*
 * Lets managed code create or wrap a COM work item object and call it through the _Workitem and
 * Workitem interfaces. Each method is extern with InternalCall, so the runtime forwards the call
 * to the COM object and no managed body runs. Most arguments are by reference with In and Out:
 * callers must pass variables, not literals, and the COM side may write new values back into them.
 */
#pragma warning disable CS1591, CS0108, CS0114

namespace WorkMan
{
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.CustomMarshalers;
    using System.Runtime.CompilerServices;
    using System.Runtime.Versioning;

    /// <summary>
    /// ClassInterface value 0 is ClassInterfaceType.None, so no class interface is generated and
    /// callers reach these members only through the implemented interfaces.
    /// </summary>
    [ComImport]
    [ClassInterface((short)0)]
    [Guid("54835642-5E3E-11D4-8A56-0010A40082A3")]
    public class WorkitemClass_2 : _Workitem, Workitem
    {
        // Methods
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809368)]
        public virtual extern void Reserve();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809369)]
        public virtual extern void UnReserve([In, Out] ref bool SaveChanges);

        /// <summary>
        /// The result is marshaled as a VARIANT, so the managed value may be a boxed value, a COM
        /// object or null; check its type before casting.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Struct)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809370)]
        public virtual extern object RemoveFromDesktop([In, Out] ref bool SaveChanges);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809371)]
        public virtual extern void ShowDocumentViewer([In, Out] ref short Ordinal);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809372)]
        public virtual extern void ShowIndexForm();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809373)]
        public virtual extern void Save();

        /// <summary>
        /// All three arguments are by reference, so pass copies if the caller's own values must not
        /// change.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809374)]
        public virtual extern void AddImagePage([In, Out, MarshalAs(UnmanagedType.BStr)] ref string PageName, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string FilePath, [In, Out] ref int OrdinalPos);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809375)]
        public virtual extern void AddImport([In, Out, MarshalAs(UnmanagedType.BStr)] ref string ImportClassName, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string ImportName, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string FilePath, [In, Out] ref int OrdinalPos);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809376)]
        public virtual extern void AddNote([In, Out, MarshalAs(UnmanagedType.BStr)] ref string NoteName, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string NoteText, [In, Out] ref int OrdinalPos);

        /// <summary>
        /// The enum values are distinct powers of two, so options combine with bitwise OR; for
        /// example, wmSendOptionsReturn | wmSendOptionsRetain gives 2 | 8 = 10. colQueueNames may
        /// be omitted.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809377)]
        public virtual extern void Send([In, Out] ref WorkitemSendConstants SendOptions, [Optional, In, Out, MarshalAs(UnmanagedType.Interface), IDispatchConstant] ref VBA.Collection colQueueNames);

        /// <summary>
        /// Folder is typed as a Workitem interface pointer. OrdinalPos is 0 when omitted.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809378)]
        public virtual extern void FileInFolder([In, Out, MarshalAs(UnmanagedType.Interface)] ref Workitem Folder, [Optional, In, Out, DefaultParameterValue(0)] ref int OrdinalPos);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809379)]
        public virtual extern void RemoveFromFolder([In, Out, MarshalAs(UnmanagedType.Interface)] ref Workitem Folder);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809380)]
        public virtual extern void Reclassify([In, Out, MarshalAs(UnmanagedType.BStr)] ref string NewClassName, [In, Out] ref wmReclassifyOption ReclassifyOption);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809382)]
        public virtual extern void RemotePrint([In, Out, MarshalAs(UnmanagedType.Interface)] ref PrintRequest PrintRequest);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809383)]
        public virtual extern void Fax([In, Out, MarshalAs(UnmanagedType.Interface)] ref FaxRequest FaxRequest);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809384)]
        public virtual extern void OpenWorkitem([In, Out] ref bool Reserve, [Optional, In, Out, DefaultParameterValue(false)] ref bool ShowViewer);

        /// <summary>
        /// get_Name and set_Name share one DispId, which COM treats as the get and put halves of a
        /// single Name property.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027086)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_Name();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027086)]
        public virtual extern void set_Name([In, Out, MarshalAs(UnmanagedType.BStr)] ref string value);
    }
}

#pragma warning restore CS1591, CS0108, CS0114
