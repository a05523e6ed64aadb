/*
 * Declares managed views of native COM interfaces, event signatures and constant sets so .NET code
 * can call the WorkMan objects. Each interface is bound to its native counterpart by the Guid on
 * it. The collection interfaces expose their native enumerator through DispId -4 and a custom
 * marshaler, so they work with foreach. Property accessors appear as get_ and set_ method pairs
 * that share one DispId, and most arguments are passed by reference in both directions. The
 * __Desktop dispatch interface and its two delegates describe the desktop's notifications, and the
 * enums supply the integer codes that the methods pass.
 */
namespace WorkMan
{
    using System;
    using System.Collections;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Binds to the native interface whose IID is in the Guid. The runtime calls these members
    /// through vtable slots in declaration order, so reordering, inserting or removing a member
    /// here shifts every later call to a different native method.
    /// </summary>
    [ComImport, Guid("54835618-5E3E-11D4-8A56-0010A40082A3"), TypeLibType((short)0x10d0)]
    public interface _ImportClasses : IEnumerable
    {
        /// <summary>
        /// DispId -4 is the standard new-enumerator member. The custom marshaler wraps the returned
        /// native enumerator as an IEnumerator, which lets foreach walk the collection through
        /// IEnumerable. Each collection interface below repeats this pattern.
        /// </summary>
        [DispId(-4), TypeLibFunc((short)0x40)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        IEnumerator GetEnumerator();
    }

    [ComImport, TypeLibType((short)0x10d0), Guid("54835653-5E3E-11D4-8A56-0010A40082A3")]
    public interface _Note
    {
        /// <summary>
        /// Placeholder named for the vtable slots it occupies; it keeps the managed layout aligned
        /// with the native interface.
        /// </summary>
        void _VtblGap7_3();
    }

    [ComImport, Guid("54835631-5E3E-11D4-8A56-0010A40082A3"), TypeLibType((short)0x10d0)]
    public interface _Page
    {
        /// <summary>
        /// The string travels as a BSTR by reference, so the callee can write a changed value back
        /// into the caller's variable.
        /// </summary>
        [DispId(0x68030002)]
        void set_PageName([MarshalAs(UnmanagedType.BStr), In, Out] ref string p0);
        /// <summary>
        /// get_dtsPage and set_dtsPage share DispId 0x68030001, which makes them the read and write
        /// halves of one COM property. The setter takes the object by reference, not by value.
        /// </summary>
        [TypeLibFunc((short)0x40), DispId(0x68030001)]
        [return: MarshalAs(UnmanagedType.Interface)]
        LordeVel._dtsPage get_dtsPage();
        [TypeLibFunc((short)0x40), DispId(0x68030001)]
        void set_dtsPage([MarshalAs(UnmanagedType.Interface), In, Out] ref LordeVel._dtsPage p0);
        [DispId(0x60030004)]
        void Delete();
        [DispId(0x68030000)]
        void set_Parent([MarshalAs(UnmanagedType.IDispatch), In, Out] ref object p0);
    }

    [ComImport, Guid("54835633-5E3E-11D4-8A56-0010A40082A3"), TypeLibType((short)0x10d0)]
    public interface _Pages : IEnumerable
    {
        /// <summary>
        /// RequestedPageType is optional but passed by reference. The value crosses as a plain
        /// integer, for example 3 for wmPageTypeNote.
        /// </summary>
        [DispId(0x60030003)]
        int Count([In, Out, Optional] ref wmPageTypeConstants RequestedPageType);
        [DispId(-4), TypeLibFunc((short)0x40)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        IEnumerator GetEnumerator();
    }

    [ComImport, Guid("5483561E-5E3E-11D4-8A56-0010A40082A3"), TypeLibType((short)0x10d0)]
    public interface _QueryForms : IEnumerable
    {
        [DispId(-4), TypeLibFunc((short)0x40)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        IEnumerator GetEnumerator();
    }

    [ComImport, Guid("54835645-5E3E-11D4-8A56-0010A40082A3"), TypeLibType((short)0x10d0)]
    public interface _WorkFlowVariable
    {
        /// <summary>
        /// The value is marshaled as a VARIANT. get_VariableValue can return any automation type
        /// boxed in an object, and set_VariableValue accepts one; both share DispId 0x68030001.
        /// </summary>
        [DispId(0x68030001)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object get_VariableValue();
        [DispId(0x68030001)]
        void set_VariableValue([MarshalAs(UnmanagedType.Struct), In, Out] ref object p0);
        [DispId(0x60030007)]
        void VariableValueNone();
    }

