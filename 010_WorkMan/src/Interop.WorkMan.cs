/*
 * Wraps a COM workflow library's coclasses as managed types and bridges the desktop's outgoing
 * events to .NET delegates. The extern classes forward each call to the COM object through the
 * runtime, passing strings as BSTRs and interfaces as COM pointers, and copying [In, Out] ref
 * arguments back after the call. Event hookup goes through __Desktop_EventProvider. The first add_
 * call finds the connection point on the wrapped container, and each added handler gets its own
 * __Desktop_SinkHelper, advised under its own cookie. Removing the last helper releases the
 * connection point, so a later add starts over. Each sink helper relays COM callbacks to whichever
 * delegate it holds.
 */
using System;
using System.Collections;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Threading;

namespace WorkMan
{
  /// <summary>
  /// Receives calls on the __Desktop event interface. ClassInterfaceType.None means COM sees only
  /// that interface. The provider fills in at most one delegate per helper, so a callback for the
  /// other method finds null and returns without effect.
  /// </summary>
  [ClassInterface(ClassInterfaceType.None)]
  public sealed class __Desktop_SinkHelper : __Desktop
  {
    public __Desktop_TerminateEventHandler m_TerminateDelegate;
    public __Desktop_NotifyEventHandler m_NotifyDelegate;
    /// <summary>
    /// Cookie returned by Advise; the provider passes it to Unadvise to detach exactly this helper.
    /// </summary>
    public int m_dwCookie;

    public void Terminate()
    {
      if (this.m_TerminateDelegate == null)
        return;
      this.m_TerminateDelegate();
    }

    /// <summary>
    /// Passes all four arguments through by ref, so any value the handler writes goes back to the
    /// COM caller.
    /// </summary>
    public void Notify(
      ref iiCollection items,
      ref NoticeActionConstants action,
      ref NoticeTypeConstants noticeType,
      ref wmError error)
    {
      if (this.m_NotifyDelegate == null)
        return;
      this.m_NotifyDelegate(ref items, ref action, ref noticeType, ref error);
    }

    /// <summary>
    /// Internal, so only code in this assembly (the provider) creates helpers; the cookie stays 0
    /// until Advise assigns one.
    /// </summary>
    internal __Desktop_SinkHelper()
    {
      this.m_dwCookie = 0;
      this.m_TerminateDelegate = null;
      this.m_NotifyDelegate = null;
    }
  }

  internal sealed partial class __Desktop_EventProvider : __Desktop_Event, IDisposable
  {
    /// <summary>
    /// Set by the constructor's cast; Init queries it for the connection point.
    /// </summary>
    private UCOMIConnectionPointContainer m_ConnectionPointContainer;
    /// <summary>
    /// One helper per added handler of either kind, in insertion order; null before the first add
    /// and again after the last helper is removed.
    /// </summary>
    private ArrayList m_aEventSinkHelpers;
    /// <summary>
    /// Null means not connected; the add_ methods test it to decide whether to call Init first.
    /// </summary>
    private UCOMIConnectionPoint m_ConnectionPoint;

    /// <summary>
    /// Needs m_ConnectionPointContainer from the constructor. Looks up the connection point for the
    /// event interface whose id is built from the byte array, and starts a fresh empty helper list
    /// alongside it.
    /// </summary>
    private void Init()
    {
      UCOMIConnectionPoint connectionPoint = null;
      Guid structure = new Guid(new byte[16]
      {
        40,
        86,
        131,
        84,
        62,
        94,
        212,
        17,
        138,
        86,
        0,
        16,
        164,
        0,
        130,
        163
      });
      this.m_ConnectionPointContainer.FindConnectionPoint(ref structure, out connectionPoint);
      this.m_ConnectionPoint = connectionPoint;
      this.m_aEventSinkHelpers = new ArrayList();
    }

    /// <summary>
    /// Connects lazily, then advises a new helper before storing the delegate in it. An event
    /// delivered in that gap finds a null delegate and is dropped by the helper's null check. If
    /// Advise throws, the helper never reaches the list and the finally block still releases the
    /// lock.
    /// </summary>
    public void add_Terminate(__Desktop_TerminateEventHandler value)
    {
      // Locking on this instance serializes every add and remove, so the list and the connection
      // point always change together.
      Monitor.Enter(this);
      try
      {
        if (this.m_ConnectionPoint == null)
          this.Init();
        __Desktop_SinkHelper desktopSinkHelper = new __Desktop_SinkHelper();
        int pdwCookie = 0;
        this.m_ConnectionPoint.Advise(desktopSinkHelper, out pdwCookie);
        desktopSinkHelper.m_dwCookie = pdwCookie;
        desktopSinkHelper.m_TerminateDelegate = value;
        this.m_aEventSinkHelpers.Add(desktopSinkHelper);
      }
      finally
      {
        Monitor.Exit(this);
      }
    }

