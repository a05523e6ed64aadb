/*
 * Hosts a COM drop-down grid control inside a Windows Forms AxHost so that .NET code can read and
 * set its properties, call its methods and handle its events. AxHost drives the lifecycle.
 * AttachInterfaces caches the control's typed interface in ocx. CreateSink connects an event sink
 * to the control through a connection point, and DetachSink disconnects it. Nearly every property
 * and method forwards straight to ocx and throws InvalidActiveXStateException while ocx is null.
 * Enabled, BackColor, ForeColor, Font and Text instead fall back to the values stored by Control.
 * Events run the other way: the public event accessors collect subscribers in private delegate
 * fields, and the internal RaiseOn methods invoke them.
 */
namespace AxTrueDBGrid50
{
    using stdole;
    using System;
    using System.ComponentModel;
    using System.ComponentModel.Design;
    using System.Drawing;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Security.Permissions;
    using System.Windows.Forms;
    using System.Windows.Forms.Layout;
    using TrueDBGrid50;
    using Font = System.Drawing.Font;

    /// <summary>
    /// The CLSID in the Clsid attribute is the same string the constructor passes to AxHost, which
    /// uses it to create the native control, so the two should stay identical. DefaultProperty
    /// makes Text the property the designer selects first. DesignTimeVisible lets the control
    /// appear on the design surface.
    /// </summary>
    [DesignTimeVisible(true), AxHost.Clsid("{00028c70-0000-0000-0000-000000000046}"), DefaultProperty("Text")]
    public class AxTDBDropDown : AxHost
    {
        /// <summary>
        /// Typed interface to the native control. It is null until AttachInterfaces succeeds, and
        /// every forwarding member checks it first. If the cast in AttachInterfaces throws, the
        /// exception is swallowed and this field stays null. Later calls then fail with
        /// InvalidActiveXStateException rather than with the original cast error.
        /// </summary>
        private ITrueDBDropDownCtrl ocx;
        /// <summary>
        /// Sink object that CreateSink builds with a reference to this wrapper. The connection
        /// point cookie advises it, so it is the object the native control calls when it raises
        /// events.
        /// </summary>
        private AxTDBDropDownEventMulticaster eventMulticaster;
        /// <summary>
        /// Connection returned by ConnectionPointCookie in CreateSink and used only by DetachSink
        /// to disconnect. It stays null if the connection attempt threw, and DetachSink's catch
        /// then absorbs the resulting NullReferenceException.
        /// </summary>
        private ConnectionPointCookie cookie;
        /// <summary>
        /// Each exposed event has one private delegate field. The event's add and remove accessors
        /// change that field, and the matching RaiseOn method reads and invokes it. A null field
        /// means there are no subscribers, so the RaiseOn method does nothing.
        /// </summary>
        private TrueDBDropDownEvents_FetchRowStyleEventHandler _TrueDBDropDownEvents_FetchRowStyleEvent;
        /// <summary>
        /// Events whose handlers are plain EventHandler delegates pass only EventArgs, so
        /// subscribers get the sender and no event data from the control.
        /// </summary>
        private EventHandler _TrueDBDropDownEvents_RowChangeEvent;
        private EventHandler _TrueDBDropDownEvents_DropDownCloseEvent;
        private EventHandler _TrueDBDropDownEvents_DropDownOpenEvent;
        private TrueDBDropDownEvents_PostEventEventHandler _TrueDBDropDownEvents_PostEventEvent;
        private TrueDBDropDownEvents_ColMoveEventHandler _TrueDBDropDownEvents_ColMoveEvent;
        private EventHandler _TrueDBDropDownEvents_PaintEventEvent;
        private TrueDBDropDownEvents_FetchCellStyleEventHandler _TrueDBDropDownEvents_FetchCellStyleEvent;
        private TrueDBDropDownEvents_ValueItemErrorEventHandler _TrueDBDropDownEvents_ValueItemErrorEvent;
        private TrueDBDropDownEvents_FormatTextEventHandler _TrueDBDropDownEvents_FormatTextEvent;
        private EventHandler _TrueDBDropDownEvents_LeftColChangeEvent;
        private EventHandler _TrueDBDropDownEvents_FirstRowChangeEvent;
        private TrueDBDropDownEvents_UnboundColumnFetchEventHandler _TrueDBDropDownEvents_UnboundColumnFetchEvent;
        private TrueDBDropDownEvents_ErrorEventHandler _TrueDBDropDownEvents_ErrorEvent;
        private TrueDBDropDownEvents_UnboundFindDataEventHandler _TrueDBDropDownEvents_UnboundFindDataEvent;
        private TrueDBDropDownEvents_ClassicReadEventHandler _TrueDBDropDownEvents_ClassicReadEvent;
        private TrueDBDropDownEvents_UnboundReadDataExEventHandler _TrueDBDropDownEvents_UnboundReadDataExEvent;
        private TrueDBDropDownEvents_UnboundReadDataEventHandler _TrueDBDropDownEvents_UnboundReadDataEvent;
        private TrueDBDropDownEvents_UnboundGetRelativeBookmarkEventHandler _TrueDBDropDownEvents_UnboundGetRelativeBookmarkEvent;
        private TrueDBDropDownEvents_KeyPressEventHandler _TrueDBDropDownEvents_KeyPressEvent;
        private TrueDBDropDownEvents_KeyDownEventHandler _TrueDBDropDownEvents_KeyDownEvent;
        private TrueDBDropDownEvents_KeyUpEventHandler _TrueDBDropDownEvents_KeyUpEvent;
        private TrueDBDropDownEvents_MouseUpEventHandler _TrueDBDropDownEvents_MouseUpEvent;
        private TrueDBDropDownEvents_MouseDownEventHandler _TrueDBDropDownEvents_MouseDownEvent;
        private TrueDBDropDownEvents_MouseMoveEventHandler _TrueDBDropDownEvents_MouseMoveEvent;
        private TrueDBDropDownEvents_SelChangeEventHandler _TrueDBDropDownEvents_SelChangeEvent;
        private TrueDBDropDownEvents_ScrollEventHandler _TrueDBDropDownEvents_ScrollEvent;
        private TrueDBDropDownEvents_RowResizeEventHandler _TrueDBDropDownEvents_RowResizeEvent;
        private TrueDBDropDownEvents_HeadClickEventHandler _TrueDBDropDownEvents_HeadClickEvent;
        private TrueDBDropDownEvents_ColResizeEventHandler _TrueDBDropDownEvents_ColResizeEvent;
        private EventHandler _TrueDBDropDownEvents_DblClickEvent;
        private EventHandler _TrueDBDropDownEvents_ClickEvent;

        /// <summary>
        /// Passes the CLSID to AxHost, which creates the native control later rather than here.
        /// When the constructor returns, ocx is still null, so the forwarding members would throw
        /// until AttachInterfaces has run.
        /// </summary>
        public AxTDBDropDown() : base("00028c70-0000-0000-0000-000000000046")
        {
            // Registers AboutBox as AxHost's about-box handler, so an about-box request goes
            // through the same ocx check as any other method and throws if the control does not
            // exist yet.
            SetAboutBoxDelegate(new AboutBoxDelegate(AboutBox));
        }

