Imports System.Data
Imports System.Data.OracleClient
Imports System.IO
Imports System.Linq
Imports System.Windows.Forms
Imports Norrenia.MVPTax.MD.ReportComponents
Imports Norrenia.MVPTax.MD.ReportFactory
Imports Norrenia.MVPTax.MD.ReportLib
Imports Xunit

''' <summary>RP7 and RP8: tax bill print batches against the database stand-in.</summary>
Public Class TaxBillTests
    Implements IClassFixture(Of DbFixture)

    ''' <summary>
    ''' Opened in the constructor. xUnit makes a new instance for each test, so each test has its
    ''' own open connection.
    ''' </summary>
    Private ReadOnly moCon As OracleConnection
    Private ReadOnly moDb As DbFixture

    Public Sub New(ByVal oDb As DbFixture)
        moDb = oDb
        moCon = New OracleConnection(DbFixture.CONNECT)
        moCon.Open()
    End Sub

    ''' <summary>
    ''' Runs the statements in order on this test's connection; the first failure throws and stops
    ''' the rest.
    ''' </summary>
    Private Sub Exec(ByVal ParamArray sql() As String)
        For Each s As String In sql
            Dim cmd As New OracleCommand(s, moCon)
            cmd.ExecuteNonQuery()
        Next
    End Sub

    ''' <summary>
    ''' Fills a new table from the query on the same connection.
    ''' </summary>
    Private Function Query(ByVal sql As String) As DataTable
        Dim dt As New DataTable
        Dim da As New OracleDataAdapter(sql, moCon)
        da.Fill(dt)
        Return dt
    End Function

    ' RP7: a queued 2006 annual bill (state 1000.00, city 2000.00) is run from the demonstrator's
    ' "Calculate" button as the report factory hosts it; the schedule comes from TaxCalc: 1% city
    ' discount by July 31, 0.5% by August 31, none at the calendar's first installment due date.
    <Fact>
    Public Sub PreCalc_WritesTheBatchWithSchedulesFromTaxCalc()
        ' Seeds state and city tax-set lines with their fund profiles, and a 2006 calendar with
        ' two components. It also seeds one type 15600 bill whose two detail lines are 1000 and
        ' 2000, and a print status with MReqPrintStatus 1.
        Exec("INSERT INTO T_TAXSETDETAILS (MTAXSETDETAILSID, MFUNDPROFILEID, MSHORTNAME, MLONGNAME, MTAXRATE, MPRINTORDER, MBEGTAXYEAR, MENDTAXYEAR, MEFFSTATUS, MBEGEFFDATE) VALUES " &
                 "(70001, 10000, 'STATE', 'State Tax', 0.112, 1, 200000000, 999999999, 'A', '2000-01-01'), (70002, 10100, 'CITY', 'City Tax', 2.28, 2, 200000000, 999999999, 'A', '2000-01-01')",
             "INSERT INTO T_FUNDPROFILE (mFundProfileId, mFundId, mFundType, mbegTaxYear, mendTaxYear, meffStatus) VALUES " &
                 "(10000, 9101, '100', 200000000, 999999999, 'A'), (10100, 9102, '100', 200000000, 999999999, 'A')",
             "INSERT INTO T_CALENDAR (mcalendarId, mtaxYear, meffStatus) VALUES (70001, 2006, 'A')",
             "INSERT INTO T_CALENDARCOMPONENT (mcalendarComponentId, mcalendarId, mcalendarComponentTypeId, mbegDate, meffStatus) VALUES " &
                 "(70001, 70001, 2, '2005-09-30', 'A'), (70002, 70001, 3, '2005-12-31', 'A')",
             "INSERT INTO T_TAXDETAIL (MTAXDETAILID, MTAXYEAR, MBILLTYPE, MBILLSUBTYPE, MHOME_INDICATOR, MPROPERTYID, MBILL_SEQ_NUMBER, MBILLEDSTATUS, MEFFSTATUS, MBEGEFFDATE) VALUES " &
                 "(70001, 2006, 15600, 'A', 'N', 70001, 1, 1, 'A', '2005-07-01')",
             "INSERT INTO T_TAXDETAILLINE (MTAXDETAILLINEID, MTAXYEAR, MTAXDETAILID, MPROPERTYID, MTAXSETDETAILSID, MTAXBASIS, MFUNDFLATTAX, MFUNDNETTAX, MEFFSTATUS, MBEGEFFDATE) VALUES " &
                 "(70001, 2006, 70001, 70001, 70001, 892857, 1000, 1000, 'A', '2005-07-01'), (70002, 2006, 70001, 70001, 70002, 87719, 2000, 2000, 'A', '2005-07-01')",
             "INSERT INTO T_PRINTSTATUS (MPRINTSTATUSID, mpropertyid, mtaxyear, mbilltype, mPrintStatus, MReqPrintStatus, mPropertyType, meffstatus) VALUES " &
                 "(70001, 70001, 2006, 15600, 15575, 1, 800, 'A')")

        RunWithin(Sub()
                      Dim oFactory As New ReportFactory(DbFixture.CONNECT, moDb.ReportDir, DbFixture.CONNECT, "tester")
                      oFactory.Make(DbFixture.CatalogRow("Tax Bills", "T", "MVPTaxBillDemonstrator", "TaxBill.rpt"))
                      ' Make leaves the parameter form open; exactly one must exist.
                      Dim frm As frmReportParameters = Application.OpenForms.OfType(Of frmReportParameters)().Single()
                      Try
                          ' Order matters: the year is chosen on the host form, then bill type and
                          ' queue on the hosted control, then the pre-calc button is pressed.
                          frm.cmbTaxYear.SelectedIndex = frm.cmbTaxYear.FindStringExact("2006")
                          Dim uc As UserControl = frm.myControl.GetBase()
                          uc.Controls.Find("cmbBillType", True)(0).Text = "15600"
                          uc.Controls.Find("cmbQueue", True)(0).Text = "Q"
                          CType(uc.Controls.Find("btnPreCalc", True)(0), Button).PerformClick()
                      Finally
                          frm.Close()
                      End Try
                  End Sub)

        ' The batch id is read from the batch data row written for the seeded property.
        Dim iBatchId As Integer = CInt(Query("SELECT MTAXBILLBATCHID FROM T_REPORTTAXBILLBATCHDATA WHERE MPROPERTYID = 70001").Rows(0)(0))
        Dim dt As DataTable = Query("SELECT MLINE, MNETAMOUNT, MDELTAAMOUNT, MORIGINALAMOUNT FROM T_REPORTTAXBILLSCHEDULE WHERE MTAXBILLBATCHID = " & iBatchId & " ORDER BY MLINE")
        ' The original is 1000 + 2000 = 3000. A 1% city discount removes 20, giving 2980; 0.5%
        ' removes 10, giving 2990; the last line has no discount, leaving 3000. The first line's
        ' delta is 2980 − 3000 = −20.
        Assert.Equal({2980D, 2990D, 3000D}, dt.Rows.Cast(Of DataRow).Select(Function(r) CDec(r("MNETAMOUNT"))).ToArray())
        Assert.Equal(-20D, CDec(dt.Rows(0)("MDELTAAMOUNT")))
        Assert.Equal(3000D, CDec(dt.Rows(0)("MORIGINALAMOUNT")))
        Dim bill As DataRow = Query("SELECT MSTATEMENT, MSCHEDULE FROM T_REPORTTAXBILLBATCHDATA WHERE MTAXBILLBATCHID = " & iBatchId).Rows(0)
        Assert.Contains("Base Total Real Property Tax Levy July 1, 2005 to June 30, 2006 3000.00", CStr(bill("MSTATEMENT")))
        Assert.StartsWith("A 07/31/2005 2980.00~", CStr(bill("MSCHEDULE")))
        ' The request flag seeded as 1 is back at 0 once the batch is written.
        Assert.Equal(0D, CDec(Query("SELECT MREQPRINTSTATUS FROM T_PRINTSTATUS WHERE MPRINTSTATUSID = 70001").Rows(0)(0)))
        ' The demonstrator exports the batch to the working folder.
        Dim exported() As String = Directory.GetFiles(Environment.CurrentDirectory, "TaxBill_Batch" & iBatchId & "_*_1.dat")
        Assert.Single(exported)
        File.Delete(exported(0))
    End Sub


    ''' <summary>The project's schedule engine, noting the effective date each bill is worked out for.</summary>
    Private Class DatedSchedule
        Implements IMvpTaxBillSchedule
        ''' <summary>
        ''' Every effective date passed to GetSchedule, in call order.
        ''' </summary>
        Public ReadOnly Dates As New List(Of Date)
        Private ReadOnly moEngine As TaxBillSchedule

        Public Sub New(ByVal oCon As OracleConnection)
            moEngine = New TaxBillSchedule(oCon)
        End Sub

        Public Function GetSchedule(ByVal mPropertyId As Integer, ByVal mTaxBill As Integer, ByVal mTaxYear As Integer, ByVal pEffectiveDate As Date) As DataSet Implements IMvpTaxBillSchedule.GetSchedule
            ' Records the date, then delegates unchanged to TaxBillSchedule on the same
            ' connection.
            Dates.Add(pEffectiveDate)
            Return moEngine.GetSchedule(mPropertyId, mTaxBill, mTaxYear, pEffectiveDate)
        End Function
    End Class

    ' RP7: a one-off bill and an advance payment bill of the seed's property are worked out as of
    ' the day they are run.
    <Fact>
    Public Sub CalculateOneBill_WorksTheScheduleOutAsOfTheRun()
        ' The calculator is given this recording engine, so every schedule request it makes is
        ' seen.
        Dim oEngine As IMvpTaxBillSchedule = New DatedSchedule(moCon)
        Dim oCalc As New TaxBillCalculator(moCon, oEngine)
        Dim dtmStart As Date = Now
        ' Two bills: the second passes "204" and −10 where the first passes "" and 0. Together
        ' they must make exactly two schedule requests.
        oCalc.CalculateOneBill(15600, 800, dtmStart.Year, New Label, True, "", 1, 0)
        oCalc.CalculateOneBill(15600, 800, dtmStart.Year, New Label, True, "204", 1, -10)
        Dim dates As List(Of Date) = CType(oEngine, DatedSchedule).Dates
        Assert.Equal(2, dates.Count)
        ' Each date lies between the moment before the first call and the end of the test, so the
        ' schedule is worked out as of the run.
        Assert.All(dates, Sub(d) Assert.InRange(d, dtmStart, Now))
    End Sub

    ' RP7: a second calculator made with a new connection, after the first one's connection was
    ' closed, writes the nightly balance due (a property with no bills: one row of zeros) through it.
    <Fact>
    Public Sub NightlyBalanceDue_OfACalculatorOnANewConnection_IsWrittenThroughIt()
        ' Minimal input: an empty due-date table with its mDueDate column and an empty TaxDetail
        ' table, so the property has no bills.
        Dim ds As New DataSet
        ds.Tables.Add("tbDueDateData").Columns.Add("mDueDate", GetType(Date))
        ds.Tables.Add("TaxDetail")
        Using first As New OracleConnection(DbFixture.CONNECT)
            first.Open()
            ' The first calculator's connection is closed by Using before the second calculator is
            ' made.
            Call New TaxBillCalculator(first, Nothing).NightlyBalanceDue(72001, 2006, 15600, 200699999, ds, New DataTable, 0)
        End Using

        ' The second calculator works on the test's open connection and writes property 72002
        ' through it.
        Call New TaxBillCalculator(moCon, Nothing).NightlyBalanceDue(72002, 2006, 15600, 200699999, ds, New DataTable, 0)

        ' Exactly one balance-due row for a property with no bills.
        Assert.Equal(1, Query("SELECT MPROPERTYID FROM T_TAXBALANCEDUE WHERE MPROPERTYID = 72002").Rows.Count)
    End Sub


    ' RP8: the batch rows go to numbered .dat files (one bill each here) with a header and the
    ' wording of master bill type 15600; GetParameters reads the same wording on demand.
    <Fact>
    Public Sub Execute_WritesTheBatchToDatFiles_AndGetParametersReadsTheWording()
        ' Two rows of batch 71001 are inserted with print status 2 before 1, and only 0001-A has a
        ' service fee. Wording rows for master type 15600 set mField13A and mField001.
        Exec("INSERT INTO T_REPORTTAXBILLBATCHDATA (MTAXBILLBATCHID, MPRINTSTATUSID, MPROPERTYID, MTAXYEAR, MPROPERTYNUMBER, F992_SERVICEFEE) VALUES " &
                 "(71001, 2, 71002, 2006, '0002-B', NULL), (71001, 1, 71001, 2006, '0001-A', 12.5)",
             "INSERT INTO T_REPORTTAXBILLPARAMETERS (BillType, mBillType, FieldName, TextValue) VALUES " &
                 "('Default', 15600, 'mField13A', 'CALL 311'), ('Default', 15600, 'mField001', 'LEVY')")
        Dim sDir As String = Path.Combine(Path.GetTempPath(), "taxbill-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(sDir)

        ' Numbered files are made from the base name bills.dat: bills_1.dat, bills_2.dat and on.
        Dim exporter As New TaxBillExporter(moCon, Path.Combine(sDir, "bills.dat"), 15600, 71001, "Q"c)
        ' One bill per file, so the two rows give two files, each repeating the header.
        exporter.MaxLinesPerFile = 1
        exporter.Execute(New Label, 2)

        ' The row inserted second (0001-A, print status 1) lands in the first file, so output does
        ' not follow insertion order.
        Dim first() As String = File.ReadAllLines(Path.Combine(sDir, "bills_1.dat"))
        Assert.Contains("|MPROPERTYNUMBER(#2)|", first(0))
        ' The last header field is numbered one less than the count of pieces the line splits into
        ' on "|". For example, 40 pieces end with "(#39)".
        Assert.EndsWith("|SERVICE_FEE_LABEL(#" & (first(0).Split("|"c).Length - 1) & ")", first(0))
        Assert.Contains("|0001-A|", first(1))
        Assert.Contains("|CALL 311|", first(1))
        ' A row with a service fee ends with the fee label; the row with a NULL fee ends with an
        ' empty last field.
        Assert.EndsWith("|SERVICE FEE RATE", first(1))
        Dim second() As String = File.ReadAllLines(Path.Combine(sDir, "bills_2.dat"))
        Assert.Equal(first(0), second(0))
        Assert.Contains("|0002-B|", second(1))
        Assert.EndsWith("|", second(1))

        Dim rp As New ReportParameters
        ' For type 15601, mField001 differs from the LEVY inserted under 15600, while mField13A is
        ' the CALL 311 inserted under 15600.
        TaxBillExporter.GetParameters(moCon, rp, 15601)
        Assert.Equal("REAL PROPERTY PART YEAR", rp("mField001"))
        Assert.Equal("CALL 311", rp("mField13A"))
    End Sub
End Class
