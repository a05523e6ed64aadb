/*
 * Hosts a COM grid control inside Windows Forms by deriving from AxHost and exposing the grid's
 * interface as typed .NET properties, methods and events. AxHost creates the COM object from the
 * class id given to the base constructor; AttachInterfaces then caches the typed interface in ocx,
 * and most properties and methods forward to ocx or throw InvalidActiveXStateException while it is
 * null. CreateSink connects an event multicaster to the grid's event interface through a
 * connection-point cookie that DetachSink later disconnects. Each grid event is a .NET event
 * backed by a private delegate field, which the matching internal RaiseOn method invokes.
 */
namespace AxTrueDBGrid50 {
/// <summary>
/// The class id in this attribute and the string handed to the base constructor are the same GUID,
/// and AxHost creates the COM object from the constructor argument, so a change to one must be made
/// to the other as well. DesignTimeVisible lets the control appear in the designer, DefaultEvent
/// names AfterColUpdate as the event the designer wires when the control is double-clicked, and
/// DefaultProperty makes Text the property selected first in the property grid.
/// </summary>
[System.Windows.Forms.AxHost.ClsidAttribute("{00028c49-0000-0000-0000-000000000046}")]
[System.ComponentModel.DesignTimeVisibleAttribute(true)]
[System.ComponentModel.DefaultEventAttribute("AfterColUpdate")]
[System.ComponentModel.DefaultPropertyAttribute("Text")]
public class AxTDBGrid : System.Windows.Forms.AxHost {
    /// <summary>
    /// Typed view of the grid's COM object, assigned only in AttachInterfaces. It stays null until
    /// that method runs, and also if its cast fails, because the failure is swallowed there. Every
    /// forwarding member tests it first: most throw InvalidActiveXStateException, while Enabled,
    /// BackColor, ForeColor, Font and Text fall back to the value kept by the base Control instead.
    /// </summary>
    private TrueDBGrid50.ITrueDBGridCtrl ocx;

    /// <summary>
    /// Sink object built in CreateSink with this control passed to it as its owner. It is the
    /// object registered with the grid's connection point, so it is the target of the grid's COM
    /// event calls; holding it in a field keeps it referenced for as long as that connection lasts.
    /// </summary>
    private AxTDBGridEventMulticaster eventMulticaster;

    /// <summary>
    /// Registration returned when the multicaster is advised on the grid's event interface;
    /// DetachSink calls Disconnect on it to end the connection. It remains null if CreateSink
    /// failed before the assignment, and in that case the Disconnect call throws and DetachSink's
    /// empty catch absorbs it.
    /// </summary>
    private System.Windows.Forms.AxHost.ConnectionPointCookie cookie;

    /// <summary>
    /// Each field from here on backs one public event with the matching name. It holds the combined
    /// delegate of every current subscriber, or null when there are none; the event's add and
    /// remove accessors replace it through Delegate.Combine and Delegate.Remove, and the matching
    /// RaiseOn method reads it to call the subscribers in the order they were added.
    /// </summary>
    private TrueDBGridEvents_FetchCellTipsEventHandler fetchCellTipsHandler;

    private TrueDBGridEvents_PostEventEventHandler postEventHandler;

    private TrueDBGridEvents_ColMoveEventHandler colMoveHandler;

    /// <summary>
    /// Typed as plain System.EventHandler, so RaiseOnPaintEvent passes a bare System.EventArgs with
    /// no grid data. The same holds for the onAddNew, change, splitChange, afterUpdate,
    /// afterInsert, afterDelete, dblClick and clickEvent fields; all other handler fields use
    /// grid-specific delegate types whose argument objects carry the event's data.
    /// </summary>
    private System.EventHandler paintEventHandler;

    private System.EventHandler onAddNewHandler;

    /// <summary>
    /// Backs FetchRowStyleEvent. The event carries the Event suffix because the class already has a
    /// FetchRowStyle property, and C# does not allow a property and an event with one name in the
    /// same type; subscribing here is separate from setting that property.
    /// </summary>
    private TrueDBGridEvents_FetchRowStyleEventHandler fetchRowStyleEventHandler;

    private TrueDBGridEvents_FetchCellStyleEventHandler fetchCellStyleHandler;

    private TrueDBGridEvents_ValueItemErrorEventHandler valueItemErrorHandler;

    private TrueDBGridEvents_ComboSelectEventHandler comboSelectHandler;

    private TrueDBGridEvents_ButtonClickEventHandler buttonClickHandler;

    private TrueDBGridEvents_DragCellEventHandler dragCellHandler;

    private TrueDBGridEvents_FormatTextEventHandler formatTextHandler;

    private TrueDBGridEvents_LeftColChangeEventHandler leftColChangeHandler;

    private TrueDBGridEvents_FirstRowChangeEventHandler firstRowChangeHandler;

    private TrueDBGridEvents_ColEditEventHandler colEditHandler;

    private TrueDBGridEvents_BeforeColEditEventHandler beforeColEditHandler;

    private TrueDBGridEvents_AfterColEditEventHandler afterColEditHandler;

    private TrueDBGridEvents_UnboundColumnFetchEventHandler unboundColumnFetchHandler;

    private TrueDBGridEvents_ErrorEventHandler errorHandler;

    private TrueDBGridEvents_UnboundDeleteRowEventHandler unboundDeleteRowHandler;

    private TrueDBGridEvents_UnboundAddDataEventHandler unboundAddDataHandler;

    private TrueDBGridEvents_UnboundWriteDataEventHandler unboundWriteDataHandler;

    private TrueDBGridEvents_ClassicAddEventHandler classicAddHandler;

    private TrueDBGridEvents_ClassicDeleteEventHandler classicDeleteHandler;

    private TrueDBGridEvents_ClassicWriteEventHandler classicWriteHandler;

    private TrueDBGridEvents_ClassicReadEventHandler classicReadHandler;

    /// <summary>
    /// The Ex and non-Ex read-data events are stored in separate fields, so a handler added to
    /// UnboundReadDataEx is never reached through RaiseOnUnboundReadData, and the reverse; each
    /// RaiseOn method invokes only its own field.
    /// </summary>
    private TrueDBGridEvents_UnboundReadDataExEventHandler unboundReadDataExHandler;

    private TrueDBGridEvents_UnboundReadDataEventHandler unboundReadDataHandler;

    private TrueDBGridEvents_UnboundGetRelativeBookmarkEventHandler unboundGetRelativeBookmarkHandler;

    private System.EventHandler changeHandler;

    /// <summary>
    /// Backs KeyPressEvent, not the KeyPress event inherited from Control. A handler added to
    /// KeyPress is never stored here and is not called by RaiseOnKeyPressEvent; the same split
    /// applies to the key-down, key-up and mouse fields below.
    /// </summary>
    private TrueDBGridEvents_KeyPressEventHandler keyPressEventHandler;

    private TrueDBGridEvents_KeyDownEventHandler keyDownEventHandler;

    private TrueDBGridEvents_KeyUpEventHandler keyUpEventHandler;

    private TrueDBGridEvents_MouseUpEventHandler mouseUpEventHandler;

    private TrueDBGridEvents_MouseDownEventHandler mouseDownEventHandler;

    private TrueDBGridEvents_MouseMoveEventHandler mouseMoveEventHandler;

    private System.EventHandler splitChangeHandler;

    private TrueDBGridEvents_SelChangeEventHandler selChangeHandler;

    private TrueDBGridEvents_ScrollEventHandler scrollEventHandler;

    private TrueDBGridEvents_RowResizeEventHandler rowResizeHandler;

    private TrueDBGridEvents_RowColChangeEventHandler rowColChangeHandler;

    private TrueDBGridEvents_HeadClickEventHandler headClickHandler;

    private TrueDBGridEvents_ColResizeEventHandler colResizeHandler;

    private TrueDBGridEvents_BeforeUpdateEventHandler beforeUpdateHandler;

    private TrueDBGridEvents_BeforeInsertEventHandler beforeInsertHandler;

    private TrueDBGridEvents_BeforeDeleteEventHandler beforeDeleteHandler;

    private TrueDBGridEvents_BeforeColUpdateEventHandler beforeColUpdateHandler;

    private System.EventHandler afterUpdateHandler;

    private System.EventHandler afterInsertHandler;

    private System.EventHandler afterDeleteHandler;

    private TrueDBGridEvents_AfterColUpdateEventHandler afterColUpdateHandler;

    private System.EventHandler dblClickHandler;

    /// <summary>
    /// Backs ClickEvent rather than Control.Click; subscribers to the inherited Click event are not
    /// stored here and RaiseOnClickEvent does not call them.
    /// </summary>
    private System.EventHandler clickEventHandler;

    /// <summary>
    /// Gives AxHost the grid's class id as a string, which AxHost uses to create the COM object,
    /// then registers AboutBox through SetAboutBoxDelegate so AxHost can call it when an about box
    /// is requested. AboutBox itself throws while ocx is null, so that request fails until the
    /// interface has been attached.
    /// </summary>
    public AxTDBGrid() : 
            base("00028c49-0000-0000-0000-000000000046") {
        this.SetAboutBoxDelegate(new AboutBoxDelegate(this.AboutBox));
    }