        /// <summary>
        /// Bool pass-through showing the pattern every plain property here follows: the getter and
        /// setter each check ocx and, if it is null, throw InvalidActiveXStateException naming the
        /// property. Hidden serialization keeps the designer from writing an assignment for it into
        /// generated code.
        /// </summary>
        [DispId(3), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool AllowRowSizing
        {
            get
            {
                if ((ocx == null))
                {
                    // PropertyGet here and PropertySet in the setter let the exception report
                    // which direction of access failed, not just which property.
                    throw new InvalidActiveXStateException("AllowRowSizing", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                // Nothing is cached in the wrapper, so each read is a fresh call into the native
                // control and reflects its current value.
                return ocx.AllowRowSizing;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("AllowRowSizing", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.AllowRowSizing = value;
            }
        }

        /// <summary>
        /// Typed as the library's enumeration, but a C# cast can still produce an undefined numeric
        /// value. That value is forwarded unchanged, since the wrapper does no validation of its
        /// own.
        /// </summary>
        [DispId(-520), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual TrueDBGrid50.enumAppearanceConstants Appearance
        {
            get
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("Appearance", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.Appearance;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("Appearance", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.Appearance = value;
            }
        }

        /// <summary>
        /// Another enumeration pass-through. Control has no BorderStyle member, so this declaration
        /// hides nothing inherited.
        /// </summary>
        [DispId(-504), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual TrueDBGrid50.enumBorderStyleConstants BorderStyle
        {
            get
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("BorderStyle", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.BorderStyle;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("BorderStyle", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.BorderStyle = value;
            }
        }

        /// <summary>
        /// Typed object because the control exposes a variant. The getter returns whatever object
        /// comes back, and the setter forwards any object, null included, with no type check in the
        /// wrapper.
        /// </summary>
        [DispId(5), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual object Bookmark
        {
            get
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("Bookmark", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.Bookmark;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("Bookmark", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.Bookmark = value;
            }
        }

        /// <summary>
        /// A 16-bit short, so column indexes are limited to -32768 through 32767. An int variable
        /// holding 40000, cast unchecked to short, becomes 40000 - 65536 = -25536 before it ever
        /// reaches the control.
        /// </summary>
        [DispId(6), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual short Col
        {
            get
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("Col", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.Col;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("Col", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // The value goes to the control without a range check here, so an index the
                // control rejects surfaces as whatever error the COM call raises.
                ocx.Col = value;
            }
        }

        /// <summary>
        /// Bool pass-through with the standard null check on both accessors.
        /// </summary>
        [DispId(7), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool ColumnHeaders
        {
            get
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("ColumnHeaders", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.ColumnHeaders;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("ColumnHeaders", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.ColumnHeaders = value;
            }
        }

        /// <summary>
        /// Bool pass-through. Like the others, it has no Control fallback and throws while ocx is
        /// null.
        /// </summary>
        [DispId(72), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool CurrentCellVisible
        {
            get
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("CurrentCellVisible", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.CurrentCellVisible;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("CurrentCellVisible", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.CurrentCellVisible = value;
            }
        }

        /// <summary>
        /// Enumeration pass-through. The wrapper keeps no link between this value and DataSource or
        /// Array, and each of the three is forwarded independently.
        /// </summary>
        [DispId(37), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual TrueDBGrid50.enumDataModeConstants DataMode
        {
            get
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("DataMode", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.DataMode;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("DataMode", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.DataMode = value;
            }
        }

        /// <summary>
        /// Typed as the library's ICursor interface, so only objects implementing it can be
        /// assigned from .NET, and null is forwarded as is. Browsable(false) keeps it out of the
        /// property grid, so it is set in code.
        /// </summary>
        [Browsable(false), DispId(9), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual TrueDBGrid50.ICursor DataSource
        {
            get
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("DataSource", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.DataSource;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("DataSource", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.DataSource = value;
            }
        }

        /// <summary>
        /// Float pass-through with no range check. Nothing here converts units, so the value is in
        /// whatever units the native control uses.
        /// </summary>
        [DispId(10), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual float DefColWidth
        {
            get
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("DefColWidth", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.DefColWidth;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("DefColWidth", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.DefColWidth = value;
            }
        }

        /// <summary>
        /// Unlike the plain pass-throughs, this override never throws. Before the control exists,
        /// or while PropsValid reports false, the getter returns the value stored by Control.
        /// </summary>
        [Browsable(true), DispId(-514), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public override bool Enabled
        {
            get
            {
                // Both conditions are required. When ocx is set but AxHost still reports its
                // properties as not valid, the base value is returned instead of querying the
                // control.
                if (((ocx != null) 
                            && PropsValid()))
                {
                    return ocx.Enabled;
                }
                return base.Enabled;
            }
            set
            {
                // The base value is written first and on every set, so a value assigned before the
                // native control exists is kept by Control and returned by later gets. The native
                // control receives it only when ocx is present.
                base.Enabled = value;
                if ((ocx != null))
                {
                    ocx.Enabled = value;
                }
            }
        }

        /// <summary>
        /// Bool pass-through with the standard null check on both accessors.
        /// </summary>
        [DispId(73), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool ExtendRightColumn
        {
            get
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("ExtendRightColumn", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.ExtendRightColumn;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("ExtendRightColumn", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.ExtendRightColumn = value;
            }
        }

        /// <summary>
        /// Object-typed like Bookmark. The wrapper returns and forwards values without converting
        /// them.
        /// </summary>
        [DispId(22), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual object FirstRow
        {
            get
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("FirstRow", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.FirstRow;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("FirstRow", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.FirstRow = value;
            }
        }

        /// <summary>
        /// Converts between System.Drawing.Font and the OLE IFontDisp the control uses. The
        /// ComAliasName records the COM type behind the .NET signature, which tools reading the
        /// metadata can use.
        /// </summary>
        [DispId(11), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), ComAliasName("stdole.IFontDisp")]
        public virtual Font HeadFont
        {
            get
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("HeadFont", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                // GetFontFromIFont turns the control's IFontDisp into a .NET font. Through the
                // using alias at the top of the file, the cast and the property type both mean
                // System.Drawing.Font.
                return ((Font)(GetFontFromIFont(ocx.HeadFont)));
            }
            set
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("HeadFont", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // GetIFontFromFont builds the OLE font from the given Font and returns object, so
                // the cast to stdole.IFontDisp is needed before assigning it.
                ocx.HeadFont = ((stdole.IFontDisp)(GetIFontFromFont(value)));
            }
        }

        /// <summary>
        /// Float pass-through with no range check in the wrapper.
        /// </summary>
        [DispId(12), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual float HeadLines
        {
            get
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("HeadLines", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.HeadLines;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("HeadLines", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.HeadLines = value;
            }
        }

        /// <summary>
        /// Read-only window handle obtained from the native control, not from Control.Handle, and
        /// returned as a 32-bit int, as the ComAliasName notes. Browsable(false) hides it from the
        /// property grid.
        /// </summary>
        [Browsable(false), DispId(-515), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), ComAliasName("System.Int32")]
        public virtual int hWnd
        {
            get
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("hWnd", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.hWnd;
            }
        }

        /// <summary>
        /// Same 16-bit limit as Col. RowTop and RowBookmark also take short row numbers, while
        /// GetBookmark takes an int.
        /// </summary>
        [DispId(14), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual short Row
        {
            get
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("Row", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.Row;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("Row", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.Row = value;
            }
        }

        /// <summary>
        /// Enumeration pass-through with no validation in the wrapper.
        /// </summary>
        [DispId(15), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual TrueDBGrid50.enumDividerStyleConstants RowDividerStyle
        {
            get
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("RowDividerStyle", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.RowDividerStyle;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("RowDividerStyle", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.RowDividerStyle = value;
            }
        }

        /// <summary>
        /// Float pass-through. The wrapper neither clamps nor converts the value.
        /// </summary>
        [DispId(16), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual float RowHeight
        {
            get
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("RowHeight", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.RowHeight;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("RowHeight", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.RowHeight = value;
            }
        }

        /// <summary>
        /// Enumeration pass-through; undefined casted values are forwarded as they are.
        /// </summary>
        [DispId(32), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual TrueDBGrid50.enumScrollBarsConstants ScrollBars
        {
            get
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("ScrollBars", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.ScrollBars;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("ScrollBars", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.ScrollBars = value;
            }
        }

        /// <summary>
        /// Short pass-through set independently of SelEndCol. The wrapper does not check that the
        /// start is at or before the end.
        /// </summary>
        [DispId(17), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual short SelStartCol
        {
            get
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("SelStartCol", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.SelStartCol;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("SelStartCol", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.SelStartCol = value;
            }
        }

        /// <summary>
        /// Short pass-through. ClearSelCols below goes straight to the control, so read this again
        /// after calling it to see the control's current value.
        /// </summary>
        [DispId(18), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual short SelEndCol
        {
            get
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("SelEndCol", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.SelEndCol;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("SelEndCol", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.SelEndCol = value;
            }
        }

        /// <summary>
        /// Read-only: with no setter, assigning it does not compile. Each read asks the control
        /// again.
        /// </summary>
        [DispId(33), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual short VisibleCols
        {
            get
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("VisibleCols", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.VisibleCols;
            }
        }

        /// <summary>
        /// Read-only short fetched from the control on each access.
        /// </summary>
        [DispId(19), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual short VisibleRows
        {
            get
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("VisibleRows", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.VisibleRows;
            }
        }

        /// <summary>
        /// Works like Enabled, with a color conversion. The control stores an OLE color, an
        /// unsigned 32-bit value as the ComAliasName says, and GetColorFromOleColor and
        /// GetOleColorFromColor convert in each direction. For example, Color.Red becomes
        /// 0x000000FF, because OLE colors keep red in the lowest byte.
        /// </summary>
        [Browsable(true), DispId(-501), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), ComAliasName("System.UInt32")]
        public override System.Drawing.Color BackColor
        {
            get
            {
                // When the control is missing or its properties are not yet valid, the Control
                // value is returned, so reads before creation give what was last set.
                if (((ocx != null) 
                            && PropsValid()))
                {
                    return GetColorFromOleColor(ocx.BackColor);
                }
                return base.BackColor;
            }
            set
            {
                // Stored in Control first so the color survives until the control exists, then
                // converted and pushed to the control when ocx is present.
                base.BackColor = value;
                if ((ocx != null))
                {
                    ocx.BackColor = GetOleColorFromColor(value);
                }
            }
        }

        /// <summary>
        /// Same fallback and OLE color conversion as BackColor.
        /// </summary>
        [Browsable(true), DispId(-513), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), ComAliasName("System.UInt32")]
        public override System.Drawing.Color ForeColor
        {
            get
            {
                if (((ocx != null) 
                            && PropsValid()))
                {
                    return GetColorFromOleColor(ocx.ForeColor);
                }
                return base.ForeColor;
            }
            set
            {
                // As with BackColor, the base keeps the value so a set made before creation is not
                // lost.
                base.ForeColor = value;
                if ((ocx != null))
                {
                    ocx.ForeColor = GetOleColorFromColor(value);
                }
            }
        }

        /// <summary>
        /// Same fallback pattern as Enabled, using the IFontDisp conversions seen in HeadFont. When
        /// ocx is null or PropsValid is false, the getter returns Control's font, which can be
        /// inherited from the parent.
        /// </summary>
        [Browsable(true), DispId(-512), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), ComAliasName("stdole.IFontDisp")]
        public override System.Drawing.Font Font
        {
            get
            {
                if (((ocx != null) 
                            && PropsValid()))
                {
                    return GetFontFromIFont(ocx.Font);
                }
                return base.Font;
            }
            set
            {
                // Written to the base first so the font is remembered even when ocx is null and
                // nothing is sent to the control.
                base.Font = value;
                if ((ocx != null))
                {
                    ocx.Font = ((stdole.IFontDisp)(GetIFontFromFont(value)));
                }
            }
        }

        /// <summary>
        /// Short pass-through with the same 16-bit range as Col.
        /// </summary>
        [DispId(23), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual short LeftCol
        {
            get
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("LeftCol", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.LeftCol;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("LeftCol", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.LeftCol = value;
            }
        }

        /// <summary>
        /// Int pass-through hidden from the property grid. The name is used as it stands, and
        /// nothing in the wrapper interprets the number.
        /// </summary>
        [DispId(513), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), ComAliasName("System.Int32"), Browsable(false)]
        public virtual int _StyleDefs
        {
            get
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("_StyleDefs", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx._StyleDefs;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("_StyleDefs", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx._StyleDefs = value;
            }
        }

        /// <summary>
        /// Returns the library's Style object from the control. The wrapper adds no copying or
        /// caching of its own, so each get asks the control again.
        /// </summary>
        [DispId(44), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false)]
        public virtual TrueDBGrid50.Style Style
        {
            get
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("Style", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.Style;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("Style", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.Style = value;
            }
        }

        /// <summary>
        /// Style object pass-through hidden from the property grid. A set forwards the given
        /// object, null included.
        /// </summary>
        [DispId(45), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false)]
        public virtual TrueDBGrid50.Style HeadingStyle
        {
            get
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("HeadingStyle", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.HeadingStyle;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("HeadingStyle", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.HeadingStyle = value;
            }
        }

        /// <summary>
        /// Style pass-through with the standard null check; nothing links it to
        /// HighlightRowStyle-related state in the wrapper.
        /// </summary>
        [DispId(120), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false)]
        public virtual TrueDBGrid50.Style HighlightRowStyle
        {
            get
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("HighlightRowStyle", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.HighlightRowStyle;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("HighlightRowStyle", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.HighlightRowStyle = value;
            }
        }

        /// <summary>
        /// Style pass-through. It is forwarded separately from OddRowStyle and AlternatingRowStyle,
        /// with no coordination here.
        /// </summary>
        [DispId(122), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false)]
        public virtual TrueDBGrid50.Style EvenRowStyle
        {
            get
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("EvenRowStyle", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.EvenRowStyle;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("EvenRowStyle", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.EvenRowStyle = value;
            }
        }

        /// <summary>
        /// Style pass-through with the standard null check on both accessors.
        /// </summary>
        [DispId(123), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false)]
        public virtual TrueDBGrid50.Style OddRowStyle
        {
            get
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("OddRowStyle", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.OddRowStyle;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("OddRowStyle", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.OddRowStyle = value;
            }
        }

        /// <summary>
        /// Unlike BackColor, this property has no Control fallback. It throws while ocx is null and
        /// goes through the OLE color conversions on every get and set.
        /// </summary>
        [DispId(55), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), ComAliasName("System.UInt32")]
        public virtual System.Drawing.Color HeadBackColor
        {
            get
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("HeadBackColor", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return GetColorFromOleColor(ocx.HeadBackColor);
            }
            set
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("HeadBackColor", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.HeadBackColor = GetOleColorFromColor(value);
            }
        }

        /// <summary>
        /// Same conversions and throwing behavior as HeadBackColor.
        /// </summary>
        [DispId(56), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), ComAliasName("System.UInt32")]
        public virtual System.Drawing.Color HeadForeColor
        {
            get
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("HeadForeColor", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return GetColorFromOleColor(ocx.HeadForeColor);
            }
            set
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("HeadForeColor", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.HeadForeColor = GetOleColorFromColor(value);
            }
        }

        /// <summary>
        /// Int pass-through. The wrapper does not check for negative values.
        /// </summary>
        [DispId(81), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int ApproxCount
        {
            get
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("ApproxCount", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.ApproxCount;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("ApproxCount", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.ApproxCount = value;
            }
        }

        /// <summary>
        /// Read-only string fetched from the control on each access.
        /// </summary>
        [DispId(82), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual string ErrorText
        {
            get
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("ErrorText", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.ErrorText;
            }
        }

        /// <summary>
        /// Bool pass-through with the standard null check on both accessors.
        /// </summary>
        [DispId(86), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool AllowColSelect
        {
            get
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("AllowColSelect", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.AllowColSelect;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("AllowColSelect", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.AllowColSelect = value;
            }
        }

        /// <summary>
        /// Bool pass-through with the standard null check on both accessors.
        /// </summary>
        [DispId(87), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool AllowColMove
        {
            get
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("AllowColMove", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.AllowColMove;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("AllowColMove", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.AllowColMove = value;
            }
        }

        /// <summary>
        /// Read-only object returned from the control as is.
        /// </summary>
        [DispId(85), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual object ISVServices
        {
            get
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("ISVServices", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.ISVServices;
            }
        }

        /// <summary>
        /// Only the getter is overridden. Reads come from the control when it is ready and from
        /// Control otherwise. Assignments use the inherited setter, and nothing in this class
        /// forwards them to ocx.
        /// </summary>
        [Browsable(true), DispId(0), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public override string Text
        {
            get
            {
                if (((ocx != null) 
                            && PropsValid()))
                {
                    return ocx.Text;
                }
                return base.Text;
            }
        }

        /// <summary>
        /// Object-typed pass-through. Any object, null included, is forwarded without a check.
        /// </summary>
        [DispId(94), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual object Array
        {
            get
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("Array", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.Array;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("Array", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.Array = value;
            }
        }

        /// <summary>
        /// Bool pass-through with the standard null check on both accessors.
        /// </summary>
        [DispId(95), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool EmptyRows
        {
            get
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("EmptyRows", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.EmptyRows;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("EmptyRows", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.EmptyRows = value;
            }
        }

        /// <summary>
        /// String pass-through. Null and empty strings are forwarded unchanged.
        /// </summary>
        [DispId(99), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual string ListField
        {
            get
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("ListField", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.ListField;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("ListField", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.ListField = value;
            }
        }

        /// <summary>
        /// String pass-through, independent of ListField in the wrapper.
        /// </summary>
        [DispId(114), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual string DataField
        {
            get
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("DataField", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.DataField;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("DataField", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.DataField = value;
            }
        }

        /// <summary>
        /// Bool pass-through with the standard null check on both accessors.
        /// </summary>
        [DispId(101), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool IntegralHeight
        {
            get
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("IntegralHeight", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.IntegralHeight;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("IntegralHeight", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.IntegralHeight = value;
            }
        }

        /// <summary>
        /// Object-typed pass-through with no conversion in either direction.
        /// </summary>
        [DispId(100), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual object SelectedItem
        {
            get
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("SelectedItem", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.SelectedItem;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("SelectedItem", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.SelectedItem = value;
            }
        }

        /// <summary>
        /// This bool property uses the name FetchRowStyle, so the matching event is exposed as
        /// FetchRowStyleEvent, because a class cannot have a property and an event with the same
        /// name.
        /// </summary>
        [DispId(121), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool FetchRowStyle
        {
            get
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("FetchRowStyle", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.FetchRowStyle;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("FetchRowStyle", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.FetchRowStyle = value;
            }
        }

        /// <summary>
        /// Bool pass-through. The wrapper keeps no link between it and EvenRowStyle or OddRowStyle.
        /// </summary>
        [DispId(124), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool AlternatingRowStyle
        {
            get
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("AlternatingRowStyle", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.AlternatingRowStyle;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("AlternatingRowStyle", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.AlternatingRowStyle = value;
            }
        }

        /// <summary>
        /// Read-only collection from the control, hidden from the property grid. Each get asks the
        /// control again.
        /// </summary>
        [DispId(8), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false)]
        public virtual TrueDBGrid50.Columns Columns
        {
            get
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("Columns", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.Columns;
            }
        }

        /// <summary>
        /// Read-only collection from the control, with the standard null check.
        /// </summary>
        [DispId(38), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false)]
        public virtual TrueDBGrid50.Styles Styles
        {
            get
            {
                if ((ocx == null))
                {
                    throw new InvalidActiveXStateException("Styles", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.Styles;
            }
        }

        /// <summary>
        /// Custom accessors store handlers in a private field instead of a compiler-generated one.
        /// Synchronized on an instance accessor locks this wrapper, so adds and removes on all
        /// these events are serialized against each other. Adding the same handler twice makes it
        /// run twice per raise. Removing a handler takes out its last occurrence, and removing one
        /// never added does nothing.
        /// </summary>
        public event TrueDBDropDownEvents_FetchRowStyleEventHandler FetchRowStyleEvent
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                _TrueDBDropDownEvents_FetchRowStyleEvent += value;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                _TrueDBDropDownEvents_FetchRowStyleEvent -= value;
            }
        }

        /// <summary>
        /// Handlers receive plain EventArgs and are invoked only through RaiseOnRowChange.
        /// </summary>
        public event EventHandler RowChange
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                _TrueDBDropDownEvents_RowChangeEvent += value;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                _TrueDBDropDownEvents_RowChangeEvent -= value;
            }
        }

        /// <summary>
        /// EventHandler event invoked through RaiseOnDropDownClose. It follows the same locking and
        /// duplicate rules as FetchRowStyleEvent.
        /// </summary>
        public event EventHandler DropDownClose
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                _TrueDBDropDownEvents_DropDownCloseEvent += value;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                _TrueDBDropDownEvents_DropDownCloseEvent -= value;
            }
        }

        /// <summary>
        /// EventHandler event invoked through RaiseOnDropDownOpen.
        /// </summary>
        public event EventHandler DropDownOpen
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                _TrueDBDropDownEvents_DropDownOpenEvent += value;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                _TrueDBDropDownEvents_DropDownOpenEvent -= value;
            }
        }

        /// <summary>
        /// Fed only through RaiseOnPostEvent. The wrapper adds nothing between that call and the
        /// handlers.
        /// </summary>
        public event TrueDBDropDownEvents_PostEventEventHandler PostEvent
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                _TrueDBDropDownEvents_PostEventEvent += value;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                _TrueDBDropDownEvents_PostEventEvent -= value;
            }
        }

        /// <summary>
        /// Handlers receive the library's ColMove event object unchanged.
        /// </summary>
        public event TrueDBDropDownEvents_ColMoveEventHandler ColMove
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                _TrueDBDropDownEvents_ColMoveEvent += value;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                _TrueDBDropDownEvents_ColMoveEvent -= value;
            }
        }

        /// <summary>
        /// Kept separate from Control.Paint, which this class leaves untouched. Handlers here get
        /// plain EventArgs, not PaintEventArgs, and only RaiseOnPaintEvent fires them.
        /// </summary>
        public event EventHandler PaintEvent
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                _TrueDBDropDownEvents_PaintEventEvent += value;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                _TrueDBDropDownEvents_PaintEventEvent -= value;
            }
        }

        /// <summary>
        /// Handlers receive the library's FetchCellStyle event object as given to
        /// RaiseOnFetchCellStyle.
        /// </summary>
        public event TrueDBDropDownEvents_FetchCellStyleEventHandler FetchCellStyle
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                _TrueDBDropDownEvents_FetchCellStyleEvent += value;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                _TrueDBDropDownEvents_FetchCellStyleEvent -= value;
            }
        }

        /// <summary>
        /// Handlers receive the library's event object. Its contents are defined by that type, not
        /// here.
        /// </summary>
        public event TrueDBDropDownEvents_ValueItemErrorEventHandler ValueItemError
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                _TrueDBDropDownEvents_ValueItemErrorEvent += value;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                _TrueDBDropDownEvents_ValueItemErrorEvent -= value;
            }
        }

        /// <summary>
        /// Handlers receive the FormatText event object passed to RaiseOnFormatText.
        /// </summary>
        public event TrueDBDropDownEvents_FormatTextEventHandler FormatText
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                _TrueDBDropDownEvents_FormatTextEvent += value;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                _TrueDBDropDownEvents_FormatTextEvent -= value;
            }
        }

        /// <summary>
        /// EventHandler event invoked through RaiseOnLeftColChange.
        /// </summary>
        public event EventHandler LeftColChange
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                _TrueDBDropDownEvents_LeftColChangeEvent += value;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                _TrueDBDropDownEvents_LeftColChangeEvent -= value;
            }
        }

        /// <summary>
        /// EventHandler event invoked through RaiseOnFirstRowChange.
        /// </summary>
        public event EventHandler FirstRowChange
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                _TrueDBDropDownEvents_FirstRowChangeEvent += value;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                _TrueDBDropDownEvents_FirstRowChangeEvent -= value;
            }
        }

        /// <summary>
        /// Handlers receive the library's event object, which is passed through without inspection.
        /// </summary>
        public event TrueDBDropDownEvents_UnboundColumnFetchEventHandler UnboundColumnFetch
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                _TrueDBDropDownEvents_UnboundColumnFetchEvent += value;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                _TrueDBDropDownEvents_UnboundColumnFetchEvent -= value;
            }
        }

        /// <summary>
        /// Handlers receive the library's error event object. The wrapper neither logs nor rethrows
        /// anything itself.
        /// </summary>
        public event TrueDBDropDownEvents_ErrorEventHandler Error
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                _TrueDBDropDownEvents_ErrorEvent += value;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                _TrueDBDropDownEvents_ErrorEvent -= value;
            }
        }

        /// <summary>
        /// Handlers receive the UnboundFindData event object unchanged.
        /// </summary>
        public event TrueDBDropDownEvents_UnboundFindDataEventHandler UnboundFindData
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                _TrueDBDropDownEvents_UnboundFindDataEvent += value;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                _TrueDBDropDownEvents_UnboundFindDataEvent -= value;
            }
        }

        /// <summary>
        /// Handlers receive the ClassicRead event object unchanged.
        /// </summary>
        public event TrueDBDropDownEvents_ClassicReadEventHandler ClassicRead
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                _TrueDBDropDownEvents_ClassicReadEvent += value;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                _TrueDBDropDownEvents_ClassicReadEvent -= value;
            }
        }

        /// <summary>
        /// Separate from UnboundReadData, with its own delegate field and RaiseOn method, so
        /// subscribing to one does not subscribe to the other.
        /// </summary>
        public event TrueDBDropDownEvents_UnboundReadDataExEventHandler UnboundReadDataEx
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                _TrueDBDropDownEvents_UnboundReadDataExEvent += value;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                _TrueDBDropDownEvents_UnboundReadDataExEvent -= value;
            }
        }

        /// <summary>
        /// Handlers receive the UnboundReadData event object unchanged.
        /// </summary>
        public event TrueDBDropDownEvents_UnboundReadDataEventHandler UnboundReadData
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                _TrueDBDropDownEvents_UnboundReadDataEvent += value;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                _TrueDBDropDownEvents_UnboundReadDataEvent -= value;
            }
        }

        /// <summary>
        /// Handlers receive the library's event object as given to
        /// RaiseOnUnboundGetRelativeBookmark.
        /// </summary>
        public event TrueDBDropDownEvents_UnboundGetRelativeBookmarkEventHandler UnboundGetRelativeBookmark
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                _TrueDBDropDownEvents_UnboundGetRelativeBookmarkEvent += value;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                _TrueDBDropDownEvents_UnboundGetRelativeBookmarkEvent -= value;
            }
        }

        /// <summary>
        /// Kept separate from Control.KeyPress. Subscribing here gets the library's event object
        /// from RaiseOnKeyPressEvent, while Control.KeyPress is left to Windows Forms.
        /// </summary>
        public event TrueDBDropDownEvents_KeyPressEventHandler KeyPressEvent
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                _TrueDBDropDownEvents_KeyPressEvent += value;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                _TrueDBDropDownEvents_KeyPressEvent -= value;
            }
        }

        /// <summary>
        /// Kept separate from Control.KeyDown in the same way as KeyPressEvent.
        /// </summary>
        public event TrueDBDropDownEvents_KeyDownEventHandler KeyDownEvent
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                _TrueDBDropDownEvents_KeyDownEvent += value;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                _TrueDBDropDownEvents_KeyDownEvent -= value;
            }
        }

        /// <summary>
        /// Kept separate from Control.KeyUp. Only RaiseOnKeyUpEvent fires it.
        /// </summary>
        public event TrueDBDropDownEvents_KeyUpEventHandler KeyUpEvent
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                _TrueDBDropDownEvents_KeyUpEvent += value;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                _TrueDBDropDownEvents_KeyUpEvent -= value;
            }
        }

        /// <summary>
        /// Kept separate from Control.MouseUp. Handlers get the library's event object, not
        /// MouseEventArgs.
        /// </summary>
        public event TrueDBDropDownEvents_MouseUpEventHandler MouseUpEvent
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                _TrueDBDropDownEvents_MouseUpEvent += value;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                _TrueDBDropDownEvents_MouseUpEvent -= value;
            }
        }

        /// <summary>
        /// Kept separate from Control.MouseDown in the same way as MouseUpEvent.
        /// </summary>
        public event TrueDBDropDownEvents_MouseDownEventHandler MouseDownEvent
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                _TrueDBDropDownEvents_MouseDownEvent += value;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                _TrueDBDropDownEvents_MouseDownEvent -= value;
            }
        }

        /// <summary>
        /// Kept separate from Control.MouseMove. Only RaiseOnMouseMoveEvent fires it.
        /// </summary>
        public event TrueDBDropDownEvents_MouseMoveEventHandler MouseMoveEvent
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                _TrueDBDropDownEvents_MouseMoveEvent += value;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                _TrueDBDropDownEvents_MouseMoveEvent -= value;
            }
        }

        /// <summary>
        /// Handlers receive the SelChange event object unchanged.
        /// </summary>
        public event TrueDBDropDownEvents_SelChangeEventHandler SelChange
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                _TrueDBDropDownEvents_SelChangeEvent += value;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                _TrueDBDropDownEvents_SelChangeEvent -= value;
            }
        }

        /// <summary>
        /// Named ScrollEvent because this class already has a Scroll method, and a method and an
        /// event cannot share a name.
        /// </summary>
        public event TrueDBDropDownEvents_ScrollEventHandler ScrollEvent
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                _TrueDBDropDownEvents_ScrollEvent += value;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                _TrueDBDropDownEvents_ScrollEvent -= value;
            }
        }

        /// <summary>
        /// Handlers receive the RowResize event object unchanged.
        /// </summary>
        public event TrueDBDropDownEvents_RowResizeEventHandler RowResize
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                _TrueDBDropDownEvents_RowResizeEvent += value;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                _TrueDBDropDownEvents_RowResizeEvent -= value;
            }
        }

        /// <summary>
        /// Handlers receive the HeadClick event object unchanged.
        /// </summary>
        public event TrueDBDropDownEvents_HeadClickEventHandler HeadClick
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                _TrueDBDropDownEvents_HeadClickEvent += value;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                _TrueDBDropDownEvents_HeadClickEvent -= value;
            }
        }

        /// <summary>
        /// Handlers receive the ColResize event object unchanged.
        /// </summary>
        public event TrueDBDropDownEvents_ColResizeEventHandler ColResize
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                _TrueDBDropDownEvents_ColResizeEvent += value;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                _TrueDBDropDownEvents_ColResizeEvent -= value;
            }
        }

        /// <summary>
        /// Control's event is DoubleClick, not DblClick, so this name hides nothing. It is still a
        /// separate event, fired only through RaiseOnDblClick.
        /// </summary>
        public event EventHandler DblClick
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                _TrueDBDropDownEvents_DblClickEvent += value;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                _TrueDBDropDownEvents_DblClickEvent -= value;
            }
        }

        /// <summary>
        /// Kept separate from Control.Click. Only RaiseOnClickEvent fires it.
        /// </summary>
        public event EventHandler ClickEvent
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                _TrueDBDropDownEvents_ClickEvent += value;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                _TrueDBDropDownEvents_ClickEvent -= value;
            }
        }

