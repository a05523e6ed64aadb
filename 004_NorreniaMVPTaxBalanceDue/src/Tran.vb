' Builds Oracle SQL text for tax bills, credits, payments, overpayments, remittances and
' properties, runs it through getDataTable (or execNonSelect for the ledger insert), and hands
' back DataTables or flags. Most queries keep only rows with MEFFSTATUS 'A' whose effective-date
' or tax-year range covers a supplied date or year, so each call reads the versions of a record in
' force at one moment. GetStartEndPaymentDetail calls GetPaymentDetailRecord several times to pick
' start-of-period and end-of-period snapshots for one record. AddRecIntoLedger is the only
' instance method, and it reads mdtBegDate and mdtEndDate, so callers set those fields on the
' instance before inserting ledger rows.
Option Strict Off
Option Explicit On
Imports System.Data.OracleClient

Public Class Tran

    ''' <summary>
    ''' Written as MLEDGERSTARTDATE by AddRecIntoLedger, which takes it from this field and not from
    ''' a parameter, so it must be assigned before that call; unassigned, it holds the Date default.
    ''' </summary>
    Public mdtBegDate As Date
    ''' <summary>
    ''' Written as MLEDGERENDDATE by AddRecIntoLedger; the same rule as mdtBegDate applies.
    ''' </summary>
    Public mdtEndDate As Date

    ''' <summary>
    ''' Shared, so one connection object serves every instance and every shared method of the class.
    ''' </summary>
    Public Shared Property Connection() As OracleConnection
        Get
            Return mvarCon
        End Get
        Set(ByVal Value As OracleConnection)
            mvarCon = Value
        End Set
    End Property

    ''' <summary>
    ''' Shared like Connection, so setting it once affects all later users of the class.
    ''' </summary>
    Public Shared Property ConnString() As String
        Get
            Return mvarConStr
        End Get
        Set(ByVal Value As String)
            mvarConStr = Value
        End Set
    End Property

    ''' <summary>
    ''' Fills dtData with one summary row per property type, tax year and bill type, totalling state
    ''' and city tax, basis and credits plus bill counts for bills of iTaxYear. Property, tax-setup
    ''' and fund-profile rows are matched by lEffTaxYear, while tax detail, detail lines and credits
    ''' are matched by dtDate. Returns True once the table is loaded; any failure is rethrown to the
    ''' caller.
    ''' </summary>
    Public Shared Function GetAuditVerificationBills(ByRef dtData As DataTable, ByVal iTaxYear As Integer, ByVal dtDate As Date, _
                                ByVal lEffTaxYear As Integer, Optional ByVal iErrNo As Integer = 0, Optional ByVal sErrDercr As String = " ") As Boolean

        Try

            Dim sSql As String

            ' The outer query regroups the per-property rows from aa without the property id, so
            ' mPropertyid is emitted as a constant 0; codes 800/801/802 become the labels 'Real',
            ' 'Personal' and 'Utility'.
            sSql = "  SELECT DECODE(aa.MPROPERTYTYPE,800, 'Real', 801, 'Personal', 802, 'Utility') AS MPROPERTYTYPE, 0 mPropertyid, aa.mTaxyear,  "
            sSql = sSql & "  DECODE(aa.mbilltype, 15600, 'Real', 15601, 'Part Year', 15602, 'Utility', 15603, 'Personal', 15604, 'Real Special Benefits',15605, "
            sSql = sSql & "  'Part Special Benefits', 15606, 'Utility Special Benefits') AS mbilltype , "
            ' BillCount is 1 for each inner row, and an inner row is one property's bill, so its
            ' sum counts bills in the group; CloseBills sums the 0/1 flag built in aa.
            sSql = sSql & "  SUM(CloseBills) CloseBills, SUM(BillCount) BillCount, " _
                    & " SUM(NVL(aa.StateTax,0)) STax, SUM(NVL(aa.StateBasis,0)) sBasis,SUM(NVL(bb.StateCr,0)) SCredit, SUM(NVL(aa.CityTax,0)) CTax,"
            sSql = sSql & "  SUM(NVL(aa.Citybasis,0)) CBasis, SUM(NVL(bb.CityCr,0)) CCredit "
            sSql = sSql & "  FROM"
            sSql = sSql & " ("
            ' Subquery aa holds one row per property, tax year and bill type; the DECODEs route
            ' fund 9101 amounts into the State columns and fund 9102 amounts into the City
            ' columns, adding 0 for any other fund.
            sSql = sSql & " SELECT   pr.MPROPERTYTYPE, td.mPropertyid, td.mTaxyear, td.mbilltype, " _
                & " SUM(DECODE(mfundid, 9101,MFUNDNETTAX,0))  AS StateTax, SUM(DECODE(mfundid, 9102, MFUNDNETTAX,0)) AS CityTax,"
            ' The inner DECODEs score 1 for a home indicator of 'E' (any case, via UPPER) and 1
            ' for billed status 15592; the outer DECODE maps a sum of 1 or 2 to 1 and 0 to 0.
            ' Example: 'e' with status 15592 gives 1+1=2, then 1, so the bill counts once.
            sSql = sSql & " SUM(DECODE(mfundid, 9101, MTAXBASIS,0)) AS StateBasis, SUM(DECODE(mfundid, 9102, MTAXBASIS,0)) AS Citybasis, " _
                & "  DECODE(DECODE(UPPER(MHOME_INDICATOR),'E',1,0) +  DECODE(MBILLEDSTATUS, 15592, 1,0),1,1,2,1,0) CloseBills, 1 BillCount "

            sSql = sSql & " FROM T_TAXSETDETAILS tt, T_FUNDPROFILE tf, T_TAXDETAILLINE Tdl, T_TAXDETAIL td, T_PROPERTY Pr " _
                & " WHERE "
            sSql = sSql & " pr.MPROPERTYID = td.MPROPERTYID AND "
            sSql = sSql & " td.mtaxdetailid = tdl.mtaxdetailid AND  tdl.MTAXSETDETAILSID = tt.MTAXSETDETAILSID AND"
            sSql = sSql & " tt.MFUNDPROFILEID = tf.MFUNDPROFILEID "
            ' Property, tax-setup and fund-profile versions are chosen by lEffTaxYear falling
            ' within their tax-year ranges, while detail and line versions use dtDate; iTaxYear
            ' only selects which bill year is summed.
            sSql = sSql & " AND " & lEffTaxYear & " BETWEEN pr.MBEGTAXYEAR AND pr.MENDTAXYEAR AND pr.MEFFSTATUS ='A'"
            sSql = sSql & " AND " & parseDate(dtDate) & " BETWEEN td.MBEGEFFDATE AND td.MENDEFFDATE AND td.MEFFSTATUS ='A'"
            sSql = sSql & " AND " & parseDate(dtDate) & " BETWEEN tdl.MBEGEFFDATE AND tdl.MENDEFFDATE AND tdl.MEFFSTATUS ='A' "
            sSql = sSql & " AND " & lEffTaxYear & " BETWEEN tt.MBEGTAXYEAR AND tt.MENDTAXYEAR AND tt.MEFFSTATUS ='A'"
            sSql = sSql & " AND " & lEffTaxYear & "  BETWEEN tf.MBEGTAXYEAR AND tf.MENDTAXYEAR AND tf.MEFFSTATUS ='A' "
            ' Limiting to funds 9101 and 9102 means a bill with lines only in other funds produces
            ' no aa row and adds nothing to BillCount.
            sSql = sSql & " AND (mfundid =9102 OR mfundid =9101) AND td.mtaxyear = " & iTaxYear
            ' The CloseBills expression is repeated here because it is not an aggregate; it must
            ' appear in GROUP BY for the SELECT to be valid.
            sSql = sSql & " GROUP BY  pr.MPROPERTYTYPE,td.mPropertyid, td.mTaxyear, td.mbilltype, " _
                & "DECODE(DECODE(UPPER(MHOME_INDICATOR),'E',1,0) +  DECODE(MBILLEDSTATUS, 15592, 1,0),1,1,2,1,0)"
            sSql = sSql & " ) aa,"

            ' Subquery bb totals the credits per property, tax year and bill type so they can be
            ' joined beside the tax totals in aa.
            sSql = sSql & " ("
            sSql = sSql & " SELECT td.mPropertyid, td.mTaxyear, td.mbilltype,"
            ' MSDATCOBIND splits flat credit amounts: 'C' rows feed CityCr and 'S' rows feed
            ' StateCr; other values add 0 to both.
            sSql = sSql & "  SUM(DECODE(MSDATCOBIND,'C',MFUNDFLATTAX,0)) AS CityCr, " & _
                    " SUM(DECODE(MSDATCOBIND,'S',MFUNDFLATTAX,0)) AS StateCr  "
            sSql = sSql & "  FROM T_CREDITSETUP tc, T_PROPERTYCREDITS tp, T_TAXDETAILLINE Tdl, T_TAXDETAIL td "
            ' A credit attaches to a detail line only when both carry the same tax setup detail,
            ' property and tax year.
            sSql = sSql & " WHERE td.mtaxdetailid = tdl.mtaxdetailid AND tc.MCREDITSSETUPID = tp.MCREDITSSETUPID AND tdl.MTAXSETDETAILSID = tp.MTAXSETDETAILSID" _
                & " AND TDL.MPROPERTYID = TP.MPROPERTYID AND TDL.MTAXYEAR = TP.MTAXYEAR"
            sSql = sSql & " AND " & parseDate(dtDate) & " BETWEEN td.MBEGEFFDATE AND td.MENDEFFDATE AND td.MEFFSTATUS ='A'"
            sSql = sSql & " AND " & parseDate(dtDate) & " BETWEEN tp.MBEGEFFDATE AND tp.MENDEFFDATE AND tp.MEFFSTATUS ='A'"
            sSql = sSql & " AND " & parseDate(dtDate) & " BETWEEN tdl.MBEGEFFDATE AND tdl.MENDEFFDATE AND tdl.MEFFSTATUS ='A' "
            sSql = sSql & " AND " & lEffTaxYear & " BETWEEN tc.MBEGTAXYEAR AND tc.MENDTAXYEAR AND tc.MEFFSTATUS ='A'"
            sSql = sSql & " AND tdl.mtaxyear = " & iTaxYear
            sSql = sSql & " GROUP BY td.mPropertyid, td.mTaxyear, td.mbilltype"
            sSql = sSql & " ) bb"
            ' The Oracle (+) marks make bb the optional side, so properties with no credits still
            ' appear with null credit columns, which the outer NVL turns into 0.
            sSql = sSql & " WHERE aa.mpropertyid = bb.mpropertyid(+) AND aa.mtaxyear = bb.mtaxyear(+) AND aa.mBilltype = bb.mBillType(+)"
            sSql = sSql & " GROUP BY aa.MPROPERTYTYPe,aa.mTaxyear, aa.mbilltype"

            dtData = getDataTable("Audit", sSql)
            Return True

        Catch
            ' Rethrows the original exception unchanged, so True is returned only when the query
            ' completes.
            Throw
        End Try

    End Function
    ''' <summary>
    ''' Loads the special-assessment rows for one property, tax year and bill type into odtDataTable
    ''' under the name sTblName, adding fund id and fund type through the tax setup detail and fund
    ''' profile. Assessment versions are chosen by the timestamp dtEffdate; setup and fund versions
    ''' by lEffYear within their tax-year ranges. Returns True after the table is loaded.
    ''' </summary>
    Public Shared Function GetCreditsForProperty(ByVal iPropertyId As Integer, ByVal iTaxYear As Integer, _
                            ByVal iBillType As Integer, ByRef odtDataTable As DataTable, ByVal sTblName As String, _
                            ByVal dtEffdate As Date, ByVal lEffYear As Integer, _
                            Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        ' Returns a list of active credits for the specified property, tax and bill year and effective date.

        Dim bRetVal As Boolean = False
        Dim sSql As String

        ' t_s links to t_t by tax setup detail and t_t to t_f by fund profile, which is how each
        ' assessment row picks up its fund id and type.
        sSql = " SELECT t_f.mFundID,T_S.MSPECIALASSESSMENTID, T_S.MTAXYEAR,T_S.MPROPERTYID, T_S.MTAXSETDETAILSID, T_S.MOVERRIDERATE," & _
                " T_S.MMULTIPLIER, T_S.MPART_CR_CODE, T_S.MBILLTYPE, MSBTAXABLE, MFILEINDICATOR,t_F.mfundtype FROM t_specialassessment t_s, " & _
                " t_taxsetdetails t_t, t_fundprofile t_f WHERE (t_s.mpropertyid =" & iPropertyId & ") and " & _
                " (t_S.MTAXYear = " & iTaxYear & ") and (T_S.MBILLTYPE = " & iBillType & ") and (t_s.mtaxsetdetailsid = " & _
                " t_t.mtaxsetdetailsid) AND (t_t.mfundprofileid = t_f.mfundprofileid)"

        ' Every table must also be active ('A'); the assessment is tested against a timestamp
        ' built from dtEffdate, the other two against the effective year.
        sSql = sSql & " AND (" & parseTimeStamp(dtEffdate) & " between T_S.mbegeffdate and T_S.mendeffdate) and (T_S.Meffstatus = 'A') AND" & _
                      " (" & lEffYear & " between T_T.mbegtaxyear and T_T.mendtaxyear) and (T_T.Meffstatus = 'A') AND" & _
                      " (" & lEffYear & " between T_F.mbegtaxyear and T_F.mendtaxyear) and (T_F.Meffstatus = 'A')"

        odtDataTable = getDataTable(sTblName, sSql)
        bRetVal = True

        Return bRetVal

    End Function
    ''' <summary>
    ''' Returns the distinct payment detail and payment id pairs whose payment date falls in the
    ''' window, plus those whose detail and payment versions both began in the window. Both dates
    ''' are strings in MM/DD/YYYY form, matching the to_Date mask, and the window runs from 00:00:00
    ''' on the start day through 23:59:59 on the end day, so a payment at 18:00 on the end day is
    ''' included. Each branch keeps only versions active at sysdate.
    ''' </summary>
    Public Shared Function GetGLPaymentDetail(ByVal sStartDate As String, ByVal sEndDate As String) As DataTable

        Dim objDataTable As DataTable
        Dim sSQL As String

        ' Doubling single quotes keeps each date string inside its quoted SQL literal.
        sStartDate = Replace(sStartDate, "'", "''")
        sEndDate = Replace(sEndDate, "'", "''")

        sSQL = "select distinct MPAYMENTDETAILID, MPAYMENTID FROM "
        sSQL = sSQL & "("
        sSQL = sSQL & "select distinct B.MPAYMENTDETAILID, B.MPAYMENTID"
        sSQL = sSQL & " from T_PAYMENT P inner join T_PAYMENTDETAIL B on B.mpaymentid = P.mpaymentid"
        sSQL = sSQL & " where p.meffstatus = 'A' and sysdate between p.mbegeffdate and p.mendeffdate "
        sSQL = sSQL & " and b.meffstatus = 'A' and sysdate between b.mbegeffdate and b.mendeffdate "
        sSQL = sSQL & " and (P.mpay_date between to_Date('" & sStartDate & " 00:00:00','MM/DD/YYYY HH24:MI:SS') and  "
        sSQL = sSQL & "to_Date('" & sEndDate & " 23:59:59','MM/DD/YYYY HH24:MI:SS')) "

        ' UNION discards pairs found by both branches, so a detail that was paid and also changed
        ' in the window appears once.
        sSQL = sSQL & " UNION "

        sSQL = sSQL & "select distinct B.MPAYMENTDETAILID, B.MPAYMENTID"
        sSQL = sSQL & " from T_PAYMENT P inner join T_PAYMENTDETAIL B on B.mpaymentid = P.mpaymentid "
        sSQL = sSQL & "  where p.meffstatus = 'A' and sysdate between p.mbegeffdate and p.mendeffdate "
        sSQL = sSQL & " and b.meffstatus = 'A' and sysdate between b.mbegeffdate and b.mendeffdate "

        ' Here both the detail version and the payment version must have begun within the window;
        ' a change to only one of them does not qualify.
        sSQL = sSQL & " and (b.MBEGEFFDATE between to_Date('" & sStartDate & " 00:00:00','MM/DD/YYYY HH24:MI:SS') and  " & _
                "to_Date('" & sEndDate & " 23:59:59','MM/DD/YYYY HH24:MI:SS')) "
        sSQL = sSQL & "AND (P.MBEGEFFDATE between to_Date('" & sStartDate & " 00:00:00','MM/DD/YYYY HH24:MI:SS') and  " & _
                "to_Date('" & sEndDate & " 23:59:59','MM/DD/YYYY HH24:MI:SS')) "
        sSQL = sSQL & ")"
        objDataTable = getDataTable("PayDet", sSQL)

        Return objDataTable

    End Function

    ''' <summary>
    ''' Returns the version of one payment detail, joined to its payment, tax detail line and tax
    ''' detail, that was in force at 00:00:00 on sStartDate (MM/DD/YYYY); every joined row must be
    ''' active and effective at that instant, otherwise the table is empty.
    ''' </summary>
    Public Shared Function GetStartPaymentDetail(ByVal sStartDate As String, ByVal iPaymentDetId As Integer) As DataTable
        Dim objDataTable As DataTable
        Dim sSQL As String

        sStartDate = Replace(sStartDate, "'", "''")

        sSQL = ""
        sSQL = sSQL + "  select A.mchangetimeStamp, c.MTAXDETAILLINEID, a.MREMITTANCEID, c.MFUNDNETTAX, d.MBILLTYPE,a.mpropertyid, " & _
                "B.MPAYMENTID,B.MPAYMENTDETAILID,B.MAMOUNT ,B.MTAXINTANDPENALTY,B.MPAYMENTAPPLIEDFOR,B.MERNDISCOUNT,C.MTAXSETDETAILSID,"

        sSQL = sSQL + " C.MTAXYEAR,A.MSTATUS ,A.MPAYMENTSOURCE,A.MOVERNOMINALFEE "
        sSQL = sSQL + " from T_PAYMENT A,T_PAYMENTDETAIL B,T_TAXDETAILLINE c, T_TAXDETAIL d"
        sSQL = sSQL + " where "
        sSQL = sSQL + " A.MPAYMENTID = B.MPAYMENTID"
        sSQL = sSQL + " AND b.MTAXDETAILLINEID = c.MTAXDETAILLINEID   AND c.MTAXDETAILID = d.MTAXDETAILID"
        ' The same midnight instant is checked against all four tables, so the row reflects a
        ' single consistent point in time.
        sSQL = sSQL + " AND to_Date('" & sStartDate & " 00:00:00','MM/DD/YYYY HH24:MI:SS') between B.MBEGEFFDATE  and B.MENDEFFDATE "
        sSQL = sSQL + " AND to_Date('" & sStartDate & " 00:00:00','MM/DD/YYYY HH24:MI:SS') between A.MBEGEFFDATE  and A.MENDEFFDATE "
        sSQL = sSQL + " AND to_Date('" & sStartDate & " 00:00:00','MM/DD/YYYY HH24:MI:SS') between c.MBEGEFFDATE  and c.MENDEFFDATE "
        sSQL = sSQL + " AND to_Date('" & sStartDate & " 00:00:00','MM/DD/YYYY HH24:MI:SS') between d.MBEGEFFDATE  and d.MENDEFFDATE "
        sSQL = sSQL + " AND d.MEFFSTATUS='A'"
        sSQL = sSQL + " AND c.MEFFSTATUS='A'"
        sSQL = sSQL + " AND A.MEFFSTATUS='A'"
        sSQL = sSQL + " AND B.MEFFSTATUS='A'"
        sSQL = sSQL + " AND B.MPAYMENTDETAILID =" & iPaymentDetId

        objDataTable = getDataTable("PayDet", sSQL)


        Return objDataTable

    End Function

    ''' <summary>
    ''' Mirrors GetStartPaymentDetail, but at 23:59:59 on sEndDate, giving the state of the payment
    ''' detail at the very end of the period.
    ''' </summary>
    Public Shared Function GetEndPaymentDetail(ByVal sEndDate As String, ByVal iPaymentDetId As Integer) As DataTable
        Dim objDataTable As DataTable
        Dim sSQL As String

        sEndDate = Replace(sEndDate, "'", "''")

        sSQL = ""
        sSQL = sSQL + "  select A.mchangetimeStamp, c.MTAXDETAILLINEID, a.MREMITTANCEID, c.MFUNDNETTAX, d.MBILLTYPE,a.mpropertyid, " & _
                "B.MPAYMENTID,B.MPAYMENTDETAILID,B.MAMOUNT ,B.MTAXINTANDPENALTY,B.MPAYMENTAPPLIEDFOR,B.MERNDISCOUNT,C.MTAXSETDETAILSID,"

        sSQL = sSQL + " C.MTAXYEAR,A.MSTATUS ,A.MPAYMENTSOURCE,A.MOVERNOMINALFEE "

        sSQL = sSQL + " from T_PAYMENT A,T_PAYMENTDETAIL B,T_TAXDETAILLINE c, T_TAXDETAIL d"
        sSQL = sSQL + " where "
        sSQL = sSQL + " A.MPAYMENTID = B.MPAYMENTID"
        sSQL = sSQL + " AND b.MTAXDETAILLINEID = c.MTAXDETAILLINEID  AND c.MTAXDETAILID = d.MTAXDETAILID "

        sSQL = sSQL + " AND to_Date('" & sEndDate & " 23:59:59','MM/DD/YYYY HH24:MI:SS') between B.MBEGEFFDATE  and B.MENDEFFDATE "
        sSQL = sSQL + " AND to_Date('" & sEndDate & " 23:59:59','MM/DD/YYYY HH24:MI:SS') between A.MBEGEFFDATE  and A.MENDEFFDATE "
        sSQL = sSQL + " AND to_Date('" & sEndDate & " 23:59:59','MM/DD/YYYY HH24:MI:SS') between c.MBEGEFFDATE  and c.MENDEFFDATE "
        sSQL = sSQL + " AND c.MEFFSTATUS='A'"
        sSQL = sSQL + " AND to_Date('" & sEndDate & " 23:59:59','MM/DD/YYYY HH24:MI:SS') between d.MBEGEFFDATE  and d.MENDEFFDATE "
        sSQL = sSQL + " AND d.MEFFSTATUS='A'"
        sSQL = sSQL + " AND A.MEFFSTATUS='A'"
        sSQL = sSQL + " AND B.MEFFSTATUS='A'"
        sSQL = sSQL + " AND B.MPAYMENTDETAILID =" & iPaymentDetId

        objDataTable = getDataTable("PayDet", sSQL)


        Return objDataTable

    End Function
    ''' <summary>
    ''' Builds one of three queries chosen by bTypePaymentRecord: 0 for a payment detail with its
    ''' line and detail data, 1 for an overpayment keyed by iPaymentDetId, 2 for the payment row
    ''' itself filtered also by iPropertyID. A non-empty sDate plus sTime (HH24:MI:SS) selects the
    ''' versions in force at that instant; an empty sDate falls back to sysdate or no date filter.
    ''' bEmpty yields a table with columns but no rows, and bSortAscending orders by B.MENDEFFDATE.
    ''' </summary>
    Public Shared Function GetPaymentDetailRecord(ByVal sDate As String, ByVal sTime As String, _
                                                   ByVal iPaymentDetId As Integer, ByVal bEmpty As Boolean, _
                                                   ByVal bTypePaymentRecord As Integer, ByVal iPropertyID As Integer, _
                                                   ByVal bSortAscending As Boolean) As DataTable

        Dim objDataTable As DataTable
        Dim sSQL As String

        ' Quotes are doubled because both strings are placed inside SQL literals below.
        sDate = Replace(sDate, "'", "''")
        sTime = Replace(sTime, "'", "''")

        sSQL = ""
        ' Each case names its main table B because the shared ORDER BY below sorts on
        ' B.MENDEFFDATE.
        Select Case bTypePaymentRecord

            Case 0 'Payment
                sSQL = sSQL + "  select  c.MTAXDETAILLINEID, a.MREMITTANCEID, c.MFUNDNETTAX, d.MBILLTYPE,a.mpropertyid, " & _
                                "B.MPAYMENTID,B.MPAYMENTDETAILID,B.MAMOUNT ,B.MTAXINTANDPENALTY,B.MPAYMENTAPPLIEDFOR,B.MERNDISCOUNT,C.MTAXSETDETAILSID,"

                sSQL = sSQL + " C.MTAXYEAR,A.MSTATUS ,A.MPAYMENTSOURCE,A.MOVERNOMINALFEE, A.MPAY_DATE,B.MBEGEFFDATE, B.MENDEFFDATE, b.mchangetimeStamp "
                sSQL = sSQL + " from T_PAYMENT A,T_PAYMENTDETAIL B,T_TAXDETAILLINE c, T_TAXDETAIL d"
                sSQL = sSQL + " where "
                sSQL = sSQL + " A.MPAYMENTID = B.MPAYMENTID"
                sSQL = sSQL + " AND b.MTAXDETAILLINEID = c.MTAXDETAILLINEID  AND c.MTAXDETAILID = d.MTAXDETAILID "

                ' sDate and sTime are joined with a space and parsed as MM/DD/YYYY HH24:MI:SS, so
                ' for example date d with "23:59:59" selects versions covering the last second of
                ' d.
                If (sDate <> "") Then
                    sSQL = sSQL + " AND to_Date('" & sDate & " " & sTime & "','MM/DD/YYYY HH24:MI:SS') between B.MBEGEFFDATE  and B.MENDEFFDATE "
                    sSQL = sSQL + " AND to_Date('" & sDate & " " & sTime & "','MM/DD/YYYY HH24:MI:SS') between A.MBEGEFFDATE  and A.MENDEFFDATE "
                    sSQL = sSQL + " AND to_Date('" & sDate & " " & sTime & "','MM/DD/YYYY HH24:MI:SS') between c.MBEGEFFDATE  and c.MENDEFFDATE "
                    sSQL = sSQL + " AND to_Date('" & sDate & " " & sTime & "','MM/DD/YYYY HH24:MI:SS') between d.MBEGEFFDATE  and d.MENDEFFDATE "
                Else
                    ' With no date, only the payment, line and detail are tied to sysdate; detail
                    ' versions in B are not date-filtered, so every active version of the detail
                    ' comes back, which GetStartEndPaymentDetail uses as a history.
                    sSQL = sSQL + " AND SYSDATE between A.MBEGEFFDATE  and A.MENDEFFDATE "
                    sSQL = sSQL + " AND SYSDATE between c.MBEGEFFDATE  and c.MENDEFFDATE "
                    sSQL = sSQL + " AND SYSDATE between d.MBEGEFFDATE  and d.MENDEFFDATE "
                End If

                sSQL = sSQL + " AND c.MEFFSTATUS='A'"
                sSQL = sSQL + " AND d.MEFFSTATUS='A'"
                sSQL = sSQL + " AND A.MEFFSTATUS='A'"
                sSQL = sSQL + " AND B.MEFFSTATUS='A'"
                sSQL = sSQL + " AND B.MPAYMENTDETAILID =" & iPaymentDetId

            Case 1 ' For the Overpayment Detail
                ' This case replaces sSQL outright and reads iPaymentDetId as an overpayment id,
                ' returning amount and status under the aliases ACTUAL and STATUS.
                sSQL = " Select B.MAMOUNT ACTUAL,B.MOPSTATUSDETAIL STATUS, mOverPaymentID, b.mchangetimeStamp, a.MPAY_DATE, B.MBEGEFFDATE, B.MENDEFFDATE "

                sSQL = sSQL + " from T_OVERPAYMENT B, T_PAYMENT A WHERE "
                sSQL = sSQL + " A.MPAYMENTID = B.MPAYMENTID"

                If (sDate <> "") Then
                    sSQL = sSQL + " AND to_Date('" & sDate & " " & sTime & "','MM/DD/YYYY HH24:MI:SS') between B.MBEGEFFDATE and B.MENDEFFDATE"
                    sSQL = sSQL + " AND to_Date('" & sDate & " " & sTime & "','MM/DD/YYYY HH24:MI:SS') between A.MBEGEFFDATE and A.MENDEFFDATE"
                Else
                    ' As in case 0, only the payment is tied to sysdate here, leaving every active
                    ' overpayment version in the result.
                    sSQL = sSQL + " AND SYSDATE between A.MBEGEFFDATE  and A.MENDEFFDATE "
                End If

                sSQL = sSQL + " AND A.MEFFSTATUS='A'"
                sSQL = sSQL + " AND B.MEFFSTATUS='A' "

                sSQL = sSQL + " AND B.MOVERPAYMENTID = " & iPaymentDetId

            Case 2
                ' The whole payment row is returned; iPropertyID is used only by this case.
                sSQL = "select distinct * from T_PAYMENT B WHERE B.MEFFSTATUS='A' "
                If (sDate <> "") Then
                    sSQL = sSQL + " AND to_Date('" & sDate & " " & sTime & "','MM/DD/YYYY HH24:MI:SS') between B.MBEGEFFDATE and B.MENDEFFDATE "
                End If
                sSQL = sSQL + " AND B.MPAYMENTID =" & iPaymentDetId
                sSQL = sSQL + " AND B.mpropertyid =" & iPropertyID
        End Select

        If (bEmpty = True) Then
            ' Appending 1=0 keeps the query's columns while returning no rows, which callers use
            ' to hand back an empty table of the right shape.
            sSQL = sSQL & " AND 1=0"
        End If

        If (bSortAscending = False) Then
            ' Descending order puts the version with the latest end date in row 0 and the earliest
            ' in the last row.
            sSQL = sSQL & " ORDER BY B.MENDEFFDATE DESC"
        Else
            sSQL = sSQL & " ORDER BY B.MENDEFFDATE ASC"
        End If

        objDataTable = getDataTable("PayDet", sSQL)

        Return objDataTable

    End Function

    ''' <summary>
    ''' Fills sStartDataTable and sEndDataTable with a record's state at the start and end of the
    ''' period. It first reads every active version, sorted latest end date first, then decides:
    ''' with no versions, it takes point-in-time snapshots; if the payment date lies in the period,
    ''' the start table is empty and the end table holds a version; otherwise it compares the
    ''' earliest version's begin date with the period bounds to choose a snapshot, the full history,
    ''' or empty tables.
    ''' </summary>
    Public Shared Sub GetStartEndPaymentDetail(ByVal sStartDate As String, ByVal sEndDate As String, _
                                      ByVal iPaymentDetId As Integer, _
                                      ByVal bTypePaymentRecord As Integer, ByRef sStartDataTable As DataTable, _
                                      ByRef sEndDataTable As DataTable, ByVal iPropertyID As Integer)

        Dim objDataTable As DataTable
        Dim iCount As Integer

        ' No date and descending sort, so row 0 carries the latest end date and row iCount-1 the
        ' earliest.
        objDataTable = GetPaymentDetailRecord("", "", iPaymentDetId, False, bTypePaymentRecord, iPropertyID, False)
        iCount = objDataTable.Rows.Count

        If (iCount = 0) Then
            ' No version is found without a date, so both tables fall back to snapshots at
            ' 00:00:00 on the start day and 23:59:59 on the end day.
            sStartDataTable = GetPaymentDetailRecord(sStartDate, "00:00:00", iPaymentDetId, False, bTypePaymentRecord, iPropertyID, False)
            sEndDataTable = GetPaymentDetailRecord(sEndDate, "23:59:59", iPaymentDetId, False, bTypePaymentRecord, iPropertyID, False)

        ElseIf (objDataTable.Rows(0)("MPAY_DATE") >= sStartDate And objDataTable.Rows(0)("MPAY_DATE") <= CDate(sEndDate & " 23:59:59")) Then
            ' The payment date lies inside the period, so the record did not exist at its start;
            ' the start table gets the empty shape via bEmpty.
            sStartDataTable = GetPaymentDetailRecord("", "", iPaymentDetId, True, bTypePaymentRecord, iPropertyID, False)
            If (iCount = 1) Then
                ' A single version is both current and the end-of-period state, so the history
                ' table is reused.
                sEndDataTable = objDataTable
            ElseIf (objDataTable.Rows(iCount - 1).Item("MBEGEFFDATE") > CDate(sEndDate & " 23:59:59")) Then
                ' The earliest version began after the period ended, so no snapshot at the end
                ' would match; the history is returned instead, sorted ascending so the earliest
                ' version comes first.
                sEndDataTable = GetPaymentDetailRecord("", "", iPaymentDetId, False, bTypePaymentRecord, iPropertyID, True)
            Else
                ' Otherwise an actual version covers the end instant, so a normal snapshot at
                ' 23:59:59 is taken.
                sEndDataTable = GetPaymentDetailRecord(sEndDate, "23:59:59", iPaymentDetId, False, bTypePaymentRecord, iPropertyID, False)
            End If
        Else
            ' From here the payment date lies outside the period; the comparison relies on Option
            ' Strict Off to compare the stored dates with the date strings.
            If (iCount = 1) Then
                ' One version whose payment date falls outside the period: both tables get the
                ' empty shape, so no change is reported for the period.
                sStartDataTable = GetPaymentDetailRecord("", "", iPaymentDetId, True, bTypePaymentRecord, iPropertyID, False)
                sEndDataTable = GetPaymentDetailRecord("", "", iPaymentDetId, True, bTypePaymentRecord, iPropertyID, False)

            ElseIf (objDataTable.Rows(iCount - 1).Item("MBEGEFFDATE") > sStartDate) Then
                ' The earliest version began after the start date, so nothing covered the start
                ' instant; the ascending history stands in for the start state.
                sStartDataTable = GetPaymentDetailRecord("", "", iPaymentDetId, False, bTypePaymentRecord, iPropertyID, True)
                sEndDataTable = GetPaymentDetailRecord(sEndDate, "23:59:59", iPaymentDetId, False, bTypePaymentRecord, iPropertyID, False)
            Else
                ' A version spans the start, so ordinary snapshots are taken at both ends.
                sStartDataTable = GetPaymentDetailRecord(sStartDate, "00:00:00", iPaymentDetId, False, bTypePaymentRecord, iPropertyID, False)
                sEndDataTable = GetPaymentDetailRecord(sEndDate, "23:59:59", iPaymentDetId, False, bTypePaymentRecord, iPropertyID, False)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Reports whether a remittance is flagged as a suspense account. It reads MSUSPENSEACCTSTATUS
    ''' from an active remittance version that began between dtBegDate and dtEndDate: with iSuspense
    ''' 0, status X or Y gives True; with 1, only X does. No row, a null status or any other
    ''' iSuspense value gives False; for example, status Y with iSuspense 1 returns False.
    ''' </summary>
    Public Shared Function isSuspenseAccount(ByVal iRemittanceID As Integer, _
                                             ByVal dtBegDate As Date, _
                                             ByVal dtEndDate As Date, _
                                             Optional ByVal iSuspense As Integer = 0) As Boolean

        Dim sSQL As String
        Dim bSuspense As Boolean
        Dim objDataTable As DataTable

        bSuspense = False
        'iSuspense = 0 all records , if 1 then court orders
        ' Additional filter condition: a.MBEGEFFDATE BETWEEN ? AND ?
        sSQL = " SELECT MSUSPENSEACCTSTATUS FROM T_remittance  a WHERE MREMITTANCEID = " & iRemittanceID & _
            " AND a.MBEGEFFDATE BETWEEN " & parseTimeStamp(dtBegDate) & " AND " & parseTimeStamp(dtEndDate) & " AND a.MEFFSTATUS ='A'"

        objDataTable = getDataTable("TaxDetLn", sSQL)
        ' Only the first row is examined; with no ORDER BY, which version that is when several
        ' began in the range is not fixed by the query.
        If (objDataTable.Rows.Count > 0) Then
            If (iSuspense = 0 And Not IsDBNull(objDataTable.Rows(0)("MSUSPENSEACCTSTATUS"))) Then
                If (objDataTable.Rows(0)("MSUSPENSEACCTSTATUS") = "X" Or objDataTable.Rows(0)("MSUSPENSEACCTSTATUS") = "Y") Then
                    bSuspense = True
                End If
            ElseIf (iSuspense = 1 And Not IsDBNull(objDataTable.Rows(0)("MSUSPENSEACCTSTATUS"))) Then
                If (objDataTable.Rows(0)("MSUSPENSEACCTSTATUS") = "X") Then
                    bSuspense = True
                End If
            End If
        End If

        Return bSuspense

    End Function

    ''' <summary>
    ''' Returns distinct overpayment id, tax year and property rows whose linked payment was made in
    ''' the window, plus overpayments whose own version began in it. The dates are MM/DD/YYYY
    ''' strings covering 00:00:00 on the start day to 23:59:59 on the end day; unlike the payment
    ''' query, neither branch filters on MEFFSTATUS or sysdate.
    ''' </summary>
    Public Shared Function GetGLOverPayment(ByVal sStartDate As String, ByVal sEndDate As String) As DataTable

        Dim objDataTable As DataTable
        Dim sSQL As String

        sStartDate = Replace(sStartDate, "'", "''")
        sEndDate = Replace(sEndDate, "'", "''")

        sSQL = "select distinct mOverPaymentID, MTAXYEAR, mPROPERTYID FROM "
        sSQL = sSQL & "("
        sSQL = sSQL & "select distinct B.mOverPaymentID, B.MTAXYEAR, B.mPROPERTYID"
        sSQL = sSQL & " from T_OverPAYMENT B, T_Payment P"
        sSQL = sSQL & " where (p.mpay_date between to_Date('" & sStartDate & " 00:00:00','MM/DD/YYYY HH24:MI:SS') "
        sSQL = sSQL & " and to_Date('" & sEndDate & " 23:59:59','MM/DD/YYYY HH24:MI:SS')) "
        sSQL = sSQL & " and P.mpaymentid = B.mpaymentid "
        sSQL = sSQL & " UNION "

        sSQL = sSQL & " select distinct mOverPaymentID, MTAXYEAR, mPROPERTYID"
        sSQL = sSQL & " from T_OverPAYMENT B"
        ' This branch reads T_OverPAYMENT alone, so it finds overpayments by their own version
        ' dates without a payment join.
        sSQL = sSQL & "  where (b.MBEGEFFDATE between to_Date('" & sStartDate & " 00:00:00','MM/DD/YYYY HH24:MI:SS') "
        sSQL = sSQL & " and to_Date('" & sEndDate & " 23:59:59','MM/DD/YYYY HH24:MI:SS')) "
        sSQL = sSQL & ")"
        objDataTable = getDataTable("OverPayDet", sSQL)

        Return objDataTable

    End Function

    ''' <summary>
    ''' Returns the active overpayment version in force at 00:00:00 on sStartDate, with amount and
    ''' status aliased ACTUAL and STATUS; empty if none covers that instant.
    ''' </summary>
    Public Shared Function GetStartOverPayment(ByVal sStartDate As String, ByVal iOverPaymentId As Integer) As DataTable
        Dim objDataTable As DataTable
        Dim sSQL As String

        sStartDate = Replace(sStartDate, "'", "''")

        sSQL = " Select T.mchangetimeStamp, T.MAMOUNT ACTUAL,T.MOPSTATUSDETAIL STATUS,mOverPaymentID from T_OVERPAYMENT T"
        sSQL = sSQL & " WHERE to_Date('" & sStartDate & " 00:00:00','MM/DD/YYYY HH24:MI:SS') between "
        sSQL = sSQL & " T.MBEGEFFDATE  and T.MENDEFFDATE and  T.MEFFSTATUS='A' "
        sSQL = sSQL & " and T.MOVERPAYMENTID= " & iOverPaymentId

        objDataTable = getDataTable("OverPay", sSQL)

        Return objDataTable

    End Function

    ''' <summary>
    ''' Same as GetStartOverPayment, but at 23:59:59 on sEndDate for the end-of-period state.
    ''' </summary>
    Public Shared Function GetEndOverPayment(ByVal sEndDate As String, ByVal iOverPaymentId As Integer) As DataTable
        Dim objDataTable As DataTable
        Dim sSQL As String

        sEndDate = Replace(sEndDate, "'", "''")

        sSQL = " Select T.mchangetimeStamp, T.MAMOUNT ACTUAL,T.MOPSTATUSDETAIL STATUS,mOverPaymentID from T_OVERPAYMENT T"
        sSQL = sSQL & " WHERE to_Date('" & sEndDate & " 23:59:59','MM/DD/YYYY HH24:MI:SS') between "
        sSQL = sSQL & " T.MBEGEFFDATE  and T.MENDEFFDATE and  T.MEFFSTATUS='A' "
        sSQL = sSQL & " and T.MOVERPAYMENTID= " & iOverPaymentId

        objDataTable = getDataTable("OverPay", sSQL)
        Return objDataTable

    End Function

    ''' <summary>
    ''' Inserts one T_GENERALLEDGER row recording that sChangeFld went from decFromAmt to decToAmt
    ''' for a tax detail line. The ledger start and end dates come from this instance's mdtBegDate
    ''' and mdtEndDate; the create date is TimeStamp, or the current time when it is left at its
    ''' default. Payment detail, overpayment and remittance ids not supplied are stored as 0.
    ''' </summary>
    Public Sub AddRecIntoLedger(ByVal iPropertyId As Integer, _
                                ByVal iBillType As Integer, _
                                ByVal iTaxYear As Integer, _
                                ByVal sLedgerType As String, _
                                ByVal sChangeFld As String, _
                                ByVal decFromAmt As Decimal, _
                                ByVal decToAmt As Decimal, _
                                ByVal iTaxDetLineId As Integer, _
                                ByVal iTaxSetDetId As Integer, _
                                Optional ByVal iPaymentDetId As Integer = 0, _
                                Optional ByVal iOverPaymentID As Integer = 0, _
                                Optional ByVal iRemittanceId As Integer = 0, _
                                Optional ByVal TimeStamp As Date = #1/1/1900#)

        Dim sInsSql As String
        Dim iErrNo As Integer = 0
        Dim sErrDescr As String = ""

        ' 1/1/1900 is the optional parameter's default, so seeing it means no timestamp was passed
        ' and the current time is used.
        If TimeStamp = #1/1/1900# Then
            TimeStamp = Now()
        End If

        sInsSql = "Insert into T_GENERALLEDGER(MLEDGERTYPE,MTAXDETAILLINEID,MTAXSETDETAILSID,MPROPERTYID, "
        sInsSql = sInsSql & " MBILLTYPE,MTAXYEAR, MCHANGEFIELD,MCHANGEDFIELDFROM,MCHANGEDFIELDTO, "
        sInsSql = sInsSql & " MLEDGERSTARTDATE,MLEDGERENDDATE,MLEDGERCREATEDATE,MPAYMENTDETAILID,MOVERPAYMENTID,mremittanceid)"

        ' Only the two text values are quoted, with their quotes doubled; sChangeFld is also
        ' trimmed, while ids and amounts go in as bare numbers.
        sInsSql = sInsSql & " Values('" & Replace(sLedgerType, "'", "''") & "'," & iTaxDetLineId & "," & iTaxSetDetId & "," & iPropertyId & ","
        sInsSql = sInsSql & iBillType & "," & iTaxYear & ",'" & Replace(Trim(sChangeFld), "'", "''") & "',"
        sInsSql = sInsSql & decFromAmt & "," & decToAmt & ", " & parseTimeStamp(mdtBegDate) & "," & parseTimeStamp(mdtEndDate) & ","
        sInsSql = sInsSql & parseTimeStamp(TimeStamp) & "," & iPaymentDetId & "," & iOverPaymentID & "," & iRemittanceId & " )"

        execNonSelect(sInsSql, iErrNo, sErrDescr)

    End Sub

    ''' <summary>
    ''' Looks up the active property row for iPropertyId and, by its property type and iType (0, 1
    ''' or 2), sets iTaxSetDetId and iBillType through the ByRef arguments. When no row is found, or
    ''' the type or iType matches no branch, both arguments keep the values the caller passed in.
    ''' </summary>
    Public Shared Function getLedgerDetails(ByVal iPropertyId As Integer, ByVal iTaxYear As Integer, _
        ByRef iTaxSetDetId As Integer, ByRef iBillType As Integer, _
        Optional ByVal iType As Integer = 0) As Boolean

        ' Returns the following:-
        ' For real property, the Levy Bill Type Tax Setup Detail and the City Only Tax Setup Detail
        ' For personal property, the Assessment Tax Setup Detail, and the Prepayment Tax Setup Detail.

        Dim sSql As String
        Dim odtProperty As DataTable

        sSql = " SELECT * FROM T_Property a WHERE"

        sSql = sSql + " a.mPropertyId = " & iPropertyId
        ' The year is written as text followed by 99999, so tax year Y becomes the nine-digit
        ' number Y99999, the largest nine-digit value with that prefix, before it is compared with
        ' the property's tax-year range.
        sSql = sSql + "And " & iTaxYear & "99999  between a.MBEGTAXYEAR and a.MENDTAXYEAR AND a.MEFFSTATUS ='A'"

        odtProperty = getDataTable("Prop", sSql)

        If (odtProperty.Rows.Count > 0) Then

            ' Types 800, 801 and 802 are the codes GetAuditVerificationBills labels Real, Personal
            ' and Utility; the bill types set below (15600, 15603, 15602) are the ones it labels
            ' Real, Personal and Utility.
            If (odtProperty.Rows(0).Item("mPropertyType") = 800) Then

                'Type=0 for Levy , Type=1 for City Only Levy, Type =2 Prepayment for Real Property Only
                If (iType = 0) Then    'For Levy
                    ' All three real-property choices share bill type 15600 and differ only in the
                    ' tax setup detail id.
                    iTaxSetDetId = 136000
                    iBillType = 15600
                ElseIf (iType = 1) Then    'For City Only Levy
                    iTaxSetDetId = 125000
                    iBillType = 15600
                ElseIf (iType = 2) Then ' For Prepayment
                    iTaxSetDetId = 408000
                    iBillType = 15600
                End If

            ElseIf (odtProperty.Rows(0).Item("mPropertyType") = 801) Then
                'Type=0 for Levy , Type=1 for Assessment, Type =2 Prepayment for Personal Property

                If (iType = 0) Then    'For Levy
                    ' All three personal-property choices use bill type 15603.
                    iTaxSetDetId = 427000
                    iBillType = 15603

                ElseIf (iType = 1) Then    'For Assessment
                    iTaxSetDetId = 205000
                    iBillType = 15603

                ElseIf (iType = 2) Then ' For Prepayment
                    iTaxSetDetId = 409000
                    iBillType = 15603
                End If


            ElseIf (odtProperty.Rows(0).Item("mPropertyType") = 802) Then
                'Type=0 for Levy, Type=1 for Utility Exempt, Type=2 Prepayment for Utility Property

                If (iType = 0) Then    'For Levy
                    ' All three utility choices use bill type 15602.
                    iTaxSetDetId = 446000
                    iBillType = 15602

                ElseIf (iType = 1) Then    'For Utility Exempt 
                    iTaxSetDetId = 443000
                    iBillType = 15602

                ElseIf (iType = 2) Then ' For Prepayment
                    iTaxSetDetId = 410000
                    iBillType = 15602
                End If

            End If
        End If

    End Function

End Class
