' Builds Oracle SQL text for tax ledger, cross-reference, payment distribution, redemption and
' system-type lookups, and runs each query through the inherited moPersist.execFillDataTable into
' a DataTable the caller passes ByRef. Every public reader returns True only when that fill
' reports success and False otherwise. The distribution report is the one multi-step path:
' getDistribution asks three builders for SELECT text, joins their results with UNION, sorts the
' combined set and runs it once. The three builders take the same parameters and apply the same
' date, bill-type, property, ward, transaction and tax-year filters, so the union stays
' consistent. Apart from moPersist, no state is shared between the methods.
Option Strict Off
Option Explicit On

Imports Norrenia.MVPTax.MD.PS

Partial Public Class Tran
    Inherits baseTran

    ''' <summary>
    ''' Sums the net change of ledger rows with type 'C' and change field 'G' for one fixed fund,
    ''' where the ledger entry both starts and ends in the given calendar month and year. The tax
    ''' set details and fund profile rows must be active and valid for lEffTaxYear.
    ''' </summary>
    Public Function GetStateHTCData(ByRef dtHTCData As DataTable, _
     ByVal iTaxYear As Integer, _
     ByVal iCalMonth As Integer, _
     ByVal iCalYear As Integer, _
     ByVal lEffTaxYear As Integer, _
     Optional ByVal lErrNo As Integer = 0, _
     Optional ByVal sErrDescr As String = " ") As Boolean
        Dim bRetValue As Boolean

        bRetValue = False

        Dim sSQL As String

        sSQL = "  SELECT fp.MFUNDID, gl.mtaxyear, gl.mledgertype, gl.mchangefield, "
        ' NVL turns a missing from or to value into 0 before the subtraction. For example, from
        ' NULL to 250 adds 250, and from 400 to 100 adds -300.
        sSQL = sSQL & "        sum( nvl(gl.mchangedfieldto,0) - nvl(gl.MCHANGEDFIELDFROM,0)) mamount "
        sSQL = sSQL & " FROM t_generalledger gl, t_taxsetdetails tsd, t_fundprofile fp "
        sSQL = sSQL & " WHERE gl.mledgertype = 'C' AND gl.mchangefield = 'G' "
        sSQL = sSQL & " AND   mtaxyear = " & iTaxYear
        ' The start and end dates must both fall in the same month and year. With iCalMonth 3, an
        ' entry that starts in month 3 and ends in month 4 is dropped.
        sSQL = sSQL & " AND TO_NUMBER(TO_CHAR(MLEDGERSTARTDATE,'MM')) = " & iCalMonth
        sSQL = sSQL & " AND TO_NUMBER(TO_CHAR(MLEDGERSTARTDATE,'YYYY')) = " & iCalYear
        sSQL = sSQL & " AND TO_NUMBER(TO_CHAR(MLEDGERENDDATE,'MM')) = " & iCalMonth
        sSQL = sSQL & " AND TO_NUMBER(TO_CHAR(MLEDGERENDDATE,'YYYY')) = " & iCalYear
        sSQL = sSQL & " AND gl.mtaxsetdetailsid = tsd.mtaxsetdetailsid "
        sSQL = sSQL & " AND tsd.mfundprofileid = fp.MFUNDPROFILEID "
        sSQL = sSQL & " AND fp.mfundid = 9109 "
        ' lEffTaxYear is placed inside the range of both the tax set details and the fund profile,
        ' and both rows must have status 'A'. A fund whose profile does not cover that year adds
        ' nothing to the total.
        sSQL = sSQL & " AND  (" & lEffTaxYear & " BETWEEN tsd.Mbegtaxyear AND tsd.mendTaxYear) AND (tsd.meffstatus = 'A') "
        sSQL = sSQL & " AND  (" & lEffTaxYear & " BETWEEN fp.Mbegtaxyear AND fp.mendTaxYear) AND (fp.meffstatus = 'A') "
        ' The WHERE clause already fixes the fund, ledger type and change field, so any rows that
        ' come back differ only in the tax year column.
        sSQL = sSQL & " GROUP BY fp.MFUNDID, gl.mtaxyear, gl.mledgertype, gl.mchangefield "
        sSQL = sSQL & " ORDER BY fp.MFUNDID"

        ' bRetValue stays False unless the fill succeeds, so an error in the query gives False and
        ' the caller must not rely on dtHTCData.
        If moPersist.execFillDataTable("StTaxInfo", dtHTCData, sSQL, Nothing) Then
            bRetValue = True
        End If


        GetStateHTCData = bRetValue
    End Function

    ''' <summary>
    ''' Reads every cross-reference row for the report name 'PublicDebtReport' that has a fund id,
    ''' sorted by MROW so the caller gets them in row order.
    ''' </summary>
    Public Function GetStateXREFData(ByRef _
    dtDbXREF As DataTable, _
     Optional ByVal lErrNo As Integer = 0, _
     Optional ByVal sErrDescr As String = " ") As Boolean

        Dim bRetValue As Boolean

        bRetValue = False
        Dim sSQL As String

        sSQL = " SELECT * "
        sSQL = sSQL & "FROM  T_XREFREPORTS "
        sSQL = sSQL & "WHERE MREPORTNAME = 'PublicDebtReport' "
        sSQL = sSQL & "AND MFUNDID is not null "
        sSQL = sSQL & "ORDER by MROW"

        If moPersist.execFillDataTable("XRefInfo", dtDbXREF, sSQL, Nothing) Then
            bRetValue = True
        End If

        GetStateXREFData = bRetValue
    End Function

    ''' <summary>
    ''' Produces the distribution report by combining the fund, overpayment and nominal-fee queries.
    ''' The subtotal arguments are passed through to the builders unchanged. Only the final
    ''' statement fills dtDistrib; the builders return text and do not touch the table.
    ''' </summary>
    Public Function getDistribution(ByRef dtDistrib As DataTable, _
                                        ByVal dFromDate As Date, _
                                        ByVal dToDate As Date, _
                                        ByVal iPaymentType As Boolean, _
                                        ByVal iEffTaxYear As Integer, _
                                        ByVal iSubTotalByWard As Integer, _
                                        ByVal iSubTotalByTaxYr As Integer, _
                                        ByVal iSubTotalByDate As Integer, _
                                        ByVal iSubTotalByFund As Integer, _
                                        ByVal iSubTotalByPropNo As Integer, _
                                        Optional ByVal iPropertyType As Integer = Nothing, _
                                        Optional ByVal sPropertyNo As String = " ", _
                                        Optional ByVal iTaxYear As Integer = Nothing, _
                                        Optional ByVal sWard As String = " ", _
                                        Optional ByVal bTYearSummary As Boolean = True, _
                                        Optional ByVal bWardSummary As Boolean = True, _
                                        Optional ByVal iTransactionType As Integer = -1, _
                                        Optional ByVal lErrNo As Integer = 0, _
                                        Optional ByVal sErrDescr As String = " ") As Boolean


        Dim success As Boolean
        Dim sSQL As String
        Dim sQuery1 As String
        Dim sQuery2 As String
        Dim sQuery3 As String

        ' All three builders get the same arguments in the same order. The UNION below needs their
        ' eleven columns to match in count, order and type, and their 'ALL' choices for ward and
        ' tax year come from the same tests, so they agree.
        sQuery1 = getDistributionFunds(dtDistrib, dFromDate, dToDate, iPaymentType, iEffTaxYear, iSubTotalByWard, iSubTotalByTaxYr, iSubTotalByDate, iSubTotalByFund, iSubTotalByPropNo, iPropertyType, sPropertyNo, iTaxYear, sWard, bTYearSummary, bWardSummary, iTransactionType, lErrNo, sErrDescr)
        sQuery2 = getDistributionOverpayments(dtDistrib, dFromDate, dToDate, iPaymentType, iEffTaxYear, iSubTotalByWard, iSubTotalByTaxYr, iSubTotalByDate, iSubTotalByFund, iSubTotalByPropNo, iPropertyType, sPropertyNo, iTaxYear, sWard, bTYearSummary, bWardSummary, iTransactionType, lErrNo, sErrDescr)
        sQuery3 = getDistributionNominal(dtDistrib, dFromDate, dToDate, iPaymentType, iEffTaxYear, iSubTotalByWard, iSubTotalByTaxYr, iSubTotalByDate, iSubTotalByFund, iSubTotalByPropNo, iPropertyType, sPropertyNo, iTaxYear, sWard, bTYearSummary, bWardSummary, iTransactionType, lErrNo, sErrDescr)

        ' UNION, unlike UNION ALL, removes identical rows across and within the three parts. Two
        ' rows with the same labels, date, fund and amount therefore appear once in the report.
        sSQL = "Select * from ( " & sQuery1 & " UNION " & sQuery2 & " UNION " & sQuery3 & " ) "
        ' The sort order follows the subtotal order of ward, tax year, date, fund and property.
        ' When a summary flag puts 'ALL' in a column, that column no longer separates rows in the
        ' sort.
        sSQL = sSQL & " Order by WARD, TAXYEAR, MDATE, FUNDNAME, PROPERTYNO"

        Trace.WriteLine("Distribution Report Query string: " & sSQL)

        ' success starts as False, so the method returns True only when the combined query fills
        ' dtDistrib.
        If moPersist.execFillDataTable("Distribute", dtDistrib, sSQL, Nothing) Then
            success = True
        End If

        getDistribution = success
    End Function

    ''' <summary>
    ''' Returns SELECT text that sums payment detail amounts per ward, tax year, payment date, fund,
    ''' property, bill type, account and tax set detail. It applies the shared report filters. It
    ''' also keeps only groups with a positive total.
    ''' </summary>
    Private Function getDistributionFunds(ByRef dtDistrib As DataTable, _
                                        ByVal dFromDate As Date, _
                                        ByVal dToDate As Date, _
                                        ByVal iPaymentType As Boolean, _
                                        ByVal iEffTaxYear As Integer, _
                                        ByVal iSubTotalByWard As Integer, _
                                        ByVal iSubTotalByTaxYr As Integer, _
                                        ByVal iSubTotalByDate As Integer, _
                                        ByVal iSubTotalByFund As Integer, _
                                        ByVal iSubTotalByPropNo As Integer, _
                                        Optional ByVal iPropertyType As Integer = Nothing, _
                                        Optional ByVal sPropertyNo As String = " ", _
                                        Optional ByVal iTaxYear As Integer = Nothing, _
                                        Optional ByVal sWard As String = " ", _
                                        Optional ByVal bTYearSummary As Boolean = True, _
                                        Optional ByVal bWardSummary As Boolean = True, _
                                        Optional ByVal iTransactionType As Integer = -1, _
                                        Optional ByVal lErrNo As Integer = 0, _
                                        Optional ByVal sErrDescr As String = " ") As String


        Dim sSQL As String
        Dim mFromDate As String
        Dim mToDate As String


        ' InvariantCulture keeps the slashes and digit order fixed whatever the thread culture is.
        ' The from bound carries only a date, so the range begins at the start of that day.
        mFromDate = " TO_DATE('" & dFromDate.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "','Mm/dd/YYYY HH:MI:SS AM','NLS_DATE_LANGUAGE = American') "
        ' The end time of 11:59:59 PM takes in the whole last day. For example, a dToDate of
        ' 3/31 runs through 3/31 11:59:59 PM.
        mToDate = " TO_DATE('" & dToDate.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) & " 11:59:59 PM','Mm/dd/YYYY HH:MI:SS AM','NLS_DATE_LANGUAGE = American') "

        ' The tax year column shows 'ALL' only when tax-year summarising is on and no tax year is
        ' given. iTaxYear defaults to 0, so leaving it out with bTYearSummary True gives 'ALL'.
        If bTYearSummary AndAlso iTaxYear = 0 Then
            sSQL = " SELECT  'ALL' Taxyear, "
        Else
            sSQL = " SELECT  tp.MTAXYEAR Taxyear, "
        End If

        ' iPaymentType True uses MEFFECTIVE_DATE and False uses MPAY_DATE. The same column is used
        ' for the week label, the date column, the range filter and the grouping, so they always
        ' agree.
        sSQL = sSQL & " TO_CHAR(FN_DistRptWeekStartingDate(" & IIf(iPaymentType, "MEFFECTIVE_DATE", "MPAY_DATE").ToString() & "," & mFromDate & "),'MM/dd/yyyy') || ' thru ' || "
        sSQL = sSQL & " TO_CHAR(FN_DistRptWeekEndingDate(" & IIf(iPaymentType, "MEFFECTIVE_DATE", "MPAY_DATE").ToString() & "," & mToDate & "),'MM/dd/yyyy') WeekDate,"
        ' The check is against an empty string, but sWard defaults to a single space. A caller
        ' that leaves sWard out gets real ward values and no ward filter. Passing "" with
        ' bWardSummary True gives 'ALL'.
        If bWardSummary AndAlso sWard = "" Then
            sSQL = sSQL & IIf(iPaymentType, "MEFFECTIVE_DATE", "MPAY_DATE").ToString() & " mDate, 'ALL' Ward, pr.MPROPERTYNUMBER PropertyNo, "
        Else
            sSQL = sSQL & IIf(iPaymentType, "MEFFECTIVE_DATE", "MPAY_DATE").ToString() & " mDate, pr.MPROPERTYNUM1 Ward, pr.MPROPERTYNUMBER PropertyNo, "
        End If
        ' The eleven column aliases here must stay in the same order as in the overpayment and
        ' nominal builders, or the UNION in getDistribution will fail or put values in the wrong
        ' columns.
        sSQL = sSQL & "pr.MPROPERTYTYPE PropertyType, mBilltype, MACCOUNTCR AccountNo, MLONGNAME FundName, tts.mTaxSetDetailsId Id, SUM(MAMOUNT) Amount"
        sSQL = sSQL & " FROM  T_payment tp,T_paymentDetail tpd, T_property pr, T_taxdetailline tdl, T_taxsetdetails tts"
        sSQL = sSQL & " WHERE(tp.MPROPERTYID = pr.MPROPERTYID And tp.MPAYMENTID = tpd.MPAYMENTID)"
        sSQL = sSQL & " AND tpd.MTAXDETAILLINEID = tdl.MTAXDETAILLINEID"
        sSQL = sSQL & " AND tdl.MTAXSETDETAILSID = tts.MTAXSETDETAILSID"
        ' Payment, payment detail and tax detail line rows must be active at the current database
        ' time. The property and tax set details rows are instead checked against iEffTaxYear.
        sSQL = sSQL & " AND SYSDATE BETWEEN tp.MBEGEFFDATE AND tp.MENDEFFDATE AND tp.MEFFSTATUS ='A'"
        sSQL = sSQL & " AND SYSDATE BETWEEN tpd.MBEGEFFDATE AND tpd.MENDEFFDATE AND tpd.MEFFSTATUS ='A'"
        'Effective tax year between tir's prop start and end effeft
        sSQL = sSQL & " AND " & iEffTaxYear & " BETWEEN pr.MBEGTAXYEAR AND pr.MENDTAXYEAR AND pr.MEFFSTATUS ='A'"
        sSQL = sSQL & " AND SYSDATE BETWEEN tdl.MBEGEFFDATE AND tdl.MENDEFFDATE AND tdl.MEFFSTATUS ='A'"
        sSQL = sSQL & " AND " & iEffTaxYear & " BETWEEN tts.MBEGTAXYEAR AND tts.MENDTAXYEAR AND tts.MEFFSTATUS ='A'"
        ' Both bounds are inclusive. With dFromDate and dToDate on the same day, the range covers
        ' that whole day up to 11:59:59 PM.
        sSQL = sSQL & " AND " & IIf(iPaymentType, "MEFFECTIVE_DATE", "MPAY_DATE").ToString() & " Between " & mFromDate & " and " & mToDate
        ' iPropertyType 0, its default, and any value outside 1 to 4 add no bill-type filter. The
        ' lists for 2 and 4 share one bill type, so those selections overlap.
        Select Case iPropertyType
            Case 0
            Case 1
                sSQL = sSQL & " AND MBILLTYPE IN (15600, 15601, 15607, 15608) "
            Case 2
                sSQL = sSQL & " AND MBILLTYPE IN (15604, 15605, 15606) "
            Case 3
                sSQL = sSQL & " AND MBILLTYPE IN (15603) "
            Case 4
                sSQL = sSQL & " AND MBILLTYPE IN (15602, 15606) "
        End Select
        ' Blank or whitespace-only values skip the filter. Single quotes are doubled so the value
        ' stays inside its SQL string literal.
        If sPropertyNo.Trim.Length > 0 Then
            sSQL = sSQL & " And pr.mPropertyNumber ='" & sPropertyNo.Replace("'", "''") & "'"
        End If
        If sWard.Trim.Length > 0 Then
            sSQL = sSQL & " And pr.MPROPERTYNUM1 ='" & sWard.Replace("'", "''") & "'"
        End If
        ' Type 1 keeps only payments whose status is not 'V' and whose bad-check, abatement and
        ' void reasons are all zero or null. Type 2 keeps payments where any of those reasons is
        ' set. Any other value, including the default -1, adds no filter.
        If iTransactionType = 1 Then
            sSQL = sSQL & " AND MSTATUS <> 'V'"
            sSQL = sSQL & " AND ( NVL(tp.mbadcheckreason,0) = 0 AND NVL(tp.mabate_reason,0) = 0 AND NVL(tp.mvoidreason,0) = 0 )"
        ElseIf iTransactionType = 2 Then
            sSQL = sSQL & "AND ( NVL(tp.mbadcheckreason,0) <> 0 OR NVL(tp.mabate_reason,0) <> 0 or NVL(tp.mvoidreason,0) <> 0 )"
        End If

        ' Only a positive iTaxYear limits the payments. 0 or a negative value keeps every tax
        ' year.
        If iTaxYear > 0 Then
            sSQL = sSQL & " AND tp.MTAXYEAR = " & iTaxYear
        End If
        ' The grouping always includes ward and tax year, even when the select shows 'ALL'.
        ' Summary rows therefore stay split by ward and year in SQL and are only relabelled.
        sSQL = sSQL & " GROUP BY pr.MPROPERTYNUM1, tp.MTAXYEAR,  "
        sSQL = sSQL & IIf(iPaymentType, "MEFFECTIVE_DATE", "MPAY_DATE").ToString() & ", MLONGNAME, pr.MPROPERTYNUMBER, "
        sSQL = sSQL & "pr.MPROPERTYTYPE , mBilltype, MACCOUNTCR, tts.mTaxSetDetailsId "
        ' Groups whose amounts net to zero or less are dropped. A payment of 100 and a reversal of
        ' -100 in the same group give 0 and leave no row.
        sSQL = sSQL & " HAVING(SUM(MAMOUNT) > 0)"

        Trace.WriteLine("Distribution Report Query string: " & sSQL)

        getDistributionFunds = sSQL
    End Function

    ''' <summary>
    ''' Returns SELECT text for payments marked as overpayments. Each one is reported under a second
    ''' tax set details row that has the same bill type and the long name 'Overpayment'. The amount
    ''' comes from t_overpayment.
    ''' </summary>
    Public Function getDistributionOverpayments(ByRef dtDistrib As DataTable, _
                                        ByVal dFromDate As Date, _
                                        ByVal dToDate As Date, _
                                        ByVal iPaymentType As Boolean, _
                                        ByVal iEffTaxYear As Integer, _
                                        ByVal iSubTotalByWard As Integer, _
                                        ByVal iSubTotalByTaxYr As Integer, _
                                        ByVal iSubTotalByDate As Integer, _
                                        ByVal iSubTotalByFund As Integer, _
                                        ByVal iSubTotalByPropNo As Integer, _
                                        Optional ByVal iPropertyType As Integer = Nothing, _
                                        Optional ByVal sPropertyNo As String = " ", _
                                        Optional ByVal iTaxYear As Integer = Nothing, _
                                        Optional ByVal sWard As String = " ", _
                                        Optional ByVal bTYearSummary As Boolean = True, _
                                        Optional ByVal bWardSummary As Boolean = True, _
                                        Optional ByVal iTransactionType As Integer = -1, _
                                        Optional ByVal lErrNo As Integer = 0, _
                                        Optional ByVal sErrDescr As String = " ") As String

        Dim sSQL As String = ""

        Dim WardFlag As String = ""
        Dim TaxYearFlag As String = ""
        Dim mFromDate As String
        Dim mToDate As String

        ' These bounds are built the same way as in getDistributionFunds, so all three parts cover
        ' the same time window.
        mFromDate = " TO_DATE('" & dFromDate.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "','Mm/dd/YYYY HH:MI:SS AM','NLS_DATE_LANGUAGE = American') "
        mToDate = " TO_DATE('" & dToDate.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) & " 11:59:59 PM','Mm/dd/YYYY HH:MI:SS AM','NLS_DATE_LANGUAGE = American') "

        ' These flags repeat the 'ALL' tests from getDistributionFunds. They must match, or the
        ' Taxyear and Ward columns would mix text and numbers across the union.
        If bWardSummary And sWard = "" Then
            WardFlag = "ALL"
        End If

        If bTYearSummary And iTaxYear = 0 Then
            TaxYearFlag = "ALL"
        End If

        If TaxYearFlag = "ALL" Then
            sSQL = " SELECT  'ALL' Taxyear, "
        Else
            sSQL = " SELECT  tp.MTAXYEAR Taxyear, "
        End If

        sSQL = sSQL & " TO_CHAR(FN_DistRptWeekStartingDate(" & IIf(iPaymentType, "MEFFECTIVE_DATE", "MPAY_DATE").ToString() & "," & mFromDate & "),'MM/dd/yyyy') || ' thru ' || "
        sSQL = sSQL & " TO_CHAR(FN_DistRptWeekEndingDate(" & IIf(iPaymentType, "MEFFECTIVE_DATE", "MPAY_DATE").ToString() & "," & mToDate & "),'MM/dd/yyyy') WeekDate,"

        If WardFlag = "ALL" Then
            sSQL = sSQL & IIf(iPaymentType, "MEFFECTIVE_DATE", "MPAY_DATE").ToString() & " mDate, 'ALL' Ward, pr.MPROPERTYNUMBER PropertyNo, "
        Else
            sSQL = sSQL & IIf(iPaymentType, "MEFFECTIVE_DATE", "MPAY_DATE").ToString() & " mDate, pr.MPROPERTYNUM1 Ward, pr.MPROPERTYNUMBER PropertyNo, "
        End If
        ' The account, fund name and id come from tts2, the overpayment row, while the bill type
        ' comes from the paid line's tts. This puts the overpayment under its own fund but keeps
        ' the paid bill type.
        sSQL = sSQL & "pr.MPROPERTYTYPE PropertyType, tts.mBilltype, tts2.MACCOUNTCR AccountNo, tts2.MLONGNAME FundName, tts2.mTaxSetDetailsId Id,  op.mamount Amount"

        sSQL = sSQL & " FROM  T_payment tp,T_paymentDetail tpd, T_property pr, T_taxdetailline tdl, T_taxsetdetails tts, T_taxsetdetails tts2 ,  t_overpayment op  "
        ' Joining t_overpayment on the payment id repeats each overpayment row once for every
        ' payment detail line of that payment.
        sSQL = sSQL & " WHERE(tp.MPROPERTYID = pr.MPROPERTYID And tp.MPAYMENTID = tpd.MPAYMENTID and tp.mPaymentID = OP.mPaymentID )"
        sSQL = sSQL & " AND tpd.MTAXDETAILLINEID = tdl.MTAXDETAILLINEID"
        sSQL = sSQL & " AND tdl.MTAXSETDETAILSID = tts.MTAXSETDETAILSID"
        sSQL = sSQL & " and tp.moverpayment = 'Y' "
        sSQL = sSQL & " and tts2.mbilltype = tts.mbilltype "
        ' LIKE without wildcards works here as an exact match on the long name 'Overpayment'.
        sSQL = sSQL & " and tts2.mlongname like 'Overpayment' "
        sSQL = sSQL & " AND SYSDATE BETWEEN tp.MBEGEFFDATE AND tp.MENDEFFDATE AND tp.MEFFSTATUS ='A'"
        sSQL = sSQL & " AND SYSDATE BETWEEN tpd.MBEGEFFDATE AND tpd.MENDEFFDATE AND tpd.MEFFSTATUS ='A'"
        sSQL = sSQL & " AND " & iEffTaxYear & " BETWEEN pr.MBEGTAXYEAR AND pr.MENDTAXYEAR AND pr.MEFFSTATUS ='A'"
        sSQL = sSQL & " AND SYSDATE BETWEEN tdl.MBEGEFFDATE AND tdl.MENDEFFDATE AND tdl.MEFFSTATUS ='A'"
        sSQL = sSQL & " AND " & iEffTaxYear & " BETWEEN tts.MBEGTAXYEAR AND tts.MENDTAXYEAR AND tts.MEFFSTATUS ='A'"
        sSQL = sSQL & " AND " & iEffTaxYear & " BETWEEN tts2.MBEGTAXYEAR AND tts2.MENDTAXYEAR AND tts2.MEFFSTATUS ='A'"
        sSQL = sSQL & " AND " & IIf(iPaymentType, "MEFFECTIVE_DATE", "MPAY_DATE").ToString() & " Between " & mFromDate & " and " & mToDate
        Select Case iPropertyType
            Case 0
            Case 1
                sSQL = sSQL & " AND tts.MBILLTYPE IN (15600, 15601, 15607, 15608) "
            Case 2
                sSQL = sSQL & " AND tts.MBILLTYPE IN (15604, 15605, 15606) "
            Case 3
                sSQL = sSQL & " AND tts.MBILLTYPE IN (15603) "
            Case 4
                sSQL = sSQL & " AND tts.MBILLTYPE IN (15602, 15606) "
        End Select
        If sPropertyNo.Trim.Length > 0 Then
            sSQL = sSQL & " And pr.mPropertyNumber ='" & sPropertyNo.Replace("'", "''") & "'"
        End If
        If sWard.Trim.Length > 0 Then
            sSQL = sSQL & " And pr.MPROPERTYNUM1 ='" & sWard.Replace("'", "''") & "'"
        End If
        If iTransactionType = 1 Then
            sSQL = sSQL & " AND MSTATUS <> 'V'"
            sSQL = sSQL & " AND ( NVL(tp.mbadcheckreason,0) = 0 AND NVL(tp.mabate_reason,0) = 0 AND NVL(tp.mvoidreason,0) = 0 )"
        ElseIf iTransactionType = 2 Then
            sSQL = sSQL & "AND ( NVL(tp.mbadcheckreason,0) <> 0 OR NVL(tp.mabate_reason,0) <> 0 or NVL(tp.mvoidreason,0) <> 0 )"
        End If

        If iTaxYear > 0 Then
            sSQL = sSQL & " AND tp.MTAXYEAR = " & iTaxYear
        End If
        ' op.mamount is grouped, not summed, so the repeated detail-line rows for one bill type
        ' collapse into a single row and the amount is not multiplied. Two overpayments of equal
        ' amount in the same group also collapse into one row.
        sSQL = sSQL & " GROUP BY pr.MPROPERTYNUM1, tp.MTAXYEAR,  "

        sSQL = sSQL & IIf(iPaymentType, "MEFFECTIVE_DATE", "MPAY_DATE").ToString() & ", tts2.MLONGNAME, pr.MPROPERTYNUMBER, "
        sSQL = sSQL & "pr.MPROPERTYTYPE , tts.mBilltype, tts2.MACCOUNTCR, tts2.mTaxSetDetailsId,  op.mamount "

        Trace.WriteLine("Distribution Report Query string - Overpayments: " & sSQL)

        getDistributionOverpayments = sSQL

    End Function

    ''' <summary>
    ''' Returns SELECT text for payments that carry a positive nominal overpayment fee. Each one is
    ''' reported under a tax set details row with the same bill type whose long name contains
    ''' 'Nominal Over'. The fee from the payment row is the amount.
    ''' </summary>
    Public Function getDistributionNominal(ByRef dtDistrib As DataTable, _
                                     ByVal dFromDate As Date, _
                                     ByVal dToDate As Date, _
                                     ByVal iPaymentType As Boolean, _
                                     ByVal iEffTaxYear As Integer, _
                                     ByVal iSubTotalByWard As Integer, _
                                     ByVal iSubTotalByTaxYr As Integer, _
                                     ByVal iSubTotalByDate As Integer, _
                                     ByVal iSubTotalByFund As Integer, _
                                     ByVal iSubTotalByPropNo As Integer, _
                                     Optional ByVal iPropertyType As Integer = Nothing, _
                                     Optional ByVal sPropertyNo As String = " ", _
                                     Optional ByVal iTaxYear As Integer = Nothing, _
                                     Optional ByVal sWard As String = " ", _
                                     Optional ByVal bTYearSummary As Boolean = True, _
                                     Optional ByVal bWardSummary As Boolean = True, _
                                     Optional ByVal iTransactionType As Integer = -1, _
                                     Optional ByVal lErrNo As Integer = 0, _
                                     Optional ByVal sErrDescr As String = " ") As String

        Dim sSQL As String = ""

        Dim WardFlag As String = ""
        Dim TaxYearFlag As String = ""
        Dim mFromDate As String
        Dim mToDate As String

        mFromDate = " TO_DATE('" & dFromDate.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "','Mm/dd/YYYY HH:MI:SS AM','NLS_DATE_LANGUAGE = American') "
        mToDate = " TO_DATE('" & dToDate.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) & " 11:59:59 PM','Mm/dd/YYYY HH:MI:SS AM','NLS_DATE_LANGUAGE = American') "


        If bWardSummary And sWard = "" Then
            WardFlag = "ALL"
        End If

        If bTYearSummary And iTaxYear = 0 Then
            TaxYearFlag = "ALL"
        End If

        If TaxYearFlag = "ALL" Then
            sSQL = " SELECT  'ALL' Taxyear, "
        Else
            sSQL = " SELECT  tp.MTAXYEAR Taxyear, "
        End If

        sSQL = sSQL & " TO_CHAR(FN_DistRptWeekStartingDate(" & IIf(iPaymentType, "MEFFECTIVE_DATE", "MPAY_DATE").ToString() & "," & mFromDate & "),'MM/dd/yyyy') || ' thru ' || "
        sSQL = sSQL & " TO_CHAR(FN_DistRptWeekEndingDate(" & IIf(iPaymentType, "MEFFECTIVE_DATE", "MPAY_DATE").ToString() & "," & mToDate & "),'MM/dd/yyyy') WeekDate,"


        If WardFlag = "ALL" Then
            sSQL = sSQL & IIf(iPaymentType, "MEFFECTIVE_DATE", "MPAY_DATE").ToString() & " mDate, 'ALL' Ward, pr.MPROPERTYNUMBER PropertyNo, "
        Else
            sSQL = sSQL & IIf(iPaymentType, "MEFFECTIVE_DATE", "MPAY_DATE").ToString() & " mDate, pr.MPROPERTYNUM1 Ward, pr.MPROPERTYNUMBER PropertyNo, "
        End If
        ' The amount is the payment's movernominalfee as stored. The grouping below repeats it so
        ' that the several detail lines of one payment reduce to one row per bill type instead of
        ' adding up.
        sSQL = sSQL & "pr.MPROPERTYTYPE PropertyType, tts.mBilltype, tts2.MACCOUNTCR AccountNo, tts2.MLONGNAME FundName, tts2.mTaxSetDetailsId Id, tp.movernominalfee Amount"

        sSQL = sSQL & " FROM  T_payment tp,T_paymentDetail tpd, T_property pr, T_taxdetailline tdl, T_taxsetdetails tts, T_taxsetdetails tts2 "
        sSQL = sSQL & " WHERE(tp.MPROPERTYID = pr.MPROPERTYID And tp.MPAYMENTID = tpd.MPAYMENTID)"
        sSQL = sSQL & " AND tpd.MTAXDETAILLINEID = tdl.MTAXDETAILLINEID"
        sSQL = sSQL & " AND tdl.MTAXSETDETAILSID = tts.MTAXSETDETAILSID"
        ' Payments with a zero, negative or null fee never reach this part of the report.
        sSQL = sSQL & " and tp.movernominalfee > 0 "
        sSQL = sSQL & " and tts2.mbilltype = tts.mbilltype "
        ' Unlike the exact overpayment name, this pattern matches any long name containing
        ' 'Nominal Over'. Every such row with the paid bill type joins, and each produces its own
        ' output row.
        sSQL = sSQL & " and tts2.mlongname like '%Nominal Over%' "
        sSQL = sSQL & " AND SYSDATE BETWEEN tp.MBEGEFFDATE AND tp.MENDEFFDATE AND tp.MEFFSTATUS ='A'"
        sSQL = sSQL & " AND SYSDATE BETWEEN tpd.MBEGEFFDATE AND tpd.MENDEFFDATE AND tpd.MEFFSTATUS ='A'"
        sSQL = sSQL & " AND " & iEffTaxYear & " BETWEEN pr.MBEGTAXYEAR AND pr.MENDTAXYEAR AND pr.MEFFSTATUS ='A'"
        sSQL = sSQL & " AND SYSDATE BETWEEN tdl.MBEGEFFDATE AND tdl.MENDEFFDATE AND tdl.MEFFSTATUS ='A'"
        sSQL = sSQL & " AND " & iEffTaxYear & " BETWEEN tts.MBEGTAXYEAR AND tts.MENDTAXYEAR AND tts.MEFFSTATUS ='A'"
        sSQL = sSQL & " AND " & iEffTaxYear & " BETWEEN tts2.MBEGTAXYEAR AND tts2.MENDTAXYEAR AND tts2.MEFFSTATUS ='A'"
        sSQL = sSQL & " AND " & IIf(iPaymentType, "MEFFECTIVE_DATE", "MPAY_DATE").ToString() & " Between " & mFromDate & " and " & mToDate
        Select Case iPropertyType
            Case 0
            Case 1
                sSQL = sSQL & " AND tts.MBILLTYPE IN (15600, 15601, 15607, 15608) "
            Case 2
                sSQL = sSQL & " AND tts.MBILLTYPE IN (15604, 15605, 15606) "
            Case 3
                sSQL = sSQL & " AND tts.MBILLTYPE IN (15603) "
            Case 4
                sSQL = sSQL & " AND tts.MBILLTYPE IN (15602, 15606) "
        End Select
        If sPropertyNo.Trim.Length > 0 Then
            sSQL = sSQL & " And pr.mPropertyNumber ='" & sPropertyNo.Replace("'", "''") & "'"
        End If
        If sWard.Trim.Length > 0 Then
            sSQL = sSQL & " And pr.MPROPERTYNUM1 ='" & sWard.Replace("'", "''") & "'"
        End If
        If iTransactionType = 1 Then
            sSQL = sSQL & " AND MSTATUS <> 'V'"
            sSQL = sSQL & " AND ( NVL(tp.mbadcheckreason,0) = 0 AND NVL(tp.mabate_reason,0) = 0 AND NVL(tp.mvoidreason,0) = 0 )"
        ElseIf iTransactionType = 2 Then
            sSQL = sSQL & "AND ( NVL(tp.mbadcheckreason,0) <> 0 OR NVL(tp.mabate_reason,0) <> 0 or NVL(tp.mvoidreason,0) <> 0 )"
        End If

        If iTaxYear > 0 Then
            sSQL = sSQL & " AND tp.MTAXYEAR = " & iTaxYear
        End If
        ' This grouping mirrors the overpayment builder, with tp.movernominalfee in place of
        ' op.mamount.
        sSQL = sSQL & " GROUP BY pr.MPROPERTYNUM1, tp.MTAXYEAR,  "
        sSQL = sSQL & IIf(iPaymentType, "MEFFECTIVE_DATE", "MPAY_DATE").ToString() & ", tts2.MLONGNAME, pr.MPROPERTYNUMBER, "
        sSQL = sSQL & "pr.MPROPERTYTYPE , tts.mBilltype, tts2.MACCOUNTCR, tts2.mTaxSetDetailsId,  tp.movernominalfee "

        Trace.WriteLine("Distribution Report Query string - Nominal: " & sSQL)

        getDistributionNominal = sSQL

    End Function

    ''' <summary>
    ''' Loads the active redemption rows for one property and tax year whose effective date range
    ''' contains dtEffDate, and fills dtTable. Errors are reported only through the Boolean result.
    ''' </summary>
    Public Function getHTCRedemptionInfo(ByVal lPropertyID As Integer, _
                                ByVal iTaxYear As Integer, _
                                ByRef sData(,) As String, _
                                ByRef dtTable As DataTable, _
                                ByVal dtEffDate As DateTime, _
                                Optional ByRef lErrNo As Integer = 0, _
                                Optional ByRef sErrDescr As String = "") As Boolean

        Dim bRetValue As Boolean

        bRetValue = False

        Dim sSQL As String

        sSQL = " Select "
        sSQL = sSQL & " * From t_htc_redemption "
        sSQL = sSQL & " Where "
        sSQL = sSQL & "(mpropertyId  = " & lPropertyID & ")"
        sSQL = sSQL & " AND (mtaxyear  = " & iTaxYear & ")"
        sSQL = sSQL & " AND (meffStatus = 'A')"
        sSQL = sSQL & " AND ("
        ' The text from Parser.parseTimeStamp for dtEffDate becomes the left side of the BETWEEN.
        ' Both range ends are inclusive.
        sSQL = sSQL & Parser.parseTimeStamp(dtEffDate)
        sSQL = sSQL & " BETWEEN mbegEffDate AND mendEffDate)"

        ' The statement is logged before it runs, so the text is recorded even when the fill then
        ' fails.
        TransactionLog.logSQLStatement("test", Now, "getHTCRedemptionInfo", sSQL, 0, "")

        If moPersist.execFillDataTable("Payment", dtTable, sSQL, Nothing) Then
            bRetValue = True
        End If

        getHTCRedemptionInfo = bRetValue

    End Function

    ''' <summary>
    ''' Reads the id, description, code and first value of every active system type in one category
    ''' that is valid for the given tax year.
    ''' </summary>
    Public Function GetSystypeVal(ByRef _
     dtData As DataTable, _
     ByVal iSysType As Integer, _
     ByVal iTaxyear As Integer, _
     Optional ByVal lErrNo As Integer = 0, _
     Optional ByVal sErrDescr As String = " ") As Boolean

        Dim bRetValue As Boolean

        bRetValue = False

        Dim sSQL As String


        sSQL = "SELECT MSYSTYPEID, MDESCR, MTYPECODE, MSYSTYPEVALUE1 " & _
         "FROM T_Systype sys " & _
         "WHERE MSYSTYPECATEGORYID = " & iSysType

        ' The tax year's digits are joined with the text 99999 to form one number, so a value of
        ' 123 becomes 12399999. That number is then compared against MBEGTAXYEAR and MENDTAXYEAR
        ' as given.
        sSQL = sSQL & " and " & iTaxyear & "99999 between MBEGTAXYEAR AND MENDTAXYEAR" & _
         " AND MEFFSTATUS ='A' "

        If moPersist.execFillDataTable("sys", dtData, sSQL, Nothing) Then
            bRetValue = True
        End If

        GetSystypeVal = bRetValue
    End Function
End Class
