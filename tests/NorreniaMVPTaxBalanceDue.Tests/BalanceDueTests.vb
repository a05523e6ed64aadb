Imports System.Data.OracleClient
Imports System.Reflection
Imports System.Windows.Forms
Imports Norrenia.MVPTax.BalanceDue
Imports Xunit

''' <summary>
''' The "db" collection gives this class the shared DatabaseFixture. xUnit runs the tests of one
''' collection one after another, which matters here because every test deletes and rewrites the
''' same ids 9000-9999 of property 9001.
''' </summary>
<Collection("db")>
Public Class BalanceDueTests

    ''' <summary>
    ''' STARTDAY and ENDDAY are passed as text to the GeneralLedger processing calls and bound the
    ''' June 2005 window the ledger is built for.
    ''' </summary>
    Private Const STARTDAY As String = "06/01/2005"
    ''' <summary>
    ''' Payment 9102 is paid at 3 PM on June 30 and still appears in the expected ledger, so the
    ''' window takes in the whole last day and not only its midnight.
    ''' </summary>
    Private Const ENDDAY As String = "06/30/2005"

    <Fact>
    Public Sub BD1_Calc_posts_the_June_2005_payments_and_overpayments()
        ' Seed runs first in each test so that rows left by an earlier test or run cannot add
        ' lines to the ledger compared at the end.
        Seed()
        ' The Payment arguments are id, remittance, status, pay date, row begin and row end. OPEN
        ' as the end makes this the current row of the payment.
        Payment(9101, 9001, "A", #6/15/2005 10:00:00 AM#, #6/15/2005 10:00:00 AM#, OPEN)
        Detail(9101, 9101, 9001, 100D, "T", #6/15/2005 10:00:00 AM#, OPEN)
        ' paid in the afternoon of the last day
        Payment(9102, 9001, "A", #6/30/2005 3:00:00 PM#, #6/30/2005 3:00:00 PM#, OPEN)
        Detail(9102, 9102, 9001, 50D, "T", #6/30/2005 3:00:00 PM#, OPEN)
        ' paid on June 5, voided on June 12
        Payment(9104, 9001, "A", #6/5/2005 9:00:00 AM#, #6/5/2005 9:00:00 AM#, #6/12/2005 10:00:00 AM#)
        ' The void is a second row of payment 9104 that begins exactly when the 'A' row ends. The
        ' expected ledger shows it once, as V/A 0.00>60.00 on detail 9104.
        Payment(9104, 9001, "V", #6/5/2005 9:00:00 AM#, #6/12/2005 10:00:00 AM#, OPEN)
        Detail(9104, 9104, 9001, 60D, "T", #6/5/2005 9:00:00 AM#, OPEN)
        ' paid in May, amount changed from 40 to 45 on June 8
        Payment(9105, 9001, "A", #5/20/2005#, #5/20/2005#, #6/8/2005#)
        ' The two rows of 9105 and its two details change the amount inside the window. The
        ' expected row P/A 40.00>45.00 takes its from-value from the closed row and its to-value
        ' from the current one.
        Payment(9105, 9001, "A", #5/20/2005#, #6/8/2005#, OPEN)
        Detail(9105, 9105, 9001, 40D, "T", #5/20/2005#, #6/8/2005#)
        Detail(9105, 9105, 9001, 45D, "T", #6/8/2005#, OPEN)
        OverPayment(9201, 9101, 20D, 33100, #6/15/2005 10:00:00 AM#)
        OverPayment(9202, 9102, 15D, 33102, #6/30/2005 3:00:00 PM#)
        ' ten overpayments in all: under Mono a bar of at least ten steps keeps its value
        For op As Integer = 9211 To 9217
            ' Each of these seven overpayments of 1.00 is expected as its own O/A 0.00>1.00 row.
            OverPayment(op, 9101, 1D, 33100, #6/16/2005#)
        Next
        ' reduced from 12 to 10 on June 8
        OverPayment(9204, 9105, 12D, 33100, #5/20/2005#, #6/8/2005#)
        ' Expected as O/A 12.00>10.00 on o=9204. As with payment 9105, the from-value comes from
        ' the row closed on June 8 and the to-value from the current row.
        OverPayment(9204, 9105, 10D, 33100, #6/8/2005#)
        ' Connect comes after the seeding, so the code under test reads the rows just written
        ' through the same connection string.
        Connect()

        Dim bar As Integer
        RunWithin(Sub()
                      Using f As New Form1
                          ' Button1_Click is not public, so it is called by reflection, with the
                          ' form itself as sender and empty event args.
                          GetType(Form1).GetMethod("Button1_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, New Object() {f, EventArgs.Empty})
                          ' The scroll bar is read inside the Using block, before the form and its
                          ' controls are disposed.
                          bar = CType(f.Controls("HScrollBar1"), HScrollBar).Value
                      End Using
                  End Sub)

        ' The expected rows follow Ledger's ORDER BY on type, field, detail id and overpayment id.
        ' So the O/A rows (9201, 9204, then 9211-9217) come first, then O/P, then the P/A rows by
        ' detail id, and V/A last.
        Dim expected As New List(Of String) From {
            "O/A 0.00>20.00 d=0 o=9201 s=136000 b=15600",
            "O/A 12.00>10.00 d=0 o=9204 s=136000 b=15600"}
        For op As Integer = 9211 To 9217
            expected.Add("O/A 0.00>1.00 d=0 o=" & op & " s=136000 b=15600")
        Next
        expected.AddRange(New String() {
            "O/P 0.00>15.00 d=0 o=9202 s=136000 b=15600",
            "P/A 0.00>100.00 d=9101 o=0 s=136000 b=15600",
            "P/A 0.00>50.00 d=9102 o=0 s=136000 b=15600",
            "P/A 40.00>45.00 d=9105 o=0 s=136000 b=15600",
            "V/A 0.00>60.00 d=9104 o=0 s=136000 b=15600"})
        Assert.Equal(expected.ToArray(), Ledger())
        ' The distinct overpayment ids number ten: 9201, 9202, 9204 and 9211 to 9217. Overpayment
        ' 9204 has two rows but counts once.
        Assert.Equal(10, bar)
    End Sub

    <Fact>
    Public Sub BD2_ProcessingNominalOver_posts_the_nominal_fee()
        Seed()
        ' The last argument is the nominal fee of 5.00. The payment has no detail, and the
        ' expected row carries d=0.
        Payment(9401, 9001, "A", #6/10/2005#, #6/10/2005#, OPEN, 5D)
        Connect()

        ' Only ProcessingNominalOver runs here, so only the nominal fee is expected in the ledger
        ' and the payment itself is not.
        RunWithin(Sub() Call New GeneralLedger().ProcessingNominalOver(STARTDAY, ENDDAY, New ProgressBar))

        ' The nominal fee posts under tax set detail 125000, which is not one of the two seeded
        ' bill lines.
        Assert.Equal(New String() {"P/A 0.00>5.00 d=0 o=0 s=125000 b=15600"}, Ledger())
        ' The ledger start date written is the STARTDAY of the window, not the pay date of June
        ' 10.
        Assert.Equal(#6/1/2005#, CDate(Query("SELECT MLEDGERSTARTDATE FROM T_GENERALLEDGER WHERE MPROPERTYID = 9001").Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub BD3_TaxRollOver_writes_valuations_and_both_credits_on_a_new_database_and_a_second_year()
        Seed()
        ' a new installation: no valuation and no special assessment yet
        Exec("DELETE FROM T_SDAT_REAL_ARVALUES")
        ' Both tables are emptied completely, not only in the test id range. This is why the
        ' roll-over below is expected to number its new rows from 1.
        Exec("DELETE FROM T_SPECIALASSESSMENT")
        ' state (10000) and county (10100) rates of 2006, and new ones from 2007 on
        For Each rate As Object() In New Object()() {New Object() {9010, 10000, 0.112D, 200099999, 200699999}, New Object() {9011, 10100, 2.28D, 200099999, 200699999},
                                                     New Object() {9012, 10000, 0.1D, 200799999, 999999999}, New Object() {9013, 10100, 2.5D, 200799999, 999999999}}
            ' The first pair of rates runs through code 200699999 and the second from 200799999.
            ' So the 2006 run takes 0.112 and 2.28, and the 2007 run takes 0.1 and 2.5.
            Exec("INSERT INTO T_TAXSETDETAILS (MTAXSETDETAILSID, MFUNDPROFILEID, MTAXRATE, MBILLTYPE, MBEGTAXYEAR, MENDTAXYEAR, MBEGEFFDATE, MENDEFFDATE, MEFFSTATUS) VALUES (:p0, :p1, :p2, 15600, :p3, :p4, :p5, :p6, 'A')", rate(0), rate(1), rate(2), rate(3), rate(4), LONGAGO, OPEN)
        Next
        ' each year: property 9001 with a state credit of 1500 and a county credit of 800, property 9002 with none
        For Each v As Object() In New Object()() {New Object() {9061, 9001, 2006, 1500, 800}, New Object() {9062, 9002, 2006, 0, 0}, New Object() {9071, 9001, 2007, 1500, 800}, New Object() {9072, 9002, 2007, 0, 0}}
            ' Every valuation row has land 10000 and improvements 25000. Those values are expected
            ' in the AR rows of both properties, including 9002, which has no credits.
            Exec("INSERT INTO T_SDAT_REAL_TAXVALUES (MSDATREALTAXVALUESID, MPROPERTYID, MTAXYEAR, MCFCV_LAND, MCFCV_IMPR, MCURRENTSTATEASSMTCR_1341, MCURRENTCNTYASSMTCR_1359, MBEGEFFDATE, MENDEFFDATE, MEFFSTATUS) VALUES (:p0, :p1, :p2, 10000, 25000, :p3, :p4, :p5, :p6, 'A')", v(0), v(1), v(2), v(3), v(4), LONGAGO, OPEN)
        Next
        ' RollOver keeps its own shared connection, which the test opens itself. It is not the
        ' GeneralLedger connection that Connect sets.
        RollOver.Connection = New OracleConnection(ConnString)
        RollOver.Connection.Open()
        RollOver.UserId = "9001"

        ' ids start at 1 on the empty tables and go on in the second year; the credits at that year's rates
        For Each run As String() In New String()() {
                New String() {"2006", "1 9001 10000 25000, 2 9002 10000 25000", "1 9001 109000 1.68 200699999-999999999, 2 9001 108000 18.24 200699999-999999999"},
                New String() {"2007", "3 9001 10000 25000, 4 9002 10000 25000", "3 9001 109000 1.50 200799999-999999999, 4 9001 108000 20.00 200799999-999999999"}}
            ' The lambda assigns done, so the result of TaxRollOver can be read after RunWithin
            ' returns.
            Dim year As Integer = CInt(run(0)), done As Boolean
            ' The second run starts from the rows the first one left, which is why the 2007 ids
            ' are expected as 3 and 4.
            RunWithin(Sub() done = New RollOver().TaxRollOver(year, New Label, New ProgressBar, 2))
            Assert.True(done)
            ' string_agg ordered by id joins the year's rows into one string, so one comparison
            ' checks the ids, their order and the values together.
            Assert.Equal(run(1), CStr(Query("SELECT string_agg(MSDATREALARVALUESID || ' ' || MPROPERTYID || ' ' || MAR_LAND || ' ' || MAR_IMPR, ', ' ORDER BY MSDATREALARVALUESID) FROM T_SDAT_REAL_ARVALUES WHERE MTAXYEAR = :p0", year).Rows(0)(0)))
            ' The multiplier is credit times rate divided by 100. For example, 1500 × 0.112 / 100
            ' = 1.68 and 800 × 2.28 / 100 = 18.24 in 2006. Property 9002 has zero credits and is
            ' expected to get no row.
            Assert.Equal(run(2), CStr(Query("SELECT string_agg(MSPECIALASSESSMENTID || ' ' || MPROPERTYID || ' ' || MTAXSETDETAILSID || ' ' || round(MMULTIPLIER, 2) || ' ' || MBEGTAXYEAR || '-' || MENDTAXYEAR, ', ' ORDER BY MSPECIALASSESSMENTID) FROM T_SPECIALASSESSMENT WHERE MTAXYEAR = :p0", year).Rows(0)(0)))
        Next
    End Sub

    <Fact>
    Public Sub BD4_updaterow_moves_2005_refunds_to_2010()
        Seed()
        ' This refund of 12 has tax year 2005.
        Exec("INSERT INTO T_REFUNDS (MREFUNDID, MTAXYEAR, MPROPERTYID, MAMOUNT, MBEGEFFDATE, MENDEFFDATE, MEFFSTATUS) VALUES (9701, 2005, 9001, 12, :p0, :p1, 'A')", LONGAGO, OPEN)
        Connect()

        ' updaterow is called on Form1 itself, with no instance created.
        RunWithin(Sub() Form1.updaterow())

        ' The tax year column comes back as a decimal, so it is read with CDec.
        Assert.Equal(2010D, CDec(Query("SELECT MTAXYEAR FROM T_REFUNDS WHERE MREFUNDID = 9701").Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub Payment_of_a_suspense_remittance_posts_type_X()
        Seed()
        ' The payment is under remittance 9002, whose suspense status is 'X'. The expected ledger
        ' type becomes X in place of P.
        Payment(9301, 9002, "A", #6/20/2005#, #6/20/2005#, OPEN)
        Detail(9301, 9301, 9001, 70D, "T", #6/20/2005#, OPEN)
        Connect()

        RunWithin(Sub() Call New GeneralLedger().ProcessingPaymentInformation(STARTDAY, ENDDAY, New ProgressBar))

        Assert.Equal(New String() {"X/A 0.00>70.00 d=9301 o=0 s=136000 b=15600"}, Ledger())
    End Sub

    <Fact>
    Public Sub Interest_is_split_in_halves_only_for_the_split_tax_set_details()
        Seed()
        Payment(9311, 9001, "A", #6/20/2005#, #6/20/2005#, OPEN)
        Detail(9311, 9311, 9002, 10.05D, "I", #6/20/2005#, OPEN)
        Detail(9312, 9311, 9001, 8D, "I", #6/20/2005#, OPEN)
        Connect()

        RunWithin(Sub() Call New GeneralLedger().ProcessingPaymentInformation(STARTDAY, ENDDAY, New ProgressBar))

        Assert.Equal(New String() {
            "P/I 0.00>8.00 d=9312 o=0 s=136000 b=15600",
            "P/L 0.00>5.02 d=9311 o=0 s=101000 b=15600",
            "P/T 0.00>5.03 d=9311 o=0 s=101000 b=15600"}, Ledger())
    End Sub

    <Fact>
    Public Sub getCurrentTimeStamp_takes_the_local_clock_when_the_database_refuses_the_login()
        ' a closed connection whose password is wrong
        GeneralLedger.ConnString = "Password=wrong;User ID=sa;Data Source=TAXDEV01"
        ' The connection is created but never opened, with a password the database refuses.
        GeneralLedger.Connection = New OracleConnection(GeneralLedger.ConnString)
        Dim before As Date = Now

        ' getCurrentTimeStamp is reached by reflection through the BalanceDue assembly and invoked
        ' with no instance, as a shared member.
        Dim stamp As Date = CDate(GetType(GeneralLedger).Assembly.GetType("Norrenia.MVPTax.BalanceDue.General").GetMethod("getCurrentTimeStamp").Invoke(Nothing, Nothing))

        ' Taking Now before and after the call brackets the local clock reading the method is
        ' expected to return.
        Assert.InRange(stamp, before, Now)
    End Sub

    <Fact>
    Public Sub TaxDetailLine_keeps_the_cents_of_its_discount_and_interest()
        ' Both values have cents, so the asserts show the properties return them unrounded.
        Dim line As New TaxDetailLine With {.ErnDiscount = 12.75D, .AccrueIP = 3.4D}

        Assert.Equal(12.75D, line.ErnDiscount)
        Assert.Equal(3.4D, line.AccrueIP)
    End Sub

End Class
