Imports System.Data.OracleClient
Imports System.Threading
Imports Xunit

''' <summary>Starts the database once (db/start.sh) for every test of this assembly.</summary>
Public Class DatabaseFixture
    ''' <summary>
    ''' xUnit creates this fixture once for the "db" collection, before the first test of any class
    ''' in that collection.
    ''' </summary>
    Public Sub New()
        StartDatabase()
    End Sub
End Class

''' <summary>
''' The name "db" must match the Collection attribute of each test class for the classes to share
''' the fixture.
''' </summary>
<CollectionDefinition("db")>
Public Class DbCollection
    Implements ICollectionFixture(Of DatabaseFixture)
End Class

''' <summary>Test data of property 9001 (ids 9000-9999) and the ledger rows the code posts for it.</summary>
Public Module Db
    ''' <summary>
    ''' Exec, Query and Connect all use this one string, so the tests and the code under test work
    ''' on the same database.
    ''' </summary>
    Public Const ConnString As String = "Password=YOUR_PASSWORD;User ID=sa;Data Source=TAXDEV01"
    ''' <summary>
    ''' OPEN ends a row that is still current. LONGAGO begins a row that is valid for every date the
    ''' tests use.
    ''' </summary>
    Public ReadOnly OPEN As New Date(9999, 12, 31)
    Public ReadOnly LONGAGO As New Date(2000, 1, 1)

    ''' <summary>
    ''' Each call opens its own connection and closes it when the Using block ends. The values bind
    ''' by position, so the SQL must name them :p0, :p1 and so on, in the order they are passed.
    ''' </summary>
    Public Sub Exec(ByVal sql As String, ByVal ParamArray values() As Object)
        Using con As New OracleConnection(ConnString)
            con.Open()
            Using cmd As New OracleCommand(sql, con)
                For i As Integer = 0 To values.Length - 1
                    cmd.Parameters.Add(New OracleParameter("p" & i, values(i)))
                Next
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' No explicit Open is needed: Fill opens the closed connection and closes it again. The Using
    ''' block only disposes it.
    ''' </summary>
    Public Function Query(ByVal sql As String, ByVal ParamArray values() As Object) As DataTable
        Dim dt As New DataTable
        Using con As New OracleConnection(ConnString)
            Dim da As New OracleDataAdapter(sql, con)
            For i As Integer = 0 To values.Length - 1
                da.SelectCommand.Parameters.Add(New OracleParameter("p" & i, values(i)))
            Next
            da.Fill(dt)
        End Using
        Return dt
    End Function

    ''' <summary>Connects the program's code as Form1 does.</summary>
    Public Sub Connect()
        ' Only the shared string and connection object of GeneralLedger are set. The connection is
        ' not opened here.
        Norrenia.MVPTax.BalanceDue.GeneralLedger.ConnString = ConnString
        Norrenia.MVPTax.BalanceDue.GeneralLedger.Connection = New OracleConnection(ConnString)
    End Sub

    ''' <summary>Clears the test ids, then adds property 9001 (real, 800), its 2005 bill with lines
    ''' 9001 (tax set detail 136000) and 9002 (101000), remittance 9001 and suspense remittance 9002.</summary>
    Public Sub Seed()
        ' Each entry is "table:key column". Deleting only keys 9000-9999 keeps the rows outside
        ' the test range.
        For Each t As String In New String() {"T_PROPERTY:MPROPERTYID", "T_TAXDETAIL:MTAXDETAILID", "T_TAXDETAILLINE:MTAXDETAILLINEID", _
                "T_REMITTANCE:MREMITTANCEID", "T_PAYMENT:MPAYMENTID", "T_PAYMENTDETAIL:MPAYMENTDETAILID", "T_OVERPAYMENT:MOVERPAYMENTID", _
                "T_REFUNDS:MREFUNDID", "T_SPECIALASSESSMENT:MPROPERTYID", "T_SDAT_REAL_ARVALUES:MPROPERTYID", "T_SDAT_REAL_TAXVALUES:MPROPERTYID", _
                "T_TAXSETDETAILS:MTAXSETDETAILSID", "T_GENERALLEDGER:MPROPERTYID"}
            Dim a() As String = t.Split(":"c)
            Exec("DELETE FROM " & a(0) & " WHERE " & a(1) & " BETWEEN 9000 AND 9999")
        Next
        ' Property 9001 is of type 800 and spans tax-year codes 200099999 to 999999999.
        Exec("INSERT INTO T_PROPERTY (MPROPERTYID, MBEGTAXYEAR, MENDTAXYEAR, MBEGEFFDATE, MENDEFFDATE, MPROPERTYTYPE, MEFFSTATUS) VALUES (9001, 200099999, 999999999, :p0, :p1, 800, 'A')", LONGAGO, OPEN)
        Exec("INSERT INTO T_TAXDETAIL (MTAXDETAILID, MTAXYEAR, MBILLTYPE, MPROPERTYID, MBEGEFFDATE, MENDEFFDATE, MEFFSTATUS) VALUES (9001, 2005, 15600, 9001, :p0, :p1, 'A')", LONGAGO, OPEN)
        For Each line As Integer() In New Integer()() {New Integer() {9001, 136000}, New Integer() {9002, 101000}}
            ' Both bill lines have a net tax of 500. They differ only in id and tax set detail.
            Exec("INSERT INTO T_TAXDETAILLINE (MTAXDETAILLINEID, MTAXDETAILID, MTAXYEAR, MPROPERTYID, MTAXSETDETAILSID, MFUNDNETTAX, MBEGEFFDATE, MENDEFFDATE, MEFFSTATUS) VALUES (:p0, 9001, 2005, 9001, :p1, 500, :p2, :p3, 'A')", line(0), line(1), LONGAGO, OPEN)
        Next
        Exec("INSERT INTO T_REMITTANCE (MREMITTANCEID, MSUSPENSEACCTSTATUS, MBEGEFFDATE, MENDEFFDATE, MEFFSTATUS) VALUES (9001, NULL, :p0, :p1, 'A')", #6/2/2005#, OPEN)
        ' Remittance 9002 differs from 9001 only in its 'X' suspense status. Both begin June 2,
        ' 2005.
        Exec("INSERT INTO T_REMITTANCE (MREMITTANCEID, MSUSPENSEACCTSTATUS, MBEGEFFDATE, MENDEFFDATE, MEFFSTATUS) VALUES (9002, 'X', :p0, :p1, 'A')", #6/2/2005#, OPEN)
    End Sub

    Public Sub Payment(ByVal id As Integer, ByVal remittance As Integer, ByVal status As String, ByVal payDate As Date, ByVal beg As Date, ByVal [end] As Date, Optional ByVal nominalFee As Decimal = 0)
        ' Every payment is for property 9001 in tax year 2005, with source 'M'.
        Exec("INSERT INTO T_PAYMENT (MPAYMENTID, MREMITTANCEID, MPROPERTYID, MTAXYEAR, MSTATUS, MPAYMENTSOURCE, MOVERNOMINALFEE, MPAY_DATE, MBEGEFFDATE, MENDEFFDATE, MEFFSTATUS) VALUES (:p0, :p1, 9001, 2005, :p2, 'M', :p3, :p4, :p5, :p6, 'A')", _
             id, remittance, status, nominalFee, payDate, beg, [end])
    End Sub

    Public Sub Detail(ByVal id As Integer, ByVal payment As Integer, ByVal line As Integer, ByVal amount As Decimal, ByVal appliedFor As String, ByVal beg As Date, ByVal [end] As Date)
        ' Interest-and-penalty and the discount are fixed at 0, so only the amount and the
        ' applied-for code vary.
        Exec("INSERT INTO T_PAYMENTDETAIL (MPAYMENTDETAILID, MPAYMENTID, MTAXDETAILLINEID, MAMOUNT, MTAXINTANDPENALTY, MPAYMENTAPPLIEDFOR, MERNDISCOUNT, MBEGEFFDATE, MENDEFFDATE, MEFFSTATUS) VALUES (:p0, :p1, :p2, :p3, 0, :p4, 0, :p5, :p6, 'A')", _
             id, payment, line, amount, appliedFor, beg, [end])
    End Sub

    ''' <summary>
    ''' The default end is written as a date literal because an optional parameter needs a constant.
    ''' It has the same value as OPEN.
    ''' </summary>
    Public Sub OverPayment(ByVal id As Integer, ByVal payment As Integer, ByVal amount As Decimal, ByVal status As Integer, ByVal beg As Date, Optional ByVal [end] As Date = #12/31/9999#)
        Exec("INSERT INTO T_OVERPAYMENT (MOVERPAYMENTID, MPAYMENTID, MPROPERTYID, MTAXYEAR, MAMOUNT, MOPSTATUSDETAIL, MBEGEFFDATE, MENDEFFDATE, MEFFSTATUS) VALUES (:p0, :p1, 9001, 2005, :p2, :p3, :p4, :p5, 'A')", _
             id, payment, amount, status, beg, [end])
    End Sub

    ''' <summary>The ledger rows of property 9001 as "type/field from>to d=detail o=overpayment s=tax set detail b=bill type".</summary>
    Public Function Ledger() As String()
        ' This sort order fixes the order of the expected arrays in the tests.
        Dim dt As DataTable = Query("SELECT * FROM T_GENERALLEDGER WHERE MPROPERTYID = 9001 ORDER BY MLEDGERTYPE, MCHANGEFIELD, MPAYMENTDETAILID, MOVERPAYMENTID")
        Dim rows As New List(Of String)
        For Each r As DataRow In dt.Rows
            ' The invariant culture keeps the decimal point and the two decimals the same on any
            ' machine.
            rows.Add(String.Format(Globalization.CultureInfo.InvariantCulture, "{0}/{1} {2:0.00}>{3:0.00} d={4} o={5} s={6} b={7}", _
                r("MLEDGERTYPE"), r("MCHANGEFIELD"), r("MCHANGEDFIELDFROM"), r("MCHANGEDFIELDTO"), r("MPAYMENTDETAILID"), r("MOVERPAYMENTID"), r("MTAXSETDETAILSID"), r("MBILLTYPE")))
        Next
        Return rows.ToArray()
    End Function

End Module
