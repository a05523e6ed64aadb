' Shows a Crystal Reports document in a viewer and lets the user switch its paper orientation from
' two menu items that are kept mutually exclusive. ShowReport must run first, because the menu
' handlers change the viewer's current report source and then render it again. Exceptions raised
' by the viewer are shown to the user in a message box.
Imports CrystalDecisions.Shared

Public Class frmReportViewer

    ''' <summary>
    ''' Index values for the GDI GetDeviceCaps query declared below.
    ''' </summary>
    Private Const DRIVERVERSION As Integer = 0
    Private Const TECHNOLOGY As Integer = 2
    Private Const HORZSIZE As Integer = 4
    Private Const VERTSIZE As Integer = 6
    Private Const HORZRES As Integer = 8
    Private Const VERTRES As Integer = 10
    Private Const NUMFONTS As Integer = 22
    Private Const LOGPIXELSX As Integer = 88
    Private Const LOGPIXELSY As Integer = 90
    Private Const PHYSICALWIDTH As Integer = 110
    Private Const PHYSICALHEIGHT As Integer = 111
    Private Const PHYSICALOFFSETX As Integer = 112
    Private Const PHYSICALOFFSETY As Integer = 113
    Private Const SCALINGFACTORX As Integer = 114
    Private Const SCALINGFACTORY As Integer = 115

    Private Declare Function GetDeviceCaps Lib "gdi32" (ByVal hdc As IntPtr, ByVal nIndex As Long) As Long

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public Sub ShowReport(ByVal rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument)
        'Purpose
        '  This function takes the name of the report and loads it.
        '  We then set it equal to the viewer1 report source so it can be viewed.
        'Input Values
        '  rpt
        '    Req   Report Object to view
        'Return Values
        '  < none >
        'Misc.

        If rpt.PrintOptions.PaperOrientation = PaperOrientation.Landscape Then
            ' The menu checks follow the report's own orientation, so they are in step before the
            ' report is shown. Any orientation other than landscape or portrait leaves both checks
            ' as they were.
            menuPortrait.Checked = False
            menuLandscape.Checked = True
        ElseIf rpt.PrintOptions.PaperOrientation = PaperOrientation.Portrait Then
            menuPortrait.Checked = True
            menuLandscape.Checked = False
        End If
        viewer1.ReportSource = rpt
        viewer1.Zoom(100)
        Me.WindowState = FormWindowState.Maximized
    End Sub

    Private Sub viewer1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles viewer1.Load
        ' The normal pointer comes back only once the viewer has finished loading.
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub menuLandscape_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuLandscape.Click
        menuPortrait.Checked = False
        menuLandscape.Checked = True
        ' The orientation is changed on the report already loaded. RefreshReport then lays out the
        ' pages again with the new orientation.
        viewer1.ReportSource.PrintOptions.PaperOrientation = PaperOrientation.Landscape
        viewer1.RefreshReport()
        viewer1.Refresh()
    End Sub

    Private Sub menuPortrait_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuPortrait.Click
        menuPortrait.Checked = True
        menuLandscape.Checked = False
        viewer1.ReportSource.PrintOptions.PaperOrientation = PaperOrientation.Portrait
        viewer1.RefreshReport()
        viewer1.Refresh()
    End Sub

    Private Sub viewer1_HandleException(ByVal source As Object, ByVal e As CrystalDecisions.Windows.Forms.ExceptionEventArgs) Handles viewer1.HandleException

        ' Only the exception message is shown, not the stack trace.
        MessageBox.Show(e.Exception.Message, "Crystal Report Viewer Exception")
    End Sub
End Class