    /// <summary>
    /// Scans in insertion order for the first helper whose Terminate delegate equals value, then
    /// removes and unadvises only that one. Delegate equality compares method and target, so adding
    /// one handler twice gives two helpers and one remove leaves one of them. Helpers made by
    /// add_Notify have a null Terminate delegate and are skipped.
    /// </summary>
    public void remove_Terminate(__Desktop_TerminateEventHandler value)
    {
      Monitor.Enter(this);
      try
      {
        // A null list means nothing was added yet or everything was removed, so there is nothing
        // to detach.
        if (this.m_aEventSinkHelpers == null)
          return;
        int count = this.m_aEventSinkHelpers.Count;
        int index = 0;
        if (count <= 0)
          return;
        do
        {
          __Desktop_SinkHelper eventSinkHelper = (__Desktop_SinkHelper) this.m_aEventSinkHelpers[index];
          if (eventSinkHelper.m_TerminateDelegate != null && eventSinkHelper.m_TerminateDelegate.Equals(value))
          {
            this.m_aEventSinkHelpers.RemoveAt(index);
            this.m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
            // count is the size before RemoveAt, so count <= 1 means the list is now empty. For
            // example, with one helper, count is 1, the list drops to 0, and both fields are
            // nulled, so the next add calls Init again. If no helper matches, the loop ends at
            // index == count with nothing changed.
            if (count <= 1)
            {
              Marshal.ReleaseComObject(this.m_ConnectionPoint);
              this.m_ConnectionPoint = null;
              this.m_aEventSinkHelpers = null;
              break;
            }
            break;
          }
          ++index;
        }
        while (index < count);
      }
      finally
      {
        Monitor.Exit(this);
      }
    }

    /// <summary>
    /// Same steps as add_Terminate, but fills the Notify delegate; both kinds share one helper list
    /// and one connection point.
    /// </summary>
    public void add_Notify(__Desktop_NotifyEventHandler value)
    {
      Monitor.Enter(this);
      try
      {
        if (this.m_ConnectionPoint == null)
          this.Init();
        __Desktop_SinkHelper desktopSinkHelper = new __Desktop_SinkHelper();
        int pdwCookie = 0;
        this.m_ConnectionPoint.Advise(desktopSinkHelper, out pdwCookie);
        desktopSinkHelper.m_dwCookie = pdwCookie;
        desktopSinkHelper.m_NotifyDelegate = value;
        this.m_aEventSinkHelpers.Add(desktopSinkHelper);
      }
      finally
      {
        Monitor.Exit(this);
      }
    }

    /// <summary>
    /// Mirrors remove_Terminate, matching on the Notify delegate. The last-helper check counts
    /// helpers of both kinds, so the connection point stays while any Terminate helper remains.
    /// </summary>
    public void remove_Notify(__Desktop_NotifyEventHandler value)
    {
      Monitor.Enter(this);
      try
      {
        if (this.m_aEventSinkHelpers == null)
          return;
        int count = this.m_aEventSinkHelpers.Count;
        int index = 0;
        if (count <= 0)
          return;
        do
        {
          __Desktop_SinkHelper eventSinkHelper = (__Desktop_SinkHelper) this.m_aEventSinkHelpers[index];
          if (eventSinkHelper.m_NotifyDelegate != null && eventSinkHelper.m_NotifyDelegate.Equals(value))
          {
            this.m_aEventSinkHelpers.RemoveAt(index);
            this.m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
            if (count <= 1)
            {
              Marshal.ReleaseComObject(this.m_ConnectionPoint);
              this.m_ConnectionPoint = null;
              this.m_aEventSinkHelpers = null;
              break;
            }
            break;
          }
          ++index;
        }
        while (index < count);
      }
      finally
      {
        Monitor.Exit(this);
      }
    }

    /// <summary>
    /// The cast throws InvalidCastException if o does not expose the connection point container; no
    /// connection is made until the first add.
    /// </summary>
    public __Desktop_EventProvider(object o)
    {
      this.m_ConnectionPointContainer = (UCOMIConnectionPointContainer) o;
    }

    /// <summary>
    /// Only suppresses finalization; advised helpers stay connected until they are removed through
    /// the remove_ methods.
    /// </summary>
    public void Dispose()
    {
      GC.SuppressFinalize(this);
    }
  }

