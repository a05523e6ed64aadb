#pragma warning disable 1591

namespace LordeVel
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// ComImport with a fixed GUID means instances come only from the native side, and the runtime
    /// uses that GUID when a native object is cast to this interface. No InterfaceType attribute is
    /// given, so the interface is treated as dual and calls through it use vtable slots in
    /// declaration order. Moving, adding or removing a member would shift every later slot and send
    /// calls to the wrong native method. The DispIds serve late-bound IDispatch calls and must
    /// match the server's.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(16)))]
    [System.Runtime.InteropServices.GuidAttribute("7CEC3711-4919-11D4-BA4E-00C04F3DDAAB")]
    public interface dtsWorkitem___v1
    {

        /// <summary>
        /// Get-only string returned as a BSTR, with no setter here, so only the native object can
        /// change it.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027100)]
        string FormViews
        {
            [System.Runtime.InteropServices.DispIdAttribute(1745027100)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// Options holds bit values, apart from edtsDocumentViewerNormal, so callers can OR them:
        /// Show | Top gives 1 | 4 = 5. The argument is In/Out, so it must be a variable and may
        /// hold a different value afterwards. The viewer comes back as a plain object wrapping
        /// IDispatch, so its members are reached late-bound, for example through dynamic.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809373)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        object OpenDocumentViewer(
                        [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref LordeVel.edtsDocumentViewerOptions Options);

        /// <summary>
        /// Takes and returns nothing, and the signature does not keep the HRESULT, so a failure
        /// reported by the native object is raised as an exception by the interop layer.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809375)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void CloseDocumentViewer();

        /// <summary>
        /// This is a method rather than a property, so it is called as IsVisible(), and the COM
        /// boolean result is converted to a .NET bool.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809376)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool IsVisible();

        /// <summary>
        /// This is the getter half of DocumentViewer, written as a plain SpecialName method that
        /// shares DispId 1745027099 with set_DocumentViewer, so C# callers invoke
        /// get_DocumentViewer() directly.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027099)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName()]
        object get_DocumentViewer();

        /// <summary>
        /// edtsAccessUnknown is 0, which is also what default(edtsAccess) gives if nothing else is
        /// set.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027098)]
        LordeVel.edtsAccess Access
        {
            [System.Runtime.InteropServices.DispIdAttribute(1745027098)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// Returned as a typed interface pointer, so the caller gets a dtsWorkitemHistory wrapper
        /// rather than a late-bound object.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027097)]
        LordeVel.dtsWorkitemHistory History
        {
            [System.Runtime.InteropServices.DispIdAttribute(1745027097)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// IsDirty, IsNew and HasBeenModified are separate get-only flags with their own DispIds,
        /// and nothing here derives one from another. Each read calls the native object again.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027096)]
        bool IsDirty
        {
            [System.Runtime.InteropServices.DispIdAttribute(1745027096)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// Gives the class definition as a dtsWorkitemClass interface, while WorkitemClassName only
        /// returns a name string.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027094)]
        LordeVel.dtsWorkitemClass WorkitemClassDefinition
        {
            [System.Runtime.InteropServices.DispIdAttribute(1745027094)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        [System.Runtime.InteropServices.DispIdAttribute(1745027093)]
        LordeVel.dtsFormFields FormFields
        {
            [System.Runtime.InteropServices.DispIdAttribute(1745027093)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// The wanted page type goes in by ref: edtsPageTypeImage (1), edtsPageTypeImport (2) or
        /// edtsPageTypeNote (3). Being In/Out, it needs a variable, which may change on return. The
        /// Pages property returns the same dtsPages type with no filter argument.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809377)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        LordeVel.dtsPages GetPages(
                        [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref LordeVel.edtsPageType RequestedPageType);

        [System.Runtime.InteropServices.DispIdAttribute(1745027092)]
        LordeVel.dtsPages Pages
        {
            [System.Runtime.InteropServices.DispIdAttribute(1745027092)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// One of the few writable members. Revision and InternalName together form the pair that
        /// FindChild takes to locate a child.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027091)]
        int Revision
        {
            [System.Runtime.InteropServices.DispIdAttribute(1745027091)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(1745027091)]
            [param: System.Runtime.InteropServices.In]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }

        /// <summary>
        /// Read and written as a BSTR. InternalNameOriginal is a separate get-only string with its
        /// own DispId.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027090)]
        string InternalName
        {
            [System.Runtime.InteropServices.DispIdAttribute(1745027090)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(1745027090)]
            [param: System.Runtime.InteropServices.In]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }

        /// <summary>
        /// Finds a child by internal name and revision. Both are In/Out refs, so literals cannot be
        /// passed and the caller's variables may be rewritten. The native object decides what comes
        /// back when nothing matches. dtsWorkitemsClass.FindWorkitem takes the same pair plus a
        /// Deep flag.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809378)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        LordeVel.dtsWorkitem FindChild(
                        [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string InternalName, 
                        [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref int Revision);

        /// <summary>
        /// Returns dtsWorkitems, the interface that dtsWorkitemsClass implements with Add, Remove,
        /// Count, FindWorkitem and enumeration.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027088)]
        LordeVel.dtsWorkitems Children
        {
            [System.Runtime.InteropServices.DispIdAttribute(1745027088)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// IsOpened, IsReserved and IsInWorkflow follow the same get-only bool pattern, each read
        /// straight from the native object on every access.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027087)]
        bool IsOpened
        {
            [System.Runtime.InteropServices.DispIdAttribute(1745027087)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        [System.Runtime.InteropServices.DispIdAttribute(1745027086)]
        bool IsNew
        {
            [System.Runtime.InteropServices.DispIdAttribute(1745027086)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        [System.Runtime.InteropServices.DispIdAttribute(1745027085)]
        bool HasBeenModified
        {
            [System.Runtime.InteropServices.DispIdAttribute(1745027085)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        [System.Runtime.InteropServices.DispIdAttribute(1745027084)]
        bool IsReserved
        {
            [System.Runtime.InteropServices.DispIdAttribute(1745027084)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        [System.Runtime.InteropServices.DispIdAttribute(1745027083)]
        bool IsInWorkflow
        {
            [System.Runtime.InteropServices.DispIdAttribute(1745027083)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        [System.Runtime.InteropServices.DispIdAttribute(1745027082)]
        string WorkitemClassName
        {
            [System.Runtime.InteropServices.DispIdAttribute(1745027082)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        [System.Runtime.InteropServices.DispIdAttribute(1745027081)]
        LordeVel.edtsWorkitemType WorkitemType
        {
            [System.Runtime.InteropServices.DispIdAttribute(1745027081)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// Returned as a string, not a DateTime, so any parsing or comparison is left to the
        /// caller.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027080)]
        string TimeStamp
        {
            [System.Runtime.InteropServices.DispIdAttribute(1745027080)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        [System.Runtime.InteropServices.DispIdAttribute(1745027078)]
        string SourceWorkset
        {
            [System.Runtime.InteropServices.DispIdAttribute(1745027078)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        [System.Runtime.InteropServices.DispIdAttribute(1745027077)]
        string SourceWorkstep
        {
            [System.Runtime.InteropServices.DispIdAttribute(1745027077)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        [System.Runtime.InteropServices.DispIdAttribute(1745027076)]
        string ServerName
        {
            [System.Runtime.InteropServices.DispIdAttribute(1745027076)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// Writable like InternalName. The setter hands the .NET string to the native side as a
        /// BSTR.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027075)]
        string ExternalName
        {
            [System.Runtime.InteropServices.DispIdAttribute(1745027075)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(1745027075)]
            [param: System.Runtime.InteropServices.In]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }

        [System.Runtime.InteropServices.DispIdAttribute(1745027074)]
        string DomainName
        {
            [System.Runtime.InteropServices.DispIdAttribute(1745027074)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        [System.Runtime.InteropServices.DispIdAttribute(1745027073)]
        LordeVel.dtsWorkitemLocations WorkitemLocations
        {
            [System.Runtime.InteropServices.DispIdAttribute(1745027073)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// Retain is exposed as a get_/set_ method pair sharing DispId 1745027072 instead of as a
        /// property, so it is read with get_Retain().
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027072)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName()]
        bool get_Retain();

        /// <summary>
        /// The new value goes in by ref In/Out, so callers write set_Retain(ref keep) with a bool
        /// variable, which the native side may overwrite.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027072)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName()]
        void set_Retain(
                        [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref bool p0);

        /// <summary>
        /// Returns a dtsError interface, yet a failing HRESULT still becomes an exception, so
        /// callers must handle both a returned error object and a thrown one.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809385)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        LordeVel.dtsError Save();

        [System.Runtime.InteropServices.DispIdAttribute(1745027116)]
        string InternalNameOriginal
        {
            [System.Runtime.InteropServices.DispIdAttribute(1745027116)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// This setter is declared before its getter, unlike Retain. Both positions are vtable
        /// slots, so swapping them would misroute calls.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027117)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName()]
        void set_DoThumbnailsNeedRepainting(
                        [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref bool p0);

        [System.Runtime.InteropServices.DispIdAttribute(1745027117)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName()]
        bool get_DoThumbnailsNeedRepainting();

        /// <summary>
        /// This is the setter for DocumentViewer, declared last even though its getter sits near
        /// the top. The value travels by ref as IDispatch, so callers pass an object variable.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027099)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName()]
        void set_DocumentViewer(
                        [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)] ref object p0);
    }
}