    /// <summary>
    /// Forwarding pattern shared by every plain property in this class: the getter and setter each
    /// check ocx, throw InvalidActiveXStateException naming the property and whether a get or a set
    /// was attempted, and otherwise pass the value straight through with no caching or validation.
    /// Hidden serialization stops the Windows Forms designer from writing assignments for these
    /// properties into generated form code.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1)]
    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    public virtual bool AllowDelete {
        get {
            if ((this.ocx == null)) {
                // Reaching this throw means AttachInterfaces has not run yet or its cast failed
                // and was swallowed. Throwing here names the member and the access kind, which a
                // bare NullReferenceException from dereferencing ocx would not.
                throw new InvalidActiveXStateException("AllowDelete", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.AllowDelete;
        }
        set {
            if ((this.ocx == null)) {
                // The set path reports PropertySet instead of PropertyGet, so the exception tells
                // a failed write apart from a failed read of the same property.
                throw new InvalidActiveXStateException("AllowDelete", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.AllowDelete = value;
        }
    }

    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(2)]
    public virtual bool AllowAddNew {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("AllowAddNew", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.AllowAddNew;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("AllowAddNew", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.AllowAddNew = value;
        }
    }

    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(3)]
    public virtual bool AllowRowSizing {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("AllowRowSizing", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.AllowRowSizing;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("AllowRowSizing", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.AllowRowSizing = value;
        }
    }

    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(4)]
    public virtual bool AllowUpdate {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("AllowUpdate", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.AllowUpdate;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("AllowUpdate", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.AllowUpdate = value;
        }
    }

    /// <summary>
    /// Enum-typed properties such as this pass the grid's own enumeration through unchanged. C#
    /// lets any integer be cast to an enum, and an out-of-range value made that way is not checked
    /// here; it reaches the grid exactly as given.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(-520)]
    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    public virtual TrueDBGrid50.enumAppearanceConstants Appearance {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("Appearance", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.Appearance;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("Appearance", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.Appearance = value;
        }
    }

    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(-504)]
    public virtual TrueDBGrid50.enumBorderStyleConstants BorderStyle {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("BorderStyle", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.BorderStyle;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("BorderStyle", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.BorderStyle = value;
        }
    }

    /// <summary>
    /// Typed as object; the wrapper never inspects or converts the value in either direction, so
    /// whatever the getter returns is what must be handed back to members that take a bookmark,
    /// such as FirstRow, ReOpen or MoveRelative.
    /// </summary>
    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(5)]
    public virtual object Bookmark {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("Bookmark", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.Bookmark;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("Bookmark", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.Bookmark = value;
        }
    }

    /// <summary>
    /// Col is a 16-bit short, so callers holding an int must cast. Such a cast does not check range
    /// in an unchecked context: an int variable holding 40000 becomes -25536 before it reaches the
    /// grid. Row, Split, SelStartCol, SelEndCol, LeftCol and the Containing methods share this
    /// width.
    /// </summary>
    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(6)]
    public virtual short Col {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("Col", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.Col;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("Col", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.Col = value;
        }
    }

    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(7)]
    public virtual bool ColumnHeaders {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("ColumnHeaders", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.ColumnHeaders;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("ColumnHeaders", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.ColumnHeaders = value;
        }
    }

    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(72)]
    public virtual bool CurrentCellVisible {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("CurrentCellVisible", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.CurrentCellVisible;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("CurrentCellVisible", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.CurrentCellVisible = value;
        }
    }

    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(64)]
    public virtual bool CurrentCellModified {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("CurrentCellModified", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.CurrentCellModified;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("CurrentCellModified", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.CurrentCellModified = value;
        }
    }

    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(70)]
    public virtual bool DataChanged {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("DataChanged", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.DataChanged;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("DataChanged", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.DataChanged = value;
        }
    }

    /// <summary>
    /// The wrapper treats every data mode alike: it forwards the value and keeps all event
    /// families, bound, Unbound and Classic, wired the same way regardless of what this holds.
    /// </summary>
    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(37)]
    public virtual TrueDBGrid50.enumDataModeConstants DataMode {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("DataMode", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.DataMode;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("DataMode", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.DataMode = value;
        }
    }

    /// <summary>
    /// Browsable(false) keeps this out of the property grid on top of hidden serialization, so it
    /// can only be set from code. The cursor reference is handed to the grid as given, null
    /// included.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(9)]
    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.ComponentModel.BrowsableAttribute(false)]
    public virtual TrueDBGrid50.ICursor DataSource {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("DataSource", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.DataSource;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("DataSource", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.DataSource = value;
        }
    }

    /// <summary>
    /// Float-valued sizes such as this, HeadLines, RowHeight and CellTipsWidth are forwarded
    /// without any unit conversion, so they are in whatever units the grid itself uses, not
    /// necessarily Windows Forms pixels.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(10)]
    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    public virtual float DefColWidth {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("DefColWidth", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.DefColWidth;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("DefColWidth", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.DefColWidth = value;
        }
    }

    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(63)]
    public virtual bool EditActive {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("EditActive", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.EditActive;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("EditActive", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.EditActive = value;
        }
    }

    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(80)]
    public virtual bool EditDropDown {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("EditDropDown", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.EditDropDown;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("EditDropDown", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.EditDropDown = value;
        }
    }

    /// <summary>
    /// Enabled, BackColor, ForeColor, Font and Text override Control members and never throw when
    /// ocx is null. Browsable(true) keeps them visible in the property grid even though
    /// serialization is hidden like the rest.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(-514)]
    [System.ComponentModel.BrowsableAttribute(true)]
    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    public override bool Enabled {
        get {
            // The grid's value is trusted only when ocx exists and AxHost's PropsValid() also
            // returns true; otherwise the base Control's value is returned, so layout and designer
            // code can read this property before the COM object is ready.
            if (((this.ocx != null) 
                        && this.PropsValid())) {
                return this.ocx.Enabled;
            }
            return base.Enabled;
        }
        set {
            // The base is always written first, so Control-side state is updated even when the
            // grid is absent; the grid is then written only if ocx is set, and no exception is
            // raised otherwise.
            base.Enabled = value;
            if ((this.ocx != null)) {
                this.ocx.Enabled = value;
            }
        }
    }

    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(73)]
    public virtual bool ExtendRightColumn {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("ExtendRightColumn", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.ExtendRightColumn;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("ExtendRightColumn", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.ExtendRightColumn = value;
        }
    }

    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(22)]
    public virtual object FirstRow {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("FirstRow", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.FirstRow;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("FirstRow", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.FirstRow = value;
        }
    }

    /// <summary>
    /// Fonts cross the COM boundary as stdole.IFontDisp, and AxHost's GetFontFromIFont and
    /// GetIFontFromFont convert in each direction. Unlike the Font override, this property has no
    /// base fallback and throws while ocx is null.
    /// </summary>
    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.IFontDisp")]
    [System.Runtime.InteropServices.DispIdAttribute(11)]
    public virtual System.Drawing.Font HeadFont {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("HeadFont", ActiveXInvokeKind.PropertyGet);
            }
            return ((System.Drawing.Font)(GetFontFromIFont(this.ocx.HeadFont)));
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("HeadFont", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.HeadFont = ((stdole.IFontDisp)(GetIFontFromFont(value)));
        }
    }

    [System.Runtime.InteropServices.DispIdAttribute(12)]
    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    public virtual float HeadLines {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("HeadLines", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.HeadLines;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("HeadLines", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.HeadLines = value;
        }
    }

    /// <summary>
    /// Read-only window handle of the grid, returned as a 32-bit int as the ComAliasName records;
    /// with no setter, assigning it does not compile. Browsable(false) hides it and hWndEditor from
    /// the property grid.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(-515)]
    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.ComAliasNameAttribute("System.Int32")]
    [System.ComponentModel.BrowsableAttribute(false)]
    public virtual int hWnd {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("hWnd", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.hWnd;
        }
    }

    /// <summary>
    /// Handle of the grid's editor window, read-only like hWnd and forwarded on each read rather
    /// than cached, so two reads can return different values if the grid recreates that window.
    /// </summary>
    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.ComponentModel.BrowsableAttribute(false)]
    [System.Runtime.InteropServices.ComAliasNameAttribute("System.Int32")]
    [System.Runtime.InteropServices.DispIdAttribute(40)]
    public virtual int hWndEditor {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("hWndEditor", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.hWndEditor;
        }
    }

    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(74)]
    public virtual bool MarqueeUnique {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("MarqueeUnique", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.MarqueeUnique;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("MarqueeUnique", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.MarqueeUnique = value;
        }
    }

    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(75)]
    public virtual TrueDBGrid50.enumMarqueeStyleConstants MarqueeStyle {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("MarqueeStyle", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.MarqueeStyle;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("MarqueeStyle", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.MarqueeStyle = value;
        }
    }

    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(13)]
    public virtual bool RecordSelectors {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("RecordSelectors", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.RecordSelectors;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("RecordSelectors", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.RecordSelectors = value;
        }
    }

    /// <summary>
    /// Row shares Col's short width and unchecked-cast behaviour; the wrapper makes no conversion
    /// between Row and Bookmark, each being a separate call to the grid.
    /// </summary>
    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(14)]
    public virtual short Row {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("Row", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.Row;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("Row", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.Row = value;
        }
    }

    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(15)]
    public virtual TrueDBGrid50.enumDividerStyleConstants RowDividerStyle {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("RowDividerStyle", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.RowDividerStyle;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("RowDividerStyle", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.RowDividerStyle = value;
        }
    }

    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(16)]
    public virtual float RowHeight {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("RowHeight", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.RowHeight;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("RowHeight", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.RowHeight = value;
        }
    }

    [System.Runtime.InteropServices.DispIdAttribute(32)]
    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    public virtual TrueDBGrid50.enumScrollBarsConstants ScrollBars {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("ScrollBars", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.ScrollBars;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("ScrollBars", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.ScrollBars = value;
        }
    }

    /// <summary>
    /// SelStart, SelLength and SelText are independent forwards of int and string values; setting
    /// them in sequence makes one COM call each, and no check here ties the start and length to the
    /// text's actual length.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(65)]
    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    public virtual int SelLength {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("SelLength", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.SelLength;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("SelLength", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.SelLength = value;
        }
    }

    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(66)]
    public virtual int SelStart {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("SelStart", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.SelStart;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("SelStart", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.SelStart = value;
        }
    }

    [System.Runtime.InteropServices.DispIdAttribute(67)]
    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    public virtual string SelText {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("SelText", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.SelText;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("SelText", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.SelText = value;
        }
    }

    /// <summary>
    /// SelStartCol and SelEndCol are written by separate calls, so a selection change from code
    /// takes two round trips, and nothing here keeps the start at or below the end.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(17)]
    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    public virtual short SelStartCol {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("SelStartCol", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.SelStartCol;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("SelStartCol", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.SelStartCol = value;
        }
    }

    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(18)]
    public virtual short SelEndCol {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("SelEndCol", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.SelEndCol;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("SelEndCol", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.SelEndCol = value;
        }
    }

    /// <summary>
    /// A short index forwarded both ways; the wrapper does not compare it with the number of
    /// entries in Splits.
    /// </summary>
    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(43)]
    public virtual short Split {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("Split", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.Split;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("Split", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.Split = value;
        }
    }

    /// <summary>
    /// VisibleCols and VisibleRows have only getters: each read asks the grid again, so the value
    /// can change after a resize or scroll without any notification from this class.
    /// </summary>
    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(33)]
    public virtual short VisibleCols {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("VisibleCols", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.VisibleCols;
        }
    }

    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(19)]
    public virtual short VisibleRows {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("VisibleRows", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.VisibleRows;
        }
    }

    /// <summary>
    /// Same fallback scheme as Enabled, plus a colour conversion: the grid stores a uint OLE
    /// colour, as the ComAliasName records, and AxHost's helpers translate between that and
    /// System.Drawing.Color.
    /// </summary>
    [System.ComponentModel.BrowsableAttribute(true)]
    [System.Runtime.InteropServices.DispIdAttribute(-501)]
    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.ComAliasNameAttribute("System.UInt32")]
    public override System.Drawing.Color BackColor {
        get {
            if (((this.ocx != null) 
                        && this.PropsValid())) {
                // GetColorFromOleColor rebuilds a Color from the grid's value; for a plain RGB
                // value red sits in the low byte, so 0x000000FF comes back as pure red.
                return GetColorFromOleColor(this.ocx.BackColor);
            }
            return base.BackColor;
        }
        set {
            base.BackColor = value;
            if ((this.ocx != null)) {
                // GetOleColorFromColor runs only when ocx exists; Color.FromArgb(255, 0, 0) is
                // sent as 0x000000FF, with blue in the highest of the three colour bytes.
                this.ocx.BackColor = GetOleColorFromColor(value);
            }
        }
    }

    /// <summary>
    /// Same fallback and base-first write as BackColor, applied to the foreground colour.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(-513)]
    [System.ComponentModel.BrowsableAttribute(true)]
    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.ComAliasNameAttribute("System.UInt32")]
    public override System.Drawing.Color ForeColor {
        get {
            if (((this.ocx != null) 
                        && this.PropsValid())) {
                return GetColorFromOleColor(this.ocx.ForeColor);
            }
            return base.ForeColor;
        }
        set {
            base.ForeColor = value;
            if ((this.ocx != null)) {
                this.ocx.ForeColor = GetOleColorFromColor(value);
            }
        }
    }

    /// <summary>
    /// A plain throwing forward, unlike the Text override: Caption has no Control counterpart to
    /// fall back to, so it throws while ocx is null.
    /// </summary>
    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(-518)]
    public virtual string Caption {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("Caption", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.Caption;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("Caption", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.Caption = value;
        }
    }

    /// <summary>
    /// Same fallback scheme as BackColor. The conversion to stdole.IFontDisp happens only when ocx
    /// exists, so setting Font on an unattached control changes only the base Control's font.
    /// </summary>
    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.ComponentModel.BrowsableAttribute(true)]
    [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.IFontDisp")]
    [System.Runtime.InteropServices.DispIdAttribute(-512)]
    public override System.Drawing.Font Font {
        get {
            if (((this.ocx != null) 
                        && this.PropsValid())) {
                return ((System.Drawing.Font)(GetFontFromIFont(this.ocx.Font)));
            }
            return base.Font;
        }
        set {
            base.Font = value;
            if ((this.ocx != null)) {
                this.ocx.Font = ((stdole.IFontDisp)(GetIFontFromFont(value)));
            }
        }
    }

    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(23)]
    public virtual short LeftCol {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("LeftCol", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.LeftCol;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("LeftCol", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.LeftCol = value;
        }
    }

    /// <summary>
    /// Browsable(false) hides this int-valued member from the property grid; it is forwarded like
    /// any other, with no interpretation of its value here.
    /// </summary>
    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(513)]
    [System.Runtime.InteropServices.ComAliasNameAttribute("System.Int32")]
    [System.ComponentModel.BrowsableAttribute(false)]
    public virtual int _StyleDefs {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("_StyleDefs", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx._StyleDefs;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("_StyleDefs", ActiveXInvokeKind.PropertySet);
            }
            this.ocx._StyleDefs = value;
        }
    }

    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(47)]
    public virtual bool AllowArrows {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("AllowArrows", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.AllowArrows;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("AllowArrows", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.AllowArrows = value;
        }
    }

    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(48)]
    public virtual TrueDBGrid50.enumExposeCellModeConstants ExposeCellMode {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("ExposeCellMode", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.ExposeCellMode;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("ExposeCellMode", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.ExposeCellMode = value;
        }
    }

    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(49)]
    public virtual bool TabAcrossSplits {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("TabAcrossSplits", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.TabAcrossSplits;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("TabAcrossSplits", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.TabAcrossSplits = value;
        }
    }

    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(50)]
    public virtual TrueDBGrid50.enumTabActionConstants TabAction {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("TabAction", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.TabAction;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("TabAction", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.TabAction = value;
        }
    }

    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(51)]
    public virtual bool WrapCellPointer {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("WrapCellPointer", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.WrapCellPointer;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("WrapCellPointer", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.WrapCellPointer = value;
        }
    }

    /// <summary>
    /// The Style-typed properties return whatever object the grid hands back, and the setters pass
    /// the given Style object to the grid; the wrapper creates and copies none itself.
    /// Browsable(false) keeps them all out of the property grid.
    /// </summary>
    [System.ComponentModel.BrowsableAttribute(false)]
    [System.Runtime.InteropServices.DispIdAttribute(44)]
    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    public virtual TrueDBGrid50.Style Style {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("Style", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.Style;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("Style", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.Style = value;
        }
    }

    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(45)]
    [System.ComponentModel.BrowsableAttribute(false)]
    public virtual TrueDBGrid50.Style HeadingStyle {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("HeadingStyle", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.HeadingStyle;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("HeadingStyle", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.HeadingStyle = value;
        }
    }

    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(46)]
    [System.ComponentModel.BrowsableAttribute(false)]
    public virtual TrueDBGrid50.Style EditorStyle {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("EditorStyle", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.EditorStyle;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("EditorStyle", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.EditorStyle = value;
        }
    }

    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(52)]
    [System.ComponentModel.BrowsableAttribute(false)]
    public virtual TrueDBGrid50.Style InactiveStyle {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("InactiveStyle", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.InactiveStyle;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("InactiveStyle", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.InactiveStyle = value;
        }
    }

    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(53)]
    [System.ComponentModel.BrowsableAttribute(false)]
    public virtual TrueDBGrid50.Style SelectedStyle {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("SelectedStyle", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.SelectedStyle;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("SelectedStyle", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.SelectedStyle = value;
        }
    }

    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.ComponentModel.BrowsableAttribute(false)]
    [System.Runtime.InteropServices.DispIdAttribute(54)]
    public virtual TrueDBGrid50.Style CaptionStyle {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("CaptionStyle", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.CaptionStyle;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("CaptionStyle", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.CaptionStyle = value;
        }
    }

    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(120)]
    [System.ComponentModel.BrowsableAttribute(false)]
    public virtual TrueDBGrid50.Style HighlightRowStyle {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("HighlightRowStyle", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.HighlightRowStyle;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("HighlightRowStyle", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.HighlightRowStyle = value;
        }
    }

    [System.ComponentModel.BrowsableAttribute(false)]
    [System.Runtime.InteropServices.DispIdAttribute(122)]
    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    public virtual TrueDBGrid50.Style EvenRowStyle {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("EvenRowStyle", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.EvenRowStyle;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("EvenRowStyle", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.EvenRowStyle = value;
        }
    }

    [System.Runtime.InteropServices.DispIdAttribute(123)]
    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.ComponentModel.BrowsableAttribute(false)]
    public virtual TrueDBGrid50.Style OddRowStyle {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("OddRowStyle", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.OddRowStyle;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("OddRowStyle", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.OddRowStyle = value;
        }
    }

    /// <summary>
    /// The head, edit, inactive and selected colour pairs convert through OLE colours like
    /// BackColor, but unlike it they have no base fallback and throw while ocx is null.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(55)]
    [System.Runtime.InteropServices.ComAliasNameAttribute("System.UInt32")]
    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    public virtual System.Drawing.Color HeadBackColor {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("HeadBackColor", ActiveXInvokeKind.PropertyGet);
            }
            return GetColorFromOleColor(this.ocx.HeadBackColor);
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("HeadBackColor", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.HeadBackColor = GetOleColorFromColor(value);
        }
    }

    [System.Runtime.InteropServices.DispIdAttribute(56)]
    [System.Runtime.InteropServices.ComAliasNameAttribute("System.UInt32")]
    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    public virtual System.Drawing.Color HeadForeColor {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("HeadForeColor", ActiveXInvokeKind.PropertyGet);
            }
            return GetColorFromOleColor(this.ocx.HeadForeColor);
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("HeadForeColor", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.HeadForeColor = GetOleColorFromColor(value);
        }
    }

    [System.Runtime.InteropServices.DispIdAttribute(57)]
    [System.Runtime.InteropServices.ComAliasNameAttribute("System.UInt32")]
    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    public virtual System.Drawing.Color EditBackColor {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("EditBackColor", ActiveXInvokeKind.PropertyGet);
            }
            return GetColorFromOleColor(this.ocx.EditBackColor);
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("EditBackColor", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.EditBackColor = GetOleColorFromColor(value);
        }
    }

    [System.Runtime.InteropServices.DispIdAttribute(58)]
    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.ComAliasNameAttribute("System.UInt32")]
    public virtual System.Drawing.Color EditForeColor {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("EditForeColor", ActiveXInvokeKind.PropertyGet);
            }
            return GetColorFromOleColor(this.ocx.EditForeColor);
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("EditForeColor", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.EditForeColor = GetOleColorFromColor(value);
        }
    }

