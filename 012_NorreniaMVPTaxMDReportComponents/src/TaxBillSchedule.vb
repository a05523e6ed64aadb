Imports System.Data.OracleClient
Imports Norrenia.MVPTax.TaxCalc
''' <summary>
''' Schedule engine behind IMvpTaxBillSchedule: reads a bill's tax details, lines, payments, due
''' dates and tax set, and has TaxCalc's CalcHandler work out the amounts due.
''' </summary>
''' <remarks>
''' The DataSet returned holds the tables CalcHandler reads (TaxDetail, TaxDetailLine, Payment,
''' PaymentDetail, tbDueDateData), OverPayment, and CalcHandler's results summed per tax detail,
''' flag and due date: BalanceDueTable for the due dates (NetAmountDue is the amount to pay on that
''' date) and BalanceDueNow for the effective date (NetAmountDue is the balance before interest and
''' discount). BalanceDue is CalcHandler's own table for the effective date.
''' </remarks>
Public Class TaxBillSchedule
  Implements IMvpTaxBillSchedule

  Private oCon As OracleConnection

  Public Sub New(ByVal Connection As OracleConnection)
    oCon = Connection
  End Sub

  ''' <summary>
  ''' A bill type or tax year of 0 takes every bill of the property.
  ''' </summary>
  Public Function GetSchedule(ByVal mPropertyId As Integer, ByVal mTaxBill As Integer, ByVal mTaxYear As Integer, ByVal pEffectiveDate As Date) As DataSet Implements IMvpTaxBillSchedule.GetSchedule
    Dim ds As New DataSet
    Dim sBills As String = "MPROPERTYID = :pPropertyId AND MEFFSTATUS = 'A' AND (:pBillType = 0 OR MBILLTYPE = :pBillType) AND (:pTaxYear = 0 OR MTAXYEAR = :pTaxYear)"

    Fill(ds, "TaxDetail", "SELECT * FROM T_TAXDETAIL WHERE " & sBills & " ORDER BY MTAXYEAR, MTAXDETAILID", mPropertyId, mTaxBill, mTaxYear)
    Fill(ds, "TaxDetailLine", "SELECT l.MTAXDETAILLINEID, l.MTAXDETAILID, coalesce(l.MTAXDETAILID2, 0) AS MTAXDETAILID2, l.MTAXSETDETAILSID, " & _
         "d.MTAXYEAR, d.MPROPERTYID, d.MBILLTYPE, l.MEFFSTATUS, coalesce(l.MTAXBASIS, 0) AS MTAXBASIS, coalesce(l.MFUNDFLATTAX, 0) AS MFUNDFLATTAX, " & _
         "coalesce(l.MFUNDNETTAX, 0) AS MFUNDNETTAX, coalesce(l.MERNDISCOUNT, 0) AS MERNDISCOUNT, coalesce(l.MACCRUEIP, 0) AS MACCRUEIP, " & _
         "s.MFUNDPROFILEID, s.MLONGNAME, s.MTAXRATE, coalesce(s.MPRINTORDER, 0) AS MPRINTORDER, s.MPROPERTYTYPE, " & _
         "coalesce(f.MFUNDID, 0) AS MFUNDID, coalesce(f.MFUNDTYPE, '0') AS MFUNDTYPE " & _
         "FROM T_TAXDETAILLINE l JOIN (SELECT * FROM T_TAXDETAIL WHERE " & sBills & ") d ON d.MTAXDETAILID = l.MTAXDETAILID " & _
         "LEFT JOIN T_TAXSETDETAILS s ON s.MTAXSETDETAILSID = l.MTAXSETDETAILSID AND s.MEFFSTATUS = 'A' " & _
         "AND d.MTAXYEAR * 100000 + 99999 BETWEEN s.MBEGTAXYEAR AND s.MENDTAXYEAR " & _
         "LEFT JOIN T_FUNDPROFILE f ON f.MFUNDPROFILEID = s.MFUNDPROFILEID AND f.MEFFSTATUS = 'A' " & _
         "AND d.MTAXYEAR * 100000 + 99999 BETWEEN f.MBEGTAXYEAR AND f.MENDTAXYEAR " & _
         "WHERE l.MEFFSTATUS = 'A' ORDER BY d.MTAXYEAR, l.MTAXDETAILID, s.MPRINTORDER", mPropertyId, mTaxBill, mTaxYear)
    Fill(ds, "Payment", "SELECT MPAYMENTID, MTAXYEAR, MPROPERTYID, coalesce(MAMT_PAID, 0) AS MAMT_PAID, MSTATUS, " & _
         "coalesce(MEFFECTIVE_DATE, MPAY_DATE) AS MEFFECTIVE_DATE, MPAY_DATE, MOVERNOMINALFEE FROM T_PAYMENT " & _
         "WHERE MPROPERTYID = :pPropertyId AND MEFFSTATUS = 'A' ORDER BY MPAYMENTID", mPropertyId, mTaxBill, mTaxYear)
    Fill(ds, "PaymentDetail", "SELECT pd.MPAYMENTDETAILID, pd.MPAYMENTID, pd.MTAXDETAILLINEID, coalesce(pd.MAMOUNT, 0) AS MAMOUNT, " & _
         "coalesce(pd.MTAXINTANDPENALTY, 0) AS MTAXINTANDPENALTY, coalesce(pd.MPAYMENTAPPLIEDFOR, ' ') AS MPAYMENTAPPLIEDFOR, " & _
         "coalesce(pd.MERNDISCOUNT, 0) AS MERNDISCOUNT, " & _
         "coalesce((SELECT max(f.MFUNDID) FROM T_TAXDETAILLINE l JOIN T_TAXSETDETAILS s ON s.MTAXSETDETAILSID = l.MTAXSETDETAILSID " & _
         "JOIN T_FUNDPROFILE f ON f.MFUNDPROFILEID = s.MFUNDPROFILEID WHERE l.MTAXDETAILLINEID = pd.MTAXDETAILLINEID), 0) AS MFUNDID " & _
         "FROM T_PAYMENTDETAIL pd JOIN T_PAYMENT p ON p.MPAYMENTID = pd.MPAYMENTID AND p.MEFFSTATUS = 'A' " & _
         "WHERE p.MPROPERTYID = :pPropertyId AND pd.MEFFSTATUS = 'A' ORDER BY pd.MPAYMENTDETAILID", mPropertyId, mTaxBill, mTaxYear)
    Fill(ds, "OverPayment", "SELECT * FROM T_OVERPAYMENT WHERE MPROPERTYID = :pPropertyId AND MEFFSTATUS = 'A' ORDER BY MOVERPAYMENTID", mPropertyId, mTaxBill, mTaxYear)

    ' The schedule year is the bill's, or the latest of the property's bills.
    Dim iYear As Integer = mTaxYear
    For Each dr As DataRow In ds.Tables("TaxDetail").Rows
      If mTaxYear = 0 AndAlso CInt(dr("MTAXYEAR")) > iYear Then iYear = CInt(dr("MTAXYEAR"))
    Next

    Dim TaxSet As New DataSet
    Fill(TaxSet, "TaxSetDetails", "SELECT s.MTAXSETDETAILSID AS ID, y.MTAXYEAR AS TAXYEAR, s.MFUNDPROFILEID, s.MSHORTNAME, " & _
         "s.MPROPERTYTYPE AS PROPTYPE, s.MTAXRATE FROM T_TAXSETDETAILS s JOIN (SELECT DISTINCT MTAXYEAR FROM T_TAXDETAIL WHERE " & sBills & _
         " UNION SELECT :pYear) y ON y.MTAXYEAR * 100000 + 99999 BETWEEN s.MBEGTAXYEAR AND s.MENDTAXYEAR WHERE s.MEFFSTATUS = 'A'", _
         mPropertyId, mTaxBill, mTaxYear, iYear)

    ds.Tables.Add(DueDates(ds.Tables("TaxDetail"), iYear))

    Dim BalanceDue As DataTable = Nothing
    CalcHandler.CalculateTaxBill(ds, TaxSet, BalanceDue, iYear, pEffectiveDate)
    ds.Tables.Add(Summarize(BalanceDue, ds.Tables("TaxDetail"), "BalanceDueTable", "mNetAmtDue"))

    ' The amount due now: the same calculation with the effective date as the only due date.
    Dim dsNow As DataSet = ds.Copy()
    dsNow.Tables("tbDueDateData").Rows.Clear()
    dsNow.Tables("tbDueDateData").Rows.Add(pEffectiveDate, "A")
    CalcHandler.CalculateTaxBill(dsNow, TaxSet, BalanceDue, iYear, pEffectiveDate)
    BalanceDue.TableName = "BalanceDue"
    ds.Tables.Add(BalanceDue)
    ds.Tables.Add(Summarize(BalanceDue, ds.Tables("TaxDetail"), "BalanceDueNow", "mBalAmtDue"))

    Return ds
  End Function

  ''' <summary>
  ''' The dates a bill shows amounts for: the two discount cutoffs (July 31 and August 31) and the
  ''' calendar's first installment due date (component type 2) for the whole bill ("A") and, where
  ''' the bill has installments, its first half ("S1"); the second installment due date (type 3) for
  ''' the second half ("S2").
  ''' </summary>
  Private Function DueDates(ByVal dtTaxDetail As DataTable, ByVal TaxYear As Integer) As DataTable
    Dim dt As New DataTable("tbDueDateData")
    dt.Columns.Add("mDueDate", GetType(Date))
    dt.Columns.Add("mFlag", GetType(String))

    Dim dsCal As New DataSet
    Fill(dsCal, "Due", "SELECT cc.MCALENDARCOMPONENTTYPEID AS MTYPE, min(cc.MBEGDATE) AS MDUEDATE FROM T_CALENDAR c " & _
         "JOIN T_CALENDARCOMPONENT cc ON cc.MCALENDARID = c.MCALENDARID AND cc.MEFFSTATUS = 'A' " & _
         "WHERE c.MTAXYEAR = :pYear AND c.MEFFSTATUS = 'A' AND cc.MCALENDARCOMPONENTTYPEID IN (2, 3) " & _
         "GROUP BY cc.MCALENDARCOMPONENTTYPEID", 0, 0, 0, TaxYear)
    Dim dates As New ArrayList
    dates.Add(New Date(TaxYear - 1, 7, 31))
    dates.Add(New Date(TaxYear - 1, 8, 31))
    Dim drs() As DataRow = dsCal.Tables("Due").Select("MTYPE = 2")
    If drs.Length > 0 Then dates.Add(CDate(drs(0)("MDUEDATE")).Date)

    Dim flags As New ArrayList
    flags.Add("A")
    If dtTaxDetail.Select("MBILLSUBTYPE IN ('S1', 'S2')").Length > 0 Then flags.Add("S1")
    For Each sFlag As String In flags
      For Each d As Date In dates
        dt.Rows.Add(d, sFlag)
      Next
    Next
    drs = dsCal.Tables("Due").Select("MTYPE = 3")
    If flags.Count > 1 AndAlso drs.Length > 0 Then dt.Rows.Add(CDate(drs(0)("MDUEDATE")).Date, "S2")
    Return dt
  End Function

  ''' <summary>
  ''' Sums CalcHandler's rows (one per tax line and due date) per tax detail, flag and due date.
  ''' </summary>
  Private Function Summarize(ByVal BalanceDue As DataTable, ByVal dtTaxDetail As DataTable, ByVal TableName As String, ByVal AmountColumn As String) As DataTable
    Dim dt As New DataTable(TableName)
    dt.Columns.Add("mPropertyId", GetType(Integer))
    dt.Columns.Add("mTaxYear", GetType(Integer))
    dt.Columns.Add("mTaxDetailId", GetType(Integer))
    dt.Columns.Add("mBillType", GetType(Integer))
    dt.Columns.Add("mSeqNo", GetType(Integer))
    dt.Columns.Add("mFlag", GetType(String))
    dt.Columns.Add("mDueDate", GetType(Date))
    dt.Columns.Add("BillSubtype", GetType(String))
    dt.Columns.Add("NetAmountDue", GetType(Double))
    dt.Columns.Add("NetIntAndPenalty", GetType(Double))
    dt.Columns.Add("IntAndPenalty", GetType(Double))
    dt.Columns.Add("NetDiscounts", GetType(Double))
    dt.Columns.Add("StateServiceCharge", GetType(Double))
    dt.Columns.Add("CityServiceCharge", GetType(Double))

    For Each dr As DataRow In BalanceDue.Rows
      Dim dtmDue As Date = CDate(dr("mTaxDate"))
      Dim rows() As DataRow = dt.Select(String.Format("mTaxDetailId = {0} AND mFlag = '{1}'", dr("mTaxDetailId"), dr("mFlag")))
      Dim row As DataRow = Nothing
      For Each r As DataRow In rows
        If CDate(r("mDueDate")) = dtmDue Then row = r
      Next
      If row Is Nothing Then
        row = dt.NewRow()
        row("mPropertyId") = CInt(dr("mPropertyId"))
        row("mTaxYear") = CInt(dr("mTaxYear"))
        row("mTaxDetailId") = CInt(dr("mTaxDetailId"))
        row("mBillType") = CInt(dr("mBillType"))
        row("mFlag") = dr("mFlag")
        row("mDueDate") = dtmDue
        row("mSeqNo") = 0
        row("BillSubtype") = dr("MBILLSUBTYPE")
        For Each drDetail As DataRow In dtTaxDetail.Select("MTAXDETAILID = " & CStr(dr("mTaxDetailId")))
          If drDetail("MBILL_SEQ_NUMBER") IsNot DBNull.Value Then row("mSeqNo") = CInt(drDetail("MBILL_SEQ_NUMBER"))
        Next
        For Each sCol As String In New String() {"NetAmountDue", "NetIntAndPenalty", "NetDiscounts", "StateServiceCharge", "CityServiceCharge"}
          row(sCol) = 0.0
        Next
        dt.Rows.Add(row)
      End If
      row("NetAmountDue") = CDbl(row("NetAmountDue")) + CDbl(dr(AmountColumn))
      row("NetIntAndPenalty") = CDbl(row("NetIntAndPenalty")) + CDbl(dr("mNetPenalty"))
      row("NetDiscounts") = CDbl(row("NetDiscounts")) + CDbl(dr("mDiscountAmt"))
      row("StateServiceCharge") = CDbl(row("StateServiceCharge")) + CDbl(dr("mStateServiceCharge"))
      row("CityServiceCharge") = CDbl(row("CityServiceCharge")) + CDbl(dr("mCityServiceCharge"))
    Next
    Return dt
  End Function

  Private Sub Fill(ByVal ds As DataSet, ByVal TableName As String, ByVal Sql As String, ByVal PropertyId As Integer, ByVal BillType As Integer, ByVal TaxYear As Integer, Optional ByVal Year As Integer = 0)
    Dim da As New OracleDataAdapter(Sql, oCon)
    With da.SelectCommand.Parameters
      If Sql.Contains(":pPropertyId") Then .AddWithValue("pPropertyId", PropertyId)
      If Sql.Contains(":pBillType") Then .AddWithValue("pBillType", BillType)
      If Sql.Contains(":pTaxYear") Then .AddWithValue("pTaxYear", TaxYear)
      If Sql.Contains(":pYear") Then .AddWithValue("pYear", Year)
    End With
    da.Fill(ds, TableName)
  End Sub

End Class
