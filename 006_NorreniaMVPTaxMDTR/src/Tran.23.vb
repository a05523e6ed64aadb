Option Strict Off
Option Explicit On

Imports Norrenia.MVPTax.MD.PS
Partial Public Class Tran
	Inherits baseTran
	''' <summary>
	''' Returns the full T_TaxDetail rows, active and in effect on dtEffDate, that are linked to
	''' payment mPaymentId on property mPropertyId. The subquery joins goodpayments_v to
	''' taxdetail_detailline_v on mtaxdetaillineid and restricts both sides to the same property
	''' before collecting the mtaxdetailid values.
	''' </summary>
	Public Function getTaxDetailsForPaymetnId(ByVal mPaymentId As Integer, ByVal mPropertyId As Integer, ByRef dtTable As DataTable, ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		Dim bRetVal As Boolean = False
		Dim sSql As String
		sSql = " Select "
		sSql = sSql & "*"
		sSql = sSql & " From "
		sSql = sSql & "T_TaxDetail"
		sSql = sSql & " Where mTaxDetailId IN ("
		sSql = sSql & " Select tax.mtaxdetailid"
        sSql = sSql & " From goodpayments_v g, taxdetail_detailline_v tax"
		sSql = sSql & " Where (g.mtaxdetaillineid = tax.mtaxdetaillineid)"
		sSql = sSql & " AND (g.mpaymentid = " & mPaymentId.ToString & ")"
		sSql = sSql & " AND (g.mpropertyid = " & mPropertyId.ToString & ")"
		sSql = sSql & " AND (tax.mpropertyid = " & mPropertyId.ToString & "))"
		sSql = sSql & " AND ("
		' BETWEEN is inclusive, so a row whose mbegEffDate or mendEffDate equals dtEffDate still
		' matches.
		sSql = sSql & Parser.parseTimeStamp(dtEffDate)
        sSql = sSql & " BETWEEN mbegEffDate AND mendEffDate)"
		sSql = sSql & " AND (meffStatus = 'A')"
		logSQLStatement("test", Now(), "getTaxDetailsForPaymetnId", sSql)
		' The result is True only when execFillDataTable reports success; the rows go into dtTable
		' under the table name "AllTaxDetails".
		If moPersist.execFillDataTable("AllTaxDetails", dtTable, sSql) Then
			bRetVal = True
		End If
		getTaxDetailsForPaymetnId = bRetVal
	End Function
	''' <summary>
	''' Two different year inputs are used: iTaxYear must equal the row's mtaxyear, while lEffYear
	''' only has to fall inside the row's MbegTAXYEAR to MENDTAXYEAR range. The row must also be
	''' active and in effect on dtEffDate.
	''' </summary>
	Public Function getPrintByPropIdTaxYearBillType(ByVal lPropertyId As Integer, ByVal iTaxYear As Integer, ByVal iBillType As Integer, ByRef dttable As DataTable, ByVal dtEffDate As Date, ByVal lEffYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		Dim bRetVal As Boolean = False
		Dim sSql As String
		sSql = " " & vbTab & "SELECT * FROM t_printstatus WHERE mpropertyid = " & lPropertyId
		' The vbTab is the only separator between the tax year number and the following AND, so
		' without it the two would run together in the SQL text.
		sSql = sSql & " AND mtaxyear = " & iTaxYear & vbTab & "AND mBillType = " & iBillType
		sSql = sSql & " AND (" & lEffYear & " BETWEEN MbegTAXYEAR AND  MENDTAXYEAR )AND  mEffStatus ='A'"
		sSql = sSql & " AND (" & Parser.parseTimeStamp(dtEffDate) & " BETWEEN MBEGEFFDATE AND MENDEFFDATE)"
		logSQLStatement("test", Now(), "getPrintByPropIdTaxYearBillType", sSql)
		If moPersist.execFillDataTable("PrintStatus", dttable, sSql) Then
			bRetVal = True
		End If
		getPrintByPropIdTaxYearBillType = bRetVal
	End Function

    ''' <summary>
    ''' Any iStatus other than 600 ignores its own value and selects statuses strictly between 0 and
    ''' 600. For example, iStatus 5 and iStatus 0 both produce the same range filter. Results are
    ''' sorted newest tax year first.
    ''' </summary>
    Public Function getPendingDelete(ByVal iStatus As Integer, ByVal dtEffDate As Date, ByRef dttable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim bRetVal As Boolean = False
        Dim sSql As String

        sSql = " Select "
        sSql = sSql & "* From "
        sSql = sSql & "T_PendingDelete"
        sSql = sSql & " Where "

        If iStatus = 600 Then
            sSql = sSql & "(mStatus = " & iStatus & ")"
        Else
            sSql = sSql & "(mStatus > " & 0 & ")"
            sSql = sSql & " AND (mStatus < " & 600 & ")"
        End If

        ' Only active rows whose effective date range contains dtEffDate are kept, on top of the
        ' status filter.
        sSql = sSql & " AND (meffStatus = 'A')"
        sSql = sSql & " AND (" & Parser.parseTimeStamp(dtEffDate) & " BETWEEN mbegEffDate AND mendEffDate)"
        sSql = sSql & " Order By mTaxYear DESC "
        logSQLStatement("test", Now(), "getPendingDelete", sSql)

        If moPersist.execFillDataTable("PendingDelete", dttable, sSql) Then
            bRetVal = True
        End If

        getPendingDelete = bRetVal
    End Function

    ''' <summary>
    ''' Uses the same status rule as getPendingDelete to find pending-delete property ids, then
    ''' returns the matching T_Property rows.
    ''' </summary>
    Public Function getPropertiesPendingDelete(ByVal iStatus As Integer, ByVal dtEffDate As Date, ByRef dttable As DataTable, ByVal lEffTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim bRetVal As Boolean = False
        Dim sSql As String

        sSql = " Select "
        sSql = sSql & "* From "
        sSql = sSql & "T_Property"
        sSql = sSql & " Where mPropertyId IN ("
        sSql = sSql & " Select "
        sSql = sSql & "mPropertyId From "
        sSql = sSql & "T_PendingDelete"
        sSql = sSql & " Where "
        If iStatus = 600 Then
            sSql = sSql & "(mStatus = " & iStatus & ")"
        Else
            sSql = sSql & "(mStatus > " & 0 & ")"
            sSql = sSql & " AND (mStatus < " & 600 & ")"
        End If
        sSql = sSql & " AND (meffStatus = 'A')"
        sSql = sSql & " AND (" & Parser.parseTimeStamp(dtEffDate) & " BETWEEN mbegEffDate AND mendEffDate))"
        ' The closing parenthesis on the previous line ends the subquery, so this filter and the
        ' next one apply to T_Property rows. Properties are chosen by tax-year range here, not by
        ' effective date.
        sSql = sSql & " AND (meffStatus = 'A')"
        sSql = sSql & " AND (" & lEffTaxYear & " BETWEEN mBegTaxYear AND mEndTaxYear)"


        logSQLStatement("test", Now(), "getPropertiesPendingDelete", sSql)

        If moPersist.execFillDataTable("Property", dttable, sSql) Then
            bRetVal = True
        End If
        getPropertiesPendingDelete = bRetVal
    End Function
	''' <summary>
	''' sWhereClause is placed directly after the FROM list and is followed by AND. It must
	''' therefore start with WHERE and a complete condition. Only remittances with MVPPROCESSSTATUS
	''' 'P' are returned, each joined to its property.
	''' </summary>
	Public Function searchRemittance(ByVal sWhereClause As String, ByVal lEffTaxYear As Integer, ByVal dtEffdate As Date, ByRef sData(,) As String, ByVal lResultLimit As Integer, ByRef bMoreRecords As Boolean, Optional ByRef sOrderBy As String = "", Optional ByVal iPropertyType As Integer = 800, Optional ByVal bSplBen As Boolean = False, Optional ByVal sActiveType As String = "", Optional ByVal iOrderByType As Integer = 0, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		Dim bRetVal As Boolean = False
		Dim sSql As String
		sSql = " Select Distinct "
		sSql = sSql & " T_REMITTANCE.MPROPERTYID,T_REMITTANCE.MPROPERTYNUMBER, T_REMITTANCE.MREMITTANCEID, T_REMITTANCE.MTAXYEAR, T_REMITTANCE.MAPPLICATIONCODE, T_REMITTANCE.MBATCHNUMBER, "
		sSql = sSql & " T_REMITTANCE.MSEQUENCENUMBER,T_REMITTANCE.MCASHPROCESSDATE, T_REMITTANCE.MAMOUNTPAID, T_REMITTANCE.MCHECKNUMBER1, T_REMITTANCE.MCHECKNUMBER2, T_REMITTANCE.MLENDERCODE, "
		sSql = sSql & " T_REMITTANCE.MBANKCODE, T_REMITTANCE.MVPPROCESSSTATUS, T_REMITTANCE.MRECSTATUS, T_Property.MPROPERTYNUM1,T_Property.MPROPERTYNUM2, T_Property.MPROPERTYTYPE  FROM T_REMITTANCE, T_Property " & sWhereClause
		sSql = sSql & " AND T_REMITTANCE.MPROPERTYID =  T_Property.MPROPERTYID "
		' Remittance rows are matched by effective date, while property rows are matched by tax
		' year range.
		sSql = sSql & " AND " & Parser.parseTimeStamp(dtEffdate) & " BETWEEN T_REMITTANCE.MBEGEFFDATE AND T_REMITTANCE.MENDEFFDATE AND T_REMITTANCE.MEFFSTATUS ='A' "
		sSql = sSql & " AND " & lEffTaxYear & " BETWEEN T_Property.MBEGTAXYEAR AND T_Property.MENDTAXYEAR AND T_Property.MEFFSTATUS ='A' "
		sSql = sSql & " AND T_REMITTANCE.MVPPROCESSSTATUS ='P' "
		' Only 800, 801 or 802 add a property-type filter. Any other iPropertyType value returns
		' remittances for every type.
		If iPropertyType = 800 Then
			sSql = sSql & " AND T_PROPERTY.mpropertyType = " & 800
		ElseIf iPropertyType = 801 Then
			sSql = sSql & " AND T_PROPERTY.mpropertyType = " & 801
		ElseIf iPropertyType = 802 Then
			sSql = sSql & " AND T_PROPERTY.mpropertyType = " & 802
		End If
		' Only whether sOrderBy is non-empty matters, because the sort column is always
		' MCASHPROCESSDATE. An iOrderByType of 1 sorts ascending, and any other value sorts
		' descending.
		If sOrderBy <> "" Then
			sSql = sSql & " Order By  MCASHPROCESSDATE "
			If iOrderByType = 1 Then
				sSql = sSql & " ASC "
			Else
				sSql = sSql & " DESC "
			End If
		End If

		logSQLStatement("test", Now(), "searchRemittance", sSql)
		' sData, the row limit, bMoreRecords and the error arguments are all passed to
		' execFillArray, which fills the array instead of a DataTable.
		If moPersist.execFillArray(sSql, sData, lResultLimit, False, bMoreRecords, lErrNo, sErrDescr) Then
			bRetVal = True
		End If
		searchRemittance = bRetVal
	End Function
	''' <summary>
	''' Returns the property's T_Payment rows for one tax year that are active and in effect on
	''' dtEffDate.
	''' </summary>
	Public Function GetTaxPaymentsByPropId(ByVal iPropertyId As Integer, ByVal iTaxyear As Integer, ByRef dttable As DataTable, ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		Dim bRetVal As Boolean = False
		Dim sSql As String

		sSql = " SELECT * FROM T_Payment WHERE mtaxyear = " & iTaxyear & " AND mpropertyid = " & iPropertyId
		sSql = sSql & " AND (" & Parser.parseTimeStamp(dtEffDate) & " Between MBEGEFFDATE and MENDEFFDATE) and MEFFSTATUS ='A' "
		logSQLStatement("test", Now(), "GetTaxPaymentsByPropId", sSql)
		If moPersist.execFillDataTable("Payment", dttable, sSql) Then
			bRetVal = True
		End If
		GetTaxPaymentsByPropId = bRetVal
	End Function
	''' <summary>
	''' Finds tax detail lines of the property from other tax years (mtaxyear differs from iTaxyear)
	''' that have payment details tied to iTaxyear payments. In other words, it finds where payments
	''' for that year were applied to other years. A second query then loads the T_taxdetail headers
	''' of those lines.
	''' </summary>
	Public Function GetReviseTaxDetailByPaymentId(ByVal iPropertyId As Integer, ByVal iTaxyear As Integer, ByRef dtTaxDetData As DataTable, ByRef dtTaxDetLnData As DataTable, ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		Dim bRetVal As Boolean = False
		Dim sSql As String
		sSql = " SELECT * FROM T_taxdetailLine WHERE mpropertyid = " & iPropertyId & " AND mtaxyear <> " & iTaxyear
		sSql = sSql & " AND (" & Parser.parseTimeStamp(dtEffDate) & " Between MBEGEFFDATE and MENDEFFDATE) and MEFFSTATUS ='A' "
		sSql = sSql & " AND mTaxDetaillineID IN ( SELECT DISTINCT mtaxdetailLineid FROM T_paymentdetail WHERE "
		sSql = sSql & " (" & Parser.parseTimeStamp(dtEffDate) & " Between MBEGEFFDATE and MENDEFFDATE) and MEFFSTATUS ='A' and mpaymentid "
		sSql = sSql & " IN (SELECT MpaymentId FROM T_Payment WHERE mtaxyear = " & iTaxyear & " AND mpropertyid = " & iPropertyId
		sSql = sSql & " AND (" & Parser.parseTimeStamp(dtEffDate) & " Between MBEGEFFDATE and MENDEFFDATE) and MEFFSTATUS ='A')) "
		logSQLStatement("test", Now(), "GetReviseTaxDetailByPaymentId", sSql)
		' bRetVal reflects the first fill here. Only this first statement is passed to
		' logSQLStatement.
		If moPersist.execFillDataTable("TaxDetLn", dtTaxDetLnData, sSql) Then
			bRetVal = True
		End If

		' Adds one more nesting level than the line query: payments lead to payment detail lines,
		' those lead to tax detail lines, and those lead to tax detail headers. Each level is
		' restricted to active rows in effect on dtEffDate.
		sSql = " SELECT * FROM T_taxdetail WHERE mpropertyid = " & iPropertyId & " AND mtaxyear <> " & iTaxyear
		sSql = sSql & " AND (" & Parser.parseTimeStamp(dtEffDate) & " Between MBEGEFFDATE and MENDEFFDATE) and MEFFSTATUS ='A' "
		sSql = sSql & " AND mTaxDetailID IN ( SELECT Distinct mTaxDetailID FROM T_taxdetailLine WHERE "
		sSql = sSql & " (" & Parser.parseTimeStamp(dtEffDate) & " Between MBEGEFFDATE and MENDEFFDATE) and MEFFSTATUS ='A' "
		sSql = sSql & " AND mTaxDetaillineID IN ( SELECT DISTINCT mtaxdetailLineid FROM T_paymentdetail WHERE "
		sSql = sSql & " (" & Parser.parseTimeStamp(dtEffDate) & " Between MBEGEFFDATE and MENDEFFDATE) and MEFFSTATUS ='A' and mpaymentid "
		sSql = sSql & " IN (SELECT MpaymentId FROM T_Payment WHERE mtaxyear = " & iTaxyear & " AND mpropertyid = " & iPropertyId
		sSql = sSql & " AND (" & Parser.parseTimeStamp(dtEffDate) & " Between MBEGEFFDATE and MENDEFFDATE) and MEFFSTATUS ='A' )))"
		' The second fill runs even if the first failed, and its failure forces False. The method
		' therefore returns True only when both fills succeed.
		If Not moPersist.execFillDataTable("TaxDet", dtTaxDetData, sSql) Then
			bRetVal = False
		End If
		GetReviseTaxDetailByPaymentId = bRetVal
	End Function
	''' <summary>
	''' Lists tax bills produced for one property and year, taken only from batches whose control
	''' row has mOneBill 'N'. The most recently created bill comes first.
	''' </summary>
	Public Function GetTaxBillHistory(ByVal iPropertyid As Integer, ByVal iTaxYear As Integer, ByRef odtDataTable As DataTable, Optional ByVal lErrNo As Integer = 0, Optional ByVal sErrDescr As String = "") As Boolean
		Dim bAns As Boolean
		Dim sSql As String
        ' The quoted aliases become the column headings of the DataTable. The tax year is turned
        ' into text with To_Char.
        sSql = " SELECT tb.MDATECREATED ""  Date   "", tb.MPROPERTYNUMBER ""Property Number"", To_Char(tb.mtaxyear,'9999') ""Tax Year"", tb.F016_Address Name,"
		' The four address fields are joined with the || concatenation operator and no separator
		' between them, giving a single Address column.
		sSql = sSql & " tb.F017_Address || tb.F018_Address|| tb.F019_Address || tb.F020_Address Address FROM "
		sSql = sSql & " t_reporttaxbillbatchcontrol tc join t_reporttaxbillbatchdata tb on tc.mtaxbillbatchid = tb.mtaxbillbatchid "
		sSql = sSql & " WHERE tc.mOneBill = 'N' and tb.mpropertyid = " & iPropertyid & " AND tb.mtaxyear = " & iTaxYear
		sSql = sSql & " ORDER BY tb.MDATECREATED DESC "
		' bAns starts as the Boolean default of False and becomes True only when the fill
		' succeeds.
		If moPersist.execFillDataTable("Tax", odtDataTable, sSql) Then
			bAns = True
		End If
		GetTaxBillHistory = bAns
	End Function
End Class