    [ComImport, Guid("54835637-5E3E-11D4-8A56-0010A40082A3"), TypeLibType((short)0x10d0)]
    public interface _WorkflowHistory : IEnumerable
    {
        [TypeLibFunc((short)0x40), DispId(-4)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        IEnumerator GetEnumerator();
    }

    [ComImport, Guid("5483563B-5E3E-11D4-8A56-0010A40082A3"), TypeLibType((short)0x10d0)]
    public interface _WorkflowLocations : IEnumerable
    {
        [DispId(-4), TypeLibFunc((short)0x40)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        IEnumerator GetEnumerator();
    }

    [ComImport, TypeLibType((short)0x10d0), Guid("5483561A-5E3E-11D4-8A56-0010A40082A3")]
    public interface _WorkflowQueue
    {
        /// <summary>
        /// MaxMatches is passed by reference, so the native method can overwrite it. From C# 4 on,
        /// a plain value may be passed here without ref; the compiler then supplies a temporary,
        /// and any value written back is lost.
        /// </summary>
        [DispId(0x60030005)]
        void GetContents([In, Out] ref int MaxMatches);
        [DispId(0x60030006)]
        void GetNextWorkitem([In, Out] ref bool ReserveOption);
        /// <summary>
        /// Workitem is marshaled as an interface pointer by reference, so the native side can
        /// replace the object that the caller's variable holds.
        /// </summary>
        [DispId(0x60030009)]
        void RetrieveWorkitem([MarshalAs(UnmanagedType.Interface), In, Out] ref Workitem Workitem, [In, Out] ref bool ReserveOption);
    }

    [ComImport, Guid("5483561C-5E3E-11D4-8A56-0010A40082A3"), TypeLibType((short)0x10d0)]
    public interface _WorkflowQueues : IEnumerable
    {
        [TypeLibFunc((short)0x40), DispId(-4)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        IEnumerator GetEnumerator();
    }

    [ComImport, TypeLibType((short)0x10d0), Guid("54835647-5E3E-11D4-8A56-0010A40082A3")]
    public interface _WorkflowVariables : IEnumerable
    {
        [DispId(-4), TypeLibFunc((short)0x40)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        IEnumerator GetEnumerator();
    }