  /// <summary>
  /// COM-imported coclass. ComSourceInterfaces names __Desktop as its outgoing interface, the same
  /// interface the sink helper implements.
  /// </summary>
  [ComImport]
  [Guid("54835627-5E3E-11D4-8A56-0010A40082A3")]
  [TypeLibType((short) 2)]
  [ComSourceInterfaces("WorkMan.__Desktop\0\0")]
  [ClassInterface(ClassInterfaceType.None)]
  public class DesktopClass : _Desktop, Desktop, __Desktop_Event
  {
    /// <summary>
    /// The result comes back as a VARIANT and surfaces as object.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(1610809352)]
    [return: MarshalAs(UnmanagedType.Struct)]
    public virtual extern object Cleanup();

    /// <summary>
    /// The getter and setter share dispatch id 1745027076 because they are the two accessors of one
    /// COM property.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    [DispId(1745027076)]
    [return: MarshalAs(UnmanagedType.Interface)]
    public virtual extern Workitems get_SelectedItems();

    /// <summary>
    /// Takes the collection by ref, so the COM side can replace the caller's reference.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    [DispId(1745027076)]
    public virtual extern void set_SelectedItems([In, Out, MarshalAs(UnmanagedType.Interface)] ref Workitems p0);
  }

  [ComImport]
  [Guid("5483564C-5E3E-11D4-8A56-0010A40082A3")]
  [ClassInterface(ClassInterfaceType.None)]
  public class DomainClass : _Domain, Domain
  {
    /// <summary>
    /// All three arguments are [In, Out] by ref; the two strings cross as BSTRs.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(1610809358)]
    public virtual extern void CreateWorkitem([In, Out, MarshalAs(UnmanagedType.BStr)] ref string WorkitemName, [In, Out] ref WorkitemTypeConstants WorkitemType, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string WorkitemClass);

    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    [DispId(1745027075)]
    [return: MarshalAs(UnmanagedType.Interface)]
    public virtual extern WorkflowQueues get_WorkflowQueues([In, Out] ref wmQueueTypeConstants QueueType);

    /// <summary>
    /// UserName is optional with a declared default, so callers may pass only Name and Category.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    [DispId(1745027074)]
    [return: MarshalAs(UnmanagedType.Interface)]
    public virtual extern WorkflowVariables get_WorkflowVariables([In, Out, MarshalAs(UnmanagedType.BStr)] ref string Name, [In, Out] ref wmWorkflowVariableCategory Category, [In, Out, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] ref string UserName);

    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    [DispId(1745027073)]
    public virtual extern wmAbility get_FunctionalSecurity([In, Out] ref wmSecurity WhatFunction);

    /// <summary>
    /// Every argument, including MaxMatches and the QueryForm interface, is passed by ref and
    /// copied back after the call.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(1610809359)]
    public virtual extern void Query([In, Out, MarshalAs(UnmanagedType.Interface)] ref FormFields QryFields, [In, Out] ref wmQueryTypeConstants QueryType, [In, Out] ref wmQueryLocationConstants QueryLocation, [In, Out] ref int MaxMatches, [In, Out, MarshalAs(UnmanagedType.Interface)] ref QueryForm QueryForm);

    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(1610809361)]
    public virtual extern void RetrieveWorkitem([In, Out, MarshalAs(UnmanagedType.Interface)] ref Workitem Workitem, [In, Out] ref bool ReserveOption, [In, Out] ref bool AutoViewOption);

