#pragma warning disable 1591

namespace TrueDBGrid50 {
    using System.Runtime.InteropServices;
    
    
    [System.Runtime.InteropServices.ComImport()]
    [System.Reflection.DefaultMember("Text")]
    [System.Runtime.InteropServices.InterfaceType(2)]
    [System.Runtime.InteropServices.TypeLibType(4240)]
    [System.Runtime.InteropServices.Guid("00028C71-0000-0000-0000-000000000046")]
    public partial interface ITrueDBDropDownCtrl {
        
        /// <summary>
        /// DispId -552 is the standard about-box dispatch ID, so this call reaches the control's
        /// own about dialog.
        /// </summary>
        [System.Runtime.InteropServices.DispId(-552)]
        void AboutBox();
        
        /// <summary>
        /// The result comes back as a COM interface pointer wrapped as Splits. The TypeLibFunc
        /// attribute is type-library metadata only and does not change how the call is dispatched.
        /// </summary>
        [System.Runtime.InteropServices.DispId(35)]
        [System.Runtime.InteropServices.TypeLibFunc(64)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        Splits Splits();
        
        /// <summary>
        /// Maps a horizontal float coordinate to a 16-bit column index. The coordinate is passed in
        /// only, and nothing comes back through it.
        /// </summary>
        [System.Runtime.InteropServices.DispId(24)]
        short ColContaining([System.Runtime.InteropServices.In()] float X);
        
        /// <summary>
        /// The row number is a 32-bit int. The bookmark returns as a VARIANT boxed in object, whose
        /// concrete CLR type depends on what the control puts into it.
        /// </summary>
        [System.Runtime.InteropServices.DispId(25)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object GetBookmark([System.Runtime.InteropServices.In()] int RowNum);
        
        /// <summary>
        /// Takes no arguments and returns nothing, so a failure reported by the control surfaces as
        /// a COMException from the dispatch call.
        /// </summary>
        [System.Runtime.InteropServices.DispId(26)]
        void ReBind();
        
        /// <summary>
        /// Unlike GetBookmark, this takes the row number as a short, so positive rows stop at
        /// 32767. For example, row 40000 fits GetBookmark's int but cannot be passed here without
        /// overflow.
        /// </summary>
        [System.Runtime.InteropServices.DispId(27)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object RowBookmark([System.Runtime.InteropServices.In()] short RowNum);
        
        /// <summary>
        /// Vertical counterpart of ColContaining: a float Y goes in and a 16-bit row index comes
        /// out.
        /// </summary>
        [System.Runtime.InteropServices.DispId(28)]
        short RowContaining([System.Runtime.InteropServices.In()] float Y);
        
        /// <summary>
        /// Goes the opposite way from RowContaining: a 16-bit row number goes in and a float
        /// position comes out.
        /// </summary>
        [System.Runtime.InteropServices.DispId(29)]
        float RowTop([System.Runtime.InteropServices.In()] short RowNum);
        
        /// <summary>
        /// Both counts are 32-bit ints, wider than the short row and column indices used elsewhere
        /// in this interface.
        /// </summary>
        [System.Runtime.InteropServices.DispId(30)]
        void Scroll([System.Runtime.InteropServices.In()] int Cols, [System.Runtime.InteropServices.In()] int Rows);
        
        /// <summary>
        /// DispId -550 is the standard refresh dispatch ID shared by ActiveX controls.
        /// </summary>
        [System.Runtime.InteropServices.DispId(-550)]
        void Refresh();
        
        /// <summary>
        /// Returns an OLE picture typed as stdole.IPictureDisp, so the project needs a reference to
        /// the stdole interop assembly for this signature to resolve.
        /// </summary>
        [System.Runtime.InteropServices.DispId(36)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [return: System.Runtime.InteropServices.ComAliasName("stdole.IPictureDisp")]
        stdole.IPictureDisp CaptureImage();
        
        /// <summary>
        /// The style crosses as a VARIANT. Condition is a 16-bit value whose meaning is defined by
        /// the control.
        /// </summary>
        [System.Runtime.InteropServices.DispId(41)]
        void AddCellStyle([System.Runtime.InteropServices.In()] short Condition, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Style);
        
        /// <summary>
        /// Takes the same arguments as AddCellStyle plus a pattern string, which is marshaled as a
        /// BSTR into the control only.
        /// </summary>
        [System.Runtime.InteropServices.DispId(42)]
        void AddRegexCellStyle([System.Runtime.InteropServices.In()] short Condition, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Style, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Regex);
        
        /// <summary>
        /// Counterpart of AddCellStyle, keyed only by the short Condition.
        /// </summary>
        [System.Runtime.InteropServices.DispId(78)]
        void ClearCellStyle([System.Runtime.InteropServices.In()] short Condition);
        
        /// <summary>
        /// Regex is optional and typed as a VARIANT, unlike the BSTR in AddRegexCellStyle, so an
        /// omitted value can be sent. From C#, System.Type.Missing stands for leaving it out.
        /// </summary>
        [System.Runtime.InteropServices.DispId(79)]
        void ClearRegexCellStyle([System.Runtime.InteropServices.In()] short Condition, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Regex);
        
        [System.Runtime.InteropServices.DispId(76)]
        void ClearSelCols();
        
        [System.Runtime.InteropServices.DispId(77)]
        void ClearFields();
        
        [System.Runtime.InteropServices.DispId(89)]
        void HoldFields();
        
        /// <summary>
        /// MsgId is a 16-bit value passed in only. The grid interface's PostMsg uses the same
        /// DispId 90.
        /// </summary>
        [System.Runtime.InteropServices.DispId(90)]
        void PostMsg([System.Runtime.InteropServices.In()] short MsgId);
    }
    
    [System.Runtime.InteropServices.ComImport()]
    [System.Reflection.DefaultMember("Text")]
    [System.Runtime.InteropServices.InterfaceType(2)]
    [System.Runtime.InteropServices.TypeLibType(4240)]
    [System.Runtime.InteropServices.Guid("00028C4B-0000-0000-0000-000000000046")]
    public partial interface ITrueDBGridCtrl {
        
        /// <summary>
        /// Repeats every drop-down member except Splits under the same DispIds, and adds split,
        /// navigation, editing and layout members. The two interfaces are separate managed types
        /// with no shared base, so code written against one cannot take the other even where their
        /// DispIds line up.
        /// </summary>
        [System.Runtime.InteropServices.DispId(-552)]
        void AboutBox();
        
        [System.Runtime.InteropServices.DispId(24)]
        short ColContaining([System.Runtime.InteropServices.In()] float X);
        
        [System.Runtime.InteropServices.DispId(25)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object GetBookmark([System.Runtime.InteropServices.In()] int RowNum);
        
        [System.Runtime.InteropServices.DispId(26)]
        void ReBind();
        
        [System.Runtime.InteropServices.DispId(27)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object RowBookmark([System.Runtime.InteropServices.In()] short RowNum);
        
        [System.Runtime.InteropServices.DispId(28)]
        short RowContaining([System.Runtime.InteropServices.In()] float Y);
        
        [System.Runtime.InteropServices.DispId(29)]
        float RowTop([System.Runtime.InteropServices.In()] short RowNum);
        
        [System.Runtime.InteropServices.DispId(30)]
        void Scroll([System.Runtime.InteropServices.In()] int Cols, [System.Runtime.InteropServices.In()] int Rows);
        
        [System.Runtime.InteropServices.DispId(-550)]
        void Refresh();
        
        [System.Runtime.InteropServices.DispId(36)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [return: System.Runtime.InteropServices.ComAliasName("stdole.IPictureDisp")]
        stdole.IPictureDisp CaptureImage();
        
        [System.Runtime.InteropServices.DispId(41)]
        void AddCellStyle([System.Runtime.InteropServices.In()] short Condition, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Style);
        
        [System.Runtime.InteropServices.DispId(42)]
        void AddRegexCellStyle([System.Runtime.InteropServices.In()] short Condition, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Style, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Regex);
        
        [System.Runtime.InteropServices.DispId(78)]
        void ClearCellStyle([System.Runtime.InteropServices.In()] short Condition);
        
        [System.Runtime.InteropServices.DispId(79)]
        void ClearRegexCellStyle([System.Runtime.InteropServices.In()] short Condition, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Regex);
        
        [System.Runtime.InteropServices.DispId(76)]
        void ClearSelCols();
        
        [System.Runtime.InteropServices.DispId(77)]
        void ClearFields();
        
        [System.Runtime.InteropServices.DispId(89)]
        void HoldFields();
        
        /// <summary>
        /// Takes both coordinates, unlike ColContaining and RowContaining, and returns a 16-bit
        /// split index.
        /// </summary>
        [System.Runtime.InteropServices.DispId(83)]
        short SplitContaining([System.Runtime.InteropServices.In()] float X, [System.Runtime.InteropServices.In()] float Y);
        
        [System.Runtime.InteropServices.DispId(90)]
        void PostMsg([System.Runtime.InteropServices.In()] short MsgId);
        
        [System.Runtime.InteropServices.DispId(91)]
        void Update();
        
        /// <summary>
        /// offset is a signed 32-bit count. Bookmark is an optional VARIANT, so a value from
        /// GetBookmark or RowBookmark can be passed back, or System.Type.Missing can be passed to
        /// omit it.
        /// </summary>
        [System.Runtime.InteropServices.DispId(102)]
        void MoveRelative([System.Runtime.InteropServices.In()] int offset, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Bookmark);
        
        /// <summary>
        /// MoveFirst, MoveLast, MoveNext and MovePrevious take consecutive DispIds 103 to 106 and
        /// take no arguments.
        /// </summary>
        [System.Runtime.InteropServices.DispId(103)]
        void MoveFirst();
        
        [System.Runtime.InteropServices.DispId(104)]
        void MoveLast();
        
        [System.Runtime.InteropServices.DispId(105)]
        void MoveNext();
        
        [System.Runtime.InteropServices.DispId(106)]
        void MovePrevious();
        
        [System.Runtime.InteropServices.DispId(109)]
        void Delete();
        
        /// <summary>
        /// Repaint is an optional VARIANT rather than a bool, so the control receives either a
        /// value or a missing argument.
        /// </summary>
        [System.Runtime.InteropServices.DispId(110)]
        void Close([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Repaint);
        
        /// <summary>
        /// Accepts an optional bookmark VARIANT in the same form as MoveRelative.
        /// </summary>
        [System.Runtime.InteropServices.DispId(111)]
        void ReOpen([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Bookmark);
        
        [System.Runtime.InteropServices.DispId(118)]
        void LoadLayout();
    }
    
    /// <summary>
    /// Collection interface with a read-only Count, an enumerator, a default indexer, Add and
    /// Remove. It is dispatch-only like the control interfaces.
    /// </summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.TypeLibType(4096)]
    [System.Runtime.InteropServices.Guid("00028CA9-0000-0000-0000-000000000046")]
    [System.Runtime.InteropServices.InterfaceType(2)]
    public interface Layouts {
        
        /// <summary>
        /// Count uses DispId 2002 here and in SelBookmarks, and has a getter only.
        /// </summary>
        [System.Runtime.InteropServices.DispId(2002)]
        int Count {
            [System.Runtime.InteropServices.DispId(2002)]
            get;
        }
        
        /// <summary>
        /// DispId -4 is the standard new-enumerator ID. The custom marshaler wraps the returned
        /// IEnumVARIANT as an IEnumerator, and that public GetEnumerator method is what lets
        /// foreach walk the collection.
        /// </summary>
        [System.Runtime.InteropServices.DispId(-4)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, Cus" +
            "tomMarshalers, Version=1.0.3300.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50" +
            "a3a")]
        System.Collections.IEnumerator GetEnumerator();
        
        /// <summary>
        /// DispId 0 marks this indexer as the default value member. The index is a VARIANT, so any
        /// boxed value can be passed, and the item comes back as a VARIANT boxed in object.
        /// </summary>
        [System.Runtime.InteropServices.DispId(0)]
        object this[[System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Index] {
            [System.Runtime.InteropServices.DispId(0)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            get;
        }
        
        /// <summary>
        /// LayoutName is declared as a VARIANT rather than a BSTR, so a boxed string reaches the
        /// control inside a VARIANT.
        /// </summary>
        [System.Runtime.InteropServices.DispId(2005)]
        void Add([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object LayoutName);
        
        /// <summary>
        /// Remove takes the same VARIANT index form as the indexer.
        /// </summary>
        [System.Runtime.InteropServices.DispId(2006)]
        void Remove([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Index);
    }
    
    /// <summary>
    /// Every member has an explicit value, so the numbers stay fixed regardless of declaration
    /// order. They run from 0 to 6 with no gaps.
    /// </summary>
    public enum MarqueeStyleConstants {
        
        dbgDottedCellBorder = 0,
        
        dbgSolidCellBorder = 1,
        
        dbgHighlightCell = 2,
        
        dbgHighlightRow = 3,
        
        dbgHighlightRowRaiseCell = 4,
        
        dbgNoMarquee = 5,
        
        dbgFloatingEditor = 6,
    }
    
    /// <summary>
    /// Explicit values run from 0 to 3. Casting an integer outside that range still compiles and
    /// yields an unnamed enum value.
    /// </summary>
    public enum PresentationConstants {
        
        dbgNormal = 0,
        
        dbgRadioButton = 1,
        
        dbgComboBox = 2,
        
        dbgSortedComboBox = 3,
    }
    
    /// <summary>
    /// Dispatch interface over a block of rows and columns. RowCount can be read and set, while
    /// ColumnCount is read-only. Cell values are reached through get_Value and set_Value, which
    /// share DispId 5 as the two halves of one property indexed by both row and column, something a
    /// C# indexer here is not declared for.
    /// </summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.InterfaceType(2)]
    [System.Runtime.InteropServices.TypeLibType(4096)]
    [System.Runtime.InteropServices.Guid("00028C68-0000-0000-0000-000000000046")]
    public interface RowBuffer {
        
        /// <summary>
        /// An int with both a getter and a setter, each under DispId 2.
        /// </summary>
        [System.Runtime.InteropServices.DispId(2)]
        int RowCount {
            [System.Runtime.InteropServices.DispId(2)]
            get;
            [System.Runtime.InteropServices.DispId(2)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        
        /// <summary>
        /// ColumnCount is a short, which matches the 16-bit Col parameters taken by the members
        /// below.
        /// </summary>
        [System.Runtime.InteropServices.DispId(3)]
        short ColumnCount {
            [System.Runtime.InteropServices.DispId(3)]
            get;
        }
        
        /// <summary>
        /// IndexerName gives this indexer the CLR name Bookmark. In C# it is read and written as
        /// buffer[row], with the row as a 32-bit int and the value as a VARIANT.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1)]
        [System.Runtime.CompilerServices.IndexerName("Bookmark")]
        object this[[System.Runtime.InteropServices.In()] int Row] {
            [System.Runtime.InteropServices.DispId(1)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            get;
            [System.Runtime.InteropServices.DispId(1)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            set;
        }
        
        /// <summary>
        /// Declared as a method because the name is looked up by a column argument. The BSTR result
        /// arrives as a managed string.
        /// </summary>
        [System.Runtime.InteropServices.DispId(4)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string get_ColumnName([System.Runtime.InteropServices.In()] short Col);
        
        /// <summary>
        /// Shares DispId 5 with get_Value and takes the row, the short column and the new value p2
        /// as a VARIANT.
        /// </summary>
        [System.Runtime.InteropServices.DispId(5)]
        void set_Value([System.Runtime.InteropServices.In()] int Row, [System.Runtime.InteropServices.In()] short Col, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object p2);
        
        /// <summary>
        /// Reads the VARIANT at the given row and 16-bit column.
        /// </summary>
        [System.Runtime.InteropServices.DispId(5)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object get_Value([System.Runtime.InteropServices.In()] int Row, [System.Runtime.InteropServices.In()] short Col);
        
        /// <summary>
        /// Takes a row as well as a column and returns a 16-bit column index.
        /// </summary>
        [System.Runtime.InteropServices.DispId(6)]
        short get_ColumnIndex([System.Runtime.InteropServices.In()] int Row, [System.Runtime.InteropServices.In()] short Col);
    }
    
    /// <summary>
    /// Explicit values run from 0 to 4. Numerically dbgBoth equals dbgHorizontal plus dbgVertical
    /// (1 + 2 = 3), though the enum has no Flags attribute.
    /// </summary>
    public enum ScrollBarsConstants {
        
        dbgNone = 0,
        
        dbgHorizontal = 1,
        
        dbgVertical = 2,
        
        dbgBoth = 3,
        
        dbgAutomatic = 4,
    }
    
    /// <summary>
    /// Same shape as Layouts, with Count, enumerator, default indexer, Add and Remove under the
    /// same DispIds 2002, -4, 0, 2005 and 2006. It has its own Guid, so neither interface can stand
    /// in for the other.
    /// </summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.InterfaceType(2)]
    [System.Runtime.InteropServices.TypeLibType(4096)]
    [System.Runtime.InteropServices.Guid("00028C62-0000-0000-0000-000000000046")]
    public interface SelBookmarks {
        
        [System.Runtime.InteropServices.DispId(2002)]
        int Count {
            [System.Runtime.InteropServices.DispId(2002)]
            get;
        }
        
        [System.Runtime.InteropServices.DispId(-4)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, Cus" +
            "tomMarshalers, Version=1.0.3300.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50" +
            "a3a")]
        System.Collections.IEnumerator GetEnumerator();
        
        [System.Runtime.InteropServices.DispId(0)]
        object this[[System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Index] {
            [System.Runtime.InteropServices.DispId(0)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            get;
        }
        
        /// <summary>
        /// Takes a bookmark as a VARIANT, the same form that GetBookmark and RowBookmark return.
        /// </summary>
        [System.Runtime.InteropServices.DispId(2005)]
        void Add([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Bookmark);
        
        /// <summary>
        /// Takes the same VARIANT Index form as the indexer, not the Bookmark parameter that Add
        /// takes.
        /// </summary>
        [System.Runtime.InteropServices.DispId(2006)]
        void Remove([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Index);
    }
}
#pragma warning restore 1591