    [ComImport, TypeLibType((short)0x10d0), Guid("54835641-5E3E-11D4-8A56-0010A40082A3")]
    public interface _Workitem
    {
        [DispId(0x60030018)]
        void Reserve();
        /// <summary>
        /// A bool in these COM signatures marshals as VARIANT_BOOL, so true crosses as -1 and false
        /// as 0.
        /// </summary>
        [DispId(0x60030019)]
        void UnReserve([In, Out] ref bool SaveChanges);
        [DispId(0x6803000e)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_Name();
        [DispId(0x6803000e)]
        void set_Name([MarshalAs(UnmanagedType.BStr), In, Out] ref string p0);
        /// <summary>
        /// The result comes back as a VARIANT unpacked into object. Its runtime type depends on
        /// what the native method stores, so check it before casting.
        /// </summary>
        [DispId(0x6003001a)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object RemoveFromDesktop([In, Out] ref bool SaveChanges);
        [DispId(0x6003001b)]
        void ShowDocumentViewer([In, Out] ref short Ordinal);
        [DispId(0x6003001c)]
        void ShowIndexForm();
        [DispId(0x6003001d)]
        void Save();
        [DispId(0x6003001e)]
        void AddImagePage([MarshalAs(UnmanagedType.BStr), In, Out] ref string PageName, [MarshalAs(UnmanagedType.BStr), In, Out] ref string FilePath, [In, Out] ref int OrdinalPos);
        [DispId(0x6003001f)]
        void AddImport([MarshalAs(UnmanagedType.BStr), In, Out] ref string ImportClassName, [MarshalAs(UnmanagedType.BStr), In, Out] ref string ImportName, [MarshalAs(UnmanagedType.BStr), In, Out] ref string FilePath, [In, Out] ref int OrdinalPos);
        [DispId(0x60030020)]
        void AddNote([MarshalAs(UnmanagedType.BStr), In, Out] ref string NoteName, [MarshalAs(UnmanagedType.BStr), In, Out] ref string NoteText, [In, Out] ref int OrdinalPos);
        /// <summary>
        /// SendOptions is passed by reference as a WorkitemSendConstants value. colQueueNames is
        /// optional and is the only collection-typed argument in this interface.
        /// </summary>
        [DispId(0x60030021)]
        void Send([In, Out] ref WorkitemSendConstants SendOptions, [MarshalAs(UnmanagedType.Interface), In, Out, Optional, IDispatchConstant] ref VBA.Collection colQueueNames);
        /// <summary>
        /// OrdinalPos defaults to 0, so filing into Folder without a position sends 0 to the native
        /// method.
        /// </summary>
        [DispId(0x60030022)]
        void FileInFolder([MarshalAs(UnmanagedType.Interface), In, Out] ref Workitem Folder, [In, Out, Optional, DefaultParameterValue(0)] ref int OrdinalPos);
        [DispId(0x60030023)]
        void RemoveFromFolder([MarshalAs(UnmanagedType.Interface), In, Out] ref Workitem Folder);
        [DispId(0x60030024)]
        void Reclassify([MarshalAs(UnmanagedType.BStr), In, Out] ref string NewClassName, [In, Out] ref wmReclassifyOption ReclassifyOption);
        [DispId(0x60030026)]
        void RemotePrint([MarshalAs(UnmanagedType.Interface), In, Out] ref PrintRequest PrintRequest);
        [DispId(0x60030027)]
        void Fax([MarshalAs(UnmanagedType.Interface), In, Out] ref FaxRequest FaxRequest);
        /// <summary>
        /// ShowViewer defaults to false, so a call that passes only Reserve sends false for
        /// ShowViewer. Reserve has no default and must always be given.
        /// </summary>
        [DispId(0x60030028)]
        void OpenWorkitem([In, Out] ref bool Reserve, [Optional, DefaultParameterValue(false), In, Out] ref bool ShowViewer);
    }

    [ComImport, TypeLibType((short)0x10d0), Guid("54835614-5E3E-11D4-8A56-0010A40082A3")]
    public interface _WorkitemClasses : IEnumerable
    {
        [DispId(-4), TypeLibFunc((short)0x40)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        IEnumerator GetEnumerator();
    }

    [ComImport, Guid("54835610-5E3E-11D4-8A56-0010A40082A3"), TypeLibType((short)0x10d0)]
    public interface _Workitems : IEnumerable
    {
        [DispId(0x60030003)]
        void AddWorkitem([MarshalAs(UnmanagedType.Interface), In, Out] ref Workitem Workitem);
        [TypeLibFunc((short)0x40), DispId(-4)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        IEnumerator GetEnumerator();
    }

    /// <summary>
    /// InterfaceType 2 makes this a dispatch-only interface. Calls go through IDispatch by DispId,
    /// so the DispIds 1 and 2 matter here and the member order does not.
    /// </summary>
    [ComImport, Guid("54835628-5E3E-11D4-8A56-0010A40082A3"), InterfaceType((short)2), TypeLibType((short)0x1090)]
    public interface __Desktop
    {
        /// <summary>
        /// Notify delivers its four arguments by reference, in this order, to handlers of the shape
        /// __Desktop_NotifyEventHandler.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)]
        void Notify([MarshalAs(UnmanagedType.Interface), In, Out] ref iiCollection NotifyProps, [In, Out] ref NoticeActionConstants NotifyTrans, [In, Out] ref NoticeTypeConstants NotifyType, [MarshalAs(UnmanagedType.Interface), In, Out] ref wmError NotifyError);
        [DispId(2), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Terminate();
    }

    /// <summary>
    /// The parameter list mirrors __Desktop.Notify exactly, including by-reference passing and
    /// interface marshaling, so the two signatures must change together.
    /// </summary>
    [ComVisible(false)]
    public delegate void __Desktop_NotifyEventHandler([MarshalAs(UnmanagedType.Interface), In, Out] ref iiCollection NotifyProps, [In, Out] ref NoticeActionConstants NotifyTrans, [In, Out] ref NoticeTypeConstants NotifyType, [In, Out, MarshalAs(UnmanagedType.Interface)] ref wmError NotifyError);

    /// <summary>
    /// Handler shape for __Desktop.Terminate, which carries no arguments.
    /// </summary>
    [ComVisible(false)]
    public delegate void __Desktop_TerminateEventHandler();

    /// <summary>
    /// Values cross the COM boundary as plain integers, so the native side sees the numbers 0 to 2,
    /// not the names, and renumbering changes their meaning.
    /// </summary>
    [Guid("14326FF9-3E4F-11D4-BA40-00C04F3DF09B")]
    public enum wmAbility
    {
        wmAbilityNo = 0,
        wmAbilityYesIfCreator = 1,
        wmAbilityYes = 2
    }

    [Guid("14326FCF-3E4F-11D4-BA40-00C04F3DF09B")]
    public enum wmDataTypeConstants
    {
        /// <summary>
        /// Only the first member is set and the rest count up by one, so wmFormTypeNumber is 2,
        /// wmFormTypeDate is 5 and wmFormTypeMemo is 9.
        /// </summary>
        wmFormTypeText = 1,
        wmFormTypeNumber,
        wmFormTypeBoolean,
        wmFormTypeCurrency,
        wmFormTypeDate,
        wmFormTypePercent,
        wmFormTypeDecimal,
        wmFormTypeSignature,
        wmFormTypeMemo
    }

    [Guid("14326FE4-3E4F-11D4-BA40-00C04F3DF09B")]
    public enum wmFaxPageRangeConstants
    {
        /// <summary>
        /// No explicit values are given, so the members are 0, 1 and 2, and wmFaxPageRangeAll is
        /// also the enum's default value.
        /// </summary>
        wmFaxPageRangeAll,
        wmFaxPageRangeNone,
        wmFaxPageRangeFromTo
    }

    [Guid("14326FCE-3E4F-11D4-BA40-00C04F3DF09B")]
    public enum wmFormFieldFlagsConstants
    {
        /// <summary>
        /// Single-bit values that combine with |, so Required | UpperCase gives 9. The enum has no
        /// Flags attribute, so ToString on such a combination prints the number instead of the
        /// names.
        /// </summary>
        wmFormFieldFlagsRequired = 1,
        wmFormFieldFlagsDisplayOnly = 2,
        wmFormFieldFlagsNoEcho = 4,
        wmFormFieldFlagsUpperCase = 8,
        wmFormFieldFlagsRightJustify = 0x10,
        wmFormFieldFlagsAutoClear = 0x20,
        wmFormFieldFlagsAutoAdvance = 0x40,
        wmFormFieldFlagsGroupTab = 0x80,
        wmFormFieldFlagsRetainZeros = 0x100,
        wmFormFieldFlagsYesNo = 0x200,
        wmFormFieldFlagsVerify = 0x400,
        wmFormFieldFlagsScratch = 0x800,
        wmFormFieldFlagsValueList = 0x1000
    }

    [Guid("14326FCD-3E4F-11D4-BA40-00C04F3DF09B")]
    public enum wmFormFieldStatusConstants
    {
        /// <summary>
        /// These are also single bits, from 1 to 0x10; a status with ReadOnly and ReadOnlyOverride
        /// both set is 0x18, which is 24.
        /// </summary>
        wmFormFieldStatusKeyVerify = 1,
        wmFormFieldStatusOCRVerify = 2,
        wmFormFieldStatusKeyUpdate = 4,
        wmFormFieldStatusReadOnly = 8,
        wmFormFieldStatusReadOnlyOverride = 0x10
    }

    [Guid("14326FB2-3E4F-11D4-BA40-00C04F3DF09B")]
    public enum wmImportClassAccessConstants
    {
        /// <summary>
        /// Read is 1 and Write is 4, with nothing at 2, so both together make 5 and write access is
        /// tested by masking with 4.
        /// </summary>
        wmImportClassAccessNone = 0,
        wmImportClassAccessRead = 1,
        wmImportClassAccessWrite = 4
    }

    [Guid("14326FBF-3E4F-11D4-BA40-00C04F3DF09B")]
    public enum wmNoticePropertyConstants
    {
        /// <summary>
        /// Counting starts at 1 and goes up by one, so propQueueName is 10 and propFaxRequest is
        /// 13.
        /// </summary>
        propWorkitem = 1,
        propPage,
        propFileName,
        propQueueNames,
        propSendOptions,
        propFolder,
        propClassName,
        propWorkflowLocations,
        propWorkitems,
        propQueueName,
        propDomainName,
        propPrintRequest,
        propFaxRequest,
        /// <summary>
        /// Repeats 13, so it shares its value with propFaxRequest, and converting 13 back to a name
        /// may give either member.
        /// </summary>
        propLastOne = 13
    }

    [Guid("14326FD4-3E4F-11D4-BA40-00C04F3DF09B")]
    public enum wmPageTypeConstants
    {
        /// <summary>
        /// Values run from 1 to 3 and no member has 0, so default(wmPageTypeConstants) matches no
        /// named page type.
        /// </summary>
        wmPageTypeImage = 1,
        wmPageTypeImport,
        wmPageTypeNote
    }
}