    [System.Runtime.InteropServices.DispIdAttribute(59)]
    [System.Runtime.InteropServices.ComAliasNameAttribute("System.UInt32")]
    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    public virtual System.Drawing.Color InactiveBackColor {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("InactiveBackColor", ActiveXInvokeKind.PropertyGet);
            }
            return GetColorFromOleColor(this.ocx.InactiveBackColor);
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("InactiveBackColor", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.InactiveBackColor = GetOleColorFromColor(value);
        }
    }

    [System.Runtime.InteropServices.DispIdAttribute(60)]
    [System.Runtime.InteropServices.ComAliasNameAttribute("System.UInt32")]
    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    public virtual System.Drawing.Color InactiveForeColor {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("InactiveForeColor", ActiveXInvokeKind.PropertyGet);
            }
            return GetColorFromOleColor(this.ocx.InactiveForeColor);
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("InactiveForeColor", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.InactiveForeColor = GetOleColorFromColor(value);
        }
    }

    [System.Runtime.InteropServices.DispIdAttribute(61)]
    [System.Runtime.InteropServices.ComAliasNameAttribute("System.UInt32")]
    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    public virtual System.Drawing.Color SelectedBackColor {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("SelectedBackColor", ActiveXInvokeKind.PropertyGet);
            }
            return GetColorFromOleColor(this.ocx.SelectedBackColor);
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("SelectedBackColor", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.SelectedBackColor = GetOleColorFromColor(value);
        }
    }

    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(62)]
    [System.Runtime.InteropServices.ComAliasNameAttribute("System.UInt32")]
    public virtual System.Drawing.Color SelectedForeColor {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("SelectedForeColor", ActiveXInvokeKind.PropertyGet);
            }
            return GetColorFromOleColor(this.ocx.SelectedForeColor);
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("SelectedForeColor", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.SelectedForeColor = GetOleColorFromColor(value);
        }
    }

    /// <summary>
    /// An int forwarded in both directions; nothing here relates it to the actual row count or
    /// updates it.
    /// </summary>
    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(81)]
    public virtual int ApproxCount {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("ApproxCount", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.ApproxCount;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("ApproxCount", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.ApproxCount = value;
        }
    }

    /// <summary>
    /// Read-only string; each read asks the grid, so its value reflects the grid's state at the
    /// moment of the call.
    /// </summary>
    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(82)]
    public virtual string ErrorText {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("ErrorText", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.ErrorText;
        }
    }

    /// <summary>
    /// Read-only enum; the wrapper offers no setter, so it can be observed but not changed from
    /// here.
    /// </summary>
    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(84)]
    public virtual TrueDBGrid50.enumAddNewModeConstants AddNewMode {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("AddNewMode", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.AddNewMode;
        }
    }

    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(86)]
    public virtual bool AllowColSelect {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("AllowColSelect", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.AllowColSelect;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("AllowColSelect", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.AllowColSelect = value;
        }
    }

    [System.Runtime.InteropServices.DispIdAttribute(87)]
    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    public virtual bool AllowColMove {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("AllowColMove", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.AllowColMove;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("AllowColMove", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.AllowColMove = value;
        }
    }

    [System.Runtime.InteropServices.DispIdAttribute(88)]
    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    public virtual bool AllowRowSelect {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("AllowRowSelect", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.AllowRowSelect;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("AllowRowSelect", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.AllowRowSelect = value;
        }
    }

    /// <summary>
    /// Returned as an untyped object with no getter-side conversion; callers must cast it or use
    /// late binding to do anything with it.
    /// </summary>
    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(85)]
    public virtual object ISVServices {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("ISVServices", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.ISVServices;
        }
    }

    /// <summary>
    /// Text is the class's default property. Like Enabled it returns base.Text until ocx exists and
    /// PropsValid() is true, and a set writes the base first and the grid only when ocx is present.
    /// </summary>
    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(0)]
    [System.ComponentModel.BrowsableAttribute(true)]
    public override string Text {
        get {
            if (((this.ocx != null) 
                        && this.PropsValid())) {
                return this.ocx.Text;
            }
            return base.Text;
        }
        set {
            base.Text = value;
            if ((this.ocx != null)) {
                this.ocx.Text = value;
            }
        }
    }

    /// <summary>
    /// LayoutName and LayoutFileName are independent string forwards; the wrapper passes null or
    /// empty strings through as given and does not check that any file exists.
    /// </summary>
    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(92)]
    public virtual string LayoutName {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("LayoutName", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.LayoutName;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("LayoutName", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.LayoutName = value;
        }
    }

    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(93)]
    public virtual string LayoutFileName {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("LayoutFileName", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.LayoutFileName;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("LayoutFileName", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.LayoutFileName = value;
        }
    }

    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(97)]
    public virtual bool MultipleLines {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("MultipleLines", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.MultipleLines;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("MultipleLines", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.MultipleLines = value;
        }
    }

    /// <summary>
    /// Typed as object and passed through unchanged in both directions; the wrapper does not verify
    /// that the value is an array.
    /// </summary>
    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(94)]
    public virtual object Array {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("Array", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.Array;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("Array", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.Array = value;
        }
    }

    [System.Runtime.InteropServices.DispIdAttribute(95)]
    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    public virtual bool EmptyRows {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("EmptyRows", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.EmptyRows;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("EmptyRows", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.EmptyRows = value;
        }
    }

    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(96)]
    public virtual TrueDBGrid50.enumCellTipPresentationConstants CellTips {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("CellTips", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.CellTips;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("CellTips", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.CellTips = value;
        }
    }

    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(112)]
    public virtual float VScrollWidth {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("VScrollWidth", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.VScrollWidth;
        }
    }

    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(113)]
    public virtual float HScrollHeight {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("HScrollHeight", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.HScrollHeight;
        }
    }

    /// <summary>
    /// BOF and EOF have getters only and are read from the grid on every access rather than tracked
    /// by the Move methods below.
    /// </summary>
    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(107)]
    public virtual bool BOF {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("BOF", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.BOF;
        }
    }

    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(108)]
    public virtual bool EOF {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("EOF", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.EOF;
        }
    }

    /// <summary>
    /// Property with the same stem as the FetchRowStyleEvent event; setting it does not subscribe
    /// to that event, and subscribing does not change this value.
    /// </summary>
    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(121)]
    public virtual bool FetchRowStyle {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("FetchRowStyle", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.FetchRowStyle;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("FetchRowStyle", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.FetchRowStyle = value;
        }
    }

    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(124)]
    public virtual bool AlternatingRowStyle {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("AlternatingRowStyle", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.AlternatingRowStyle;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("AlternatingRowStyle", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.AlternatingRowStyle = value;
        }
    }

    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(125)]
    public virtual float CellTipsWidth {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("CellTipsWidth", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.CellTipsWidth;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("CellTipsWidth", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.CellTipsWidth = value;
        }
    }

    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(126)]
    public virtual int CellTipsDelay {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("CellTipsDelay", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.CellTipsDelay;
        }
        set {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("CellTipsDelay", ActiveXInvokeKind.PropertySet);
            }
            this.ocx.CellTipsDelay = value;
        }
    }

    /// <summary>
    /// Collection objects such as Columns, Splits, Styles, SelBookmarks and Layouts have getters
    /// only, so the reference cannot be replaced through this class; what the returned collection
    /// permits is defined by its own type.
    /// </summary>
    [System.ComponentModel.BrowsableAttribute(false)]
    [System.Runtime.InteropServices.DispIdAttribute(8)]
    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    public virtual TrueDBGrid50.Columns Columns {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("Columns", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.Columns;
        }
    }

    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(35)]
    [System.ComponentModel.BrowsableAttribute(false)]
    public virtual TrueDBGrid50.Splits Splits {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("Splits", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.Splits;
        }
    }

    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(38)]
    [System.ComponentModel.BrowsableAttribute(false)]
    public virtual TrueDBGrid50.Styles Styles {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("Styles", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.Styles;
        }
    }

    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.ComponentModel.BrowsableAttribute(false)]
    [System.Runtime.InteropServices.DispIdAttribute(21)]
    public virtual TrueDBGrid50.SelBookmarks SelBookmarks {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("SelBookmarks", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.SelBookmarks;
        }
    }

    [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
    [System.Runtime.InteropServices.DispIdAttribute(127)]
    [System.ComponentModel.BrowsableAttribute(false)]
    public virtual TrueDBGrid50.Layouts Layouts {
        get {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("Layouts", ActiveXInvokeKind.PropertyGet);
            }
            return this.ocx.Layouts;
        }
    }

    /// <summary>
    /// Events use explicit accessors over the private field instead of field-like events, so the
    /// stored delegate is always the one RaiseOnFetchCellTips reads. Every event in this class
    /// follows this shape.
    /// </summary>
    public event TrueDBGridEvents_FetchCellTipsEventHandler FetchCellTips {
        // Synchronized on an instance method locks on this control, so concurrent add and remove
        // calls on one instance run one at a time and neither loses the other's change.
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add {
            // Combine appends to the invocation list: adding h1 then h2 gives [h1, h2], and adding
            // h1 a second time gives [h1, h2, h1], so h1 then runs twice per event.
            this.fetchCellTipsHandler = ((TrueDBGridEvents_FetchCellTipsEventHandler)(System.Delegate.Combine(this.fetchCellTipsHandler, value)));
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove {
            // Remove drops the last matching entry only: from [h1, h2, h1] it leaves [h1, h2].
            // Removing a handler that is absent leaves the field unchanged, and removing the only
            // one sets it to null, which makes the RaiseOn method skip the call.
            this.fetchCellTipsHandler = ((TrueDBGridEvents_FetchCellTipsEventHandler)(System.Delegate.Remove(this.fetchCellTipsHandler, value)));
        }
    }

    /// <summary>
    /// Stands apart from PostMsg below; the wrapper never connects the two, it only stores handlers
    /// here and calls them from RaiseOnPostEvent.
    /// </summary>
    public event TrueDBGridEvents_PostEventEventHandler PostEvent {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add {
            this.postEventHandler = ((TrueDBGridEvents_PostEventEventHandler)(System.Delegate.Combine(this.postEventHandler, value)));
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove {
            this.postEventHandler = ((TrueDBGridEvents_PostEventEventHandler)(System.Delegate.Remove(this.postEventHandler, value)));
        }
    }

    public event TrueDBGridEvents_ColMoveEventHandler ColMove {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add {
            this.colMoveHandler = ((TrueDBGridEvents_ColMoveEventHandler)(System.Delegate.Combine(this.colMoveHandler, value)));
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove {
            this.colMoveHandler = ((TrueDBGridEvents_ColMoveEventHandler)(System.Delegate.Remove(this.colMoveHandler, value)));
        }
    }

    /// <summary>
    /// Named PaintEvent rather than Paint so it does not hide Control.Paint; the inherited Paint
    /// event is a different event and is not raised by RaiseOnPaintEvent.
    /// </summary>
    public event System.EventHandler PaintEvent {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add {
            this.paintEventHandler = ((System.EventHandler)(System.Delegate.Combine(this.paintEventHandler, value)));
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove {
            this.paintEventHandler = ((System.EventHandler)(System.Delegate.Remove(this.paintEventHandler, value)));
        }
    }

    /// <summary>
    /// The event name itself starts with On, which is why its raiser is called RaiseOnOnAddNew.
    /// </summary>
    public event System.EventHandler OnAddNew {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add {
            this.onAddNewHandler = ((System.EventHandler)(System.Delegate.Combine(this.onAddNewHandler, value)));
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove {
            this.onAddNewHandler = ((System.EventHandler)(System.Delegate.Remove(this.onAddNewHandler, value)));
        }
    }

    /// <summary>
    /// Public name of the row-style callback; see the FetchRowStyle property above for why the
    /// suffix is needed.
    /// </summary>
    public event TrueDBGridEvents_FetchRowStyleEventHandler FetchRowStyleEvent {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add {
            this.fetchRowStyleEventHandler = ((TrueDBGridEvents_FetchRowStyleEventHandler)(System.Delegate.Combine(this.fetchRowStyleEventHandler, value)));
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove {
            this.fetchRowStyleEventHandler = ((TrueDBGridEvents_FetchRowStyleEventHandler)(System.Delegate.Remove(this.fetchRowStyleEventHandler, value)));
        }
    }

    public event TrueDBGridEvents_FetchCellStyleEventHandler FetchCellStyle {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add {
            this.fetchCellStyleHandler = ((TrueDBGridEvents_FetchCellStyleEventHandler)(System.Delegate.Combine(this.fetchCellStyleHandler, value)));
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove {
            this.fetchCellStyleHandler = ((TrueDBGridEvents_FetchCellStyleEventHandler)(System.Delegate.Remove(this.fetchCellStyleHandler, value)));
        }
    }

    public event TrueDBGridEvents_ValueItemErrorEventHandler ValueItemError {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add {
            this.valueItemErrorHandler = ((TrueDBGridEvents_ValueItemErrorEventHandler)(System.Delegate.Combine(this.valueItemErrorHandler, value)));
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove {
            this.valueItemErrorHandler = ((TrueDBGridEvents_ValueItemErrorEventHandler)(System.Delegate.Remove(this.valueItemErrorHandler, value)));
        }
    }

    public event TrueDBGridEvents_ComboSelectEventHandler ComboSelect {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add {
            this.comboSelectHandler = ((TrueDBGridEvents_ComboSelectEventHandler)(System.Delegate.Combine(this.comboSelectHandler, value)));
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove {
            this.comboSelectHandler = ((TrueDBGridEvents_ComboSelectEventHandler)(System.Delegate.Remove(this.comboSelectHandler, value)));
        }
    }

    public event TrueDBGridEvents_ButtonClickEventHandler ButtonClick {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add {
            this.buttonClickHandler = ((TrueDBGridEvents_ButtonClickEventHandler)(System.Delegate.Combine(this.buttonClickHandler, value)));
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove {
            this.buttonClickHandler = ((TrueDBGridEvents_ButtonClickEventHandler)(System.Delegate.Remove(this.buttonClickHandler, value)));
        }
    }

    public event TrueDBGridEvents_DragCellEventHandler DragCell {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add {
            this.dragCellHandler = ((TrueDBGridEvents_DragCellEventHandler)(System.Delegate.Combine(this.dragCellHandler, value)));
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove {
            this.dragCellHandler = ((TrueDBGridEvents_DragCellEventHandler)(System.Delegate.Remove(this.dragCellHandler, value)));
        }
    }

    public event TrueDBGridEvents_FormatTextEventHandler FormatText {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add {
            this.formatTextHandler = ((TrueDBGridEvents_FormatTextEventHandler)(System.Delegate.Combine(this.formatTextHandler, value)));
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove {
            this.formatTextHandler = ((TrueDBGridEvents_FormatTextEventHandler)(System.Delegate.Remove(this.formatTextHandler, value)));
        }
    }

    public event TrueDBGridEvents_LeftColChangeEventHandler LeftColChange {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add {
            this.leftColChangeHandler = ((TrueDBGridEvents_LeftColChangeEventHandler)(System.Delegate.Combine(this.leftColChangeHandler, value)));
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove {
            this.leftColChangeHandler = ((TrueDBGridEvents_LeftColChangeEventHandler)(System.Delegate.Remove(this.leftColChangeHandler, value)));
        }
    }

    public event TrueDBGridEvents_FirstRowChangeEventHandler FirstRowChange {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add {
            this.firstRowChangeHandler = ((TrueDBGridEvents_FirstRowChangeEventHandler)(System.Delegate.Combine(this.firstRowChangeHandler, value)));
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove {
            this.firstRowChangeHandler = ((TrueDBGridEvents_FirstRowChangeEventHandler)(System.Delegate.Remove(this.firstRowChangeHandler, value)));
        }
    }

    /// <summary>
    /// ColEdit, BeforeColEdit and AfterColEdit each have their own field and raiser, so a handler
    /// sees only the one it was added to; no ordering between them is enforced here.
    /// </summary>
    public event TrueDBGridEvents_ColEditEventHandler ColEdit {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add {
            this.colEditHandler = ((TrueDBGridEvents_ColEditEventHandler)(System.Delegate.Combine(this.colEditHandler, value)));
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove {
            this.colEditHandler = ((TrueDBGridEvents_ColEditEventHandler)(System.Delegate.Remove(this.colEditHandler, value)));
        }
    }

    public event TrueDBGridEvents_BeforeColEditEventHandler BeforeColEdit {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add {
            this.beforeColEditHandler = ((TrueDBGridEvents_BeforeColEditEventHandler)(System.Delegate.Combine(this.beforeColEditHandler, value)));
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove {
            this.beforeColEditHandler = ((TrueDBGridEvents_BeforeColEditEventHandler)(System.Delegate.Remove(this.beforeColEditHandler, value)));
        }
    }

    public event TrueDBGridEvents_AfterColEditEventHandler AfterColEdit {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add {
            this.afterColEditHandler = ((TrueDBGridEvents_AfterColEditEventHandler)(System.Delegate.Combine(this.afterColEditHandler, value)));
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove {
            this.afterColEditHandler = ((TrueDBGridEvents_AfterColEditEventHandler)(System.Delegate.Remove(this.afterColEditHandler, value)));
        }
    }

    public event TrueDBGridEvents_UnboundColumnFetchEventHandler UnboundColumnFetch {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add {
            this.unboundColumnFetchHandler = ((TrueDBGridEvents_UnboundColumnFetchEventHandler)(System.Delegate.Combine(this.unboundColumnFetchHandler, value)));
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove {
            this.unboundColumnFetchHandler = ((TrueDBGridEvents_UnboundColumnFetchEventHandler)(System.Delegate.Remove(this.unboundColumnFetchHandler, value)));
        }
    }

    /// <summary>
    /// A .NET event, not an exception: subscribers receive a TrueDBGridEvents_ErrorEvent argument
    /// object from RaiseOnError, and nothing in this class throws when it is raised.
    /// </summary>
    public event TrueDBGridEvents_ErrorEventHandler Error {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add {
            this.errorHandler = ((TrueDBGridEvents_ErrorEventHandler)(System.Delegate.Combine(this.errorHandler, value)));
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove {
            this.errorHandler = ((TrueDBGridEvents_ErrorEventHandler)(System.Delegate.Remove(this.errorHandler, value)));
        }
    }

    public event TrueDBGridEvents_UnboundDeleteRowEventHandler UnboundDeleteRow {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add {
            this.unboundDeleteRowHandler = ((TrueDBGridEvents_UnboundDeleteRowEventHandler)(System.Delegate.Combine(this.unboundDeleteRowHandler, value)));
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove {
            this.unboundDeleteRowHandler = ((TrueDBGridEvents_UnboundDeleteRowEventHandler)(System.Delegate.Remove(this.unboundDeleteRowHandler, value)));
        }
    }

    public event TrueDBGridEvents_UnboundAddDataEventHandler UnboundAddData {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add {
            this.unboundAddDataHandler = ((TrueDBGridEvents_UnboundAddDataEventHandler)(System.Delegate.Combine(this.unboundAddDataHandler, value)));
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove {
            this.unboundAddDataHandler = ((TrueDBGridEvents_UnboundAddDataEventHandler)(System.Delegate.Remove(this.unboundAddDataHandler, value)));
        }
    }

    public event TrueDBGridEvents_UnboundWriteDataEventHandler UnboundWriteData {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add {
            this.unboundWriteDataHandler = ((TrueDBGridEvents_UnboundWriteDataEventHandler)(System.Delegate.Combine(this.unboundWriteDataHandler, value)));
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove {
            this.unboundWriteDataHandler = ((TrueDBGridEvents_UnboundWriteDataEventHandler)(System.Delegate.Remove(this.unboundWriteDataHandler, value)));
        }
    }

    /// <summary>
    /// The Classic add, delete, write and read events are four independent subscriptions; attaching
    /// to one does not imply or require the others anywhere in this class.
    /// </summary>
    public event TrueDBGridEvents_ClassicAddEventHandler ClassicAdd {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add {
            this.classicAddHandler = ((TrueDBGridEvents_ClassicAddEventHandler)(System.Delegate.Combine(this.classicAddHandler, value)));
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove {
            this.classicAddHandler = ((TrueDBGridEvents_ClassicAddEventHandler)(System.Delegate.Remove(this.classicAddHandler, value)));
        }
    }

    public event TrueDBGridEvents_ClassicDeleteEventHandler ClassicDelete {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add {
            this.classicDeleteHandler = ((TrueDBGridEvents_ClassicDeleteEventHandler)(System.Delegate.Combine(this.classicDeleteHandler, value)));
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove {
            this.classicDeleteHandler = ((TrueDBGridEvents_ClassicDeleteEventHandler)(System.Delegate.Remove(this.classicDeleteHandler, value)));
        }
    }

    public event TrueDBGridEvents_ClassicWriteEventHandler ClassicWrite {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add {
            this.classicWriteHandler = ((TrueDBGridEvents_ClassicWriteEventHandler)(System.Delegate.Combine(this.classicWriteHandler, value)));
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove {
            this.classicWriteHandler = ((TrueDBGridEvents_ClassicWriteEventHandler)(System.Delegate.Remove(this.classicWriteHandler, value)));
        }
    }

    public event TrueDBGridEvents_ClassicReadEventHandler ClassicRead {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add {
            this.classicReadHandler = ((TrueDBGridEvents_ClassicReadEventHandler)(System.Delegate.Combine(this.classicReadHandler, value)));
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove {
            this.classicReadHandler = ((TrueDBGridEvents_ClassicReadEventHandler)(System.Delegate.Remove(this.classicReadHandler, value)));
        }
    }

    public event TrueDBGridEvents_UnboundReadDataExEventHandler UnboundReadDataEx {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add {
            this.unboundReadDataExHandler = ((TrueDBGridEvents_UnboundReadDataExEventHandler)(System.Delegate.Combine(this.unboundReadDataExHandler, value)));
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove {
            this.unboundReadDataExHandler = ((TrueDBGridEvents_UnboundReadDataExEventHandler)(System.Delegate.Remove(this.unboundReadDataExHandler, value)));
        }
    }

    public event TrueDBGridEvents_UnboundReadDataEventHandler UnboundReadData {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add {
            this.unboundReadDataHandler = ((TrueDBGridEvents_UnboundReadDataEventHandler)(System.Delegate.Combine(this.unboundReadDataHandler, value)));
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove {
            this.unboundReadDataHandler = ((TrueDBGridEvents_UnboundReadDataEventHandler)(System.Delegate.Remove(this.unboundReadDataHandler, value)));
        }
    }

    public event TrueDBGridEvents_UnboundGetRelativeBookmarkEventHandler UnboundGetRelativeBookmark {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add {
            this.unboundGetRelativeBookmarkHandler = ((TrueDBGridEvents_UnboundGetRelativeBookmarkEventHandler)(System.Delegate.Combine(this.unboundGetRelativeBookmarkHandler, value)));
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove {
            this.unboundGetRelativeBookmarkHandler = ((TrueDBGridEvents_UnboundGetRelativeBookmarkEventHandler)(System.Delegate.Remove(this.unboundGetRelativeBookmarkHandler, value)));
        }
    }

    /// <summary>
    /// A plain EventHandler event with no argument data, separate from the TextChanged event
    /// inherited from Control.
    /// </summary>
    public event System.EventHandler Change {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add {
            this.changeHandler = ((System.EventHandler)(System.Delegate.Combine(this.changeHandler, value)));
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove {
            this.changeHandler = ((System.EventHandler)(System.Delegate.Remove(this.changeHandler, value)));
        }
    }

    /// <summary>
    /// Suffixed to leave Control.KeyPress untouched; the same applies to KeyDownEvent, KeyUpEvent
    /// and the mouse events below.
    /// </summary>
    public event TrueDBGridEvents_KeyPressEventHandler KeyPressEvent {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add {
            this.keyPressEventHandler = ((TrueDBGridEvents_KeyPressEventHandler)(System.Delegate.Combine(this.keyPressEventHandler, value)));
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove {
            this.keyPressEventHandler = ((TrueDBGridEvents_KeyPressEventHandler)(System.Delegate.Remove(this.keyPressEventHandler, value)));
        }
    }

    public event TrueDBGridEvents_KeyDownEventHandler KeyDownEvent {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add {
            this.keyDownEventHandler = ((TrueDBGridEvents_KeyDownEventHandler)(System.Delegate.Combine(this.keyDownEventHandler, value)));
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove {
            this.keyDownEventHandler = ((TrueDBGridEvents_KeyDownEventHandler)(System.Delegate.Remove(this.keyDownEventHandler, value)));
        }
    }

    public event TrueDBGridEvents_KeyUpEventHandler KeyUpEvent {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add {
            this.keyUpEventHandler = ((TrueDBGridEvents_KeyUpEventHandler)(System.Delegate.Combine(this.keyUpEventHandler, value)));
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove {
            this.keyUpEventHandler = ((TrueDBGridEvents_KeyUpEventHandler)(System.Delegate.Remove(this.keyUpEventHandler, value)));
        }
    }

    /// <summary>
    /// Uses the grid-specific MouseUp delegate type, not MouseEventHandler, so its argument object
    /// is the grid's own event class and not System.Windows.Forms.MouseEventArgs.
    /// </summary>
    public event TrueDBGridEvents_MouseUpEventHandler MouseUpEvent {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add {
            this.mouseUpEventHandler = ((TrueDBGridEvents_MouseUpEventHandler)(System.Delegate.Combine(this.mouseUpEventHandler, value)));
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove {
            this.mouseUpEventHandler = ((TrueDBGridEvents_MouseUpEventHandler)(System.Delegate.Remove(this.mouseUpEventHandler, value)));
        }
    }

    public event TrueDBGridEvents_MouseDownEventHandler MouseDownEvent {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add {
            this.mouseDownEventHandler = ((TrueDBGridEvents_MouseDownEventHandler)(System.Delegate.Combine(this.mouseDownEventHandler, value)));
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove {
            this.mouseDownEventHandler = ((TrueDBGridEvents_MouseDownEventHandler)(System.Delegate.Remove(this.mouseDownEventHandler, value)));
        }
    }

    public event TrueDBGridEvents_MouseMoveEventHandler MouseMoveEvent {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add {
            this.mouseMoveEventHandler = ((TrueDBGridEvents_MouseMoveEventHandler)(System.Delegate.Combine(this.mouseMoveEventHandler, value)));
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove {
            this.mouseMoveEventHandler = ((TrueDBGridEvents_MouseMoveEventHandler)(System.Delegate.Remove(this.mouseMoveEventHandler, value)));
        }
    }

    public event System.EventHandler SplitChange {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add {
            this.splitChangeHandler = ((System.EventHandler)(System.Delegate.Combine(this.splitChangeHandler, value)));
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove {
            this.splitChangeHandler = ((System.EventHandler)(System.Delegate.Remove(this.splitChangeHandler, value)));
        }
    }

    public event TrueDBGridEvents_SelChangeEventHandler SelChange {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add {
            this.selChangeHandler = ((TrueDBGridEvents_SelChangeEventHandler)(System.Delegate.Combine(this.selChangeHandler, value)));
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove {
            this.selChangeHandler = ((TrueDBGridEvents_SelChangeEventHandler)(System.Delegate.Remove(this.selChangeHandler, value)));
        }
    }

    /// <summary>
    /// Named ScrollEvent because the class also has a Scroll method, and C# forbids an event and a
    /// method with the same name in one type.
    /// </summary>
    public event TrueDBGridEvents_ScrollEventHandler ScrollEvent {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add {
            this.scrollEventHandler = ((TrueDBGridEvents_ScrollEventHandler)(System.Delegate.Combine(this.scrollEventHandler, value)));
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove {
            this.scrollEventHandler = ((TrueDBGridEvents_ScrollEventHandler)(System.Delegate.Remove(this.scrollEventHandler, value)));
        }
    }

    public event TrueDBGridEvents_RowResizeEventHandler RowResize {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add {
            this.rowResizeHandler = ((TrueDBGridEvents_RowResizeEventHandler)(System.Delegate.Combine(this.rowResizeHandler, value)));
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove {
            this.rowResizeHandler = ((TrueDBGridEvents_RowResizeEventHandler)(System.Delegate.Remove(this.rowResizeHandler, value)));
        }
    }

    public event TrueDBGridEvents_RowColChangeEventHandler RowColChange {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add {
            this.rowColChangeHandler = ((TrueDBGridEvents_RowColChangeEventHandler)(System.Delegate.Combine(this.rowColChangeHandler, value)));
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove {
            this.rowColChangeHandler = ((TrueDBGridEvents_RowColChangeEventHandler)(System.Delegate.Remove(this.rowColChangeHandler, value)));
        }
    }

    public event TrueDBGridEvents_HeadClickEventHandler HeadClick {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add {
            this.headClickHandler = ((TrueDBGridEvents_HeadClickEventHandler)(System.Delegate.Combine(this.headClickHandler, value)));
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove {
            this.headClickHandler = ((TrueDBGridEvents_HeadClickEventHandler)(System.Delegate.Remove(this.headClickHandler, value)));
        }
    }

    public event TrueDBGridEvents_ColResizeEventHandler ColResize {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add {
            this.colResizeHandler = ((TrueDBGridEvents_ColResizeEventHandler)(System.Delegate.Combine(this.colResizeHandler, value)));
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove {
            this.colResizeHandler = ((TrueDBGridEvents_ColResizeEventHandler)(System.Delegate.Remove(this.colResizeHandler, value)));
        }
    }

    /// <summary>
    /// BeforeUpdate, BeforeInsert and BeforeDelete take grid-specific argument objects, while
    /// AfterUpdate, AfterInsert and AfterDelete are plain EventHandler events with no data.
    /// </summary>
    public event TrueDBGridEvents_BeforeUpdateEventHandler BeforeUpdate {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add {
            this.beforeUpdateHandler = ((TrueDBGridEvents_BeforeUpdateEventHandler)(System.Delegate.Combine(this.beforeUpdateHandler, value)));
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove {
            this.beforeUpdateHandler = ((TrueDBGridEvents_BeforeUpdateEventHandler)(System.Delegate.Remove(this.beforeUpdateHandler, value)));
        }
    }

    public event TrueDBGridEvents_BeforeInsertEventHandler BeforeInsert {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add {
            this.beforeInsertHandler = ((TrueDBGridEvents_BeforeInsertEventHandler)(System.Delegate.Combine(this.beforeInsertHandler, value)));
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove {
            this.beforeInsertHandler = ((TrueDBGridEvents_BeforeInsertEventHandler)(System.Delegate.Remove(this.beforeInsertHandler, value)));
        }
    }

    public event TrueDBGridEvents_BeforeDeleteEventHandler BeforeDelete {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add {
            this.beforeDeleteHandler = ((TrueDBGridEvents_BeforeDeleteEventHandler)(System.Delegate.Combine(this.beforeDeleteHandler, value)));
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove {
            this.beforeDeleteHandler = ((TrueDBGridEvents_BeforeDeleteEventHandler)(System.Delegate.Remove(this.beforeDeleteHandler, value)));
        }
    }

    public event TrueDBGridEvents_BeforeColUpdateEventHandler BeforeColUpdate {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add {
            this.beforeColUpdateHandler = ((TrueDBGridEvents_BeforeColUpdateEventHandler)(System.Delegate.Combine(this.beforeColUpdateHandler, value)));
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove {
            this.beforeColUpdateHandler = ((TrueDBGridEvents_BeforeColUpdateEventHandler)(System.Delegate.Remove(this.beforeColUpdateHandler, value)));
        }
    }

    public event System.EventHandler AfterUpdate {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add {
            this.afterUpdateHandler = ((System.EventHandler)(System.Delegate.Combine(this.afterUpdateHandler, value)));
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove {
            this.afterUpdateHandler = ((System.EventHandler)(System.Delegate.Remove(this.afterUpdateHandler, value)));
        }
    }

    public event System.EventHandler AfterInsert {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add {
            this.afterInsertHandler = ((System.EventHandler)(System.Delegate.Combine(this.afterInsertHandler, value)));
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove {
            this.afterInsertHandler = ((System.EventHandler)(System.Delegate.Remove(this.afterInsertHandler, value)));
        }
    }

    public event System.EventHandler AfterDelete {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add {
            this.afterDeleteHandler = ((System.EventHandler)(System.Delegate.Combine(this.afterDeleteHandler, value)));
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove {
            this.afterDeleteHandler = ((System.EventHandler)(System.Delegate.Remove(this.afterDeleteHandler, value)));
        }
    }

    public event TrueDBGridEvents_AfterColUpdateEventHandler AfterColUpdate {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add {
            this.afterColUpdateHandler = ((TrueDBGridEvents_AfterColUpdateEventHandler)(System.Delegate.Combine(this.afterColUpdateHandler, value)));
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove {
            this.afterColUpdateHandler = ((TrueDBGridEvents_AfterColUpdateEventHandler)(System.Delegate.Remove(this.afterColUpdateHandler, value)));
        }
    }

    /// <summary>
    /// Separate from the DoubleClick event inherited from Control; only handlers added here are
    /// called by RaiseOnDblClick.
    /// </summary>
    public event System.EventHandler DblClick {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add {
            this.dblClickHandler = ((System.EventHandler)(System.Delegate.Combine(this.dblClickHandler, value)));
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove {
            this.dblClickHandler = ((System.EventHandler)(System.Delegate.Remove(this.dblClickHandler, value)));
        }
    }

    /// <summary>
    /// Suffixed so it does not hide Control.Click; see clickEventHandler for which handlers are
    /// reached.
    /// </summary>
    public event System.EventHandler ClickEvent {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add {
            this.clickEventHandler = ((System.EventHandler)(System.Delegate.Combine(this.clickEventHandler, value)));
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove {
            this.clickEventHandler = ((System.EventHandler)(System.Delegate.Remove(this.clickEventHandler, value)));
        }
    }

    /// <summary>
    /// Methods follow the property pattern but report MethodInvoke as the kind of access that
    /// failed. LoadLayout takes no arguments; it forwards the call and returns nothing.
    /// </summary>
    public virtual void LoadLayout() {
        if ((this.ocx == null)) {
            throw new InvalidActiveXStateException("LoadLayout", ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.LoadLayout();
    }

    /// <summary>
    /// The Optional attribute lets callers leave the bookmark out; whatever object arrives is
    /// forwarded to the grid as given.
    /// </summary>
    public virtual void ReOpen([System.Runtime.InteropServices.Optional] object bookmark) {
        if ((this.ocx == null)) {
            throw new InvalidActiveXStateException("ReOpen", ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.ReOpen(bookmark);
    }

    /// <summary>
    /// Repaint is optional in the same way as ReOpen's bookmark and is forwarded untouched.
    /// </summary>
    public virtual void Close([System.Runtime.InteropServices.Optional] object repaint) {
        if ((this.ocx == null)) {
            throw new InvalidActiveXStateException("Close", ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.Close(repaint);
    }

    /// <summary>
    /// Forwards the delete without consulting AllowDelete or raising BeforeDelete itself; any such
    /// checks happen inside the grid, not here.
    /// </summary>
    public virtual void Delete() {
        if ((this.ocx == null)) {
            throw new InvalidActiveXStateException("Delete", ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.Delete();
    }

    /// <summary>
    /// The Move methods return nothing, so the resulting position has to be read back through
    /// properties such as Bookmark, Row, BOF or EOF.
    /// </summary>
    public virtual void MovePrevious() {
        if ((this.ocx == null)) {
            throw new InvalidActiveXStateException("MovePrevious", ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.MovePrevious();
    }

    public virtual void MoveNext() {
        if ((this.ocx == null)) {
            throw new InvalidActiveXStateException("MoveNext", ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.MoveNext();
    }

    public virtual void MoveLast() {
        if ((this.ocx == null)) {
            throw new InvalidActiveXStateException("MoveLast", ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.MoveLast();
    }

    public virtual void MoveFirst() {
        if ((this.ocx == null)) {
            throw new InvalidActiveXStateException("MoveFirst", ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.MoveFirst();
    }

    /// <summary>
    /// Offset is an int and the optional bookmark an object; both go to the grid unchanged, with no
    /// range check on the offset.
    /// </summary>
    public virtual void MoveRelative(int offset, [System.Runtime.InteropServices.Optional] object bookmark) {
        if ((this.ocx == null)) {
            throw new InvalidActiveXStateException("MoveRelative", ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.MoveRelative(offset, bookmark);
    }

    /// <summary>
    /// Calls the grid's own Update. On this object, Update() is the method inherited from Control
    /// and does not reach the grid, so code that needs the grid's update must call CtlUpdate.
    /// </summary>
    public virtual void CtlUpdate() {
        if ((this.ocx == null)) {
            throw new InvalidActiveXStateException("CtlUpdate", ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.Update();
    }

    /// <summary>
    /// The short message id goes to the grid unchanged; nothing here validates it or waits for a
    /// result.
    /// </summary>
    public virtual void PostMsg(short msgId) {
        if ((this.ocx == null)) {
            throw new InvalidActiveXStateException("PostMsg", ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.PostMsg(msgId);
    }

    /// <summary>
    /// Both coordinates are floats in the grid's own units, like the float size properties, and the
    /// short result is passed back without conversion.
    /// </summary>
    public virtual short SplitContaining(float x, float y) {
        if ((this.ocx == null)) {
            throw new InvalidActiveXStateException("SplitContaining", ActiveXInvokeKind.MethodInvoke);
        }
        return this.ocx.SplitContaining(x, y);
    }

    /// <summary>
    /// HoldFields and ClearFields are bare forwards with no arguments and no return value.
    /// </summary>
    public virtual void HoldFields() {
        if ((this.ocx == null)) {
            throw new InvalidActiveXStateException("HoldFields", ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.HoldFields();
    }

    public virtual void ClearFields() {
        if ((this.ocx == null)) {
            throw new InvalidActiveXStateException("ClearFields", ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.ClearFields();
    }

    /// <summary>
    /// Forwards a clear of the selected columns; SelStartCol and SelEndCol are not reset by this
    /// class.
    /// </summary>
    public virtual void ClearSelCols() {
        if ((this.ocx == null)) {
            throw new InvalidActiveXStateException("ClearSelCols", ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.ClearSelCols();
    }

    /// <summary>
    /// The regex argument is optional, and when omitted the grid alone decides what is cleared for
    /// the condition.
    /// </summary>
    public virtual void ClearRegexCellStyle(short condition, [System.Runtime.InteropServices.Optional] object regex) {
        if ((this.ocx == null)) {
            throw new InvalidActiveXStateException("ClearRegexCellStyle", ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.ClearRegexCellStyle(condition, regex);
    }

    /// <summary>
    /// Takes only the short condition, forwarded as given; it does not touch styles added through
    /// AddRegexCellStyle unless the grid itself does.
    /// </summary>
    public virtual void ClearCellStyle(short condition) {
        if ((this.ocx == null)) {
            throw new InvalidActiveXStateException("ClearCellStyle", ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.ClearCellStyle(condition);
    }

    /// <summary>
    /// Argument order is condition, style, then regex, unlike ClearRegexCellStyle where the regex
    /// comes second; style is an untyped object passed through without any check that it is a
    /// Style.
    /// </summary>
    public virtual void AddRegexCellStyle(short condition, object style, string regex) {
        if ((this.ocx == null)) {
            throw new InvalidActiveXStateException("AddRegexCellStyle", ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.AddRegexCellStyle(condition, style, regex);
    }

    /// <summary>
    /// Same as AddRegexCellStyle without a regex; condition and style are forwarded unchanged.
    /// </summary>
    public virtual void AddCellStyle(short condition, object style) {
        if ((this.ocx == null)) {
            throw new InvalidActiveXStateException("AddCellStyle", ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.AddCellStyle(condition, style);
    }

    /// <summary>
    /// The grid returns a COM picture, and AxHost's GetPictureFromIPicture converts it into a
    /// System.Drawing.Image for the caller.
    /// </summary>
    public virtual System.Drawing.Image CaptureImage() {
        if ((this.ocx == null)) {
            throw new InvalidActiveXStateException("CaptureImage", ActiveXInvokeKind.MethodInvoke);
        }
        return GetPictureFromIPicture(this.ocx.CaptureImage());
    }

    /// <summary>
    /// Calls the grid's Refresh; on this object, Refresh() is the Control method and does not reach
    /// the grid.
    /// </summary>
    public virtual void CtlRefresh() {
        if ((this.ocx == null)) {
            throw new InvalidActiveXStateException("CtlRefresh", ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.Refresh();
    }

    /// <summary>
    /// Column and row counts are ints forwarded unchanged, so negative values reach the grid as
    /// well.
    /// </summary>
    public virtual void Scroll(int cols, int rows) {
        if ((this.ocx == null)) {
            throw new InvalidActiveXStateException("Scroll", ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.Scroll(cols, rows);
    }

    /// <summary>
    /// Takes a short row number and returns a float position in the grid's own units.
    /// </summary>
    public virtual float RowTop(short rowNum) {
        if ((this.ocx == null)) {
            throw new InvalidActiveXStateException("RowTop", ActiveXInvokeKind.MethodInvoke);
        }
        return this.ocx.RowTop(rowNum);
    }

    /// <summary>
    /// The inverse direction of RowTop: a float coordinate in, a short row number out.
    /// </summary>
    public virtual short RowContaining(float y) {
        if ((this.ocx == null)) {
            throw new InvalidActiveXStateException("RowContaining", ActiveXInvokeKind.MethodInvoke);
        }
        return this.ocx.RowContaining(y);
    }

    /// <summary>
    /// Takes a short row number, while GetBookmark below takes an int; both return untyped bookmark
    /// objects.
    /// </summary>
    public virtual object RowBookmark(short rowNum) {
        if ((this.ocx == null)) {
            throw new InvalidActiveXStateException("RowBookmark", ActiveXInvokeKind.MethodInvoke);
        }
        return this.ocx.RowBookmark(rowNum);
    }

    /// <summary>
    /// A bare forward with no arguments and no return value.
    /// </summary>
    public virtual void ReBind() {
        if ((this.ocx == null)) {
            throw new InvalidActiveXStateException("ReBind", ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.ReBind();
    }

    /// <summary>
    /// The row number here is an int, unlike RowBookmark's short, so values above 32767 can be
    /// passed without a cast.
    /// </summary>
    public virtual object GetBookmark(int rowNum) {
        if ((this.ocx == null)) {
            throw new InvalidActiveXStateException("GetBookmark", ActiveXInvokeKind.MethodInvoke);
        }
        return this.ocx.GetBookmark(rowNum);
    }

    /// <summary>
    /// Column counterpart of RowContaining: a float coordinate in, a short column index out.
    /// </summary>
    public virtual short ColContaining(float x) {
        if ((this.ocx == null)) {
            throw new InvalidActiveXStateException("ColContaining", ActiveXInvokeKind.MethodInvoke);
        }
        return this.ocx.ColContaining(x);
    }

    /// <summary>
    /// Also registered in the constructor as AxHost's about-box delegate, so that path throws
    /// InvalidActiveXStateException too when ocx is null.
    /// </summary>
    public virtual void AboutBox() {
        if ((this.ocx == null)) {
            throw new InvalidActiveXStateException("AboutBox", ActiveXInvokeKind.MethodInvoke);
        }
        this.ocx.AboutBox();
    }

    /// <summary>
    /// Called by AxHost to connect events. It relies on ocx having been set by AttachInterfaces,
    /// because the connection point is looked up on that object.
    /// </summary>
    protected override void CreateSink() {
        try {
            // The multicaster is created before the cookie, so if the next line throws, a
            // multicaster exists but is connected to nothing.
            this.eventMulticaster = new AxTDBGridEventMulticaster(this);
            // Advises the multicaster on the grid's TrueDBGridEvents connection point. If ocx is
            // null or lacks that point the constructor throws; the empty catch then leaves cookie
            // null and no grid events are delivered.
            this.cookie = new System.Windows.Forms.AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(TrueDBGrid50.TrueDBGridEvents));
        }
        catch (System.Exception ) {
        }
    }

    /// <summary>
    /// Undoes CreateSink by disconnecting the cookie; any exception, including one from a null
    /// cookie, is swallowed, so detaching never fails visibly.
    /// </summary>
    protected override void DetachSink() {
        try {
            this.cookie.Disconnect();
        }
        catch (System.Exception ) {
        }
    }

    /// <summary>
    /// Called by AxHost after the COM object exists; casting it to the typed interface here is what
    /// makes every forwarding member usable.
    /// </summary>
    protected override void AttachInterfaces() {
        try {
            // A failed cast is swallowed and leaves ocx null, so the problem surfaces later as
            // InvalidActiveXStateException from the first property or method used.
            this.ocx = ((TrueDBGrid50.ITrueDBGridCtrl)(this.GetOcx()));
        }
        catch (System.Exception ) {
        }
    }

    /// <summary>
    /// Every RaiseOn method has this shape: it invokes its field only when it is not null, passing
    /// sender and the argument object through unchanged. They are internal, so only code in this
    /// assembly can raise the events; the multicaster receives this control in CreateSink.
    /// </summary>
    internal void RaiseOnFetchCellTips(object sender, TrueDBGridEvents_FetchCellTipsEvent e) {
        if ((this.fetchCellTipsHandler != null)) {
            // Invoking the combined delegate calls each subscriber in turn on the calling thread;
            // an exception from one subscriber propagates out of this method and the remaining
            // subscribers are not called.
            this.fetchCellTipsHandler(sender, e);
        }
    }

    internal void RaiseOnPostEvent(object sender, TrueDBGridEvents_PostEventEvent e) {
        if ((this.postEventHandler != null)) {
            this.postEventHandler(sender, e);
        }
    }

    internal void RaiseOnColMove(object sender, TrueDBGridEvents_ColMoveEvent e) {
        if ((this.colMoveHandler != null)) {
            this.colMoveHandler(sender, e);
        }
    }

    /// <summary>
    /// Passes along the EventArgs it was given; nothing here substitutes EventArgs.Empty or creates
    /// a new instance.
    /// </summary>
    internal void RaiseOnPaintEvent(object sender, System.EventArgs e) {
        if ((this.paintEventHandler != null)) {
            this.paintEventHandler(sender, e);
        }
    }

    /// <summary>
    /// The doubled On comes from prefixing the event name OnAddNew with RaiseOn.
    /// </summary>
    internal void RaiseOnOnAddNew(object sender, System.EventArgs e) {
        if ((this.onAddNewHandler != null)) {
            this.onAddNewHandler(sender, e);
        }
    }

    /// <summary>
    /// Reads fetchRowStyleEventHandler, so only FetchRowStyleEvent subscribers run; the
    /// FetchRowStyle property is not consulted here.
    /// </summary>
    internal void RaiseOnFetchRowStyleEvent(object sender, TrueDBGridEvents_FetchRowStyleEvent e) {
        if ((this.fetchRowStyleEventHandler != null)) {
            this.fetchRowStyleEventHandler(sender, e);
        }
    }

    internal void RaiseOnFetchCellStyle(object sender, TrueDBGridEvents_FetchCellStyleEvent e) {
        if ((this.fetchCellStyleHandler != null)) {
            this.fetchCellStyleHandler(sender, e);
        }
    }

    internal void RaiseOnValueItemError(object sender, TrueDBGridEvents_ValueItemErrorEvent e) {
        if ((this.valueItemErrorHandler != null)) {
            this.valueItemErrorHandler(sender, e);
        }
    }

    internal void RaiseOnComboSelect(object sender, TrueDBGridEvents_ComboSelectEvent e) {
        if ((this.comboSelectHandler != null)) {
            this.comboSelectHandler(sender, e);
        }
    }

    internal void RaiseOnButtonClick(object sender, TrueDBGridEvents_ButtonClickEvent e) {
        if ((this.buttonClickHandler != null)) {
            this.buttonClickHandler(sender, e);
        }
    }

    internal void RaiseOnDragCell(object sender, TrueDBGridEvents_DragCellEvent e) {
        if ((this.dragCellHandler != null)) {
            this.dragCellHandler(sender, e);
        }
    }

    internal void RaiseOnFormatText(object sender, TrueDBGridEvents_FormatTextEvent e) {
        if ((this.formatTextHandler != null)) {
            this.formatTextHandler(sender, e);
        }
    }

    internal void RaiseOnLeftColChange(object sender, TrueDBGridEvents_LeftColChangeEvent e) {
        if ((this.leftColChangeHandler != null)) {
            this.leftColChangeHandler(sender, e);
        }
    }

    internal void RaiseOnFirstRowChange(object sender, TrueDBGridEvents_FirstRowChangeEvent e) {
        if ((this.firstRowChangeHandler != null)) {
            this.firstRowChangeHandler(sender, e);
        }
    }

    internal void RaiseOnColEdit(object sender, TrueDBGridEvents_ColEditEvent e) {
        if ((this.colEditHandler != null)) {
            this.colEditHandler(sender, e);
        }
    }

    internal void RaiseOnBeforeColEdit(object sender, TrueDBGridEvents_BeforeColEditEvent e) {
        if ((this.beforeColEditHandler != null)) {
            this.beforeColEditHandler(sender, e);
        }
    }

    internal void RaiseOnAfterColEdit(object sender, TrueDBGridEvents_AfterColEditEvent e) {
        if ((this.afterColEditHandler != null)) {
            this.afterColEditHandler(sender, e);
        }
    }

    internal void RaiseOnUnboundColumnFetch(object sender, TrueDBGridEvents_UnboundColumnFetchEvent e) {
        if ((this.unboundColumnFetchHandler != null)) {
            this.unboundColumnFetchHandler(sender, e);
        }
    }

    /// <summary>
    /// Subscribers receive the error as an argument object; this method does not throw or log
    /// anything itself.
    /// </summary>
    internal void RaiseOnError(object sender, TrueDBGridEvents_ErrorEvent e) {
        if ((this.errorHandler != null)) {
            this.errorHandler(sender, e);
        }
    }

    internal void RaiseOnUnboundDeleteRow(object sender, TrueDBGridEvents_UnboundDeleteRowEvent e) {
        if ((this.unboundDeleteRowHandler != null)) {
            this.unboundDeleteRowHandler(sender, e);
        }
    }

    internal void RaiseOnUnboundAddData(object sender, TrueDBGridEvents_UnboundAddDataEvent e) {
        if ((this.unboundAddDataHandler != null)) {
            this.unboundAddDataHandler(sender, e);
        }
    }

    internal void RaiseOnUnboundWriteData(object sender, TrueDBGridEvents_UnboundWriteDataEvent e) {
        if ((this.unboundWriteDataHandler != null)) {
            this.unboundWriteDataHandler(sender, e);
        }
    }

    internal void RaiseOnClassicAdd(object sender, TrueDBGridEvents_ClassicAddEvent e) {
        if ((this.classicAddHandler != null)) {
            this.classicAddHandler(sender, e);
        }
    }

    internal void RaiseOnClassicDelete(object sender, TrueDBGridEvents_ClassicDeleteEvent e) {
        if ((this.classicDeleteHandler != null)) {
            this.classicDeleteHandler(sender, e);
        }
    }

    internal void RaiseOnClassicWrite(object sender, TrueDBGridEvents_ClassicWriteEvent e) {
        if ((this.classicWriteHandler != null)) {
            this.classicWriteHandler(sender, e);
        }
    }

    internal void RaiseOnClassicRead(object sender, TrueDBGridEvents_ClassicReadEvent e) {
        if ((this.classicReadHandler != null)) {
            this.classicReadHandler(sender, e);
        }
    }

    /// <summary>
    /// Invokes only the Ex field; RaiseOnUnboundReadData below has its own separate subscribers.
    /// </summary>
    internal void RaiseOnUnboundReadDataEx(object sender, TrueDBGridEvents_UnboundReadDataExEvent e) {
        if ((this.unboundReadDataExHandler != null)) {
            this.unboundReadDataExHandler(sender, e);
        }
    }

    internal void RaiseOnUnboundReadData(object sender, TrueDBGridEvents_UnboundReadDataEvent e) {
        if ((this.unboundReadDataHandler != null)) {
            this.unboundReadDataHandler(sender, e);
        }
    }

    internal void RaiseOnUnboundGetRelativeBookmark(object sender, TrueDBGridEvents_UnboundGetRelativeBookmarkEvent e) {
        if ((this.unboundGetRelativeBookmarkHandler != null)) {
            this.unboundGetRelativeBookmarkHandler(sender, e);
        }
    }

    internal void RaiseOnChange(object sender, System.EventArgs e) {
        if ((this.changeHandler != null)) {
            this.changeHandler(sender, e);
        }
    }

    /// <summary>
    /// Calls KeyPressEvent subscribers only; handlers on the inherited KeyPress event are not
    /// involved.
    /// </summary>
    internal void RaiseOnKeyPressEvent(object sender, TrueDBGridEvents_KeyPressEvent e) {
        if ((this.keyPressEventHandler != null)) {
            this.keyPressEventHandler(sender, e);
        }
    }

    internal void RaiseOnKeyDownEvent(object sender, TrueDBGridEvents_KeyDownEvent e) {
        if ((this.keyDownEventHandler != null)) {
            this.keyDownEventHandler(sender, e);
        }
    }

    internal void RaiseOnKeyUpEvent(object sender, TrueDBGridEvents_KeyUpEvent e) {
        if ((this.keyUpEventHandler != null)) {
            this.keyUpEventHandler(sender, e);
        }
    }

    internal void RaiseOnMouseUpEvent(object sender, TrueDBGridEvents_MouseUpEvent e) {
        if ((this.mouseUpEventHandler != null)) {
            this.mouseUpEventHandler(sender, e);
        }
    }

    internal void RaiseOnMouseDownEvent(object sender, TrueDBGridEvents_MouseDownEvent e) {
        if ((this.mouseDownEventHandler != null)) {
            this.mouseDownEventHandler(sender, e);
        }
    }

    internal void RaiseOnMouseMoveEvent(object sender, TrueDBGridEvents_MouseMoveEvent e) {
        if ((this.mouseMoveEventHandler != null)) {
            this.mouseMoveEventHandler(sender, e);
        }
    }

    internal void RaiseOnSplitChange(object sender, System.EventArgs e) {
        if ((this.splitChangeHandler != null)) {
            this.splitChangeHandler(sender, e);
        }
    }

    internal void RaiseOnSelChange(object sender, TrueDBGridEvents_SelChangeEvent e) {
        if ((this.selChangeHandler != null)) {
            this.selChangeHandler(sender, e);
        }
    }

    /// <summary>
    /// Raises ScrollEvent subscribers; calling the Scroll method does not pass through here.
    /// </summary>
    internal void RaiseOnScrollEvent(object sender, TrueDBGridEvents_ScrollEvent e) {
        if ((this.scrollEventHandler != null)) {
            this.scrollEventHandler(sender, e);
        }
    }

    internal void RaiseOnRowResize(object sender, TrueDBGridEvents_RowResizeEvent e) {
        if ((this.rowResizeHandler != null)) {
            this.rowResizeHandler(sender, e);
        }
    }

    internal void RaiseOnRowColChange(object sender, TrueDBGridEvents_RowColChangeEvent e) {
        if ((this.rowColChangeHandler != null)) {
            this.rowColChangeHandler(sender, e);
        }
    }

    internal void RaiseOnHeadClick(object sender, TrueDBGridEvents_HeadClickEvent e) {
        if ((this.headClickHandler != null)) {
            this.headClickHandler(sender, e);
        }
    }

    internal void RaiseOnColResize(object sender, TrueDBGridEvents_ColResizeEvent e) {
        if ((this.colResizeHandler != null)) {
            this.colResizeHandler(sender, e);
        }
    }

    /// <summary>
    /// The same argument object reaches every subscriber in order, so a later handler sees any
    /// field an earlier one set on it.
    /// </summary>
    internal void RaiseOnBeforeUpdate(object sender, TrueDBGridEvents_BeforeUpdateEvent e) {
        if ((this.beforeUpdateHandler != null)) {
            this.beforeUpdateHandler(sender, e);
        }
    }

    internal void RaiseOnBeforeInsert(object sender, TrueDBGridEvents_BeforeInsertEvent e) {
        if ((this.beforeInsertHandler != null)) {
            this.beforeInsertHandler(sender, e);
        }
    }

    internal void RaiseOnBeforeDelete(object sender, TrueDBGridEvents_BeforeDeleteEvent e) {
        if ((this.beforeDeleteHandler != null)) {
            this.beforeDeleteHandler(sender, e);
        }
    }

    internal void RaiseOnBeforeColUpdate(object sender, TrueDBGridEvents_BeforeColUpdateEvent e) {
        if ((this.beforeColUpdateHandler != null)) {
            this.beforeColUpdateHandler(sender, e);
        }
    }

    /// <summary>
    /// Plain EventHandler raiser, like the AfterInsert and AfterDelete ones below; the EventArgs
    /// passed in goes through unchanged.
    /// </summary>
    internal void RaiseOnAfterUpdate(object sender, System.EventArgs e) {
        if ((this.afterUpdateHandler != null)) {
            this.afterUpdateHandler(sender, e);
        }
    }

    internal void RaiseOnAfterInsert(object sender, System.EventArgs e) {
        if ((this.afterInsertHandler != null)) {
            this.afterInsertHandler(sender, e);
        }
    }

    internal void RaiseOnAfterDelete(object sender, System.EventArgs e) {
        if ((this.afterDeleteHandler != null)) {
            this.afterDeleteHandler(sender, e);
        }
    }

    internal void RaiseOnAfterColUpdate(object sender, TrueDBGridEvents_AfterColUpdateEvent e) {
        if ((this.afterColUpdateHandler != null)) {
            this.afterColUpdateHandler(sender, e);
        }
    }

    /// <summary>
    /// Calls DblClick subscribers only; Control.DoubleClick handlers are not invoked from here.
    /// </summary>
    internal void RaiseOnDblClick(object sender, System.EventArgs e) {
        if ((this.dblClickHandler != null)) {
            this.dblClickHandler(sender, e);
        }
    }

    /// <summary>
    /// Last of the raisers; it reaches only ClickEvent subscribers, not those of the inherited
    /// Click event.
    /// </summary>
    internal void RaiseOnClickEvent(object sender, System.EventArgs e) {
        if ((this.clickEventHandler != null)) {
            this.clickEventHandler(sender, e);
        }
    }
}
}