    /// <summary>
    /// Takes the workitem's ID as a BSTR, whereas RetrieveWorkitem takes a Workitem interface.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(1610809362)]
    public virtual extern void RetrieveWorkitemByID([In, Out, MarshalAs(UnmanagedType.BStr)] ref string ObjectID, [In, Out] ref bool ReserveOption, [In, Out] ref bool AutoViewOption);
  }

  /// <summary>
  /// Dispatch id -4 marks the COM enumeration member. EnumeratorToEnumVariantMarshaler wraps the
  /// returned IEnumVARIANT as an IEnumerator, so foreach works over the collection.
  /// </summary>
  [ComImport]
  [ClassInterface(ClassInterfaceType.None)]
  [Guid("54835621-5E3E-11D4-8A56-0010A40082A3")]
  public class DomainsClass : _Domains, Domains, IEnumerable
  {
    [MethodImpl(MethodImplOptions.InternalCall)]
    [TypeLibFunc((short) 64)]
    [DispId(-4)]
    [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
    public virtual extern IEnumerator GetEnumerator();
  }

  [ComImport]
  [ClassInterface(ClassInterfaceType.None)]
  [Guid("54835630-5E3E-11D4-8A56-0010A40082A3")]
  public class FormFieldsClass : _FormFields, FormFields, IEnumerable
  {
    /// <summary>
    /// Same enumeration marshaling as DomainsClass.GetEnumerator.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(-4)]
    [TypeLibFunc((short) 64)]
    [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
    public virtual extern IEnumerator GetEnumerator();

    /// <summary>
    /// Takes no arguments and returns nothing; any effect happens on the COM side.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(1610809350)]
    public virtual extern void SyncDesktop();
  }

  /// <summary>
  /// Also implements _Page, so an image page can be used wherever a _Page is expected.
  /// </summary>
  [ComImport]
  [ClassInterface(ClassInterfaceType.None)]
  [Guid("54835652-5E3E-11D4-8A56-0010A40082A3")]
  public class ImagePageClass : _ImagePage, ImagePage, _Page
  {
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(1610809357)]
    public virtual extern void SaveAsFile([In, Out, MarshalAs(UnmanagedType.BStr)] ref string FileName);

    /// <summary>
    /// Declared without a DispId, unlike the matching member on PageClass.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    public virtual extern void set_PageName([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);

    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    [TypeLibFunc((short) 64)]
    [return: MarshalAs(UnmanagedType.Interface)]
    public virtual extern LordeVel._dtsPage get_dtsPage();

    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    [TypeLibFunc((short) 64)]
    public virtual extern void set_dtsPage([In, Out, MarshalAs(UnmanagedType.Interface)] ref LordeVel._dtsPage p0);

    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void Delete();

    /// <summary>
    /// The parent crosses as an IDispatch pointer, not a typed interface.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    public virtual extern void set_Parent([In, Out, MarshalAs(UnmanagedType.IDispatch)] ref object p0);

    /// <summary>
    /// These extern members are explicit interface implementations, callable only through a
    /// _ImagePage reference, not through the class.
    /// </summary>
    extern void _ImagePage.ReservedSlot1();
    extern void _ImagePage.ReservedSlot2();
    extern void _ImagePage.ReservedSlot3();
  }

  /// <summary>
  /// Same member shape as ImagePageClass, under a different class id and with _Import in place of
  /// _ImagePage.
  /// </summary>
  [ComImport]
  [Guid("54835650-5E3E-11D4-8A56-0010A40082A3")]
  [ClassInterface(ClassInterfaceType.None)]
  public class ImportClass_2 : _Import, Import, _Page
  {
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(1610809357)]
    public virtual extern void SaveAsFile([In, Out, MarshalAs(UnmanagedType.BStr)] ref string FileName);

    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    public virtual extern void set_PageName([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);

    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    [TypeLibFunc((short) 64)]
    [return: MarshalAs(UnmanagedType.Interface)]
    public virtual extern LordeVel._dtsPage get_dtsPage();

    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    [TypeLibFunc((short) 64)]
    public virtual extern void set_dtsPage([In, Out, MarshalAs(UnmanagedType.Interface)] ref LordeVel._dtsPage p0);

    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void Delete();

    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    public virtual extern void set_Parent([In, Out, MarshalAs(UnmanagedType.IDispatch)] ref object p0);

    /// <summary>
    /// Explicit implementations as well, reachable only through an _Import reference.
    /// </summary>
    extern void _Import.ReservedSlot1();
    extern void _Import.ReservedSlot2();
    extern void _Import.ReservedSlot3();
  }

  [ComImport]
  [Guid("54835619-5E3E-11D4-8A56-0010A40082A3")]
  [ClassInterface(ClassInterfaceType.None)]
  public class ImportClassesClass : _ImportClasses, ImportClasses, IEnumerable
  {
    [MethodImpl(MethodImplOptions.InternalCall)]
    [TypeLibFunc((short) 64)]
    [DispId(-4)]
    [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
    public virtual extern IEnumerator GetEnumerator();
  }

  /// <summary>
  /// Unlike the image and import pages, it has no SaveAsFile member of its own.
  /// </summary>
  [ComImport]
  [Guid("54835654-5E3E-11D4-8A56-0010A40082A3")]
  [ClassInterface(ClassInterfaceType.None)]
  public class NoteClass : _Note, Note, _Page
  {
    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    public virtual extern void set_PageName([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);

    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    [TypeLibFunc((short) 64)]
    [return: MarshalAs(UnmanagedType.Interface)]
    public virtual extern LordeVel._dtsPage get_dtsPage();

    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    [TypeLibFunc((short) 64)]
    public virtual extern void set_dtsPage([In, Out, MarshalAs(UnmanagedType.Interface)] ref LordeVel._dtsPage p0);

    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void Delete();

    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    public virtual extern void set_Parent([In, Out, MarshalAs(UnmanagedType.IDispatch)] ref object p0);

    /// <summary>
    /// Explicit implementation, reachable only through a _Note reference.
    /// </summary>
    extern void _Note._VtblGap7_3();
  }

  /// <summary>
  /// Values arrive in the action argument of __Desktop_SinkHelper.Notify. Numbering starts at 1
  /// with no zero member, so default(NoticeActionConstants) matches none of the names.
  /// </summary>
  [Guid("14326FC4-3E4F-11D4-BA40-00C04F3DF09B")]
  public enum NoticeActionConstants
  {
    wmReserveWorkitem = 1,
    wmUnReserveWorkitem = 2,
    wmRemoveFromDesktop = 3,
    wmCreateWorkitem = 4,
    wmSaveWorkitem = 5,
    wmAddImagePage = 6,
    wmAddImport = 7,
    wmAddNote = 8,
    wmSaveAsFile = 9,
    wmDeletePage = 10,
    wmSendWorkitem = 11,
    wmFileIntoFolder = 12,
    wmRemoveFromFolder = 13,
    wmReclassifyWorkitem = 14,
    wmQueueGetNextWorkitem = 15,
    wmQueueGetContents = 16,
    wmQueueRetrieveWorkitem = 17,
    wmPrintRequest = 18,
    wmFaxRequest = 19,
    wmQuery = 20,
    wmRetrieveWorkitem = 21,
    wmOpenWorkitem = 22,
  }

  /// <summary>
  /// Arrives as Notify's noticeType argument; it likewise has no zero member.
  /// </summary>
  [Guid("14326FC5-3E4F-11D4-BA40-00C04F3DF09B")]
  public enum NoticeTypeConstants
  {
    wmNoticeActivity = 1,
    wmNoticeCompleted = 2,
    wmNoticeErrored = 3,
  }

  /// <summary>
  /// Plain page coclass; here each accessor pair shares one DispId, as with
  /// DesktopClass.SelectedItems.
  /// </summary>
  [ComImport]
  [ClassInterface(ClassInterfaceType.None)]
  [Guid("54835632-5E3E-11D4-8A56-0010A40082A3")]
  public class PageClass : _Page, Page
  {
    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    [DispId(1745027074)]
    public virtual extern void set_PageName([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);

    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    [DispId(1745027073)]
    [TypeLibFunc((short) 64)]
    [return: MarshalAs(UnmanagedType.Interface)]
    public virtual extern LordeVel._dtsPage get_dtsPage();

    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    [TypeLibFunc((short) 64)]
    [DispId(1745027073)]
    public virtual extern void set_dtsPage([In, Out, MarshalAs(UnmanagedType.Interface)] ref LordeVel._dtsPage p0);

    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(1610809348)]
    public virtual extern void Delete();

    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    [DispId(1745027072)]
    public virtual extern void set_Parent([In, Out, MarshalAs(UnmanagedType.IDispatch)] ref object p0);
  }

  [ComImport]
  [Guid("54835634-5E3E-11D4-8A56-0010A40082A3")]
  [ClassInterface(ClassInterfaceType.None)]
  public class PagesClass : _Pages, Pages, IEnumerable
  {
    /// <summary>
    /// RequestedPageType is an optional ref argument, so callers may omit it.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(1610809347)]
    public virtual extern int Count([In, Out, Optional] ref wmPageTypeConstants RequestedPageType);

    [MethodImpl(MethodImplOptions.InternalCall)]
    [TypeLibFunc((short) 64)]
    [DispId(-4)]
    [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
    public virtual extern IEnumerator GetEnumerator();
  }

  /// <summary>
  /// Another enumerable collection wrapper, using the same dispatch id -4 marshaling as the other
  /// GetEnumerator members.
  /// </summary>
  [ComImport]
  [ClassInterface(ClassInterfaceType.None)]
  [Guid("5483561F-5E3E-11D4-8A56-0010A40082A3")]
  public class QueryFormsClass : _QueryForms, QueryForms, IEnumerable
  {
    /// <summary>
    /// The custom marshaler converts the COM enumerator into an IEnumerator on each call.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [TypeLibFunc((short) 64)]
    [DispId(-4)]
    [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
    public virtual extern IEnumerator GetEnumerator();
  }
}