        /// <summary>
        /// Forwards the short message id as is. Like the other methods, it throws
        /// InvalidActiveXStateException with MethodInvoke when ocx is null.
        /// </summary>
        public virtual void PostMsg(short msgId)
        {
            if ((ocx == null))
            {
                throw new InvalidActiveXStateException("PostMsg", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.PostMsg(msgId);
        }

        /// <summary>
        /// No arguments and no result; the call is forwarded once ocx is present.
        /// </summary>
        public virtual void HoldFields()
        {
            if ((ocx == null))
            {
                throw new InvalidActiveXStateException("HoldFields", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.HoldFields();
        }

        /// <summary>
        /// Forwarded directly. The wrapper clears no state of its own.
        /// </summary>
        public virtual void ClearFields()
        {
            if ((ocx == null))
            {
                throw new InvalidActiveXStateException("ClearFields", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.ClearFields();
        }

        /// <summary>
        /// Forwarded directly. SelStartCol and SelEndCol are not cached here, so they need no
        /// reset.
        /// </summary>
        public virtual void ClearSelCols()
        {
            if ((ocx == null))
            {
                throw new InvalidActiveXStateException("ClearSelCols", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.ClearSelCols();
        }

        /// <summary>
        /// The regex parameter is marked Optional and typed object, so callers may leave it out.
        /// Whatever value arrives, supplied or filled in by the compiler, is forwarded to the
        /// control unchanged.
        /// </summary>
        public virtual void ClearRegexCellStyle(short condition, [Optional()] object regex)
        {
            if ((ocx == null))
            {
                throw new InvalidActiveXStateException("ClearRegexCellStyle", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.ClearRegexCellStyle(condition, regex);
        }

        /// <summary>
        /// Takes only the short condition, and the call is forwarded as is.
        /// </summary>
        public virtual void ClearCellStyle(short condition)
        {
            if ((ocx == null))
            {
                throw new InvalidActiveXStateException("ClearCellStyle", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.ClearCellStyle(condition);
        }

        /// <summary>
        /// Unlike ClearRegexCellStyle, the regex here is a required string. The style is an object,
        /// and both go to the control without checks, so null is forwarded too.
        /// </summary>
        public virtual void AddRegexCellStyle(short condition, object style, string regex)
        {
            if ((ocx == null))
            {
                throw new InvalidActiveXStateException("AddRegexCellStyle", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.AddRegexCellStyle(condition, style, regex);
        }

        /// <summary>
        /// The short condition and the object style are forwarded without validation.
        /// </summary>
        public virtual void AddCellStyle(short condition, object style)
        {
            if ((ocx == null))
            {
                throw new InvalidActiveXStateException("AddCellStyle", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.AddCellStyle(condition, style);
        }

        /// <summary>
        /// Converts the control's OLE picture to a System.Drawing.Image with
        /// AxHost.GetPictureFromIPicture. The cast restates that helper's result type.
        /// </summary>
        public virtual System.Drawing.Image CaptureImage()
        {
            if ((ocx == null))
            {
                throw new InvalidActiveXStateException("CaptureImage", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ((System.Drawing.Image)(GetPictureFromIPicture(ocx.CaptureImage())));
        }

        /// <summary>
        /// Calls the native control's Refresh. It has a different name because Control.Refresh
        /// already exists on this class; calling Refresh() on the wrapper does not reach this
        /// method.
        /// </summary>
        public virtual void CtlRefresh()
        {
            if ((ocx == null))
            {
                throw new InvalidActiveXStateException("CtlRefresh", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.Refresh();
        }

        /// <summary>
        /// Both counts are ints forwarded unchanged. The wrapper does not clamp them, so negative
        /// values go through as well.
        /// </summary>
        public virtual void Scroll(int cols, int rows)
        {
            if ((ocx == null))
            {
                throw new InvalidActiveXStateException("Scroll", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.Scroll(cols, rows);
        }

        /// <summary>
        /// Takes a short row number and returns the control's float. RowContaining takes a float y
        /// and returns a short row number.
        /// </summary>
        public virtual float RowTop(short rowNum)
        {
            if ((ocx == null))
            {
                throw new InvalidActiveXStateException("RowTop", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.RowTop(rowNum);
        }

        /// <summary>
        /// The float coordinate is passed as given. The short result comes straight from the
        /// control.
        /// </summary>
        public virtual short RowContaining(float y)
        {
            if ((ocx == null))
            {
                throw new InvalidActiveXStateException("RowContaining", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.RowContaining(y);
        }

        /// <summary>
        /// Takes a short row number, limiting it to 32767. GetBookmark accepts an int for the same
        /// purpose.
        /// </summary>
        public virtual object RowBookmark(short rowNum)
        {
            if ((ocx == null))
            {
                throw new InvalidActiveXStateException("RowBookmark", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.RowBookmark(rowNum);
        }

        /// <summary>
        /// Forwarded directly. The wrapper holds no data binding of its own to refresh.
        /// </summary>
        public virtual void ReBind()
        {
            if ((ocx == null))
            {
                throw new InvalidActiveXStateException("ReBind", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.ReBind();
        }

        /// <summary>
        /// Takes an int, unlike RowBookmark's short, so a row number such as 40000 reaches the
        /// control without narrowing.
        /// </summary>
        public virtual object GetBookmark(int rowNum)
        {
            if ((ocx == null))
            {
                throw new InvalidActiveXStateException("GetBookmark", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.GetBookmark(rowNum);
        }

        /// <summary>
        /// The float x is passed as given, and the short result is returned unchanged.
        /// </summary>
        public virtual short ColContaining(float x)
        {
            if ((ocx == null))
            {
                throw new InvalidActiveXStateException("ColContaining", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.ColContaining(x);
        }

        /// <summary>
        /// A method rather than a property. Each call asks the control again for its Splits
        /// collection.
        /// </summary>
        public virtual TrueDBGrid50.Splits Splits()
        {
            if ((ocx == null))
            {
                throw new InvalidActiveXStateException("Splits", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.Splits();
        }

        /// <summary>
        /// Also registered in the constructor as AxHost's about-box delegate, so that path also
        /// throws InvalidActiveXStateException before ocx is set.
        /// </summary>
        public virtual void AboutBox()
        {
            if ((ocx == null))
            {
                throw new InvalidActiveXStateException("AboutBox", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.AboutBox();
        }

        /// <summary>
        /// Uses ocx, so it needs AttachInterfaces to have filled that field. If ocx is null, the
        /// cookie constructor fails and the catch leaves the wrapper without an event connection.
        /// </summary>
        protected override void CreateSink()
        {
            try
            {
                // The sink is built with this wrapper and must exist before the cookie below can
                // advise it.
                eventMulticaster = new AxTDBDropDownEventMulticaster(this);
                // Connects the sink to the control's connection point for the TrueDBDropDownEvents
                // interface. If this throws, the catch hides it: cookie stays null, and no native
                // events reach the handlers through this connection.
                cookie = new ConnectionPointCookie(ocx, eventMulticaster, typeof(TrueDBDropDownEvents));
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Disconnects the sink set up in CreateSink. Any exception, including the
        /// NullReferenceException when cookie was never assigned, is caught and ignored, so
        /// teardown continues.
        /// </summary>
        protected override void DetachSink()
        {
            try
            {
                cookie.Disconnect();
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Fills ocx from AxHost.GetOcx. If the object does not implement ITrueDBDropDownCtrl, the
        /// cast throws InvalidCastException and the catch hides it, leaving ocx null.
        /// </summary>
        protected override void AttachInterfaces()
        {
            try
            {
                ocx = ((ITrueDBDropDownCtrl)(GetOcx()));
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Each RaiseOn method passes sender and the event object to subscribers unchanged, so
        /// sender is whatever the caller supplies, not necessarily this wrapper. With no
        /// subscribers the call does nothing. An exception thrown by a handler propagates back to
        /// the caller.
        /// </summary>
        internal void RaiseOnFetchRowStyleEvent(object sender, TrueDBDropDownEvents_FetchRowStyleEvent e)
        {
            // The null check avoids a NullReferenceException when nothing is subscribed.
            if ((_TrueDBDropDownEvents_FetchRowStyleEvent != null))
            {
                _TrueDBDropDownEvents_FetchRowStyleEvent(sender, e);
            }
        }

        /// <summary>
        /// Invokes the RowChange subscribers with the given EventArgs.
        /// </summary>
        internal void RaiseOnRowChange(object sender, EventArgs e)
        {
            if ((_TrueDBDropDownEvents_RowChangeEvent != null))
            {
                _TrueDBDropDownEvents_RowChangeEvent(sender, e);
            }
        }

        /// <summary>
        /// Invokes the DropDownClose subscribers, or does nothing when there are none.
        /// </summary>
        internal void RaiseOnDropDownClose(object sender, EventArgs e)
        {
            if ((_TrueDBDropDownEvents_DropDownCloseEvent != null))
            {
                _TrueDBDropDownEvents_DropDownCloseEvent(sender, e);
            }
        }

        /// <summary>
        /// Invokes the DropDownOpen subscribers, or does nothing when there are none.
        /// </summary>
        internal void RaiseOnDropDownOpen(object sender, EventArgs e)
        {
            if ((_TrueDBDropDownEvents_DropDownOpenEvent != null))
            {
                _TrueDBDropDownEvents_DropDownOpenEvent(sender, e);
            }
        }

        /// <summary>
        /// Invokes the PostEvent subscribers with the library's event object.
        /// </summary>
        internal void RaiseOnPostEvent(object sender, TrueDBDropDownEvents_PostEventEvent e)
        {
            if ((_TrueDBDropDownEvents_PostEventEvent != null))
            {
                _TrueDBDropDownEvents_PostEventEvent(sender, e);
            }
        }

        /// <summary>
        /// Invokes the ColMove subscribers with the library's event object.
        /// </summary>
        internal void RaiseOnColMove(object sender, TrueDBDropDownEvents_ColMoveEvent e)
        {
            if ((_TrueDBDropDownEvents_ColMoveEvent != null))
            {
                _TrueDBDropDownEvents_ColMoveEvent(sender, e);
            }
        }

        /// <summary>
        /// Invokes the PaintEvent subscribers. Control.Paint handlers are not called here.
        /// </summary>
        internal void RaiseOnPaintEvent(object sender, EventArgs e)
        {
            if ((_TrueDBDropDownEvents_PaintEventEvent != null))
            {
                _TrueDBDropDownEvents_PaintEventEvent(sender, e);
            }
        }

        /// <summary>
        /// Handlers run in subscription order and share one event object, so a change one handler
        /// makes to it is visible to the next.
        /// </summary>
        internal void RaiseOnFetchCellStyle(object sender, TrueDBDropDownEvents_FetchCellStyleEvent e)
        {
            if ((_TrueDBDropDownEvents_FetchCellStyleEvent != null))
            {
                _TrueDBDropDownEvents_FetchCellStyleEvent(sender, e);
            }
        }

        /// <summary>
        /// Invokes the ValueItemError subscribers with the library's event object.
        /// </summary>
        internal void RaiseOnValueItemError(object sender, TrueDBDropDownEvents_ValueItemErrorEvent e)
        {
            if ((_TrueDBDropDownEvents_ValueItemErrorEvent != null))
            {
                _TrueDBDropDownEvents_ValueItemErrorEvent(sender, e);
            }
        }

        /// <summary>
        /// Handlers share the event object passed in, in subscription order.
        /// </summary>
        internal void RaiseOnFormatText(object sender, TrueDBDropDownEvents_FormatTextEvent e)
        {
            if ((_TrueDBDropDownEvents_FormatTextEvent != null))
            {
                _TrueDBDropDownEvents_FormatTextEvent(sender, e);
            }
        }

        /// <summary>
        /// Invokes the LeftColChange subscribers, or does nothing when there are none.
        /// </summary>
        internal void RaiseOnLeftColChange(object sender, EventArgs e)
        {
            if ((_TrueDBDropDownEvents_LeftColChangeEvent != null))
            {
                _TrueDBDropDownEvents_LeftColChangeEvent(sender, e);
            }
        }

        /// <summary>
        /// Invokes the FirstRowChange subscribers, or does nothing when there are none.
        /// </summary>
        internal void RaiseOnFirstRowChange(object sender, EventArgs e)
        {
            if ((_TrueDBDropDownEvents_FirstRowChangeEvent != null))
            {
                _TrueDBDropDownEvents_FirstRowChangeEvent(sender, e);
            }
        }

        /// <summary>
        /// All subscribers see the same event object instance passed by the caller.
        /// </summary>
        internal void RaiseOnUnboundColumnFetch(object sender, TrueDBDropDownEvents_UnboundColumnFetchEvent e)
        {
            if ((_TrueDBDropDownEvents_UnboundColumnFetchEvent != null))
            {
                _TrueDBDropDownEvents_UnboundColumnFetchEvent(sender, e);
            }
        }

        /// <summary>
        /// Invokes the Error subscribers. With none subscribed, the error event is silently dropped
        /// here.
        /// </summary>
        internal void RaiseOnError(object sender, TrueDBDropDownEvents_ErrorEvent e)
        {
            if ((_TrueDBDropDownEvents_ErrorEvent != null))
            {
                _TrueDBDropDownEvents_ErrorEvent(sender, e);
            }
        }

        /// <summary>
        /// Invokes the UnboundFindData subscribers with the library's event object.
        /// </summary>
        internal void RaiseOnUnboundFindData(object sender, TrueDBDropDownEvents_UnboundFindDataEvent e)
        {
            if ((_TrueDBDropDownEvents_UnboundFindDataEvent != null))
            {
                _TrueDBDropDownEvents_UnboundFindDataEvent(sender, e);
            }
        }

        /// <summary>
        /// Invokes the ClassicRead subscribers with the library's event object.
        /// </summary>
        internal void RaiseOnClassicRead(object sender, TrueDBDropDownEvents_ClassicReadEvent e)
        {
            if ((_TrueDBDropDownEvents_ClassicReadEvent != null))
            {
                _TrueDBDropDownEvents_ClassicReadEvent(sender, e);
            }
        }

        /// <summary>
        /// Fires only UnboundReadDataEx subscribers; UnboundReadData handlers are not called.
        /// </summary>
        internal void RaiseOnUnboundReadDataEx(object sender, TrueDBDropDownEvents_UnboundReadDataExEvent e)
        {
            if ((_TrueDBDropDownEvents_UnboundReadDataExEvent != null))
            {
                _TrueDBDropDownEvents_UnboundReadDataExEvent(sender, e);
            }
        }

        /// <summary>
        /// Fires only UnboundReadData subscribers; UnboundReadDataEx handlers are not called.
        /// </summary>
        internal void RaiseOnUnboundReadData(object sender, TrueDBDropDownEvents_UnboundReadDataEvent e)
        {
            if ((_TrueDBDropDownEvents_UnboundReadDataEvent != null))
            {
                _TrueDBDropDownEvents_UnboundReadDataEvent(sender, e);
            }
        }

        /// <summary>
        /// Invokes the UnboundGetRelativeBookmark subscribers with the library's event object.
        /// </summary>
        internal void RaiseOnUnboundGetRelativeBookmark(object sender, TrueDBDropDownEvents_UnboundGetRelativeBookmarkEvent e)
        {
            if ((_TrueDBDropDownEvents_UnboundGetRelativeBookmarkEvent != null))
            {
                _TrueDBDropDownEvents_UnboundGetRelativeBookmarkEvent(sender, e);
            }
        }

        /// <summary>
        /// Fires KeyPressEvent handlers only. Control.KeyPress subscribers are not reached through
        /// this method.
        /// </summary>
        internal void RaiseOnKeyPressEvent(object sender, TrueDBDropDownEvents_KeyPressEvent e)
        {
            if ((_TrueDBDropDownEvents_KeyPressEvent != null))
            {
                _TrueDBDropDownEvents_KeyPressEvent(sender, e);
            }
        }

        /// <summary>
        /// Fires KeyDownEvent handlers only, with the library's event object.
        /// </summary>
        internal void RaiseOnKeyDownEvent(object sender, TrueDBDropDownEvents_KeyDownEvent e)
        {
            if ((_TrueDBDropDownEvents_KeyDownEvent != null))
            {
                _TrueDBDropDownEvents_KeyDownEvent(sender, e);
            }
        }

        /// <summary>
        /// Fires KeyUpEvent handlers only, with the library's event object.
        /// </summary>
        internal void RaiseOnKeyUpEvent(object sender, TrueDBDropDownEvents_KeyUpEvent e)
        {
            if ((_TrueDBDropDownEvents_KeyUpEvent != null))
            {
                _TrueDBDropDownEvents_KeyUpEvent(sender, e);
            }
        }

        /// <summary>
        /// Fires MouseUpEvent handlers only. Control.MouseUp is not raised here.
        /// </summary>
        internal void RaiseOnMouseUpEvent(object sender, TrueDBDropDownEvents_MouseUpEvent e)
        {
            if ((_TrueDBDropDownEvents_MouseUpEvent != null))
            {
                _TrueDBDropDownEvents_MouseUpEvent(sender, e);
            }
        }

        /// <summary>
        /// Fires MouseDownEvent handlers only. Control.MouseDown is not raised here.
        /// </summary>
        internal void RaiseOnMouseDownEvent(object sender, TrueDBDropDownEvents_MouseDownEvent e)
        {
            if ((_TrueDBDropDownEvents_MouseDownEvent != null))
            {
                _TrueDBDropDownEvents_MouseDownEvent(sender, e);
            }
        }

        /// <summary>
        /// Fires MouseMoveEvent handlers only. Control.MouseMove is not raised here.
        /// </summary>
        internal void RaiseOnMouseMoveEvent(object sender, TrueDBDropDownEvents_MouseMoveEvent e)
        {
            if ((_TrueDBDropDownEvents_MouseMoveEvent != null))
            {
                _TrueDBDropDownEvents_MouseMoveEvent(sender, e);
            }
        }

        /// <summary>
        /// Invokes the SelChange subscribers with the library's event object.
        /// </summary>
        internal void RaiseOnSelChange(object sender, TrueDBDropDownEvents_SelChangeEvent e)
        {
            if ((_TrueDBDropDownEvents_SelChangeEvent != null))
            {
                _TrueDBDropDownEvents_SelChangeEvent(sender, e);
            }
        }

        /// <summary>
        /// Fires the ScrollEvent subscribers. The Scroll method is unrelated to this call.
        /// </summary>
        internal void RaiseOnScrollEvent(object sender, TrueDBDropDownEvents_ScrollEvent e)
        {
            if ((_TrueDBDropDownEvents_ScrollEvent != null))
            {
                _TrueDBDropDownEvents_ScrollEvent(sender, e);
            }
        }

        /// <summary>
        /// Invokes the RowResize subscribers with the library's event object.
        /// </summary>
        internal void RaiseOnRowResize(object sender, TrueDBDropDownEvents_RowResizeEvent e)
        {
            if ((_TrueDBDropDownEvents_RowResizeEvent != null))
            {
                _TrueDBDropDownEvents_RowResizeEvent(sender, e);
            }
        }

        /// <summary>
        /// Invokes the HeadClick subscribers with the library's event object.
        /// </summary>
        internal void RaiseOnHeadClick(object sender, TrueDBDropDownEvents_HeadClickEvent e)
        {
            if ((_TrueDBDropDownEvents_HeadClickEvent != null))
            {
                _TrueDBDropDownEvents_HeadClickEvent(sender, e);
            }
        }

        /// <summary>
        /// Invokes the ColResize subscribers with the library's event object.
        /// </summary>
        internal void RaiseOnColResize(object sender, TrueDBDropDownEvents_ColResizeEvent e)
        {
            if ((_TrueDBDropDownEvents_ColResizeEvent != null))
            {
                _TrueDBDropDownEvents_ColResizeEvent(sender, e);
            }
        }

        /// <summary>
        /// Fires DblClick subscribers. Control.DoubleClick is not raised here.
        /// </summary>
        internal void RaiseOnDblClick(object sender, EventArgs e)
        {
            if ((_TrueDBDropDownEvents_DblClickEvent != null))
            {
                _TrueDBDropDownEvents_DblClickEvent(sender, e);
            }
        }

        /// <summary>
        /// Fires ClickEvent subscribers only. Control.Click handlers are not invoked by this
        /// method.
        /// </summary>
        internal void RaiseOnClickEvent(object sender, EventArgs e)
        {
            if ((_TrueDBDropDownEvents_ClickEvent != null))
            {
                _TrueDBDropDownEvents_ClickEvent(sender, e);
            }
        }
    }
}
