// Stand-in for Excel's Application object (Excel.Application). VB's CreateObject under Mono makes the
// class of the program whose ProgId (or full name) is "Excel.Application", so this one is found in
// the folder of the calling assembly. Only the members 003 DataRepository calls late-bound: Version,
// DisplayAlerts, Workbooks (Add, OpenXml), ActiveWorkbook, Worksheets, Range, Resize, Value,
// EntireColumn.AutoFit, SaveAs and Quit. A workbook holds its cells in memory; SaveAs writes the
// first sheet as plain tab-separated text, whatever file format is asked for.
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Text;

namespace Excel
{
    [ProgId("Excel.Application")]
    public class Application
    {
        public Application() { Workbooks = new Workbooks(this); }

        /// <summary>Text such as "11.0", as Excel 2003 gives it.</summary>
        public string Version { get { return "11.0"; } }

        public bool DisplayAlerts { get; set; } = true;

        public Workbooks Workbooks { get; private set; }

        public Workbook ActiveWorkbook { get; internal set; }

        public void Quit()
        {
            Workbooks.Items.Clear();
            ActiveWorkbook = null;
        }
    }

    public class Workbooks
    {
        readonly Application mApp;
        internal readonly List<Workbook> Items = new List<Workbook>();

        internal Workbooks(Application app) { mApp = app; }

        /// <summary>A new workbook of one empty sheet, made the active one.</summary>
        public Workbook Add(object template = null)
        {
            Workbook wb = new Workbook(mApp);
            Items.Add(wb);
            mApp.ActiveWorkbook = wb;
            return wb;
        }

        /// <summary>Opens an XML data file as a list: the first table's column names in row 1, its rows below.</summary>
        public Workbook OpenXml(object filename, object stylesheets = null, object loadOption = null)
        {
            DataSet ds = new DataSet();
            ds.ReadXml(Convert.ToString(filename));
            Workbook wb = Add();
            Worksheet sht = wb.Worksheets(1);
            if (ds.Tables.Count > 0)
            {
                DataTable dt = ds.Tables[0];
                for (int c = 0; c < dt.Columns.Count; c++)
                {
                    sht.Cells[Tuple.Create(1, c + 1)] = dt.Columns[c].ColumnName;
                    for (int r = 0; r < dt.Rows.Count; r++)
                        sht.Cells[Tuple.Create(r + 2, c + 1)] = dt.Rows[r][c];
                }
            }
            return wb;
        }
    }

    public class Workbook
    {
        readonly Application mApp;
        readonly List<Worksheet> mSheets = new List<Worksheet> { new Worksheet() };

        internal Workbook(Application app) { mApp = app; }

        /// <summary>The sheet of that 1-based number.</summary>
        public Worksheet Worksheets(object index)
        {
            return mSheets[Convert.ToInt32(index) - 1];
        }

        /// <summary>Writes the first sheet's used cells as tab-separated lines.</summary>
        public void SaveAs(object filename = null, object fileFormat = null, object password = null, object writeResPassword = null,
            object readOnlyRecommended = null, object createBackup = null, object accessMode = null, object conflictResolution = null,
            object addToMru = null)
        {
            string file = Convert.ToString(filename);
            if (File.Exists(file) && mApp.DisplayAlerts)
                throw new IOException("A file named " + file + " already exists.");
            Dictionary<Tuple<int, int>, object> cells = mSheets[0].Cells;
            int rows = cells.Keys.Select(k => k.Item1).DefaultIfEmpty(0).Max();
            int cols = cells.Keys.Select(k => k.Item2).DefaultIfEmpty(0).Max();
            StringBuilder sb = new StringBuilder();
            for (int r = 1; r <= rows; r++)
            {
                string[] line = new string[cols];
                for (int c = 1; c <= cols; c++)
                {
                    object v;
                    line[c - 1] = cells.TryGetValue(Tuple.Create(r, c), out v) ? Convert.ToString(v) : "";
                }
                sb.Append(string.Join("\t", line)).Append("\r\n");
            }
            File.WriteAllText(file, sb.ToString());
        }
    }

    public class Worksheet
    {
        internal readonly Dictionary<Tuple<int, int>, object> Cells = new Dictionary<Tuple<int, int>, object>();

        /// <summary>A cell such as "B2", or the block from cell1 to cell2.</summary>
        public Range Range(object cell1, object cell2 = null)
        {
            int r1, c1, r2, c2;
            Parse(Convert.ToString(cell1), out r1, out c1);
            if (cell2 == null || cell2 is System.Reflection.Missing)
            {
                r2 = r1; c2 = c1;
            }
            else
            {
                Parse(Convert.ToString(cell2), out r2, out c2);
            }
            return new Range(this, Math.Min(r1, r2), Math.Min(c1, c2), Math.Abs(r2 - r1) + 1, Math.Abs(c2 - c1) + 1);
        }

        static void Parse(string cell, out int row, out int col)
        {
            col = 0;
            int i = 0;
            for (; i < cell.Length && char.IsLetter(cell[i]); i++)
                col = col * 26 + (char.ToUpperInvariant(cell[i]) - 'A' + 1);
            row = int.Parse(cell.Substring(i));
        }
    }

    public class Range
    {
        readonly Worksheet mSheet;
        readonly int mRow, mCol, mRows, mCols;

        internal Range(Worksheet sheet, int row, int col, int rows, int cols)
        {
            mSheet = sheet; mRow = row; mCol = col; mRows = rows; mCols = cols;
        }

        public Range Resize(object rowSize = null, object columnSize = null)
        {
            return new Range(mSheet, mRow, mCol,
                rowSize == null || rowSize is System.Reflection.Missing ? mRows : Convert.ToInt32(rowSize),
                columnSize == null || columnSize is System.Reflection.Missing ? mCols : Convert.ToInt32(columnSize));
        }

        /// <summary>One cell's value, or for a block a 2-D array of values (set: one value fills every cell).</summary>
        public object Value
        {
            get
            {
                object v;
                if (mRows == 1 && mCols == 1)
                    return mSheet.Cells.TryGetValue(Tuple.Create(mRow, mCol), out v) ? v : null;
                object[,] a = new object[mRows, mCols];
                for (int r = 0; r < mRows; r++)
                    for (int c = 0; c < mCols; c++)
                        a[r, c] = mSheet.Cells.TryGetValue(Tuple.Create(mRow + r, mCol + c), out v) ? v : null;
                return a;
            }
            set
            {
                Array a = value as Array;
                for (int r = 0; r < mRows; r++)
                    for (int c = 0; c < mCols; c++)
                        mSheet.Cells[Tuple.Create(mRow + r, mCol + c)] = a == null ? value
                            : r < a.GetLength(0) && c < a.GetLength(1) ? a.GetValue(r, c) : null;
            }
        }

        /// <summary>The whole columns of the range.</summary>
        public Range EntireColumn
        {
            get { return new Range(mSheet, 1, mCol, 1048576, mCols); }
        }

        /// <summary>Plain text has no column widths: nothing to fit.</summary>
        public void AutoFit() { }
    }
}
