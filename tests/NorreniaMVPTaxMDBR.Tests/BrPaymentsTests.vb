Imports System.Configuration
Imports System.Data.OracleClient
Imports System.Threading
Imports Norrenia.MVPTax.MD.BR
Imports Norrenia.MVPTax.MD.CS
Imports Xunit

''' <summary>
''' BR's jobs BR5-BR7 and BR11 (payments, delinquent-tax collection, tax bill data, report data)
''' through BR's own classes, as a caller uses them, on the started database.
''' </summary>
Public Class BrPaymentsTests
    Implements IClassFixture(Of DbFixture)

    ''' <summary>
    ''' Seeds rows straight into the Oracle tables through exec, then drives the BR and CS classes
    ''' over them to check payments, delinquent-tax collection rows, tax bill data and report data.
    ''' newBilledProperty and pay build a property with a one-line bill and payments on it, reusing
    ''' one random id as the key of the property, bill, line, remittance and the rows hung on them.
    ''' Seeding runs on fresh connections of its own, while the classes under test run inside
    ''' RunWithin on oTranConnect, which the constructor links to SysType and MVPCalendar. Each
    ''' lookup reports through lErrNo and sErrDescr, and sErrDescr is the message of the assertion
    ''' around it.
    ''' </summary>
    Private Shared ReadOnly LONGAGO As Date = #1/1/2000#
    ''' <summary>
    ''' With LONGAGO this is bound as :b and :e on every exec call, so seeded rows run from the
    ''' start of 2000 to the last day of 9999 and cover the Now or Today each lookup is given.
    ''' </summary>
    Private Shared ReadOnly OPEN As Date = #12/31/9999#
    ''' <summary>
    ''' The current calendar year, used both for the seeded rows' MTAXYEAR and for the year each
    ''' lookup asks for, so the two always agree.
    ''' </summary>
    Private ReadOnly TAXYEAR As Integer = Today.Year
    ''' <summary>
    ''' The one connection object every Persist and save in these tests is handed; it is linked to
    ''' SysType and MVPCalendar in the constructor.
    ''' </summary>
    Private ReadOnly oTranConnect As New TranConnect
    Private ReadOnly oRandom As New Random
    ''' <summary>
    ''' Filled by the BR calls as their error number; sErrDescr starts as "" so the assertion
    ''' message is never Nothing before the first call.
    ''' </summary>
    Private lErrNo As Integer
    Private sErrDescr As String = ""

    Public Sub New()
        ' BR and CS share one connection, as a caller links them.
        Call (New SysType).EquateTranConnect(oTranConnect)
        ' xUnit builds a new instance of the class for each test, so this linking runs again
        ' before every test with that test's own oTranConnect.
        Call (New MVPCalendar).EquateTranConnect(oTranConnect)
    End Sub

    ''' <summary>Rows the lookups read; :b and :e are the open-ended effective dates.</summary>
    Private Shared Sub exec(ByVal sSql As String, ParamArray aParams() As Object)
        ' Each call opens its own connection from the "Prod" connection string and uses no
        ' transaction, so a seeded row does not depend on oTranConnect or on what RunWithin does
        ' with it.
        Using oConnection As New OracleConnection(ConfigurationManager.ConnectionStrings("Prod").ConnectionString)
            oConnection.Open()
            Dim oCommand As New OracleCommand(sSql, oConnection)
            ' :b and :e are added to every command first, before the caller's pairs.
            oCommand.Parameters.Add(New OracleParameter("b", LONGAGO))
            oCommand.Parameters.Add(New OracleParameter("e", OPEN))
            ' aParams is read as name/value pairs: ("p", 5, "n", "X") binds :p to 5 and :n to "X".
            ' An empty list gives UBound -1 and adds nothing; the list must have an even count,
            ' since i + 1 is read for each name.
            For i As Integer = 0 To UBound(aParams) Step 2
                oCommand.Parameters.Add(New OracleParameter(CStr(aParams(i)), aParams(i + 1)))
            Next
            oCommand.ExecuteNonQuery()
        End Using
    End Sub


    ''' <summary>A real property with a bill (tax detail) of one line for the year; returns its id,
    ''' which is also the id of the bill, its line and the line's tax set detail.</summary>
    Private Function newBilledProperty(ByVal sNumber As String) As Integer
        ' Random.Next excludes its upper bound, so the id lies from 100000000 to 999999998.
        Dim lProp As Integer = oRandom.Next(100000000, 999999999)
        exec("INSERT INTO T_PROPERTY (MPROPERTYID, MBEGTAXYEAR, MENDTAXYEAR, MBEGEFFDATE, MENDEFFDATE, MPROPERTYTYPE, MPROPERTYNUMBER, MEFFSTATUS) " &
             "VALUES (:p, 200000000, 999999999, :b, :e, 800, :n, 'A')", "p", lProp, "n", sNumber)
        ' The bill's id is the property's id, and its bill type 15600 is the one
        ' getPaymentsForBill and getBillInfo ask for below.
        exec("INSERT INTO T_TAXDETAIL (MTAXDETAILID, MTAXYEAR, MBILLTYPE, MPROPERTYID, MBEGEFFDATE, MENDEFFDATE, MEFFSTATUS) " &
             "VALUES (:p, :y, 15600, :p, :b, :e, 'A')", "p", lProp, "y", TAXYEAR)
        ' The line's own id, its bill id and its tax set detail id all equal lProp; BR11 seeds a
        ' T_TAXSETDETAILS row with that same id for the fund name it reports. The line's fund net
        ' tax is 500.
        exec("INSERT INTO T_TAXDETAILLINE (MTAXDETAILLINEID, MTAXDETAILID, MTAXYEAR, MPROPERTYID, MTAXSETDETAILSID, MFUNDNETTAX, MBEGEFFDATE, MENDEFFDATE, MEFFSTATUS) " &
             "VALUES (:p, :p, :y, :p, :p, 500, :b, :e, 'A')", "p", lProp, "y", TAXYEAR)
        Return lProp
    End Function

    ''' <summary>A payment on the property's bill line, paid today; a voided one carries a reason.</summary>
    Private Sub pay(ByVal lProp As Integer, ByVal lPayment As Integer, ByVal dAmount As Decimal, ByVal iVoidReason As Integer)
        ' The remittance id is the property id, matching the T_REMITTANCE row BR5 seeds; effective
        ' and pay dates are Today, which BR11's one-week range and week label depend on.
        exec("INSERT INTO T_PAYMENT (MPAYMENTID, MTAXYEAR, MPROPERTYID, MREMITTANCEID, MAMT_PAID, MSTATUS, MVOIDREASON, MEFFECTIVE_DATE, MPAY_DATE, MBEGEFFDATE, MENDEFFDATE, MEFFSTATUS) " &
             "VALUES (:id, :y, :p, :p, :amt, 'P', :v, :today, :today, :b, :e, 'A')", "id", lPayment, "y", TAXYEAR, "p", lProp, "amt", dAmount, "v", iVoidReason, "today", Today)
        ' The detail takes the payment's id as its own and points at the property's single bill
        ' line, so each payment has exactly one detail.
        exec("INSERT INTO T_PAYMENTDETAIL (MPAYMENTDETAILID, MAMOUNT, MPAYMENTID, MTAXDETAILLINEID, MBEGEFFDATE, MENDEFFDATE, MEFFSTATUS) " &
             "VALUES (:id, :amt, :id, :p, :b, :e, 'A')", "id", lPayment, "amt", dAmount, "p", lProp)
    End Sub

    <Fact>
    Public Sub BR5_PaymentHistory_OfAProperty_IsReadThroughEachLookup()
        Dim lProp As Integer = newBilledProperty("10001-001")
        exec("INSERT INTO T_REMITTANCE (MREMITTANCEID, MPROPERTYID, MTAXYEAR, MBATCHNUMBER, MAMOUNTPAID, MBEGEFFDATE, MENDEFFDATE, MEFFSTATUS) " &
             "VALUES (:p, :p, :y, 7, 150, :b, :e, 'A')", "p", lProp, "y", TAXYEAR)
        ' Payment lProp for 100 with void reason 0; the next is lProp + 1 for 50 with void reason
        ' 3, so the two ids never clash.
        pay(lProp, lProp, 100, 0)
        pay(lProp, lProp + 1, 50, 3)
        ' The overpayment hangs on payment lProp, and the refund on overpayment lProp, both for
        ' 10.
        exec("INSERT INTO T_OVERPAYMENT (MOVERPAYMENTID, MTAXYEAR, MPROPERTYID, MPAYMENTID, MAMOUNT, MBEGEFFDATE, MENDEFFDATE, MEFFSTATUS) " &
             "VALUES (:p, :y, :p, :p, 10, :b, :e, 'A')", "p", lProp, "y", TAXYEAR)
        exec("INSERT INTO T_REFUNDS (MREFUNDID, MTAXYEAR, MPROPERTYID, MOVERPAYMENTID, MAMOUNT, MBEGEFFDATE, MENDEFFDATE, MEFFSTATUS) " &
             "VALUES (:p, :y, :p, :p, 10, :b, :e, 'A')", "p", lProp, "y", TAXYEAR)
        ' The freeze runs over the whole open span (:b to :e) and points at bill lProp, which the
        ' freeze lookup returns as TAXDETAILID.
        exec("INSERT INTO T_PAYMENTFREEZE (MPAYMENTFREEZEID, MTAXYEAR, MPROPERTYID, MTAXDETAILID, MFREEZEFROMDATE, MFREEZETODATE, MBEGEFFDATE, MENDEFFDATE, MEFFSTATUS) " &
             "VALUES (:p, :y, :p, :p, :b, :e, :b, :e, 'A')", "p", lProp, "y", TAXYEAR)

        RunWithin(Sub()
                   Dim oPayment As New Payment
                   Dim dt As DataTable = Nothing
                   oPayment.PropertyId = lProp
                   Assert.True(oPayment.getAllPaymentsInfo(dt, Now, lErrNo, sErrDescr), sErrDescr)
                   ' Both payments come back here, the voided one included.
                   Assert.Equal(2, dt.Rows.Count)
                   ' Only the payment that was not voided is a payment on the bill.
                   dt = Nothing
                   ' Asked by bill type 15600 and TAXYEAR, which match the seeded bill.
                   Assert.True(oPayment.getPaymentsForBill(lProp, 15600, TAXYEAR, Now, dt, lErrNo, sErrDescr), sErrDescr)
                   Assert.Equal(lProp, CInt(Assert.Single(dt.Rows)("MPAYMENTID")))

                   Dim oDetail As New PaymentDetail
                   dt = Nothing
                   Assert.True(oDetail.GetAllPaymentDetailByPropId(lProp, dt, Now, lErrNo, sErrDescr), sErrDescr)
                   ' Two rows, one detail for each payment, voided or not.
                   Assert.Equal(2, dt.Rows.Count)

                   Dim oRemittance As New Remittance
                   oRemittance.RemittanceID = lProp
                   dt = Nothing
                   Assert.True(oRemittance.getInfo(dt, Now, lErrNo, sErrDescr), sErrDescr)
                   ' 150 is the remittance's own seeded amount, not the 100 + 50 of the payments
                   ' on it.
                   Assert.Equal(150D, CDec(Assert.Single(dt.Rows)("MAMOUNTPAID")))

                   Dim oOverPayment As New OverPayment
                   dt = Nothing
                   Assert.True(oOverPayment.getAllOverPaymentByPropId(lProp, dt, Now, lErrNo, sErrDescr), sErrDescr)
                   ' The lookup also loads its row into the object, so PaymentId shows the payment
                   ' the overpayment was seeded on.
                   Assert.Equal(lProp, oOverPayment.PaymentId)

                   Dim oRefunds As New Refunds
                   dt = Nothing
                   Assert.True(oRefunds.getRefundsByPropId(lProp, dt, Now, lErrNo, sErrDescr), sErrDescr)
                   Assert.Equal(10D, CDec(Assert.Single(dt.Rows)("MAMOUNT")))

                   Dim oFreeze As New PaymentFreeze
                   oFreeze.PropertyID = lProp
                   dt = Nothing
                   Assert.True(oFreeze.getPaymentFreezeInfoByPropertyID(dt, Now, lErrNo, sErrDescr), sErrDescr)
                   ' The freeze lookup fills the object's fields from its row; TAXDETAILID is the
                   ' bill id seeded on the freeze.
                   Assert.Equal(lProp, oFreeze.TAXDETAILID)
               End Sub)
    End Sub

    ''' <summary>A new delinquency's master, transaction and detail tables, as the lookups give them.</summary>
    Private Function dtcTables(ByVal sNumber As String, ByVal ParamArray aFunds() As Integer) As DataSet
        ' The property number is new, so these reads find no rows and only give each table the
        ' lookups' columns; their results are ignored here.
        Dim ds As New DataSet
        Call (New DTCMain).getInfoByPropertyNumber(sNumber, ds, "DTCMain")
        Call (New DTCTran).getInfoByPropertyNumber(sNumber, ds, "DTCTran")
        Call (New DTCTranDetail).getInfoByPropertyNumber(sNumber, ds, "DTCTranDetail")
        Dim oMain As DataRow = ds.Tables("DTCMain").NewRow()
        ' Ids of 0 stand on the new rows until the save; status 100 and TAXYEAR are set on the
        ' delinquency.
        oMain("MDTCMAINID") = 0 : oMain("MTRANSDATE") = Today : oMain("MSTATUS") = 100 : oMain("MDTCYEAR") = TAXYEAR
        oMain("MPROPERTYID") = 0 : oMain("MPROPERTYNUMBER") = sNumber
        ds.Tables("DTCMain").Rows.Add(oMain)
        Dim oTran As DataRow = ds.Tables("DTCTran").NewRow()
        ' MDTCMAINID 0 points the transaction at the new main row; BR6 checks that the saved
        ' transaction carries the main row's real id.
        oTran("MDTCTRANID") = 0 : oTran("MDTCMAINID") = 0 : oTran("MDTCTRANSACTIONTYPE") = 1 : oTran("MDTCTRANSACTIONDATE") = Today
        oTran("MDTCTRANSACTIONID") = 0 : oTran("MDTCWORKFLOWACTIVITY") = 1 : oTran("MDTCWORKFLOWSTEP") = 1
        ds.Tables("DTCTran").Rows.Add(oTran)
        ' One detail per fund given, each for 25 with a penalty of 1; with no funds the detail
        ' table stays empty.
        For Each iFund As Integer In aFunds
            Dim oDetail As DataRow = ds.Tables("DTCTranDetail").NewRow()
            oDetail("MDTCTRANDETAILID") = 0 : oDetail("MDTCTRANID") = 0 : oDetail("MDTCFUNDID") = iFund : oDetail("MAMOUNT") = 25 : oDetail("MPENAMOUNT") = 1
            ds.Tables("DTCTranDetail").Rows.Add(oDetail)
        Next
        Return ds
    End Function

    <Fact>
    Public Sub BR6_SaveDTCrows_WritesTheDelinquencyWithItsTransactionAndDetails_AndIssuesReceiptNumbers()
        Dim sNumber As String = "D" & oRandom.Next(1000000, 9999999)
        RunWithin(Sub()
                   Dim ds As DataSet = dtcTables(sNumber, 9101, 9102)
                   Dim oMain As New DTCMain
                   ' The three tables are saved in one call; on success oMain.Id holds the new
                   ' delinquency's id.
                   Assert.True(oMain.saveDTCrows(oTranConnect, ds.Tables("DTCMain"), ds.Tables("DTCTran"), ds.Tables("DTCTranDetail"), "tester", True))

                   Dim dsRead As New DataSet
                   Assert.True((New DTCMain).getInfoByPropertyNumber(sNumber, dsRead, "DTCMain"))
                   Assert.True((New DTCTran).getInfoByPropertyNumber(sNumber, dsRead, "DTCTran"))
                   Assert.True((New DTCTranDetail).getInfoByPropertyNumber(sNumber, dsRead, "DTCTranDetail"))
                   Assert.Equal(oMain.Id, CInt(Assert.Single(dsRead.Tables("DTCMain").Rows)("MDTCMAINID")))
                   Dim lTranId As Integer = CInt(Assert.Single(dsRead.Tables("DTCTran").Rows)("MDTCTRANID"))
                   Assert.Equal(oMain.Id, CInt(dsRead.Tables("DTCTran").Rows(0)("MDTCMAINID")))
                   ' Two details, one for each of funds 9101 and 9102, both tied to the one saved
                   ' transaction.
                   Assert.Equal(2, dsRead.Tables("DTCTranDetail").Rows.Count)
                   Assert.All(dsRead.Tables("DTCTranDetail").Rows.Cast(Of DataRow), Sub(r) Assert.Equal(lTranId, CInt(r("MDTCTRANID"))))

                   ' A counter payment takes the next receipt number.
                   Dim iFirst As Integer = (New DTCPayment).getReceiptNumber()
                   Assert.NotEqual(0, iFirst)
                   ' Two calls in turn differ by exactly one.
                   Assert.Equal(iFirst + 1, (New DTCPayment).getReceiptNumber())

                   ' A misc product (a code of category 3700) sold as 3 x 12.50 reads back in cents.
                   Dim oProduct As New SysType
                   ' A new code in category 3700; persist below gives it the sysTypeId the rate
                   ' line points at.
                   Assert.True(oProduct.storeInfo("MP", "Misc product", 3700, 0, 1, lErrNo, sErrDescr), sErrDescr)
                   Assert.True(oProduct.persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)
                   Dim oLine As New ProductRate
                   oLine.ProductID = oProduct.sysTypeId
                   oLine.Qty = 3
                   oLine.Rate = 12.5D
                   ' The total is set by hand as 3 x 12.50 = 37.50.
                   oLine.Total = 37.5D
                   Assert.True(oLine.Persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)
                   Dim iEffTaxYear As Integer
                   ' The rate lookup takes the effective tax year MVPCalendar gives for TAXYEAR,
                   ' not TAXYEAR itself.
                   Assert.True((New MVPCalendar).effTaxYearByTaxYear(TAXYEAR, iEffTaxYear, lErrNo, sErrDescr), sErrDescr)
                   Dim oReadLine As New ProductRate
                   Dim dt As DataTable = Nothing
                   Assert.True(oReadLine.getInfo(oProduct.sysTypeId, iEffTaxYear, dt, lErrNo, sErrDescr), sErrDescr)
                   Assert.Equal(12.5D, oReadLine.Rate)
                   Assert.Equal(37.5D, oReadLine.Total)
               End Sub)
    End Sub

    <Fact>
    Public Sub DTCrows_WhenADetailCannotBeSaved_NoneOfTheRowsAreSaved()
        Dim sNumber As String = "D" & oRandom.Next(1000000, 9999999)
        RunWithin(Sub()
                   ' No funds are passed, so the detail table has no rows yet.
                   Dim ds As DataSet = dtcTables(sNumber)
                   ' The caller's detail table holds a good amount and one that is no number.
                   Dim dtDetail As DataTable = ds.Tables("DTCTranDetail")
                   ' Changing a column's type is allowed here only because the table holds no
                   ' rows; it lets "twenty" be stored.
                   dtDetail.Columns("MAMOUNT").DataType = GetType(String)
                   For Each sAmount As String In New String() {"25", "twenty"}
                       Dim oDetail As DataRow = dtDetail.NewRow()
                       oDetail("MDTCTRANDETAILID") = 0 : oDetail("MDTCTRANID") = 0 : oDetail("MDTCFUNDID") = 9101 : oDetail("MAMOUNT") = sAmount : oDetail("MPENAMOUNT") = 0
                       dtDetail.Rows.Add(oDetail)
                   Next
                   ' The first detail, "25", is good; the second is no number, and the save
                   ' returns False.
                   Assert.False((New DTCMain).saveDTCrows(oTranConnect, ds.Tables("DTCMain"), ds.Tables("DTCTran"), ds.Tables("DTCTranDetail"), "tester", True))

                   Dim dsRead As New DataSet
                   ' Neither the main row nor the transaction, both ahead of the bad detail, was
                   ' kept: the save is all or nothing.
                   Assert.False((New DTCMain).getInfoByPropertyNumber(sNumber, dsRead, "DTCMain"))
                   Assert.False((New DTCTran).getInfoByPropertyNumber(sNumber, dsRead, "DTCTran"))
               End Sub)
    End Sub

    <Fact>
    Public Sub BR7_TaxBillData_OfAProperty_IsReadWithItsRatesSetupAndIVRReference()
        ' The number "1234A-567B" is the one the IVR reference below is built from.
        Dim lProp As Integer = newBilledProperty("1234A-567B")
        ' A fund (a code row of category 9000 with its profile) billed at a rate for real property.
        Dim iFund As Integer = oRandom.Next(1, 1000000000)
        exec("INSERT INTO T_SYSTYPE (MSYSTYPEID, MBEGTAXYEAR, MENDTAXYEAR, MBEGEFFDATE, MENDEFFDATE, MTYPECODE, MDESCR, MEFFSTATUS, MSYSTYPECATEGORYID) " &
             "VALUES (:f, 200000000, 999999999, :b, :e, 'F', 'Fund', 'A', 9000)", "f", iFund)
        ' The fund profile's id equals the fund's, and TaxSetDetails.FundProfileId is given iFund
        ' below.
        exec("INSERT INTO T_FUNDPROFILE (MFUNDPROFILEID, MBEGTAXYEAR, MENDTAXYEAR, MBEGEFFDATE, MENDEFFDATE, MFUNDID, MFUNDTYPE, MRATEFACTOR, MMULTIPLIER, MJURYHIERARCHY, MEFFSTATUS) " &
             "VALUES (:f, 200000000, 999999999, :b, :e, :f, '100', 1, 1, 1, 'A')", "f", iFund)
        ' A bill-print setup row for real property bills, whose types are codes of categories 9930
        ' and 9950.
        For Each iCategory As Integer In New Integer() {9930, 9950}
            ' For 9930 the id is iFund + 1 and for 9950 it is iFund + 21; these are the BillType
            ' and NotificationType the bill setup is saved with.
            exec("INSERT INTO T_SYSTYPE (MSYSTYPEID, MBEGTAXYEAR, MENDTAXYEAR, MBEGEFFDATE, MENDEFFDATE, MTYPECODE, MDESCR, MEFFSTATUS, MSYSTYPECATEGORYID) " &
                 "VALUES (:f, 200000000, 999999999, :b, :e, 'T', 'Type', 'A', :c)", "f", iFund + iCategory - 9929, "c", iCategory)
        Next

        RunWithin(Sub()
                   Dim dt As DataTable = Nothing
                   Assert.True((New TaxDetail).getBillInfo(lProp, 15600, TAXYEAR, Now, dt, lErrNo, sErrDescr), sErrDescr)
                   Assert.Equal(lProp, CInt(Assert.Single(dt.Rows)("MTAXDETAILID")))
                   dt = Nothing
                   ' The line was seeded with no bill type column; the 15600 asserted is the
                   ' bill's.
                   Assert.True((New TaxDetailLine).GetTDLForPropTaxYear(lProp, TAXYEAR, dt, lErrNo, sErrDescr), sErrDescr)
                   Assert.Equal(15600, CInt(Assert.Single(dt.Rows)("MBILLTYPE")))

                   Dim oRate As New TaxSetDetails
                   oRate.FundProfileId = iFund
                   oRate.TaxRate = 1.5D
                   oRate.propertytype = 800
                   oRate.billtype = 15600
                   ' Persist fills TaxSetDetailId and BegTaxYear, which the TaxSet read below is
                   ' keyed on.
                   Assert.True(oRate.Persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)
                   Dim oTaxSet As New TaxSet
                   oTaxSet.EffYear = oRate.BegTaxYear
                   oTaxSet.EffDate = Now
                   Assert.True(oTaxSet.getDataTaxSetDetails("TaxSet", lErrNo, sErrDescr), sErrDescr)
                   Dim oRows() As DataRow = CType(oTaxSet.DataSet, DataSet).Tables("TaxSet").Select("ID = " & oRate.TaxSetDetailId)
                   ' The rate stands once for each of the ten years before the billing year and the year itself.
                   Assert.Equal(11, oRows.Length)
                   Assert.Equal(1.5D, CDec(oRows(0)("MTAXRATE")))

                   Dim oSetup As New BillSetup
                   oSetup.BillType = iFund + 1
                   oSetup.NotificationType = iFund + 21
                   oSetup.Boxnumber = "7"
                   oSetup.BoxText = "Pay by phone"
                   Assert.True(oSetup.Persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)
                   Dim colSetup As Collection = Nothing
                   ' colSetup is a VB Collection, so its first item is at index 1.
                   Assert.True(oSetup.getBillSetUPInfoId(oSetup.SETUPID, Now, colSetup, lErrNo, sErrDescr), sErrDescr)
                   Assert.Equal("Pay by phone", CType(colSetup(1), BillSetup).BoxText)

                   ' The expected value is the year's last two digits followed by the number read
                   ' as 1234, A as 01, 567, B as 02; for TAXYEAR 2011 it is "1112340156702", as
                   ' the next test checks.
                   Assert.Equal(Right(CStr(TAXYEAR), 2) & "12340156702", (New TaxSet).getIVRReference(lProp, TAXYEAR, lErrNo, sErrDescr))

                   ' The bill's calculation update keeps its processing and new construction dates.
                   Dim oUpdate As New TaxUpdate
                   oUpdate.PropertyID = lProp
                   oUpdate.ProcessedDate = Today
                   oUpdate.NewConstructionDate = New Date(TAXYEAR, 7, 1)
                   Assert.True(oUpdate.Persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)
                   ' Read straight from T_TaxCalculation through oTranConnect's own connection, by
                   ' the TaxCalcID Persist filled in.
                   dt = oTranConnect.tran.getDataTable("TaxCalculation", "SELECT mprocessedDate, mdateNewConstruction FROM T_TaxCalculation WHERE mtaxCalculationId = " & oUpdate.TaxCalcID)
                   Assert.Equal(Today, CDate(dt.Rows(0)("mprocessedDate")))
                   Assert.Equal(New Date(TAXYEAR, 7, 1), CDate(dt.Rows(0)("mdateNewConstruction")))
               End Sub)
    End Sub

    <Fact>
    Public Sub IVRReference_IsTheYearTheNumberAndTheGroupWithLettersAsAlphabetPositions()
        Dim oPrint As New TaxBillPrint
        oPrint.taxYear = 2011
        oPrint.billType = 15600
        oPrint.PropertyNumber = "1234A-567B"
        ' "1234A-567B" gives 11 for 2011, then 1234, 01 for A, 567 and 02 for B.
        Assert.Equal("1112340156702", oPrint.getIVRReference())
        oPrint.PropertyNumber = "0042 -001 "
        ' A blank in a letter place counts as 00: 0042, 00, 001, 00.
        Assert.Equal("1100420000100", oPrint.getIVRReference())
        oPrint.PropertyNumber = "0042 -001"
        ' A missing last letter gives 00 as well, so this equals the padded number above.
        Assert.Equal("1100420000100", oPrint.getIVRReference())
        ' The bill print's reference and the database's (TaxSet, for bills of a property) agree.
        Dim lProp As Integer = newBilledProperty("0042Z-001C")
        oPrint.PropertyNumber = "0042Z-001C"
        oPrint.taxYear = TAXYEAR
        RunWithin(Sub() Assert.Equal(oPrint.getIVRReference(), (New TaxSet).getIVRReference(lProp, TAXYEAR)))
    End Sub

    <Fact>
    Public Sub BR11_DistributionReportAndJournals_OfAProperty()
        ' A number of the form "2nnnn-001" with four random digits, which the report is filtered
        ' on.
        Dim sNumber As String = "2" & oRandom.Next(1000, 9999) & "-001"
        Dim lProp As Integer = newBilledProperty(sNumber)
        ' Its id equals the bill line's MTAXSETDETAILSID, so the report names the fund "City Tax".
        exec("INSERT INTO T_TAXSETDETAILS (MTAXSETDETAILSID, MBEGTAXYEAR, MENDTAXYEAR, MLONGNAME, MACCOUNTCR, MBILLTYPE, MPROPERTYTYPE, MBEGEFFDATE, MENDEFFDATE, MEFFSTATUS) " &
             "VALUES (:p, 200000000, 999999999, 'City Tax', '4100', 15600, 800, :b, :e, 'A')", "p", lProp)
        ' Neither payment is voided, so both count: 100 + 40.
        pay(lProp, lProp, 100, 0)
        pay(lProp, lProp + 1, 40, 0)
        RunWithin(Sub()
                   Dim dt As DataTable = Nothing
                   Assert.True(Miscellaneous.getDistribution(dt, Today.AddDays(-7), Today, False, TAXYEAR * 100000, 0, 0, 0, 0, 0, 1, sNumber))
                   Dim oRow As DataRow = Assert.Single(dt.Rows)
                   ' Both payments fall on the one bill line and its fund, so they add into a
                   ' single row of 140.
                   Assert.Equal(140D, CDec(oRow("AMOUNT")))
                   Assert.Equal("City Tax", CStr(oRow("FUNDNAME")))
                   ' The payments' week runs from its Sunday to its Saturday, cut at the report's last day.
                   Assert.Equal(Today.AddDays(-Today.DayOfWeek).ToString("MM/dd/yyyy") & " thru " & Today.ToString("MM/dd/yyyy"), CStr(oRow("WEEKDATE")))

                   ' A change journal with an entry is starred in the list of journals and reads back.
                   exec("INSERT INTO JRNLALL (MTRANS_CODE, MPROPERTYID, MTAXYEAR, MCHANGETIMESTAMP, MLAND_FROM, MLAND_TO) VALUES ('14', :p, :y, :b, 100, 150)", "p", lProp, "y", TAXYEAR)
                   ' The array is declared with upper bound 10, so it holds 11 entries.
                   Dim sJournals(10) As String
                   Assert.True(Miscellaneous.CheckJournalInfo(lProp, TAXYEAR, sJournals))
                   ' Code 14 has the seeded entry, so it is starred; code 24 below has none and is
                   ' not.
                   Assert.Equal("*Changes to Taxable Current FCV (14)*", sJournals(0))
                   Assert.Equal("Changes to Exempt Current FCV (24)", sJournals(1))
                   dt = Nothing
                   ' The journal is picked by its text as listed, stars included.
                   Assert.True(Miscellaneous.GetJournalInfo(sJournals(0), lProp, TAXYEAR, dt))
                   ' 150 is MLAND_TO of the seeded journal entry, shown under the column "LAND
                   ' TO".
                   Assert.Equal(150D, CDec(Assert.Single(dt.Rows)("LAND TO")))
               End Sub)
    End Sub
End Class
