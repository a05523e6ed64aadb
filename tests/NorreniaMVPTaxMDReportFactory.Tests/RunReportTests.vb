Imports System.Data
Imports System.Data.OracleClient
Imports System.IO
Imports System.Linq
Imports System.Threading
Imports System.Windows.Forms
Imports CrystalDecisions.CrystalReports.Engine
Imports Norrenia.MVPTax.MD.ReportComponents
Imports Norrenia.MVPTax.MD.ReportFactory
Imports Xunit

''' <summary>
''' A report session on its own UI thread, within a time limit, with the catalog's reports folder.
''' A timer there turns the viewer's report to landscape and closes it (keeping the text of the
''' document it shows), and closes any message box, so modal windows do not hold the test. Errors
''' keeps the message of each error WinForms caught in an event handler.
''' </summary>
Public Class UiSession
    ''' <summary>
    ''' Text of each report the viewer showed, in order, filled by CloseModal.
    ''' </summary>
    Public ReadOnly Viewed As New List(Of String)
    ''' <summary>
    ''' Message of each exception WinForms routed to Application.ThreadException while the session
    ''' ran.
    ''' </summary>
    Public ReadOnly Errors As New List(Of String)
    ''' <summary>
    ''' Assigned on the session's UI thread at the start of Run, so it is Nothing before Run.
    ''' </summary>
    Public Factory As ReportFactory
    ''' <summary>
    ''' This is one second before the session object was made. Saved ignores PDFs last written
    ''' earlier, so a file stamped in the same second still counts.
    ''' </summary>
    Private ReadOnly mStart As DateTime = DateTime.Now.AddSeconds(-1)

    ''' <summary>
    ''' One past the current calendar year. Tests insert rows under this year and look for it in
    ''' report text and combos.
    ''' </summary>
    Public Shared ReadOnly TaxYear As Integer = DateTime.Now.Year + 1

    ''' <summary>
    ''' Each statement runs in order on one opened connection. The first failure throws, and the
    ''' remaining statements are skipped. Using closes the connection either way.
    ''' </summary>
    Public Shared Sub Execute(ByVal ParamArray sql() As String)
        Using cn As New OracleConnection(DbFixture.CONNECT)
            cn.Open()
            For Each s As String In sql
                Call New OracleCommand(s, cn).ExecuteNonQuery()
            Next
        End Using
    End Sub

    Public Shared Function ReportsDir() As String
        Return Path.Combine(RepoRoot(), "reports")
    End Function

    ''' <summary>
    ''' Returns the most recently opened parameter form that is visible and not disposed, or
    ''' Nothing. A form already disposed by OK is skipped.
    ''' </summary>
    Public Function ParameterForm() As frmReportParameters
        Return Application.OpenForms.OfType(Of frmReportParameters)().LastOrDefault(Function(f) Not f.IsDisposed AndAlso f.Visible)
    End Function

    ''' <summary>
    ''' The cast throws if the AcceptButton is not a Button. DoEvents then pumps pending messages so
    ''' the click's effects are processed before the test checks state.
    ''' </summary>
    Public Shared Sub Press(ByVal frm As Form)
        CType(frm.AcceptButton, Button).PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Searches the hosted control's base and all its descendants. Single throws when the name
    ''' matches no control or more than one.
    ''' </summary>
    Public Shared Function Child(ByVal frm As frmReportParameters, ByVal name As String) As Control
        Return frm.myControl.GetBase().Controls.Find(name, True).Single()
    End Function

    ''' <summary>The text of the PDF the factory saved for the report in RESULTFILEPATH since the session began, or Nothing.</summary>
    Public Function Saved(ByVal reportName As String) As String
        ' Looks in /tmp for "<name>*.PDF", with any "/" in the name turned into "-" (for example,
        ' "A/B" matches "A-B*.PDF"). Only files written since mStart count, and the newest one
        ' wins. The PDF is read back as text.
        Dim f As FileInfo = New DirectoryInfo("/tmp").GetFiles(reportName.Replace("/", "-") & "*.PDF").Where(Function(x) x.LastWriteTime >= mStart).OrderBy(Function(x) x.LastWriteTime).LastOrDefault()
        Return If(f Is Nothing, Nothing, File.ReadAllText(f.FullName))
    End Function

    Public Sub Run(ByVal body As Action(Of UiSession))
        Dim err As Exception = Nothing
        ' The forms and the report viewer run on their own STA thread. Modal windows opened there
        ' pump that thread's messages, which is what lets the Forms timer fire while ShowDialog is
        ' blocking.
        Dim t As New Thread(Sub()
                                ' A Forms timer ticks on the thread that created it, and only
                                ' while that thread pumps messages. Every 100 ms it calls
                                ' CloseModal.
                                Dim closer As New System.Windows.Forms.Timer With {.Interval = 100}
                                AddHandler closer.Tick, AddressOf CloseModal
                                closer.Start()
                                ' With a handler attached, exceptions WinForms catches in event
                                ' handlers come here instead of to its default error dialog.
                                Dim onError As New ThreadExceptionEventHandler(Sub(o, e) Errors.Add(e.Exception.Message))
                                AddHandler Application.ThreadException, onError
                                Try
                                    ' Made on the UI thread so the forms it opens belong to this
                                    ' thread and its message loop.
                                    Factory = New ReportFactory(DbFixture.CONNECT, ReportsDir(), DbFixture.CONNECT, "tester")
                                    body(Me)
                                Catch ex As Exception
                                    err = ex
                                Finally
                                    RemoveHandler Application.ThreadException, onError
                                    closer.Stop()
                                    ' Disposes every form still open, iterating a copy because
                                    ' disposing changes OpenForms.
                                    For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                        f.Dispose()
                                    Next
                                End Try
                            End Sub)
        ' Background, so a thread still stuck after the time limit cannot keep the test process
        ' alive.
        t.IsBackground = True
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        ' A hang fails here after 120 seconds instead of blocking the run.
        Assert.True(t.Join(120000), "no return within 120 seconds")
        ' Wraps the body's exception as the inner exception, so its original stack trace is kept.
        If err IsNot Nothing Then Throw New Exception(err.Message, err)
    End Sub

    Private Sub CloseModal(ByVal sender As Object, ByVal e As EventArgs)
        ' A copy is iterated because closing forms changes OpenForms during the loop.
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            If TypeOf f Is frmReportViewer Then
                ' First throws if the viewer form holds no CrystalReportViewer among its direct
                ' child controls.
                Dim viewer As CrystalDecisions.Windows.Forms.CrystalReportViewer = f.Controls.OfType(Of CrystalDecisions.Windows.Forms.CrystalReportViewer)().First()
                ' Format, Landscape
                f.Menu.MenuItems(0).MenuItems(0).PerformClick()
                ' The text is taken after the landscape click, so it carries the "(Landscape)"
                ' mark the tests check for.
                Viewed.Add(CType(viewer.ReportSource, ReportDocument).ToText())
                f.Close()
            ElseIf Not TypeOf f Is frmReportParameters AndAlso f.Modal Then
                f.Close()
            End If
        Next
    End Sub
End Class

Public Class RunReportTests
    Implements IClassFixture(Of DbFixture)

    ''' <summary>
    ''' The fixture argument is taken only so DbFixture starts the database once for this class.
    ''' </summary>
    Public Sub New(ByVal oDb As DbFixture)
    End Sub

    <Fact>
    Public Sub Make_RunsTheReportThroughItsControl_ToTheViewerAndAPdf_AndPrintsTypeB()
        ' Unique folder for printed output, handed to the printing path through MVPTAX_PRINT_DIR.
        Dim sPrintDir As String = Path.Combine(Path.GetTempPath(), "mvptax-print-" & Guid.NewGuid.ToString("N"))
        ' Seed rows are inserted before the session and deleted in Finally whatever the outcome.
        UiSession.Execute("INSERT INTO T_SDAT_REAL_TAXVALUES (mpropertyid, mtaxyear, mgroup, mcurr_taxbase, meffstatus) VALUES (95201, " & UiSession.TaxYear & ", 'R52', 1500, 'A')",
                          "INSERT INTO T_PROPERTY (mpropertyid, mbegeffdate, mpropertynumber, mpropertynum1) VALUES (95201, LOCALTIMESTAMP, '52-000001', 'W52')")
        Dim ui As New UiSession
        Try
            ' The environment variable is process-wide, so the factory on the UI thread sees it.
            ' It is cleared in Finally.
            Environment.SetEnvironmentVariable("MVPTAX_PRINT_DIR", sPrintDir)
            ui.Run(Sub(s)
                       ' A stored procedure report with a parameter control.
                       s.Factory.Make("Summary Of Assessments")
                       Dim frm As frmReportParameters = s.ParameterForm()
                       Assert.IsType(Of MVPSummaryAssessments)(frm.myControl)
                       ' OK makes the report, which the viewer shows and CloseModal records. A
                       ' disposed form shows OK closed it.
                       UiSession.Press(frm)
                       Assert.True(frm.IsDisposed)
                       ' A type B report with no control goes to the printer.
                       s.Factory.Make("Street Name List")
                   End Sub)
        Finally
            Environment.SetEnvironmentVariable("MVPTAX_PRINT_DIR", Nothing)
            UiSession.Execute("DELETE FROM T_SDAT_REAL_TAXVALUES WHERE mpropertyid = 95201", "DELETE FROM T_PROPERTY WHERE mpropertyid = 95201")
        End Try

        ' The seed shows as the tab-separated row "R52, 1, 1500". Single also proves that only one
        ' report reached the viewer, so the type B report did not.
        Assert.Contains("R52" & vbTab & "1" & vbTab & "1500", ui.Viewed.Single())
        Assert.StartsWith("Report repSummaryOfAssessments  (Landscape)", ui.Viewed.Single())
        Assert.Contains("Formula UserName = ""tester""", ui.Viewed.Single())
        Assert.Contains("Formula Criteria = ""Tax Year = " & UiSession.TaxYear & """", ui.Viewed.Single())
        Assert.Contains("R52" & vbTab & "1" & vbTab & "1500", ui.Saved("Summary Of Assessments"))
        ' The printed output is the only file in the print folder, and it carries the seeded
        ' property's W52.
        Assert.Contains("W52", File.ReadAllText(Directory.GetFiles(sPrintDir).Single()))
        Assert.Contains("W52", ui.Saved("Street Name List"))
    End Sub

    ''' <summary>
    ''' Every control of the catalog opens in the parameter form and fills its lists, with no error;
    ''' OK then makes the report from what it hands the factory, viewed and saved as a PDF
    ''' (All Wards takes every ward). Controls that return nothing keep the form open, as do those
    ''' whose choice is missing here; the SQL list hands its SQL, which is empty.
    ''' </summary>
    <Fact>
    Public Sub EveryCatalogControl_OpensFromItsRow_AndItsOkHandsTheFactoryItsChoices()
        ' Controls expected to keep the form open after OK with their initial choices. For every
        ' other control, OK must make a report and close the form.
        Dim keepOpen() As String = {"MVPChooseSQLSet", "MVPChooseTaxYears", "MVPPrintingOptions", "MVPStartEndDate", "MVPAuditVerification", "MVPSpecialAssessment", "MVPparam10DayNotice"}
        Dim failures As New List(Of String)
        UiSession.Execute("INSERT INTO T_LENDER (mlenderid, mname, mlendercode, meffstatus) VALUES (95201, 'Lender 52', 'L52', 'A')",
                          "INSERT INTO T_REPORTTAXSETDETAILS (mtaxyear, mfundid, mfundtype, mlongname) VALUES (" & UiSession.TaxYear & ", 9201, 400, 'Credit 52')",
                          "INSERT INTO T_SDAT_REAL_TAXVALUES (mpropertyid, mtaxyear, mgroup, mcurr_taxbase, meffstatus) VALUES (95202, " & UiSession.TaxYear & ", 'R52', 1500, 'A')",
                          "INSERT INTO T_PROPERTY (mpropertyid, mbegeffdate, mpropertynumber, mpropertynum1) VALUES (95202, LOCALTIMESTAMP, '52-000002', '52')")
        Dim ui As New UiSession
        Try
            ui.Run(Sub(s)
                       ' Only catalog rows that name a control are taken. The count of 60 pins the
                       ' catalog, so any added or dropped control row fails here.
                       Dim catalog() As DataRow = s.Factory.getCatalog().Select("FORMCLASSNAME IS NOT NULL")
                       Assert.Equal(60, catalog.Length)
                       For Each dr As DataRow In catalog
                           Dim sName As String = dr("REPORTNAME").ToString
                           Dim sControl As String = dr("FORMCLASSNAME").ToString
                           ' Cleared for each row so Viewed and Errors reflect this report alone.
                           s.Viewed.Clear()
                           s.Errors.Clear()
                           Dim frm As frmReportParameters = Nothing
                           Try
                               s.Factory.Make(dr)
                               frm = s.ParameterForm()
                               ' The hosted control's type name must match FORMCLASSNAME, ignoring
                               ' case.
                               If Not String.Equals(frm.myControl.GetType().Name, sControl, StringComparison.OrdinalIgnoreCase) Then failures.Add(sName & ": hosts " & frm.myControl.GetType().Name)
                               ' A blank control id keeps this form open, so it is given one.
                               If sControl = "MVPInterfaceTest" Then UiSession.Child(frm, "tbICID").Text = "1"
                               UiSession.Press(frm)
                               ' A report counts as made when the viewer showed something and a
                               ' PDF under this report name was saved during the session.
                               Dim bMade As Boolean = s.Viewed.Count > 0 AndAlso s.Saved(sName) IsNot Nothing
                               Dim bOpen As Boolean = Not frm.IsDisposed AndAlso frm.Visible
                               ' Fails when openness disagrees with keepOpen, or when the report
                               ' was made and the form stayed open (or neither happened). For
                               ' example, MVPStartEndDate must give open True and made False,
                               ' while a control outside the list must give open False and made
                               ' True.
                               If bOpen <> keepOpen.Contains(sControl) OrElse bMade = bOpen Then failures.Add(sName & ": report made " & bMade & ", form open " & bOpen)
                               If s.Errors.Count > 0 Then failures.Add(sName & ": " & String.Join(", ", s.Errors))
                               ' The seeded property 52-000002 of ward 52 must appear in the
                               ' Adjusted Tax Base report made with its initial choices.
                               If sName = "Adjusted Tax Base" AndAlso Not s.Viewed.Single().Contains("52-000002") Then failures.Add(sName & ": All Wards leaves out ward 52")
                           Catch ex As Exception
                               ' The SQL list control hands empty SQL, so an error from getDataset
                               ' with an empty command is expected for it. Any other exception is
                               ' recorded as a failure.
                               If Not (sControl = "MVPSQLListbox" AndAlso ex.Message.StartsWith("DataRepository.getDataset(  )")) Then failures.Add(sName & ": " & ex.Message)
                           Finally
                               ' Disposed so the next row's ParameterForm lookup finds that row's
                               ' own form.
                               If frm IsNot Nothing Then frm.Dispose()
                           End Try
                       Next
                   End Sub)
        Finally
            UiSession.Execute("DELETE FROM T_LENDER WHERE mlenderid = 95201", "DELETE FROM T_REPORTTAXSETDETAILS WHERE mfundid = 9201",
                              "DELETE FROM T_SDAT_REAL_TAXVALUES WHERE mpropertyid = 95202", "DELETE FROM T_PROPERTY WHERE mpropertyid = 95202")
        End Try
        ' Every catalog row is checked before failing, and the message lists each failure on its
        ' own line.
        Assert.True(failures.Count = 0, String.Join(Environment.NewLine, failures))
    End Sub

    <Fact>
    Public Sub PaymentDistribution_ReportsThePaymentsOfItsDates()
        ' The payment is dated CURRENT_DATE. OK is then pressed with the control's initial
        ' choices, and the saved PDF must contain the payment's property number.
        UiSession.Execute("INSERT INTO T_PAYMENT (mpaymentid, mtaxyear, mamt_paid, mpropertynumber, mpaymentsource, mpay_date, mbegeffdate) VALUES (95201, " & UiSession.TaxYear & ", 52, '52-000003', 'M', CURRENT_DATE, LOCALTIMESTAMP)")
        Dim ui As New UiSession
        Try
            ui.Run(Sub(s)
                       s.Factory.Make("Payment Distribution Listing")
                       UiSession.Press(s.ParameterForm())
                   End Sub)
        Finally
            UiSession.Execute("DELETE FROM T_PAYMENT WHERE mpaymentid = 95201")
        End Try
        Assert.Contains("52-000003", ui.Saved("Payment Distribution Listing"))
    End Sub

    <Fact>
    Public Sub TenDayNotice_AfterAnotherPropertyWithNoChecks_MakesNoNotice()
        UiSession.Execute("INSERT INTO T_REFUNDS (mrefundid, mbegeffdate, mpropertynumber, mrefundchecknumber, mamount, mcheckissuancedate) VALUES " &
                          "(95201, LOCALTIMESTAMP, '52-000004', '5201', 10, CURRENT_DATE), (95202, LOCALTIMESTAMP, '52-000004', '5202', 20, CURRENT_DATE)")
        Dim ui As New UiSession
        Try
            ui.Run(Sub(s)
                       s.Factory.Make("Ten Day Notice for Erronerous Refund")
                       Dim frm As frmReportParameters = s.ParameterForm()
                       ' First OK with a property that has two seeded checks. This fills the check
                       ' combo that the next step picks from.
                       UiSession.Child(frm, "PropNumTextbox").Text = "52-000004"
                       UiSession.Press(frm)
                       CType(UiSession.Child(frm, "CheckNumberComboBox"), ComboBox).SelectedIndex = 0
                       ' A property with no seeded checks replaces the first after a check was
                       ' chosen. OK must keep the form open, and no notice PDF may be saved at
                       ' all.
                       UiSession.Child(frm, "PropNumTextbox").Text = "52-000005"
                       UiSession.Press(frm)
                       Assert.True(frm.Visible)
                   End Sub)
        Finally
            UiSession.Execute("DELETE FROM T_REFUNDS WHERE mrefundid IN (95201, 95202)")
        End Try
        Assert.Null(ui.Saved("Ten Day Notice for Erronerous Refund"))
    End Sub

    <Fact>
    Public Sub SelectionControl_RefusesOkWithoutOne_AndReportsTheItemsChosen()
        UiSession.Execute("INSERT INTO T_CONTROLTABLE (taxbillingyear) VALUES (" & UiSession.TaxYear & ")",
                          "INSERT INTO T_FUNDPROFILE (mfundprofileid, mfundid, mfundtype, mendtaxyear) VALUES (95201, 9252, '100', 999999999)",
                          "INSERT INTO T_TAXSETDETAILS (mtaxsetdetailsid, mbegeffdate, mfundprofileid, mfileindicator, mendtaxyear, mlongname, mbilltype) VALUES (95201, LOCALTIMESTAMP, 95201, 'F', 999999999, 'Sidewalk 52', 15600)")
        Dim ui As New UiSession
        Try
            ui.Run(Sub(s)
                       s.Factory.Make("Special Assessments")
                       Dim frm As frmReportParameters = s.ParameterForm()
                       ' OK with nothing moved to the right-hand list must keep the form open and
                       ' save no PDF.
                       UiSession.Press(frm)
                       Assert.True(frm.Visible)
                       Assert.Null(s.Saved("Special Assessments"))

                       ' The loaded items are offered on the left; one is moved right.
                       CType(UiSession.Child(frm, "ListBox1"), ListBox).SelectedIndex = 0
                       CType(UiSession.Child(frm, "btnRight"), Button).PerformClick()
                       UiSession.Press(frm)
                       Assert.True(frm.IsDisposed)
                   End Sub)
        Finally
            UiSession.Execute("DELETE FROM T_CONTROLTABLE WHERE taxbillingyear = " & UiSession.TaxYear, "DELETE FROM T_FUNDPROFILE WHERE mfundprofileid = 95201", "DELETE FROM T_TAXSETDETAILS WHERE mtaxsetdetailsid = 95201")
        End Try
        ' The PDF lists the chosen item's id and long name, tab-separated.
        Assert.Contains("95201" & vbTab & "Sidewalk 52", ui.Saved("Special Assessments"))
    End Sub

    ''' <summary>A second read of the parameters after every chosen item is moved back hands no items.</summary>
    <Theory>
    <InlineData("Personal Import Combined Total Report", "plistOfICID", "Button3", "Button4")>
    <InlineData("Special Assessments", "p_strSAGList", "btnRightAll", "btnLeftAll")>
    Public Sub ListControls_AfterEveryItemIsMovedBack_HandNoItems(ByVal sReport As String, ByVal sKey As String, ByVal sAllRight As String, ByVal sAllLeft As String)
        ' Both cases get both seeds. The interface control row is dated January 1 of the highest
        ' billing year in T_CONTROLTABLE, and the tax-set row has id 95221.
        UiSession.Execute("INSERT INTO T_INTERFACECONTROL (minterfacecontrolid, minterfacetype, mfiledate, meffstatus, mendeffdate, mchangetimestamp) SELECT 95221, 'R0150D', make_date(max(taxbillingyear)::int, 1, 1), 'A', '9999-12-31', LOCALTIMESTAMP FROM T_CONTROLTABLE",
                          "INSERT INTO T_FUNDPROFILE (mfundprofileid, mfundid, mfundtype, mendtaxyear) VALUES (95221, 9252, '100', 999999999)",
                          "INSERT INTO T_TAXSETDETAILS (mtaxsetdetailsid, mbegeffdate, mfundprofileid, mfileindicator, mendtaxyear, mlongname, mbilltype) VALUES (95221, LOCALTIMESTAMP, 95221, 'F', 999999999, 'Sidewalk 52', 15600)")
        Dim lists As New List(Of String)
        Dim ui As New UiSession
        Try
            ui.Run(Sub(s)
                       s.Factory.Make(sReport)
                       Dim frm As frmReportParameters = s.ParameterForm()
                       ' All right, then all left; the control's parameter is read after each
                       ' click.
                       For Each sButton As String In {sAllRight, sAllLeft}
                           CType(UiSession.Child(frm, sButton), Button).PerformClick()
                           lists.Add(CStr(frm.myControl.Parameters(sKey)))
                       Next
                   End Sub)
        Finally
            UiSession.Execute("DELETE FROM T_INTERFACECONTROL WHERE minterfacecontrolid = 95221", "DELETE FROM T_FUNDPROFILE WHERE mfundprofileid = 95221", "DELETE FROM T_TAXSETDETAILS WHERE mtaxsetdetailsid = 95221")
        End Try
        ' With every item on the right, the list is the seeded id in parentheses; after all are
        ' moved back, it is an empty string.
        Assert.Equal({"(95221)", ""}, lists.ToArray())
    End Sub

    <Fact>
    Public Sub NewConstruction_RefusesADateRangeAcrossTaxYears()
        Dim ui As New UiSession
        ui.Run(Sub(s)
                   s.Factory.Make("New Construction")
                   Dim frm As frmReportParameters = s.ParameterForm()
                   Dim dtStart As DateTimePicker = CType(UiSession.Child(frm, "mcStart"), DateTimePicker)
                   Dim dtEnd As DateTimePicker = CType(UiSession.Child(frm, "mcEnd"), DateTimePicker)
                   ' June 1 to August 1 of the year before TaxYear is refused with the message
                   ' below. Moving the start to July 1 is then accepted, so for this control the
                   ' tax years part between June and July.
                   dtStart.Value = New Date(UiSession.TaxYear - 1, 6, 1)
                   dtEnd.Value = New Date(UiSession.TaxYear - 1, 8, 1)
                   UiSession.Press(frm)
                   Assert.True(frm.Visible)
                   Assert.Equal("Date Range cannot span Tax Years", UiSession.Child(frm, "lblErrors").Text)

                   dtStart.Value = New Date(UiSession.TaxYear - 1, 7, 1)
                   UiSession.Press(frm)
                   Assert.True(frm.IsDisposed)
               End Sub)
        Assert.NotNull(ui.Saved("New Construction"))
    End Sub

    <Fact>
    Public Sub Reconciliation_ReportsTheBatchNumberGiven()
        ' Two remittances on the same property and interface control row, in batches 512 and 513,
        ' paying 10 and 20.
        UiSession.Execute("INSERT INTO T_INTERFACECONTROL (minterfacecontrolid, minterfacetype, mfiledate, meffstatus, mendeffdate) VALUES (95201, 'R0122', CURRENT_DATE, 'A', '9999-12-31')",
                          "INSERT INTO T_PROPERTY (mpropertyid, mbegeffdate, mendeffdate, mbegtaxyear, mendtaxyear, mpropertytype, mpropertynumber, meffstatus) VALUES (95201, LOCALTIMESTAMP, '9999-12-31', 0, 999999999, 800, '52-1', 'A')",
                          "INSERT INTO T_REMITTANCE (mremittanceid, mbegeffdate, mendeffdate, minterfacecontrolid, mpropertyid, mtaxyear, mbatchnumber, mamountpaid, mvpprocessstatus) VALUES " &
                          "(95201, LOCALTIMESTAMP, '9999-12-31', 95201, 95201, 2027, 512, 10, 'P'), (95202, LOCALTIMESTAMP, '9999-12-31', 95201, 95201, 2027, 513, 20, 'P')")
        Dim ui As New UiSession
        Try
            ui.Run(Sub(s)
                       s.Factory.Make("Reconciliation Report")
                       Dim frm As frmReportParameters = s.ParameterForm()
                       UiSession.Child(frm, "batchNumberTB").Text = "512"
                       UiSession.Press(frm)
                   End Sub)
        Finally
            UiSession.Execute("DELETE FROM T_REMITTANCE WHERE mremittanceid IN (95201, 95202)", "DELETE FROM T_PROPERTY WHERE mpropertyid = 95201", "DELETE FROM T_INTERFACECONTROL WHERE minterfacecontrolid = 95201")
        End Try
        Dim sReport As String = ui.Saved("Reconciliation Report")
        ' Each report line follows a line feed. So "512", tab, "10" must open a line, and no line
        ' may open with batch 513.
        Assert.Contains(vbLf & "512" & vbTab & "10", sReport)
        Assert.DoesNotContain(vbLf & "513" & vbTab, sReport)
    End Sub

    ''' <summary>
    ''' Text typed into a month or year combo that is no month of the list or no whole year, or a
    ''' control id box left blank, keeps the form open with a message, with no error and no report.
    ''' </summary>
    <Theory>
    <InlineData("HTC Verification", "cmbMonth", "Smarch")>
    <InlineData("HTC Verification", "cmbYear", "20x6")>
    <InlineData("HTC Redemption", "cmbMonth", "Smarch")>
    <InlineData("State Of State Overpayments", "cmbMonth", "Smarch")>
    <InlineData("State Of State Overpayments", "cmbYear", "20x6")>
    <InlineData("State Of Maryland", "cmbType", "Additions")>
    <InlineData("State Of Maryland", "cmbMonth", "Smarch")>
    <InlineData("State Of Maryland", "cmbYear", "20x6")>
    <InlineData("Special Benefits District Revision", "cmbYear", "20x6")>
    <InlineData("Real Property Valuation Listing", "cmbYear", "")>
    <InlineData("Interface Test", "tbICID", "")>
    Public Sub TypedComboText_ThatIsNoItem_KeepsTheFormOpen(ByVal sReport As String, ByVal sCombo As String, ByVal sText As String)
        Dim ui As New UiSession
        ui.Run(Sub(s)
                   s.Factory.Make(sReport)
                   Dim frm As frmReportParameters = s.ParameterForm()
                   ' Typing leaves no item selected.
                   Dim cb As Control = UiSession.Child(frm, sCombo)
                   ' Clearing the selection first leaves only the typed text, as a user typing
                   ' would. tbICID is not a combo and just gets its text.
                   If TypeOf cb Is ComboBox Then CType(cb, ComboBox).SelectedIndex = -1
                   cb.Text = sText
                   UiSession.Press(frm)
                   ' The form stays visible and no exception reached ThreadException; the assert
                   ' after Run checks that no PDF was saved.
                   Assert.True(frm.Visible)
                   Assert.Empty(s.Errors)
               End Sub)
        Assert.Null(ui.Saved(sReport))
    End Sub

    ''' <summary>Tax Rate Setup lists the bill types valid in the tax year chosen in the form, and follows a new choice.</summary>
    <Fact>
    Public Sub TaxRateSetup_ListsTheBillTypesOfTheChosenYear()
        ' The row's years run from the tax year followed by 00000 to the tax year followed by
        ' 99999 (for a year Y, Y00000 through Y99999), so it falls only in TaxYear.
        UiSession.Execute("INSERT INTO T_SYSTYPE (msystypeid, mbegtaxyear, mendtaxyear, mbegeffdate, mendeffdate, mtypecode, mdescr, mrequired, mdisplayorder, msystypevalue1, muserid, meffstatus, mchangetimestamp, msystypecategoryid) VALUES " &
                          "(95201, " & UiSession.TaxYear & "00000, " & UiSession.TaxYear & "99999, '2000-01-01', '9999-12-31', 'PL52', 'Personal Levy 52', 0, 3, 'P', 'setup', 'A', '2000-01-01', 9930)")
        Dim billTypes As New List(Of String)
        Dim ui As New UiSession
        Try
            ui.Run(Sub(s)
                       s.Factory.Make("Tax Rate Setup")
                       Dim frm As frmReportParameters = s.ParameterForm()
                       Dim lb As ListBox = CType(UiSession.Child(frm, "lbBillType"), ListBox)
                       ' The list's text is taken before and after switching the host's tax-year
                       ' combo to the year before TaxYear.
                       billTypes.Add(String.Join(", ", lb.Items.Cast(Of Object)().Select(Function(o) lb.GetItemText(o))))
                       ' Selecting a year in the host's combo reloads the bill-type list from the
                       ' hosted control.
                       frm.cmbTaxYear.SelectedIndex = frm.cmbTaxYear.FindStringExact((UiSession.TaxYear - 1).ToString)
                       billTypes.Add(String.Join(", ", lb.Items.Cast(Of Object)().Select(Function(o) lb.GetItemText(o))))
                   End Sub)
        Finally
            UiSession.Execute("DELETE FROM T_SYSTYPE WHERE msystypeid = 95201")
        End Try
        ' The seeded type is listed for TaxYear only; the other type appears in both years.
        Assert.Equal("Personal Levy 52, Personal Property Tax Levy", billTypes(0))
        Assert.Equal("Personal Property Tax Levy", billTypes(1))
    End Sub

    ''' <summary>The catalog rows of these controls name no query: the report comes from the control's SQL.</summary>
    <Theory>
    <InlineData("Reconciliation Report", "MBATCHNUMBER")>
    <InlineData("User ID Report", "MUSERID")>
    Public Sub SqlControls_HandTheirSql_NotParameters(ByVal sReport As String, ByVal sColumn As String)
        Dim ui As New UiSession
        ui.Run(Sub(s)
                   s.Factory.Make(sReport)
                   ' ReturnsSql being true means OK hands the factory SQL rather than parameters.
                   Assert.True(s.ParameterForm().myControl.ReturnsSql())
                   UiSession.Press(s.ParameterForm())
               End Sub)
        ' The selected column's name appears in the saved PDF text.
        Assert.Contains(sColumn, ui.Saved(sReport))
    End Sub
End Class
