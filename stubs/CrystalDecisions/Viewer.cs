// Stand-in for CrystalDecisions.Windows.Forms (Crystal Reports viewer control): a plain control that
// shows the report's formula values and bound rows as read-only text.
using System;
using System.Drawing;
using System.Windows.Forms;
using CrystalDecisions.CrystalReports.Engine;

namespace CrystalDecisions.Windows.Forms
{
    public class ExceptionEventArgs : EventArgs
    {
        public ExceptionEventArgs(Exception exception) { Exception = exception; }
        public Exception Exception { get; }
        public override string ToString() => Exception?.ToString() ?? base.ToString();
    }

    public delegate void ExceptionEventHandler(object source, ExceptionEventArgs e);

    public class CrystalReportViewer : UserControl
    {
        readonly TextBox text = new TextBox { Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Both, WordWrap = false, Dock = DockStyle.Fill, Font = new Font(FontFamily.GenericMonospace, 9) };
        object reportSource;

        public CrystalReportViewer() { Controls.Add(text); }

        public event ExceptionEventHandler HandleException;

        /// <summary>
        /// These view settings are only stored. The control draws no group tree and no buttons, so
        /// changing them has no visible effect.
        /// </summary>
        public int ActiveViewIndex { get; set; }
        public bool DisplayGroupTree { get; set; }
        public bool ShowCloseButton { get; set; }
        public bool ShowGroupTreeButton { get; set; }
        public bool ShowRefreshButton { get; set; }

        public object ReportSource
        {
            get => reportSource;
            set { reportSource = value; RefreshReport(); }
        }

        public void Zoom(int zoomLevel)
        {
            // The zoom level is always read as a percentage here. Crystal's viewer reads 1 as page
            // width and 2 as whole page, but in this stub Zoom(1) shrinks the font to 0.09 points.
            text.Font = new Font(FontFamily.GenericMonospace, 9f * zoomLevel / 100f);
        }

        public void RefreshReport()
        {
            try
            {
                text.Lines = ((reportSource as ReportDocument)?.ToText() ?? "").Split(new[] { "\r\n", "\n" }, StringSplitOptions.None);
            }
            catch (Exception ex)
            {
                HandleException?.Invoke(this, new ExceptionEventArgs(ex));
            }
        }
    }
}
