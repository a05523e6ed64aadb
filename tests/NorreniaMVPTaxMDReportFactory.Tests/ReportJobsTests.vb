Imports System.Data
Imports System.Data.OracleClient
Imports System.IO
Imports System.Linq
Imports System.Threading
Imports System.Windows.Forms
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Windows.Forms
Imports Norrenia.MVPTax.MD.ReportComponents
Imports Norrenia.MVPTax.MD.ReportFactory
Imports Norrenia.MVPTax.MD.ReportLib
Imports Xunit

' The jobs set the current directory and the print folder of the process: no test runs beside them.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' One DbFixture serves every test in this class; ReportDir and CONNECT come from it.
''' </summary>
Public Class ReportJobsTests
    Implements IClassFixture(Of DbFixture)

    Private ReadOnly moDb As DbFixture

    Public Sub New(ByVal oDb As DbFixture)
        moDb = oDb
    End Sub


    ''' <summary>Makes a report, closing the modal viewer it opens; returns what the viewer showed.</summary>
    Private Shared Function Viewed(ByVal make As Action) As String
        Dim sText As String = Nothing
        RunWithin(Sub()
                   ' A Windows Forms timer fires through the message loop, which the modal viewer
                   ' keeps running, so each tick can close the viewer while make is still inside
                   ' it.
                   Using oTimer As New Windows.Forms.Timer With {.Interval = 100}
                       AddHandler oTimer.Tick, Sub()
                                                   For Each frm As frmReportViewer In Application.OpenForms.OfType(Of frmReportViewer)().ToList()
                                                       ' The report's text is captured before Close; if
                                                       ' several viewers are open, the last one read wins,
                                                       ' and if none opens, Viewed returns Nothing.
                                                       sText = CType(frm.Controls.OfType(Of CrystalReportViewer)().Single().ReportSource, ReportDocument).ToText()
                                                       frm.Close()
                                                   Next
                                               End Sub
                       oTimer.Start()
                       make()
                   End Using
               End Sub)
        Return sText
    End Function

    ''' <summary>
    ''' The previous current directory is restored even when body throws, since jobs that write
    ''' relative to it share the process.
    ''' </summary>
    Private Shared Sub InDirectory(ByVal sDir As String, ByVal body As Action)
        Dim sWas As String = Environment.CurrentDirectory
        Environment.CurrentDirectory = sDir
        Try
            body()
        Finally
            Environment.CurrentDirectory = sWas
        End Try
    End Sub

    ''' <summary>
    ''' Parameters are named p0, p1 and so on in argument order, matching :p0, :p1 in the SQL.
    ''' </summary>
    Private Shared Sub Execute(ByVal oConn As OracleConnection, ByVal sSql As String, ByVal ParamArray aValues() As Object)
        Dim oCmd As New OracleCommand(sSql, oConn)
        For i As Integer = 0 To aValues.Length - 1
            oCmd.Parameters.Add(New OracleParameter("p" & i, aValues(i)))
        Next
        oCmd.ExecuteNonQuery()
    End Sub

    <Fact>
    Public Sub RP3_ReportData_GoesToXmlAndExcelFiles_AndTheSchemaDatasetAndFormatExports()
        Dim sOut As String = Path.Combine(moDb.ReportDir, "rp3")
        Directory.CreateDirectory(sOut)
        Dim oManager As New ReportManager(DbFixture.CONNECT, UiSession.ReportsDir(), DbFixture.CONNECT, "tester")
        Dim rp As New ReportParameters
        rp("XMLExportPath") = sOut
        rp("XLSExportPath") = sOut
        rp("XMLExportSchema") = True

        ' Run inside sOut because the schema file is written to the current directory.
        InDirectory(sOut, Sub() oManager.getReport("Report Catalog Listing", rp))
        oManager.exportReportDataset("Report Catalog Listing", New ReportParameters, Path.Combine(sOut, "catalog"))
        oManager.exportReportFormat("Report Catalog Listing", Path.Combine(sOut, "catalog.rpt"))

        ' The spreadsheet (through Excel.Application) and the XML copy of the report's data.
        Dim sLines() As String = File.ReadAllLines(Directory.GetFiles(sOut, "Report Catalog Listing_*.xls").Single())
        Dim sHead() As String = sLines(0).Split(ControlChars.Tab)
        Dim sRow() As String = sLines.Select(Function(s) s.Split(ControlChars.Tab)).Single(Function(a) a(Array.IndexOf(sHead, "REPORTNAME")) = "Import Results")
        Assert.Equal("D", sRow(Array.IndexOf(sHead, "SQLCOMMANDTYPE")))
        Dim dsXml As New DataSet
        dsXml.ReadXml(Directory.GetFiles(sOut, "Report Catalog Listing_*.xml").Single())
        ' The XML copy has one row per spreadsheet data line: line count minus the header.
        Assert.Equal(sLines.Length - 1, dsXml.Tables(0).Rows.Count)
        ' The schema (current directory), the dataset and the layout.
        Dim dsSchema As New DataSet
        dsSchema.ReadXmlSchema(Path.Combine(sOut, "Report Catalog Listing.XML"))
        Assert.True(dsSchema.Tables(0).Columns.Contains("REPORTDESCRIPTION"))
        dsXml = New DataSet
        dsXml.ReadXml(Path.Combine(sOut, "catalog.XML"))
        Assert.Contains(dsXml.Tables(0).Rows.Cast(Of DataRow), Function(r) r("REPORTNAME").ToString = "Delinquent Tax Listing")
        Assert.Contains("<Table Name=""Table""", File.ReadAllText(Path.Combine(sOut, "catalog.rpt")))
    End Sub

    <Fact>
    Public Sub RP4_SelectReportUpdate_PrintsTheBatch_ThenExecutesIt_AlsoWhenTheReportFails()
        Dim sPrint As String = Path.Combine(moDb.ReportDir, "printer")
        Environment.SetEnvironmentVariable("MVPTAX_PRINT_DIR", sPrint)
        Dim oFactory As New ReportFactory(DbFixture.CONNECT, UiSession.ReportsDir(), DbFixture.CONNECT, "tester")
        Dim oConn As OracleConnection = oFactory.DataConnection
        ' Rows for tax year 2091 from earlier runs are removed so counts start from zero.
        Execute(oConn, "DELETE FROM T_DELINQUENTDETAIL WHERE MTAXYEAR = 2091")
        Execute(oConn, "DELETE FROM T_TAXDETAIL WHERE MTAXYEAR = 2091")
        ' 9101 has a balance of 120.50 and 9102 a balance of zero; only 9101 is expected in the
        ' batch, the print and the detail table.
        Execute(oConn, "INSERT INTO T_TAXDETAIL (MTAXDETAILID, MTAXYEAR, MPROPERTYID, MBALANCE_DUE, MEFFSTATUS, MBEGEFFDATE, MENDEFFDATE) VALUES (:p0, 2091, :p1, :p2, 'A', SYSDATE - 1, SYSDATE + 1)", 9109101, 9101, 120.5D)
        Execute(oConn, "INSERT INTO T_TAXDETAIL (MTAXDETAILID, MTAXYEAR, MPROPERTYID, MBALANCE_DUE, MEFFSTATUS, MBEGEFFDATE, MENDEFFDATE) VALUES (:p0, 2091, :p1, :p2, 'A', SYSDATE - 1, SYSDATE + 1)", 9109102, 9102, 0D)
        Dim oStatus As New StatusProcessor(oFactory)
        oStatus.TaxYear = 2091
        Dim rp As New ReportParameters

        RunWithin(Sub() oStatus.SelectReportUpdate("PK_ReportDelinquent.SelectDelinquent", "Delinquent Tax Listing", rp))

        ' pCount comes back as the string "1", the one property selected.
        Assert.Equal("1", rp("pCount"))
        Dim sPrinted As String = File.ReadAllText(Directory.GetFiles(sPrint, "*DelinquentTaxListing*").Single())
        Assert.Contains(vbTab & "9101" & vbTab & "2091" & vbTab, sPrinted)
        Assert.DoesNotContain("9102", sPrinted)
        Dim dt As New DataTable
        ' LEFTOVER counts batch rows still stored for each detail row; 0 means the batch was
        ' deleted after it ran.
        Call New OracleDataAdapter("SELECT d.MPROPERTYID, (SELECT COUNT(*) FROM T_REPORTDELINQUENTBATCH b WHERE b.MBATCHID = d.MBATCHID) AS LEFTOVER FROM T_DELINQUENTDETAIL d WHERE d.MTAXYEAR = 2091", oConn).Fill(dt)
        Assert.Equal(9101, CInt(dt.Rows.Cast(Of DataRow).Single()("MPROPERTYID")))
        Assert.Equal(0, CInt(dt.Rows(0)("LEFTOVER")))

        ' A report that cannot be made (not in the catalog): the next batch is still executed and deleted.
        Execute(oConn, "INSERT INTO T_TAXDETAIL (MTAXDETAILID, MTAXYEAR, MPROPERTYID, MBALANCE_DUE, MEFFSTATUS, MBEGEFFDATE, MENDEFFDATE) VALUES (:p0, 2091, :p1, :p2, 'A', SYSDATE - 1, SYSDATE + 1)", 9109103, 9103, 7D)
        ' The catalog has no such report, yet 9103's batch must still be executed and emptied.
        RunWithin(Sub() oStatus.SelectReportUpdate("PK_ReportDelinquent.SelectDelinquent", "No Such Report", New ReportParameters))
        dt = New DataTable
        Call New OracleDataAdapter("SELECT d.MPROPERTYID, (SELECT COUNT(*) FROM T_REPORTDELINQUENTBATCH b WHERE b.MBATCHID = d.MBATCHID) AS LEFTOVER FROM T_DELINQUENTDETAIL d WHERE d.MTAXYEAR = 2091 AND d.MPROPERTYID = 9103", oConn).Fill(dt)
        Assert.Equal(0, CInt(dt.Rows.Cast(Of DataRow).Single()("LEFTOVER")))
    End Sub

    <Fact>
    Public Sub RP5_ImportTracker_ReportsNewChangedAndInvalidRows_PastADeletedOne_AndItsRates()
        Dim oFactory As New ReportFactory(DbFixture.CONNECT, UiSession.ReportsDir(), DbFixture.CONNECT, "tester")
        Dim dt As New DataTable("Import")
        dt.Columns.Add("MROWNUMBER", GetType(Integer))
        dt.Columns.Add("MPROPERTYID", GetType(Long))
        dt.Columns.Add("MBLOCK", GetType(String))
        dt.Columns.Add("MLOT", GetType(String))
        dt.Columns.Add("MOWNERNAME", GetType(String))
        dt.Rows.Add(1, 501, "0001", "001", "Jones")
        dt.Rows.Add(2, 502, "0002", "002", DBNull.Value)
        dt.Rows.Add(3, 503, "0003", "003", "White")
        dt.Rows.Add(4, 504, "0004", "004", "Black")
        dt.Rows.Add(5, 505, "0005", "005", "Green")
        ' AcceptChanges makes these five rows the unchanged originals that later edits are
        ' compared against.
        dt.AcceptChanges()
        ' A value where the original was null, a deleted row, a new row and an invalid new row.
        dt.Rows(1)("MOWNERNAME") = "Smith"
        ' A real change followed by one of trailing spaces only: the row stays changed.
        dt.Rows(2)("MLOT") = "009"
        dt.Rows(2)("MOWNERNAME") = "White "
        ' Row 4 stays in the collection marked Deleted, so dt.Rows.Count is still 7.
        dt.Rows(3).Delete()
        dt.Rows.Add(6, 506, "0006", "006", "Brown")
        ' The column error makes row 7 invalid.
        dt.Rows.Add(7, 507, "0007", "007", "Gray").SetColumnError("MOWNERNAME", "no such owner")
        Dim oTracker As New ImportTracker(True, True, True)

        oTracker.Evaluate(dt)
        ' Passing 7 leaves 5 valid rows (1, 2, 3, 5, 6), 1 invalid (7) and the deleted row 4 in
        ' neither count, matching the count lines checked below.
        oTracker.Count(dt.Rows.Count)
        oTracker.finishReport()
        ' Done is checked only after more than a second has passed.
        Thread.Sleep(1100)
        Assert.True(oTracker.Done())
        ' Split on both CRLF and LF so lines match whichever ending the text uses.
        Dim sLines() As String = Viewed(Sub() oFactory.Make("Import Results", New ReportParameters, oTracker.DataSet)).Split({vbCrLf, vbLf}, StringSplitOptions.None)

        Assert.Contains(sLines, Function(s) s.StartsWith("2" & vbTab & "2< Changed Records >" & vbTab & "MOWNERNAME") AndAlso s.Contains(vbTab & "Smith" & vbTab))
        Assert.Contains(sLines, Function(s) s.StartsWith("3" & vbTab & "2< Changed Records >" & vbTab & "MLOT"))
        Assert.Contains(sLines, Function(s) s.StartsWith("1" & vbTab & "4< Unchanged Records >"))
        ' Row 3 must appear only as changed, despite its last edit adding only trailing spaces.
        Assert.DoesNotContain(sLines, Function(s) s.StartsWith("3" & vbTab & "4< Unchanged Records >"))
        Assert.Contains(sLines, Function(s) s.StartsWith("6" & vbTab & "1< New >"))
        Assert.Contains(sLines, Function(s) s.StartsWith("7" & vbTab & "3< Invalid Records >" & vbTab & "MOWNERNAME"))
        Assert.Contains(sLines, Function(s) s.StartsWith("9999994" & vbTab & "9< Counts >" & vbTab & "Total Valid Records") AndAlso s.EndsWith(vbTab & "5" & vbTab))
        Assert.Contains(sLines, Function(s) s.StartsWith("9999995" & vbTab & "9< Counts >" & vbTab & "Total Invalid Records") AndAlso s.EndsWith(vbTab & "1" & vbTab))
        Assert.Contains(sLines, Function(s) s.Contains(vbTab & "Records per Second" & vbTab))
    End Sub

    <Fact>
    Public Sub RP6_CatalogReportOfTypeN_IsSimulatedFromItsLayoutsFields_AndWritesSimXml()
        Const NAME As String = "Simulated Delinquent Tax Listing"
        Dim oFactory As New ReportFactory(DbFixture.CONNECT, UiSession.ReportsDir(), DbFixture.CONNECT, "tester")
        ' As the example does: simulation on when the report is of type N.
        oFactory.Simulation = oFactory.getCatalog().Select("REPORTNAME = '" & NAME & "' AND SQLCOMMANDTYPE = 'N'").Length > 0
        Dim sText As String = Nothing

        ' Run in ReportDir because the simulation's XML is written there and read back below.
        InDirectory(moDb.ReportDir, Sub() sText = Viewed(Sub() oFactory.Make(NAME)))

        ' Carriage returns are removed so the header and first data line are joined by a bare LF.
        Assert.Contains("MBATCHID" & vbTab & "MPROPERTYID" & vbTab & "MTAXYEAR" & vbTab & "MBALANCE_DUE" & vbLf & "38.58" & vbTab, sText.Replace(vbCr, ""))
        Dim ds As New DataSet
        ds.ReadXml(Path.Combine(moDb.ReportDir, "DelinquentTaxListing.rpt_SIM.xml"))
        Assert.Equal(38.58D, ds.Tables("Table").Rows(0)("MBALANCE_DUE"))
    End Sub

    <Fact>
    Public Sub RP9_RegisterSecurityRoles_AddsEachReportOnce()
        Dim oRoles As New RegsterSecurityRoles(DbFixture.CONNECT)

        ' A second Run must add nothing, so every report name still appears once.
        oRoles.Run()
        oRoles.Run()

        Dim oManager As New ReportManager(DbFixture.CONNECT, moDb.ReportDir, DbFixture.CONNECT, "tester")
        Dim rp As New ReportParameters
        rp("pPath") = "Reports:Setup:%"
        Dim dt As DataTable = oManager.getReportDataset("Report Security Listing", rp).Tables(0)
        ' Six reports lie under the Setup path after both runs.
        Assert.Equal(6, dt.Rows.Count)
        Dim r As DataRow = dt.Rows.Cast(Of DataRow).Single(Function(x) x("MNAME").ToString = "repTaxRateSetup")
        Assert.Equal("Tax Rate Setup", r("MDESCRIPTION"))
        ' The tree string is the "Reports:Setup:" path followed by the report's description.
        Assert.Equal("Reports:Setup:Tax Rate Setup", r("MTREESTRING"))
    End Sub
End Class
