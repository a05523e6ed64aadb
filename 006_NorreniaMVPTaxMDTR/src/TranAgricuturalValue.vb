Option Strict Off
Option Explicit On
Imports System.Data.OleDb

Imports Norrenia.MVPTax.MD.PS
Imports System.Data

Partial Public Class Tran
	Inherits baseTran

	''' <summary>
	''' Builds Oracle SQL text for lookups of property, tax sets, overpayments, transfers, city
	''' credits and general-ledger totals, and hands each query to moPersist.execFillDataTable under
	''' a named table. Each method returns the success flag of that fill call, with the rows landing
	''' in the caller's DataTable; the exception is the dated getTranferofProperty overload, which
	''' fills a local table and only reports whether any row matched. Most filters keep rows whose
	''' status is 'A' and whose begin/end tax-year or effective-date columns bracket the year or
	''' date passed in. Many methods log their SQL through TransactionLog.logSQLStatement just
	''' before running it. The methods share no state besides moPersist and can be called in any
	''' order.
	''' </summary>
	Function doesPropertyChangeInTaxYear(ByRef dtTable As System.Data.DataTable, ByVal sPropertyNumber As String, ByVal lEffTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

		Dim bFunctionReturn As Boolean = False
		' Inner-joins property, party-property, deeded owner, site address and description, so a
		' property number yields rows only when all five have an active record covering
		' lEffTaxYear.
		Dim sSQL As String = " Select "
		sSQL = sSQL & "p.mpropertynumber ""Prop Number"", p.mbegtaxyear ""Prop Beg"", p.mendtaxyear ""Prop End"", pp.mbegtaxyear ""Party P Beg"", "
		sSQL = sSQL & "pp.mendtaxyear ""Party P End"", DO.mbegtaxyear ""Deed Beg"", DO.mendtaxyear ""Deed End"", sa.mbegtaxyear ""Site Beg"", "
		sSQL = sSQL & "sa.mendtaxyear ""Site End"", d.mbegtaxyear ""Desc Beg"", d.mendtaxyear ""Desc End"" "
		sSQL = sSQL & " From "
		sSQL = sSQL & "t_property p, t_partyproperty pp, t_deededowner DO, t_siteaddress sa, T_Description d "
		sSQL = sSQL & " Where "
		' Single quotes are doubled so the number stays a valid SQL literal, e.g. O'Hara becomes
		' O''Hara inside the quotes.
		sSQL = sSQL & "p.mpropertynumber = '" & Replace(sPropertyNumber, "'", "''") & "'"
		sSQL = sSQL & " AND p.mpropertyid = pp.mpropertyid AND p.mpropertyid = sa.mpropertyid"
		sSQL = sSQL & " AND p.mdeededownerid = DO.mdeededownerid AND p.mpropertyid = d.mpropertyid"
		' The year is concatenated as a bare number, e.g. 2021 gives "AND 2021 BETWEEN
		' p.mbegtaxyear AND p.mendtaxyear"; BETWEEN is inclusive at both ends.
		sSQL = sSQL & " AND " & lEffTaxYear & " BETWEEN p.mbegtaxyear AND p.mendtaxyear"
		sSQL = sSQL & " AND " & lEffTaxYear & " BETWEEN pp.mbegtaxyear AND pp.mendtaxyear"
		sSQL = sSQL & " AND " & lEffTaxYear & " BETWEEN DO.mbegtaxyear AND DO.mendtaxyear"
		sSQL = sSQL & " AND " & lEffTaxYear & " BETWEEN sa.mbegtaxyear AND sa.mendtaxyear"
		sSQL = sSQL & " AND " & lEffTaxYear & " BETWEEN d.mbegtaxyear AND d.mendtaxyear"
		sSQL = sSQL & " AND p.meffstatus = 'A' AND pp.meffstatus = 'A' AND DO.meffstatus = 'A'"
		sSQL = sSQL & " AND sa.meffstatus = 'A' AND d.meffstatus = 'A'"
		' The return mirrors the fill call; whatever matched is in dtTable.
		If moPersist.execFillDataTable("TransactionTaxYear", dtTable, sSQL, Nothing) Then
			bFunctionReturn = True
		End If
		Return bFunctionReturn
	End Function
    
    Function getStaticSummaryAcct(ByRef dtTable As DataTable, ByVal sQryWhere As String, ByVal iTaxYear As Integer, ByVal dtEffDate As Date, ByVal lEffTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim bFunctionReturn As Boolean = False
        Dim sSQL As String = " Select "
        ' MFUNDFLATTAX is summed per fund and account; DECODE takes MACCOUNTDR when MFUNDTYPE is
        ' 400 and MACCOUNTCR otherwise, and the alias reuses the name MACCOUNTCR so the ORDER BY
        ' sorts on the chosen account.
        sSQL = sSQL & " t_f.mfundid,DECODE(MFUNDTYPE, 400,MACCOUNTDR,  MACCOUNTCR) as MACCOUNTCR, t_s.mtypecode name , SUM(MFUNDFLATTAX)  tot " & vbTab & "   "
        sSQL = sSQL & " FROM T_TAXSETDETAILS t_t, T_FUNDPROFILE t_f, T_SYSTYPE t_s, T_TAXDETAILLINE tdl"
        sSQL = sSQL & " WHERE (tdl.MTAXSETDETAILSID = t_t.MTAXSETDETAILSID AND"
        sSQL = sSQL & " (t_t.mfundprofileid = t_f.mfundprofileid)"
        sSQL = sSQL & " AND (t_f.mfundid = t_s.msystypeid))"
        ' Detail lines must cover dtEffDate and match iTaxYear exactly, while the tax set, fund
        ' profile and type rows are matched against lEffTaxYear instead.
        sSQL = sSQL & " AND " & Parser.parseDate(dtEffDate) & " BETWEEN tdl.MBEGEFFDATE AND tdl.MENDEFFDATE AND tdl.MEFFSTATUS = 'A' and tdl.mtaxyear = " & iTaxYear
        sSQL = sSQL & " AND (" & lEffTaxYear & " BETWEEN T_T.Mbegtaxyear AND T_T.mendTaxYear) AND (T_T.meffstatus = 'A')"
        sSQL = sSQL & " AND (" & lEffTaxYear & " BETWEEN T_F.Mbegtaxyear AND T_f.mendTaxYear) AND (T_F.meffstatus = 'A')"
        sSQL = sSQL & " AND (" & lEffTaxYear & " BETWEEN T_S.Mbegtaxyear AND T_S.mendTaxYear) AND (T_S.meffstatus = 'A')"
        ' sQryWhere is appended verbatim after AND, so it must be a complete condition; blank or
        ' whitespace-only text adds nothing, and it must not be Nothing because Trim is called on
        ' it.
        If sQryWhere.Trim.Length > 0 Then
            sSQL = sSQL & " AND " & sQryWhere
        End If
        ' Oracle does not accept a select alias in GROUP BY, so the DECODE expression is repeated
        ' here.
        sSQL = sSQL & " GROUP BY t_f.mfundid, DECODE(MFUNDTYPE, 400,MACCOUNTDR,  MACCOUNTCR),t_s.mtypecode"
        sSQL = sSQL & " ORDER BY MACCOUNTCR "
        If moPersist.execFillDataTable("StateSummary", dtTable, sSQL, Nothing) Then
            bFunctionReturn = True
        End If
        Return bFunctionReturn
    End Function


	Function getOverPaymentsByPaymentId(ByVal lPaymentID As Integer, ByRef sData(,) As String, ByRef dtTable As System.Data.DataTable, ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

		Dim bFunctionReturn As Boolean = False
		' Returns every column of active overpayment rows for the payment whose effective-date
		' window contains dtEffDate.
		Dim sSQL As String = " Select *"
		sSQL = sSQL & " From "
		sSQL = sSQL & "T_OverPayment"
		sSQL = sSQL & " Where "
		sSQL = sSQL & "(mpaymentId  = " & lPaymentID & ")"
		sSQL = sSQL & " AND ("
		' The date is rendered by Parser.parseTimeStamp and sits in the SQL as a literal compared
		' with the row's begin and end effective dates.
		sSQL = sSQL & " " & Parser.parseTimeStamp(dtEffDate) & " "
		sSQL = sSQL & " BETWEEN mbegEffDate AND mendEffDate)"
		sSQL = sSQL & " AND (meffStatus = 'A')"
		' The SQL is logged before it runs, so the text is recorded even when the fill fails.
		TransactionLog.logSQLStatement("test", Now, "getOverPaymentsByPaymentId", sSQL, 0, "")
		If moPersist.execFillDataTable("OverPayment", dtTable, sSQL, Nothing) Then
			bFunctionReturn = True
		End If
		Return bFunctionReturn
	End Function


    Function GetPartYearByPropTax(ByVal iPropertyId As Integer, ByVal iTaxYear As Integer, ByRef dtTable As DataTable, ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim bFunctionReturn As Boolean = False
        Dim sSQL As String = " Select "
        ' T_SYSTYPE is joined twice: alias a turns MCYCLECODE_1331 into a description within
        ' category 8000, alias b does the same for MASSMT_CHANGE_REASON within category 9009,
        ' alongside the state and city basis.
        sSQL = sSQL & " MSTATE_BASIS ,MCITY_BASIS, a.MDESCR mCycleCode,b.MDESCR Reason FROM T_SDAT_NEWCONSTRUCTION,T_SYSTYPE a,"
        sSQL = sSQL & " T_SYSTYPE b WHERE a.MSYSTYPECATEGORYID = 8000 AND a.MTYPECODE = MCYCLECODE_1331"
        sSQL = sSQL & " AND b.MSYSTYPECATEGORYID = 9009 AND b.MTYPECODE = MASSMT_CHANGE_REASON AND"
        sSQL = sSQL & Parser.parseTimeStamp(dtEffDate) & " between T_SDAT_NEWCONSTRUCTION.MBEGEFFDATE and T_SDAT_NEWCONSTRUCTION.MENDEFFDATE and T_SDAT_NEWCONSTRUCTION.MEFFSTATUS ='A' "
        ' The tax year gets the digits 99999 appended before comparison, e.g. iTaxYear 2020 yields
        ' 202099999 tested against a.MBEGTAXYEAR and a.MENDTAXYEAR.
        sSQL = sSQL & " and " & iTaxYear & "99999 between a.MBEGTAXYEAR and a.MENDTAXYEAR and a.MEFFSTATUS ='A' "
        sSQL = sSQL & " and " & iTaxYear & "99999 between b.MBEGTAXYEAR and b.MENDTAXYEAR and b.MEFFSTATUS ='A' "
        sSQL = sSQL & " and MtaxYear = " & iTaxYear & " and mPropertyId = " & iPropertyId
        sSQL = sSQL & " and T_SDAT_NEWCONSTRUCTION.MTaxyear = " & iTaxYear
        TransactionLog.logSQLStatement("test", Now(), "GetPartYearByPropTax", sSQL, 0, "")
        If moPersist.execFillDataTable("PartyYear", dtTable, sSQL, Nothing) Then
            bFunctionReturn = True
        End If
        Return bFunctionReturn
    End Function

    Function getPropertyByPropNumAndPropType(ByVal sPropNum As String, ByVal iPropertyType As Int32, ByVal lEffTaxyear As Int32, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim bFunctionReturn As Boolean = False

        Dim sSQL As String = " Select "
        ' Selects every column of the active property row with this number and type whose tax-year
        ' range covers lEffTaxyear.
        sSQL = sSQL & " * FROM T_Property"
        sSQL = sSQL & " WHERE mPropertyNumber ='" & Replace(sPropNum, "'", "''") & "' AND mPropertyType = " & iPropertyType
        sSQL = sSQL & " and " & lEffTaxyear & " between MBEGTAXYEAR and MENDTAXYEAR and MEFFSTATUS ='A' "
        TransactionLog.logSQLStatement("Property", Now(), "GetPartYearByPropTax", sSQL, 0, "")
        If moPersist.execFillDataTable("Property", dtTable, sSQL, Nothing) Then
            bFunctionReturn = True
        End If
        Return bFunctionReturn
    End Function

    Function getUtilityAssessment(ByVal iPropertyid As Int32, ByVal iTaxyear As Int32, ByRef dtTable As DataTable, ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim bFunctionReturn As Boolean = False
        Dim sSQL As String = " Select "
        ' Fetches utility tax values for one property and exact tax year, restricted to the active
        ' row whose effective window contains dtEffDate.
        sSQL = sSQL & " * FROM T_UTILITYTAXVALUES"
        sSQL = sSQL & " WHERE mPropertyId =" & iPropertyid & " AND mtaxyear = " & iTaxyear
        sSQL = sSQL & " And " & Parser.parseTimeStamp(dtEffDate) & " between MBEGEFFDATE and MENDEFFDATE and MEFFSTATUS ='A' "
        TransactionLog.logSQLStatement("test", Now(), "getUtilityAssessment", sSQL, 0, "")
        If moPersist.execFillDataTable("Property", dtTable, sSQL, Nothing) Then
            bFunctionReturn = True
        End If
        Return bFunctionReturn
    End Function

    Function getTranferofProperty(ByRef dtData As DataTable, ByVal iPropertyid As Int32, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim bFunctionReturn As Boolean = False
        Dim sSQL As String = " Select "
        ' The three transfer tables join on MTRANSFERHISTORYID, so one history entry yields a row
        ' per combination of its from and to records.
        sSQL = sSQL & " * FROM T_TRANSFERHISTORY a,  T_TRANSFERFROM b, T_TRANSFERTO c "
        sSQL = sSQL & " WHERE b.MTRANSFERHISTORYID = a.MTRANSFERHISTORYID AND c.MTRANSFERHISTORYID = a.MTRANSFERHISTORYID "
        ' Only transfer types 2, 3 and 4 qualify, and the from-side record must have status O or
        ' C; the property is matched on the from side (b).
        sSQL = sSQL & " AND (MTRANSFERtYPE = 2 OR MTRANSFERtYPE = 3 OR MTRANSFERtYPE = 4 ) "
        sSQL = sSQL & " AND (b.MtRANSFERSTATUS = 'O' OR b.MtRANSFERSTATUS = 'C') "
        sSQL = sSQL & " AND b.mpropertyid = " & iPropertyid
        ' Newest transfers come first, so row 0 is the latest matching transfer.
        sSQL = sSQL & " Order by a.MTRANSFERDATE desc "
        TransactionLog.logSQLStatement("Transfer", Now(), "getTranferofProperty", sSQL, 0, "")
        If moPersist.execFillDataTable("Property", dtData, sSQL, Nothing) Then
            bFunctionReturn = True
        End If
        Return bFunctionReturn
    End Function

    Function getTranferofProperty(ByVal iPropertyid As Int32, ByVal dtBegDate As Date, ByVal dtEndDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' This overload keeps its table local and serves as an existence check: True only when the
        ' fill succeeds and returns at least one row.
        Dim dtData As DataTable = New DataTable
        Dim bFunctionReturn As Boolean = False
        Dim sSQL As String = " Select "
        sSQL = sSQL & " * FROM T_TRANSFERHISTORY a,  T_TRANSFERFROM b, T_TRANSFERTO c "
        sSQL = sSQL & " WHERE b.MTRANSFERHISTORYID = a.MTRANSFERHISTORYID AND c.MTRANSFERHISTORYID = a.MTRANSFERHISTORYID "
        ' Both dates are rendered by Parser.parseTimeStamp, and BETWEEN includes transfers dated
        ' exactly at dtBegDate or dtEndDate.
        sSQL = sSQL & " AND MTRANSFERDATE BETWEEN " & Parser.parseTimeStamp(dtBegDate) & " AND " & Parser.parseTimeStamp(dtEndDate)
        sSQL = sSQL & " AND (MTRANSFERtYPE = 2 OR MTRANSFERtYPE = 3 OR MTRANSFERtYPE = 4 ) "
        sSQL = sSQL & " AND (b.MtRANSFERSTATUS = 'O' OR b.MtRANSFERSTATUS = 'C') "
        sSQL = sSQL & " AND b.mpropertyid = " & iPropertyid
        sSQL = sSQL & " Order by a.MTRANSFERDATE desc "
        TransactionLog.logSQLStatement("Transfer", Now(), "getTranferofProperty", sSQL, 0, "")
        If moPersist.execFillDataTable("Property", dtData, sSQL, Nothing) Then
            If dtData.Rows.Count > 0 Then
                bFunctionReturn = True
                dtData = Nothing
            End If
        End If
        Return bFunctionReturn
    End Function
    Function getCitySplCredits(ByRef dtData As DataTable, ByVal iTaxYear As Integer, ByVal lEffTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim bFunctionReturn As Boolean = False

        Dim sSQL As String = " Select "
        ' Returns the credit setup's MFUNDID with every column of the matching property credit
        ' rows.
        sSQL = sSQL & "  MFUNDID, c.* FROM T_CREDITSETUP a, T_PROPERTYCREDITENROLL b, T_PROPERTYCREDITS c "
        ' Limits setups to year-based ones flagged 'C' that do not require approval ('Y'), active
        ' for lEffTaxYear.
        sSQL = sSQL & " WHERE a.MYEARBASED = 1 AND a.MSDATCOBIND ='C' AND a.MAPPROVALREQD <> 'Y' "
        sSQL = sSQL & " AND  a.MCREDITSSETUPID = b.MCREDITSSETUPID "
        sSQL = sSQL & " AND " & lEffTaxYear & " BETWEEN a.MBEGTAXYEAR AND a.MENDTAXYEAR AND a.meffstatus ='A'"
        ' Enrollment and credit rows are checked against the database clock (SYSDATE), not a date
        ' passed in, so results depend on when the query runs.
        sSQL = sSQL & " AND SYSDATE BETWEEN b.mbegeffdate AND b.mendeffdate AND b.meffstatus ='A'"
        ' An enrollment qualifies only if its end year is at or after iTaxYear.
        sSQL = sSQL & " AND MENDENROLLENDYEAR >= " & iTaxYear
        sSQL = sSQL & " AND c.MPROPERTYCREDITENROLLID = b.MPROPERTYCREDITENROLLID "
        sSQL = sSQL & " AND SYSDATE BETWEEN c.mbegeffdate AND c.mendeffdate AND c.meffstatus ='A'"
        ' VB evaluates the subtraction before &, so iTaxYear 2021 puts "c.MTAXYEAR = 2020" into
        ' the SQL, selecting the prior year's credit rows.
        sSQL = sSQL & " AND c.MTAXYEAR = " & iTaxYear - 1
        TransactionLog.logSQLStatement("Credit", Now(), "getTranferofProperty", sSQL, 0, "")
        If moPersist.execFillDataTable("Credit", dtData, sSQL, Nothing) Then
            bFunctionReturn = True
        End If
        Return bFunctionReturn
    End Function

    Function getCitySplSchedule(ByRef dtData As DataTable, ByVal iCreditSetupId As Integer, ByVal iScheduleNo As Integer, ByVal lEffTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim sSQL As String = ""
        Dim bFunctionReturn As Boolean = False
        sSQL = sSQL & "  SELECT * FROM T_CREDITSCHEDULE a WHERE "
        sSQL = sSQL & lEffTaxYear & " BETWEEN a.MBEGTAXYEAR AND a.MENDTAXYEAR AND a.meffstatus ='A' "
        ' The schedule number is shifted by one before concatenation, e.g. iScheduleNo 0 selects
        ' MSCHEDULENUMBER 1.
        sSQL = sSQL & " AND a.MCREDITSSETUPID = " & iCreditSetupId & " AND MSCHEDULENUMBER = " & iScheduleNo + 1
        TransactionLog.logSQLStatement("Schedule", Now, "getCitySplSchedule", sSQL, 0, "")

        If moPersist.execFillDataTable("Schedule", dtData, sSQL, Nothing) Then
            bFunctionReturn = True
        End If

        Return bFunctionReturn
    End Function

    Function getMonthlyCollection(ByRef dtData As DataTable, ByVal iMonth As Integer, ByVal iYear As Integer, ByVal lEffTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim bFunctionReturn As Boolean = False
        Dim sSQL As String = " Select "
        ' Groups posted ledger changes by credit account, tax set and long name for one calendar
        ' month.
        sSQL = sSQL & " MACCOUNTCR AccountNo, MLONGNAME Name,  a.MTAXSETDETAILSID TaxSetId,"
        ' amount is the net change; a row moving from 100 to 250 adds 150, while ToAmt and fromAmt
        ' keep the two sides separately.
        sSQL = sSQL & " SUM(MCHANGEDFIELDTO-MCHANGEDFIELDFROM) amount,SUM(MCHANGEDFIELDTO) ToAmt,SUM(MCHANGEDFIELDFROM) fromAmt  "
        sSQL = sSQL & " FROM T_GENERALLEDGER a, T_TAXSETDETAILS b"
        sSQL = sSQL & " WHERE a.MTAXSETDETAILSID = b.MTAXSETDETAILSID AND "
        sSQL = sSQL & lEffTaxYear & " BETWEEN b.MBEGTAXYEAR AND b.MENDTAXYEAR AND b.MEFFSTATUS ='A'"
        sSQL = sSQL & " AND (MLEDGERTYPE='P') AND (MCHANGEFIELD='A' OR MCHANGEFIELD='I')"
        ' TO_CHAR with 'MM' gives text such as '03', and TO_NUMBER turns it into 3 so it compares
        ' with iMonth 3; the year is extracted the same way.
        sSQL = sSQL & " AND TO_NUMBER(TO_CHAR(MLEDGERSTARTDATE,'MM')) =" & iMonth
        sSQL = sSQL & " AND TO_NUMBER(TO_CHAR(MLEDGERSTARTDATE,'YYYY')) =" & iYear
        sSQL = sSQL & " GROUP BY MACCOUNTCR, a.MTAXSETDETAILSID,MLONGNAME"
        sSQL = sSQL & " Order by MACCOUNTCR"
        TransactionLog.logSQLStatement("Monthly", Now, "getMonthlyCollection", sSQL, 0, "")
        If moPersist.execFillDataTable("Schedule", dtData, sSQL, Nothing) Then
            bFunctionReturn = True
        End If
        Return bFunctionReturn
    End Function


    Function getMonthlyCollection(ByRef dtData As DataTable, ByVal lEffTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim bFunctionReturn As Boolean = False
        Dim sSQL As String = " Select "
        ' DECODE maps each listed bill type to a label prefixed to mLongName by ||, e.g. 15601
        ' gives "Part Year " plus the name; an unlisted type yields null, which Oracle's || treats
        ' as empty, leaving just the name.
        sSQL = sSQL & " mAccountCr AccountNo ,DECODE(t_t.mbilltype,15600,'Real ',15601,'Part Year ',15602, 'Utility ',15603, 'Personal ', 15604, 'Real Special Benefits ', 15605, 'Part Year Special Benefits ',15606,'Utility Special Benefits ') ||"
        ' The zero columns give this list the same aliases as the month-based overload (AccountNo,
        ' Name, TaxSetId, amount, ToAmt, fromAmt), so it returns every active tax set with zero
        ' totals.
        sSQL = sSQL & " mLongName Name, mTaxSetDetailsId TaxSetId, 0 amount, 0 ToAmt, 0 fromAmt "
        sSQL = sSQL & " FROM T_TAXSETDETAILS t_t, T_FUNDPROFILE t_f, T_SYSTYPE t_s"
        sSQL = sSQL & " WHERE (    (t_t.mfundprofileid = t_f.mfundprofileid)"
        sSQL = sSQL & " AND (t_f.mfundid = t_s.msystypeid))"
        sSQL = sSQL & " AND ( " & lEffTaxYear & " BETWEEN T_T.Mbegtaxyear AND T_T.mendTaxYear) AND (T_T.meffstatus = 'A')"
        sSQL = sSQL & " AND ( " & lEffTaxYear & " BETWEEN T_F.Mbegtaxyear AND T_f.mendTaxYear) AND (T_F.meffstatus = 'A')"
        sSQL = sSQL & " AND ( " & lEffTaxYear & " BETWEEN T_S.Mbegtaxyear AND T_S.mendTaxYear) AND (T_S.meffstatus = 'A') "
        ' Only tax sets whose fund type is 100 or 200 are listed.
        sSQL = sSQL & " AND (mfundtype = 100  Or mfundtype = 200) "
        sSQL = sSQL & " ORDER BY mAccountCr"

        TransactionLog.logSQLStatement("Monthly", Now, "getMonthlyCollection", sSQL, 0, "")
        If moPersist.execFillDataTable("Schedule", dtData, sSQL, Nothing) Then
            bFunctionReturn = True
        End If

        Return bFunctionReturn
    End Function

    Function getMonthlyStateTaxCollected(ByRef dtData As DataTable, ByVal iMonth As Integer, ByVal iYear As Integer, ByVal lEffTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim bFunctionReturn As Boolean = False
        Dim sSQL As String = " Select "

        ' Nets ledger changes for fund 9101 per fund and long name, using the same P ledger type
        ' and A/I change-field filter as the monthly collection.
        sSQL = sSQL & " mfundid, mlongName, SUM(MCHANGEDFIELDTO - MCHANGEDFIELDFROM) amt"
        sSQL = sSQL & " FROM T_TAXSETDETAILS t_t, T_FUNDPROFILE t_f, T_GENERALLEDGER G"
        sSQL = sSQL & " WHERE ((t_t.mfundprofileid = t_f.mfundprofileid)"
        sSQL = sSQL & " AND g.MTAXSETDETAILSID = t_t.MTAXSETDETAILSID      )"
        sSQL = sSQL & " AND (" & lEffTaxYear & " BETWEEN T_T.Mbegtaxyear AND T_T.mendTaxYear) AND (T_T.meffstatus = 'A')"
        sSQL = sSQL & " AND (" & lEffTaxYear & "  BETWEEN T_F.Mbegtaxyear AND T_f.mendTaxYear) AND (T_F.meffstatus = 'A') "
        sSQL = sSQL & " AND mfundid = 9101"
        sSQL = sSQL & " AND mLedgerType = 'P' AND (mChangeField = 'A' OR mChangeField = 'I') "
        ' A ledger row counts only if both its start date and its end date fall in iMonth of
        ' iYear; a row starting in March and ending in April is left out of both months.
        sSQL = sSQL & " AND TO_NUMBER(TO_CHAR(MLEDGERSTARTDATE,'MM')) =" & iMonth
        sSQL = sSQL & " AND TO_NUMBER(TO_CHAR(MLEDGERSTARTDATE,'YYYY')) =" & iYear
        sSQL = sSQL & " AND TO_NUMBER(TO_CHAR(MLEDGERENDDATE,'MM')) =" & iMonth
        sSQL = sSQL & " AND TO_NUMBER(TO_CHAR(MLEDGERENDDATE,'YYYY')) =" & iYear
        sSQL = sSQL & " GROUP BY mfundid, mlongName"
        TransactionLog.logSQLStatement("Monthly", Now, "getMonthlyStateTaxCollected", sSQL, 0, "")
        If moPersist.execFillDataTable("Monthly", dtData, sSQL, Nothing) Then
            bFunctionReturn = True
        End If
        Return bFunctionReturn
    End Function

End Class
