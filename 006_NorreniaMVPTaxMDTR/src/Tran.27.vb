' Builds Oracle SQL text for tax bill change reasons, lenders, notices, remittances, payments,
' user-defined fields and credit setup, and returns each result set to the caller in a DataTable.
' Every method joins its filter values straight into the SQL string, sometimes logs the text with
' logSQLStatement, and then passes it to moPersist.execFillDataTable. The Boolean that call
' returns is the method's own result. Most queries keep only rows with effective status 'A' whose
' begin and end effective dates cover either SYSDATE or a caller date formatted by
' Parser.parseTimeStamp. The methods share no state except moPersist, and none of them needs to be
' called before another.
Option Strict Off
Option Explicit On
Imports Norrenia.MVPTax.MD.PS

Partial Public Class Tran
	Inherits baseTran
	
	
	''' <summary>
	''' Returns State Tax and City Tax totals for one property, tax year and payment as the UNION of
	''' two grouped queries. The first covers bill type 15601 joined to T_Sdat_newconstruction with
	''' tax set details 300000 and 301000. The second covers bill type 15600 joined to
	''' T_Sdat_Real_ArValues with tax set details 100000 and 101000. Each output row is one bill
	''' date, tax year, bill type and change reason description.
	''' </summary>
	Public Function getChangeReasonDetail(ByRef dtDataTable As DataTable, ByVal iPropertyId As Integer, ByVal iPaymentId As Integer, ByVal iTaxYear As Integer, Optional ByVal lErrNo As Integer = 0, Optional ByVal sErrDescr As String = "") As Boolean
		Dim sSql As String
		' The VB multiplications run before concatenation, so the SQL holds literals such as
		' 300000. DECODE puts a line's MFUNDNETTAX into one fund column and 0 into the other. For
		' example, lines of 50 on 300000 and 20 on 301000 give State Tax 50 and City Tax 20.
		' Oracle names UNION result columns after this first SELECT, so the second branch's "Bill
		' Type" alias does not show in the output.
		sSql = "SELECT T_TaxDetail.MBILLDATE ""Bill Date"", DECODE(T_TaxDetail.mBillType," & 15601 & ",'Paty Year') ""BillType"", TO_CHAR(T_TaxDetail.mtaxyear,'9999') ""Tax Year"", SUM(DECODE(MTAXSETDETAILSID,  " & 1000 * 300 & ",MFUNDNETTAX,0 )) ""State Tax"", "
		sSql = sSql & " SUM(DECODE(MTAXSETDETAILSID,  " & 1000 * 301 & ",MFUNDNETTAX,0 )) AS ""City Tax"", T_systype.MDESCR  ""Change Reason"" "
		sSql = sSql & " FROM T_TaxDetail, T_TaxDetailline, T_Sdat_newconstruction,T_systype WHERE T_Sdat_newconstruction.MPROPERTYID = t_Taxdetail.MPROPERTYID AND"
		sSql = sSql & " T_TaxDetail.mtaxdetailid = T_TaxDetailline.mtaxdetailid AND (MTAXSETDETAILSID =  " & 1000 * 300 & " OR MTAXSETDETAILSID =  " & 1000 * 301 & ") AND"
		sSql = sSql & " T_TaxDetailline.mpropertyid = " & iPropertyId & " And T_TaxDetailline.mtaxyear = " & iTaxYear & " And T_Sdat_newconstruction.mtaxyear = " & iTaxYear
		' The tax year is joined as text before 99999, so a year of 2020 becomes the literal
		' 202099999. That literal must fall within the T_systype tax year range for the change
		' reason description to join.
		sSql = sSql & " AND  T_systype.MTYPECODE = T_Sdat_newconstruction.MASSMT_CHANGE_REASON AND " & iTaxYear & "99999 BETWEEN T_systype.MBEGTAXYEAR AND T_systype.MENDTAXYEAR AND  T_systype.MEFFSTATUS = 'A' AND T_systype.MSYSTYPECATEGORYID = " & 9009
        sSql = sSql & " AND T_Sdat_newconstruction .mpropertyid = " & iPropertyId & " AND T_TaxDetail.mpropertyid = " & iPropertyId & "  AND T_TaxDetail.mbillType = " & 15601
        sSql = sSql & " AND SYSDATE BETWEEN T_TaxDetail.MBEGEFFDATE AND T_TaxDetail.MENDEFFDATE AND T_TaxDetail.MEFFSTATUS = 'A' "
        sSql = sSql & " AND SYSDATE BETWEEN  T_TaxDetailLine.MBEGEFFDATE AND T_TaxDetailLine.MENDEFFDATE AND T_TaxDetailLine.MEFFSTATUS = 'A' "
		sSql = sSql & " AND SYSDATE BETWEEN  T_Sdat_newconstruction.MBEGEFFDATE AND T_Sdat_newconstruction.MENDEFFDATE AND T_Sdat_newconstruction.MEFFSTATUS = 'A'"
		' This subquery keeps only tax detail lines that have an active T_PaymentDetail row for
		' iPaymentId. Its closing parenthesis comes at the end of the next line, so the two lines
		' must change together.
		sSql = sSql & " AND T_TaxDetailLine.mTaxDetailLineid in (select distinct mTaxDetailLineid from T_PaymentDetail where mPaymentid = " & iPaymentId
		sSql = sSql & " AND SYSDATE BETWEEN  T_PaymentDetail.MBEGEFFDATE AND T_PaymentDetail.MENDEFFDATE AND T_PaymentDetail.MEFFSTATUS = 'A')"
		sSql = sSql & " GROUP BY T_TaxDetail.MBILLDATE, T_TaxDetail.mtaxyear, T_TaxDetail.mBillType,T_systype.MDESCR "
		' At least one fund sum must be above zero, so a bill that carries only one of the two
		' funds is kept in the result.
		sSql = sSql & " HAVING(SUM(DECODE(MTAXSETDETAILSID," & 1000 * 300 & ", MFUNDNETTAX, 0)) > 0 Or SUM(DECODE(MTAXSETDETAILSID, " & 1000 * 301 & ", MFUNDNETTAX, 0)) > 0)"
		'07/21/08 added city fund for FL
		sSql = sSql & " UNION"
		' UNION rather than UNION ALL removes duplicate rows across the two branches. This branch
		' repeats the first branch's joins, date windows and payment subquery, but for bill type
		' 15600 and the real-property assessment table.
		sSql = sSql & " SELECT T_TaxDetail.MBILLDATE ""Bill Date"", DECODE(T_TaxDetail.mBillType," & 15600 & ", 'Real') ""Bill Type"", TO_CHAR(T_TaxDetail.mtaxyear,'9999') ""Tax Year"", SUM(DECODE(MTAXSETDETAILSID," & 100 * 1000 & " ,MFUNDNETTAX,0 )) ""State Tax"", "
		sSql = sSql & " SUM(DECODE(MTAXSETDETAILSID, " & 101 * 1000 & " ,MFUNDNETTAX,0 )) AS ""City Tax"", T_systype.MDESCR ""Change Reason"" "
		sSql = sSql & " FROM T_TaxDetail, T_TaxDetailline, T_Sdat_Real_ArValues,T_systype WHERE T_Sdat_Real_ArValues.MPROPERTYID = t_Taxdetail.MPROPERTYID AND "
		sSql = sSql & " T_TaxDetail.mtaxdetailid = T_TaxDetailline.mtaxdetailid AND (MTAXSETDETAILSID =  " & 100 * 1000 & " OR MTAXSETDETAILSID =  " & 101 * 1000 & ") AND "
		sSql = sSql & " T_TaxDetailline.mpropertyid = " & iPropertyId & " And T_TaxDetailline.mtaxyear = " & iTaxYear & " And T_Sdat_Real_ArValues.mtaxyear = " & iTaxYear
		sSql = sSql & " AND  T_systype.MTYPECODE = T_Sdat_Real_ArValues .MASSMT_CHANGE_REASON AND " & iTaxYear & "99999 BETWEEN T_systype.MBEGTAXYEAR AND T_systype.MENDTAXYEAR AND  T_systype.MEFFSTATUS = 'A' AND T_systype.MSYSTYPECATEGORYID = " & 9009
        sSql = sSql & " AND T_Sdat_Real_ArValues .mpropertyid = " & iPropertyId & " AND T_TaxDetail.mpropertyid = " & iPropertyId & " AND T_TaxDetail.mbillType = " & 15600
        sSql = sSql & " AND SYSDATE BETWEEN T_TaxDetail.MBEGEFFDATE AND T_TaxDetail.MENDEFFDATE AND T_TaxDetail.MEFFSTATUS = 'A'"
        sSql = sSql & " AND SYSDATE BETWEEN  T_TaxDetailLine.MBEGEFFDATE AND T_TaxDetailLine.MENDEFFDATE AND T_TaxDetailLine.MEFFSTATUS = 'A'"
        sSql = sSql & " AND SYSDATE BETWEEN  T_Sdat_Real_ArValues.MBEGEFFDATE AND T_Sdat_Real_ArValues.MENDEFFDATE AND T_Sdat_Real_ArValues.MEFFSTATUS = 'A'"
		sSql = sSql & " AND T_TaxDetailLine.mTaxDetailLineid in (select distinct mTaxDetailLineid from T_PaymentDetail where mPaymentid = " & iPaymentId
        sSql = sSql & " AND SYSDATE BETWEEN  T_PaymentDetail.MBEGEFFDATE AND T_PaymentDetail.MENDEFFDATE AND T_PaymentDetail.MEFFSTATUS = 'A')"
        sSql = sSql & " GROUP BY T_TaxDetail.MBILLDATE,  T_TaxDetail.mBillType,T_TaxDetail.mtaxyear,T_systype.MDESCR "
		sSql = sSql & " HAVING(SUM(DECODE(MTAXSETDETAILSID, " & 100 * 1000 & ", MFUNDNETTAX, 0)) > 0 Or SUM(DECODE(MTAXSETDETAILSID, " & 101 * 1000 & ", MFUNDNETTAX, 0)) > 0)"
        'Changed state from done PY only before (no PH prev year before). Now realy due is added. 

        Return moPersist.execFillDataTable("Change", dtDataTable, sSql, Nothing)
        
    End Function
	
	''' <summary>
	''' Links lenders to the property through t_lenderproperty on both lender code and bank code, so
	''' a lender matches only when both codes agree. The active-status test applies to t_lender
	''' only, and no effective-date window is used.
	''' </summary>
	Public Function getLenderByPropId(ByVal iPropertyId As Integer, ByRef sData(,) As String, ByRef dttable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		Dim sSql As String = " Select "
		
		sSql = sSql & " tl.maddress1, tl.maddress2, tl.mbankcode, tl.mbankname,"
		sSql = sSql & " tl.mchangetimestamp, tl.mcity, tl.mcountry, tl.meffstatus, tl.mfax,"
		sSql = sSql & " tl.mlendercode, tl.mlenderid, tl.mname, tl.mphone, tl.mstate,"
		sSql = sSql & " tl.muserid, tl.mzipcode"
		sSql = sSql & " From "
		sSql = sSql & "t_lender tl, t_lenderproperty tlp"
		sSql = sSql & " Where "
		sSql = sSql & "(tl.mlendercode = tlp.mlendercode)"
		sSql = sSql & " AND (tl.mbankcode = tlp.mbankcode)"
		sSql = sSql & " AND (tl.mEffStatus = 'A')"
		sSql = sSql & " AND (tlp.mpropertyid = " & iPropertyId & ")"
		
        ' The statement is logged under the "test" label and the method name before it runs.
        logSQLStatement("test", Now, "getLenderByPropId", sSql, 0, "")
        Return moPersist.execFillDataTable("Lender", dttable, sSql, Nothing)
		
	End Function
	
	Public Function GetNoticeByPropertyId(ByVal iPropertyId As Integer, ByRef odtData As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		Dim sSQL As String
		' TO_CHAR turns the print date into mm/dd/yyyy text, so the "Date" column holds strings.
		' The ORDER BY uses the raw MPRINTDATE, which keeps newest-first order correct across
		' years.
		sSQL = " SELECT TO_CHAR(MPRINTDATE,'mm/dd/yyyy') ""Date"", MPARTYNAME_SENT ""Party Name"", MPARTYADDRESS_SENT ""Address"" "
		' The alias "Notice Description " includes a trailing space inside the quotes, so code
		' that reads the column by name must include that space.
		sSQL = sSQL & " ,MREPORTNAME ""Notice Description ""  FROM T_REPORTS_CORRESPONDENCE_HIST "
		sSQL = sSQL & " WHERE MPROPERTYID_SENT = " & iPropertyId & " Order by MPRINTDATE desc"
		
		logSQLStatement("test", Now, "GetNoticeByPropertyId", sSQL, 0, "")
        Return moPersist.execFillDataTable("Notice", odtData, sSQL, Nothing)
    End Function
	
	''' <summary>
	''' Returns the active, currently effective remittance rows for one batch whose
	''' MCASHEFFECTIVEDATE exactly equals the literal Parser.parseTimeStamp builds from dtEffDate.
	''' Because the test is equality, a stored value that differs from that literal in any part is
	''' not returned. The version window is checked against SYSDATE, not dtEffDate.
	''' </summary>
	Public Function getRemittancebyBatch(ByVal lBatchNo As Integer, ByRef sData(,) As String, ByRef dtTable As DataTable, ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		Dim sSql As String
		Dim bRet As Boolean = False
		
		sSql = " Select "
		sSql = sSql & "MREMITTANCEID, MBEGEFFDATE, MENDEFFDATE, MUSERID, MEFFSTATUS, MCHANGETIMESTAMP, MTAXYEAR, MPROPERTYID, MINTERFACECONTROLID, "
		sSql = sSql & "MROWNUMBER, MPROPERTYNUMBER, MAPPLICATIONCODE, MPROCESSINGDATE, MBATCHNUMBER, MSEQUENCENUMBER, MCASHPROCESSDATE, "
		sSql = sSql & "MCASHEFFECTIVEDATE, MAMOUNTPAID, MRECORDKEY, MCHECKDIGIT, MMISCELLANEOUSFIELD, MCASHIERNUMBER, MSTUBNUMBER, MCHECKNUMBER1, "
		sSql = sSql & "MCHECKNUMBER2, MRECSTATUS, MVPPROCESSSTATUS, MVPPROCESSDATE, MLENDERCODE, MBANKCODE, MSUSPENSEACCTSTATUS,MINVALIDRECEIPTGL "
		sSql = sSql & " From "
		sSql = sSql & "T_Remittance"
		sSql = sSql & " Where "
		sSql = sSql & "(mbatchnumber  = " & lBatchNo & ")"
		sSql = sSql & " AND ( MCASHEFFECTIVEDATE  = " & Parser.parseTimeStamp(dtEffDate) & ")"
		sSql = sSql & " AND (meffStatus = 'A')"
		sSql = sSql & " AND ("
		sSql = sSql & " Sysdate "
		sSql = sSql & " BETWEEN mbegEffDate AND mendEffDate)"
		
		logSQLStatement("test", Now, "getRemittancebyBatch", sSql, 0, "")
		' bRet simply mirrors the fill result. A failed fill returns False and leaves no other
		' error detail in this method.
		If moPersist.execFillDataTable("Remittance", dtTable, sSql, Nothing) Then
			bRet = True
		Else
			bRet = False
		End If
		
		Return bRet
		
	End Function
	''' <summary>
	''' Lists the distinct cash effective dates in a batch. Unlike getRemittancebyBatch, it picks
	''' row versions whose effective window covers dtEffDate instead of SYSDATE, so it returns the
	''' batch as it stood on that date.
	''' </summary>
	Public Function getEffDtForBatch(ByVal lBatchNo As Integer, ByRef sData(,) As String, ByRef dtTable As DataTable, ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		Dim sSql As String
		Dim bRet As Boolean = False
		
		sSql = " Select "
		sSql = sSql & "Distinct(MCASHEFFECTIVEDATE)"
		sSql = sSql & " From "
		sSql = sSql & "T_Remittance"
		sSql = sSql & " Where "
		sSql = sSql & "(mbatchnumber  = " & lBatchNo & ")"
		sSql = sSql & " AND (meffStatus = 'A')"
		sSql = sSql & " AND ("
		sSql = sSql & Parser.parseTimeStamp(dtEffDate)
		sSql = sSql & " BETWEEN mbegEffDate AND mendEffDate)"
		
		logSQLStatement("test", Now, "getEffDtForBatch", sSql, 0, "")
		If moPersist.execFillDataTable("EffDates", dtTable, sSql, Nothing) Then
			bRet = True
		Else
			bRet = False
		End If
		
		Return bRet
		
	End Function
	''' <summary>
	''' Returns the active payments recorded under one remittance, using row versions current at
	''' SYSDATE. The dtEffDate argument is not part of the SQL.
	''' </summary>
	Public Function getPaymentsByRemittanceId(ByVal lRemittanceID As Integer, ByRef sData(,) As String, ByRef dtTable As DataTable, ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		Dim sSql As String
		Dim bRet As Boolean = False
		
		sSql = " Select "
		sSql = sSql & "MPAYMENTID, MBEGEFFDATE, MENDEFFDATE, MBEGTAXYEAR, MENDTAXYEAR, MTAXYEAR, MEFFSTATUS, MUSERID, MCHANGETIMESTAMP, "
		sSql = sSql & "MPROPERTYNUMBER, MPROPERTYID, MPAYMENTSOURCE, MREMITTANCEID, MEFFECTIVE_DATE, MPAY_DATE, MALLOCATIONMETHOD, MAMT_PAID, "
		sSql = sSql & "MSTATUS, MOVERPAYMENT, MOVERNOMINALFEE, MVOIDREASON, MBADCHECKREASON, MABATE_REASON, MOTHER_REASON"
		sSql = sSql & " From "
		sSql = sSql & "T_Payment"
		sSql = sSql & " Where "
		sSql = sSql & "(mremittanceId  = " & lRemittanceID & ")"
		sSql = sSql & " AND (meffStatus = 'A')"
		sSql = sSql & " AND ("
		sSql = sSql & "Sysdate BETWEEN mbegEffDate AND mendEffDate)"
		
		' The log entry is written under the name getPaymentsByPropertyId, so look for this query
		' in logs under that name.
		logSQLStatement("test", Now, "getPaymentsByPropertyId", sSql, 0, "")
		If moPersist.execFillDataTable("Payment", dtTable, sSql, Nothing) Then
			bRet = True
		Else
			bRet = False
		End If
		
		Return bRet
		
	End Function
	''' <summary>
	''' Returns a property's payments whose MEFFECTIVE_DATE is strictly later than dtEffDate, so a
	''' payment dated exactly dtEffDate is left out. Row versions are still chosen by SYSDATE.
	''' </summary>
	Public Function getPaymentsAfterDtForProperty(ByVal iPropertyID As Integer, ByRef sData(,) As String, ByRef dtTable As DataTable, ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		Dim sSql As String
		Dim bRet As Boolean = False
		
		sSql = " Select "
		sSql = sSql & "MPAYMENTID, MBEGEFFDATE, MENDEFFDATE, MBEGTAXYEAR, MENDTAXYEAR, MTAXYEAR, MEFFSTATUS, MUSERID, MCHANGETIMESTAMP, "
		sSql = sSql & "MPROPERTYNUMBER, MPROPERTYID, MPAYMENTSOURCE, MREMITTANCEID, MEFFECTIVE_DATE, MPAY_DATE, MALLOCATIONMETHOD, MAMT_PAID, "
		sSql = sSql & "MSTATUS, MOVERPAYMENT, MOVERNOMINALFEE, MVOIDREASON, MBADCHECKREASON, MABATE_REASON, MOTHER_REASON"
		sSql = sSql & " From "
		sSql = sSql & "T_Payment"
		sSql = sSql & " Where "
		sSql = sSql & "(mPropertyId  = " & iPropertyID & ")"
		sSql = sSql & " AND (MEFFECTIVE_DATE > " & Parser.parseTimeStamp(dtEffDate) & ")"
		sSql = sSql & " AND (meffStatus = 'A')"
		sSql = sSql & " AND ("
		sSql = sSql & "Sysdate BETWEEN mbegEffDate AND mendEffDate)"
		
		logSQLStatement("test", Now, "getPaymentsAfterDtForProperty", sSql, 0, "")
		If moPersist.execFillDataTable("Payment", dtTable, sSql, Nothing) Then
			bRet = True
		Else
			bRet = False
		End If
		
		Return bRet
		
	End Function
	
	''' <summary>
	''' Returns user-defined field parameters whose system type belongs to iCategoryId. Both the
	''' parameter and its system type must be active and effective at dtEffDate. When sOrder is
	''' True, a second system type alias ts1 is joined through mudfgroupid. Parameters whose group
	''' has no system type in the companion category then drop out, and rows are ordered by group
	''' display order, then field sequence. Without sOrder there is no ORDER BY, so row order is not
	''' fixed.
	''' </summary>
	Public Function getUDFParametersByCategoryId(ByVal iCategoryId As Integer, ByRef dtTable As DataTable, ByVal dtEffDate As DateTime, Optional ByVal lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "", Optional ByVal sOrder As Boolean = False) As Boolean
		
		Dim sSql As String
		Dim bRet As Boolean
		bRet = False
		
		sSql = " Select "
		sSql = sSql & "tu.mudfparametersid, tu.mbegeffdate, tu.mendeffdate, tu.mbegtaxyear, "
		sSql = sSql & "tu.mendtaxyear, tu.mchangetimestamp, tu.meffstatus, tu.msystypeid, "
		sSql = sSql & "tu.mudflength, tu.mudfsequence, tu.mudftype, tu.muserid, tu.mudfgroupid, tu.mudfdisplaytype"
		sSql = sSql & " From "
		sSql = sSql & "t_udfparameters tu, t_systype ts"
		If sOrder = True Then
			sSql = sSql & ", t_systype ts1"
		End If
		sSql = sSql & " Where "
		sSql = sSql & "(tu.msystypeid = ts.msystypeid)"
		sSql = sSql & " AND (ts.msystypecategoryid = " & iCategoryId & ")"
		sSql = sSql & " AND (tu.meffstatus = 'A')"
		sSql = sSql & " AND (ts.meffstatus = 'A')"
		sSql = sSql & " AND ("
		sSql = sSql & Parser.parseTimeStamp(dtEffDate)
		sSql = sSql & " BETWEEN tu.mbegEffDate AND tu.mendEffDate)"
		sSql = sSql & " AND ("
		sSql = sSql & Parser.parseTimeStamp(dtEffDate)
		sSql = sSql & " BETWEEN ts.mbegEffDate AND ts.mendEffDate)"
		If sOrder = True Then
			sSql = sSql & " AND (tu.mudfgroupid = ts1.msystypeid)"
			' VB evaluates + before &, so the companion category is the number iCategoryId plus
			' 10. For example, category 45 becomes 55 in the SQL.
			sSql = sSql & " AND (ts1.msystypecategoryid = " & iCategoryId + 10 & ")"
			sSql = sSql & " Order By ts1.mdisplayorder, tu.mudfsequence"
		End If
		
		If moPersist.execFillDataTable("UDFParameters", dtTable, sSql, Nothing) Then
			bRet = True
		Else
			bRet = False
		End If
		
		Return bRet
		
	End Function
	''' <summary>
	''' Returns a property's stored user-defined field values (MDATA), one row per MSYSTYPEID, in
	''' the versions effective at dtEffDate. MSYSTYPEID is also a column of the parameter rows from
	''' getUDFParametersByCategoryId, so callers can match values to parameters on that column.
	''' </summary>
	Public Function getUDFPropertyByPropId(ByVal iPropertyId As Integer, ByRef dtTable As DataTable, ByVal dtEffDate As DateTime, Optional ByVal lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		
		Dim sSql As String
		Dim bRet As Boolean
		bRet = False
		
		sSql = " Select "
		sSql = sSql & "MUDFPROPERTYID, MBEGEFFDATE, MENDEFFDATE, MBEGTAXYEAR, MENDTAXYEAR, MSYSTYPEID, "
		sSql = sSql & "MPROPERTYID, MUSERID, MEFFSTATUS, MCHANGETIMESTAMP, MDATA"
		sSql = sSql & " From "
		sSql = sSql & "T_UDFProperty"
		sSql = sSql & " Where "
		sSql = sSql & "(mPropertyId = " & iPropertyId & ")"
		sSql = sSql & " AND (meffstatus = 'A')"
		sSql = sSql & " AND ("
		sSql = sSql & Parser.parseTimeStamp(dtEffDate)
		sSql = sSql & " BETWEEN mBegEffDate AND mEndEffDate)"
		
		If moPersist.execFillDataTable("UDFProperty", dtTable, sSql, Nothing) Then
			bRet = True
		Else
			bRet = False
		End If
		
		Return bRet
		
	End Function
	''' <summary>
	''' Returns the tax set detail rows joined to fund profile and system type for one tax year. All
	''' three tables must be active with tax year ranges that cover lEffTaxYear. The fixed filters
	''' keep only bill type 15600, fund type 400 and fund ids above 9111. The short aliases (ID,
	''' PropType, FlInd, RFactor, FundType, Mult, Jur) are the column names callers read.
	''' </summary>
	Public Function getAllCredits(ByVal lEffTaxYear As Integer, ByRef dttable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		
		Dim sSql As String
		Dim bRet As Boolean
		bRet = False
		sSql = " SELECT T_T.mTaxSetDetailsId ID,t_t.mpropertytype PropType,t_t.mbilltype, t_f.mfundid, t_s.mtypecode,t_t.mtaxrate, "
		sSql = sSql & "t_t.mintrate, t_t.mdisc1rate, t_t.mdisc2rate, t_t.mfileindicator FlInd,"
		sSql = sSql & " t_f.mratefactor RFactor, t_f.mfundtype FundType, t_f.mmultiplier Mult,"
		sSql = sSql & " t_f.mjuryhierarchy Jur  FROM T_TAXSETDETAILS t_t, T_FUNDPROFILE t_f, T_SYSTYPE t_s"
		sSql = sSql & " WHERE  (t_t.mfundprofileid = t_f.mfundprofileid)"
		sSql = sSql & " AND (t_f.mfundid = t_s.msystypeid)"
		sSql = sSql & " AND (" & lEffTaxYear & "  BETWEEN T_T.Mbegtaxyear AND T_T.mendTaxYear) AND (T_T.meffstatus = 'A')"
		sSql = sSql & " AND (" & lEffTaxYear & "  BETWEEN T_F.Mbegtaxyear AND T_f.mendTaxYear) AND (T_F.meffstatus = 'A')"
		sSql = sSql & " AND (" & lEffTaxYear & "  BETWEEN T_S.Mbegtaxyear AND T_S.mendTaxYear) AND (T_S.meffstatus = 'A')"
		sSql = sSql & " AND (t_t.mbilltype = 15600) AND (T_F.MfundType = 400) AND (t_f.mfundid > 9111) "
		' The sort groups rows by property type, then bill type, fund type and type code, so rows
		' for one property type are adjacent.
		sSql = sSql & " ORDER BY t_t.mpropertytype,t_t.mbilltype, t_f.mfundtype, t_s.mtypecode"
		
		If moPersist.execFillDataTable("AllCredits", dttable, sSql, Nothing) Then
			bRet = True
		Else
			bRet = False
		End If
		
		Return bRet
	End Function
	''' <summary>
	''' Returns every column of the active schedule rows for one credit setup id whose tax year
	''' range covers lEffTaxYear, in schedule number order. SELECT * means the columns follow the
	''' table definition. The filter column is spelled MCREDITSSETUPID.
	''' </summary>
	Public Function getScheduleByCredit(ByVal iCreditSetupId As Integer, ByRef dttable As DataTable, ByVal lEffTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		
		Dim sSql As String
		Dim bRet As Boolean
		bRet = False
		sSql = " SELECT * from T_CREDITSCHEDULE "
		sSql = sSql & " WHERE MCREDITSSETUPID = " & iCreditSetupId
		sSql = sSql & " AND " & lEffTaxYear & " BETWEEN MBEGTAXYEAR and MENDTAXYEAR AND (meffstatus = 'A')"
		sSql = sSql & " Order by MSCHEDULENUMBER"
		
		If moPersist.execFillDataTable("Schedule", dttable, sSql, Nothing) Then
			bRet = True
		Else
			bRet = False
		End If
		
		Return bRet
	End Function
	''' <summary>
	''' Returns every active credit setup row whose tax year range covers lEffTaxYear, with no
	''' effective-date window. The fill uses the table name "Schedule", the same name
	''' getScheduleByCredit uses.
	''' </summary>
	Public Function getCreditSetup(ByRef dttable As DataTable, ByVal lEffTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		
		Dim sSql As String
		Dim bRet As Boolean
		bRet = False
		sSql = " SELECT * FROM T_CREDITSETUP WHERE "
		sSql = sSql & lEffTaxYear & " BETWEEN MBEGTAXYEAR and MENDTAXYEAR AND (meffstatus = 'A')"
		
		If moPersist.execFillDataTable("Schedule", dttable, sSql, Nothing) Then
			bRet = True
		Else
			bRet = False
		End If
		
		Return bRet
	End Function
End Class
