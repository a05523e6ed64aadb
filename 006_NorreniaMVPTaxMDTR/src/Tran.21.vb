' Retrieval methods of the Tran class that read effective-dated payment, overpayment,
' payment-detail, remittance and new-construction rows into a DataTable supplied by the caller.
' Each query-building method concatenates its filters into SQL text, writes that text through
' logSQLStatement, then passes it with a result-table name to moPersist.execFillDataTable, and
' returns True only when that call reports success. Most queries pick the row version that is
' active (meffStatus 'A') and whose begin/end effective window contains an as-of date rendered by
' parseTimeStamp. The methods share no state beyond moPersist, and none depends on another having
' been called first.
Option Strict Off
Option Explicit On

Imports Norrenia.MVPTax.MD.PS
Imports System
Imports System.Text
Imports System.Data
Imports System.Data.OleDb

Partial Public Class Tran
    Inherits baseTran
#Region " Methods (Retrieval) "

    ''' <summary>
    ''' Returns every active payment version in force at dtEffDate for one property, across all tax
    ''' years. The property id is an Integer, so it is concatenated as plain digits. The rows go
    ''' into dtTable under the table name "Payment".
    ''' </summary>
    Public Function getPaymentsByPropertyId(ByVal lPropertyID As Integer, ByRef sData(,) As String, ByRef dtTable As DataTable, ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSQL As String
        Dim bInd As Boolean = False

        sSQL = " Select "
        sSQL = sSQL + "MPAYMENTID, MBEGEFFDATE, MENDEFFDATE, MBEGTAXYEAR, MENDTAXYEAR, MTAXYEAR, MEFFSTATUS, MUSERID, MCHANGETIMESTAMP, "
        sSQL = sSQL + "MPROPERTYNUMBER, MPROPERTYID, MPAYMENTSOURCE, MREMITTANCEID, MEFFECTIVE_DATE, MPAY_DATE, MALLOCATIONMETHOD, MAMT_PAID, "
        sSQL = sSQL + "MSTATUS, MOVERPAYMENT, MOVERNOMINALFEE, MVOIDREASON, MBADCHECKREASON, MABATE_REASON, MOTHER_REASON"
        sSQL = sSQL + " From "
        sSQL = sSQL + "T_Payment"
        sSQL = sSQL + " Where "
        sSQL = sSQL + "(mpropertyId  = " & lPropertyID & ")"
        sSQL = sSQL + " AND (meffStatus = 'A')"
        sSQL = sSQL + " AND ("
        ' BETWEEN includes both ends, so a version whose mendEffDate equals the as-of timestamp
        ' still matches. If two versions shared a boundary instant, both would be returned.
        sSQL = sSQL + parseTimeStamp(dtEffDate)
        sSQL = sSQL + " BETWEEN mbegEffDate AND mendEffDate)"
        ' Newest tax year comes first. Within a year, the latest effective date comes first, then
        ' the latest pay date, then the latest change time. Example: of two payments for the same
        ' tax year with equal mEffective_Date, the one with the later mPay_Date is the first row.
        sSQL = sSQL + " Order By mtaxyear DESC "
        sSQL = sSQL + ", mEffective_Date DESC "
        sSQL = sSQL + ", mPay_Date DESC "
        sSQL = sSQL + ", mchangetimestamp DESC "

        ' The statement is logged before it runs, so whether it is logged does not depend on the
        ' outcome of the fill.
        logSQLStatement("test", Now(), "getPaymentsByPropertyId", sSQL)
        ' bInd stays False unless the fill reports success, so the Boolean result mirrors
        ' execFillDataTable exactly.
        If moPersist.execFillDataTable("Payment", dtTable, sSQL) Then
            bInd = True
        End If
        getPaymentsByPropertyId = bInd
    End Function

    ''' <summary>
    ''' Reads rows from INITIALPAYMENTS whose pay date falls in the inclusive range dtFrom..dtTo and
    ''' whose allocation method is one of three codes. Unlike the T_Payment queries, there is no
    ''' effective-status or effective-window filter, so every stored row in the range qualifies.
    ''' </summary>
    Public Function getFuturePayForBackBook(ByRef dtTable As DataTable, ByVal dtFrom As Date, ByVal dtTo As Date, ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSQL As String
        Dim bInd As Boolean = False

        sSQL = " Select "
        sSQL = sSQL + "*"
        sSQL = sSQL + " From INITIALPAYMENTS"
        sSQL = sSQL + " Where "
        sSQL = sSQL + "(MPAY_DATE  BETWEEN " & parseTimeStamp(dtFrom) & " AND " & parseTimeStamp(dtTo) & ")"
        ' The integer codes are concatenated inside single quotes, so the clause becomes IN
        ' ('204', '258', '259') and compares against string literals rather than numbers.
        sSQL = sSQL + " AND (mallocationmethod IN ('" & 204 & "', '" & 258 & "', '" & 259 & "'))"
        ' Ascending change-timestamp order puts the earliest-changed rows first.
        sSQL = sSQL + " ORDER BY MCHANGETIMESTAMP"

        logSQLStatement("test", Now(), "getFuturePayForBackBook", sSQL)
        If moPersist.execFillDataTable("Payment", dtTable, sSQL) Then
            bInd = True
        End If
        getFuturePayForBackBook = bInd
    End Function


    ''' <summary>
    ''' Narrows the active, in-force payments for a property to one tax year. All T_PAYMENT columns
    ''' are selected through p.*. With no ORDER BY, the row order is whatever the database returns,
    ''' so callers should not depend on it.
    ''' </summary>
    Public Function getPaymentsByPropIdForTaxYear(ByVal lPropertyID As Integer, _
                                     ByRef dtTable As DataTable, _
                                     ByVal dtEffDate As Date, _
                                     ByVal iTaxYear As Integer, _
                                     Optional ByRef lErrNo As Integer = 0, _
                                     Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSQL As String
        Dim bInd As Boolean = False

        sSQL = " SELECT p.* FROM T_PAYMENT p  "
        sSQL = sSQL + " WHERE  p.mpropertyId  = " & lPropertyID
        sSQL = sSQL + " AND p.meffStatus = 'A' AND p.mTaxYear = " & iTaxYear
        sSQL = sSQL + " AND " & parseTimeStamp(dtEffDate) & " BETWEEN  p.mbegEffDate AND p.mendEffDate"

        logSQLStatement("test", Now(), "getPaymentsByPropIdForTaxYear", sSQL)
        If moPersist.execFillDataTable("Payment", dtTable, sSQL) Then
            bInd = True
        End If
        getPaymentsByPropIdForTaxYear = bInd
    End Function

    ''' <summary>
    ''' Returns active overpayment versions in force at dtEffDate for one property, with no
    ''' restriction on tax year or overpayment status and no ORDER BY. The rows land in a table
    ''' named "OverPayment", the same name getOverPaymentsByPropertyIdTaxYear uses.
    ''' </summary>
    Public Function getOverPaymentsByPropertyId(ByVal lPropertyID As Integer, ByRef sData(,) As String, ByRef dtTable As DataTable, ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSQL As String
        Dim bInd As Boolean = False

        sSQL = " Select "
        sSQL = sSQL + "MOVERPAYMENTID, MBEGEFFDATE, MENDEFFDATE, MTAXYEAR, MEFFSTATUS, MUSERID, MCHANGETIMESTAMP, MPROPERTYNUMBER, MPROPERTYID, "
        sSQL = sSQL + "MOPSOURCE, MOPSTATUS, MOPSTATUSDETAIL, MREMITTANCEID, MAMOUNT, MPAYMENTID, moverpaymentref, mstateamount, mreason, mInterestDate, mRefundInterest"
        sSQL = sSQL + " From "
        sSQL = sSQL + "T_OverPayment"
        sSQL = sSQL + " Where "
        sSQL = sSQL + "(mpropertyId  = " & lPropertyID & ")"
        sSQL = sSQL + " AND ("
        sSQL = sSQL + parseTimeStamp(dtEffDate)
        sSQL = sSQL + " BETWEEN mbegEffDate AND mendEffDate)"
        sSQL = sSQL + " AND (meffStatus = 'A')"

        logSQLStatement("test", Now(), "getPaymentsByPropertyId", sSQL)
        If moPersist.execFillDataTable("OverPayment", dtTable, sSQL) Then
            bInd = True
        End If
        getOverPaymentsByPropertyId = bInd
    End Function

    ''' <summary>
    ''' Returns in-force, active overpayments for the property in every tax year except the one
    ''' given, limited to status detail '33103'. The VB parameter mTaxYear supplies the number,
    ''' while the mTaxYear in the SQL text is the column. Example: with the parameter set to year N,
    ''' overpayments for years N-1 and N+1 qualify, while those for year N are dropped. The result
    ''' table is named "FuturePayOverpayments".
    ''' </summary>
    Public Function getOverPaymentsFutureByPropertyId(ByVal lPropertyID As Integer,
                                              ByRef dtTable As DataTable,
                                              ByVal dtEffDate As Date,
                                              ByVal mTaxYear As Integer,
                                              Optional ByRef lErrNo As Integer = 0,
                                              Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSQL As String
        Dim bInd As Boolean = False

        sSQL = " Select "
        sSQL = sSQL + "MOVERPAYMENTID, MBEGEFFDATE, MENDEFFDATE, MTAXYEAR, MEFFSTATUS, MUSERID, MCHANGETIMESTAMP, MPROPERTYNUMBER, MPROPERTYID, "
        sSQL = sSQL + "MOPSOURCE, MOPSTATUS, MOPSTATUSDETAIL, MREMITTANCEID, MAMOUNT, MPAYMENTID, moverpaymentref, mstateamount, mreason, mInterestDate, mRefundInterest"
        sSQL = sSQL + " From "
        sSQL = sSQL + "T_OverPayment"
        sSQL = sSQL + " Where "
        sSQL = sSQL + "(mpropertyId  = " & lPropertyID & ") AND "
        sSQL = sSQL + "(" & parseTimeStamp(dtEffDate) & " BETWEEN mbegEffDate AND mendEffDate)"
        sSQL = sSQL + " AND (mTaxYear <> " & mTaxYear & ")"
        sSQL = sSQL + " AND (meffStatus = 'A')"
        ' The status detail is compared here as the quoted string '33103'.
        sSQL = sSQL + " AND MOPSTATUSDETAIL = '33103'"

        logSQLStatement("test", Now(), "getOverPaymentsFutureByPropertyId", sSQL)
        If moPersist.execFillDataTable("FuturePayOverpayments", dtTable, sSQL) Then
            bInd = True
        End If
        getOverPaymentsFutureByPropertyId = bInd
    End Function

    ''' <summary>
    ''' Counterpart of the previous query for the single tax year given. It returns active, in-force
    ''' overpayments whose MOPSTATUS is 'O' and whose status detail is anything other than 33104.
    ''' </summary>
    Public Function getOverPaymentsByPropertyIdTaxYear(ByVal lPropertyID As Integer, _
                                             ByRef dtTable As DataTable, _
                                             ByVal dtEffDate As Date, _
                                             ByVal mTaxYear As Integer, _
                                             Optional ByRef lErrNo As Integer = 0, _
                                             Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSQL As String
        Dim bInd As Boolean = False

        sSQL = " Select "
        sSQL = sSQL + "MOVERPAYMENTID, MBEGEFFDATE, MENDEFFDATE, MTAXYEAR, MEFFSTATUS, MUSERID, MCHANGETIMESTAMP, MPROPERTYNUMBER, MPROPERTYID, "
        sSQL = sSQL + "MOPSOURCE, MOPSTATUS, MOPSTATUSDETAIL, MREMITTANCEID, MAMOUNT, MPAYMENTID, moverpaymentref, mstateamount, mreason, mInterestDate, mRefundInterest "
        sSQL = sSQL + " From "
        sSQL = sSQL + "T_OverPayment"
        sSQL = sSQL + " Where "
        sSQL = sSQL + "(mpropertyId  = " & lPropertyID & ")"
        sSQL = sSQL + " AND ("
        sSQL = sSQL + parseTimeStamp(dtEffDate)
        sSQL = sSQL + " BETWEEN mbegEffDate AND mendEffDate)"
        sSQL = sSQL + " AND (mTaxYear = " & mTaxYear & ")"
        sSQL = sSQL + " AND (meffStatus = 'A')"
        ' A NULL never satisfies = or <> in SQL, so rows whose MOPSTATUS or MOPSTATUSDETAIL is
        ' NULL are not returned.
        sSQL = sSQL + " AND (MOPSTATUS = 'O')"
        sSQL = sSQL + " AND (MOPSTATUSDETAIL <> 33104)"


        logSQLStatement("test", Now(), "getPaymentsByPropertyId", sSQL)
        If moPersist.execFillDataTable("OverPayment", dtTable, sSQL) Then
            bInd = True
        End If
        getOverPaymentsByPropertyIdTaxYear = bInd
    End Function

    ''' <summary>
    ''' Returns the detail lines of a property's payments. The qualifying payment ids are selected
    ''' first in a subquery, because T_PaymentDetail is filtered here by mpaymentid rather than by a
    ''' property column.
    ''' </summary>
    Public Function getPaymentDetailsByPropertyId(ByVal lPropertyID As Integer, _
                                    ByRef sData(,) As String, _
                                    ByRef dtTable As DataTable, _
                                    ByVal dtEffDate As Date, _
                                    Optional ByRef lErrNo As Integer = 0, _
                                    Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSQL As String
        Dim bInd As Boolean = False

        sSQL = " Select "
        sSQL = sSQL + "MPAYMENTDETAILID, MBEGEFFDATE, MENDEFFDATE, MUSERID, MEFFSTATUS, MCHANGETIMESTAMP, "
        sSQL = sSQL + "MAMOUNT, MTAXINTANDPENALTY, MPAYMENTID, MTAXDETAILLINEID, MPAYMENTAPPLIEDFOR, MERNDISCOUNT "
        sSQL = sSQL + " From "
        sSQL = sSQL + "T_PaymentDetail"
        ' The subquery keeps only payment ids that have a payment version that is active and in
        ' force at dtEffDate.
        sSQL = sSQL + " Where mpaymentid IN "
        sSQL = sSQL + "( Select mpaymentid"
        sSQL = sSQL + " From "
        sSQL = sSQL + "T_Payment"
        sSQL = sSQL + " Where "
        sSQL = sSQL + "(mpropertyId  = " & lPropertyID & ")"
        sSQL = sSQL + " AND ("
        sSQL = sSQL + parseTimeStamp(dtEffDate)
        sSQL = sSQL + " BETWEEN mbegEffDate AND mendEffDate)"
        sSQL = sSQL + " AND (meffStatus = 'A'))"
        ' The same as-of window and active status are then applied to the detail rows themselves.
        ' A detail line therefore appears only when both it and some version of its parent payment
        ' are in force at dtEffDate. Example: an in-force detail row whose payment has no version
        ' covering dtEffDate is dropped by the subquery.
        sSQL = sSQL + " AND ("
        sSQL = sSQL + parseTimeStamp(dtEffDate)
        sSQL = sSQL + " BETWEEN mbegEffDate AND mendEffDate)"
        sSQL = sSQL + " AND (meffStatus = 'A')"
        ' Most recently changed detail lines come first.
        sSQL = sSQL + " Order By mchangetimestamp DESC "

        logSQLStatement("test", Now(), "getPaymentsByPropertyId", sSQL)
        If moPersist.execFillDataTable("PaymentDetail", dtTable, sSQL) Then
            bInd = True
        End If
        getPaymentDetailsByPropertyId = bInd
    End Function

    ''' <summary>
    ''' Fetches the active, in-force detail lines of one payment by its id. Unlike
    ''' getPaymentDetailsByPropertyId, it does not check the parent payment's status or window.
    ''' </summary>
    Public Function getPaymentDetailsByPaymentId(ByVal mPaymentId As Integer, _
                                                 ByRef dtTable As DataTable, _
                                                 ByVal dtEffDate As Date, _
                                                 Optional ByRef lErrNo As Integer = 0, _
                                                 Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSQL As String
        Dim bInd As Boolean = False

        sSQL = " Select "
        sSQL = sSQL + "MPAYMENTDETAILID, MBEGEFFDATE, MENDEFFDATE, MUSERID, MEFFSTATUS, MCHANGETIMESTAMP, "
        sSQL = sSQL + "MAMOUNT, MTAXINTANDPENALTY, MPAYMENTID, MTAXDETAILLINEID, MPAYMENTAPPLIEDFOR, MERNDISCOUNT "
        sSQL = sSQL + " From "
        sSQL = sSQL + "T_PaymentDetail"
        sSQL = sSQL + " Where (mpaymentid = " & mPaymentId & ")"

        sSQL = sSQL + " AND ("
        sSQL = sSQL + parseTimeStamp(dtEffDate)
        sSQL = sSQL + " BETWEEN mbegEffDate AND mendEffDate)"
        sSQL = sSQL + " AND (meffStatus = 'A')"

        logSQLStatement("test", Now(), "getPaymentDetailsByPaymentId", sSQL)
        If moPersist.execFillDataTable("PaymentDetail", dtTable, sSQL) Then
            bInd = True
        End If
        getPaymentDetailsByPaymentId = bInd
    End Function

    ''' <summary>
    ''' Returns active remittance versions in force at dtEffDate for a property. The same column
    ''' list is used by getRemittanceInfo, getSuspenseInfo and getRemittanceByInterfaceId, so their
    ''' result tables share one shape.
    ''' </summary>
    Public Function getRemittanceByPropertyId(ByVal lPropertyID As Integer, ByRef sData(,) As String, ByRef dtTable As DataTable, ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSQL As String
        Dim bInd As Boolean = False

        sSQL = " Select "
        sSQL = sSQL + "MREMITTANCEID, MBEGEFFDATE, MENDEFFDATE, MUSERID, MEFFSTATUS, MCHANGETIMESTAMP, MTAXYEAR, MPROPERTYID, MINTERFACECONTROLID, "
        sSQL = sSQL + "MROWNUMBER, MPROPERTYNUMBER, MAPPLICATIONCODE, MPROCESSINGDATE, MBATCHNUMBER, MSEQUENCENUMBER, MCASHPROCESSDATE, "
        sSQL = sSQL + "MCASHEFFECTIVEDATE, MAMOUNTPAID, MRECORDKEY, MCHECKDIGIT, MMISCELLANEOUSFIELD, MCASHIERNUMBER, MSTUBNUMBER, MCHECKNUMBER1, "
        sSQL = sSQL + "MCHECKNUMBER2, MRECSTATUS, MVPPROCESSSTATUS, MVPPROCESSDATE, MLENDERCODE, MBANKCODE, MSUSPENSEACCTSTATUS,MINVALIDRECEIPTGL "
        sSQL = sSQL + " From "
        sSQL = sSQL + "T_Remittance"
        sSQL = sSQL + " Where "
        sSQL = sSQL + "(mpropertyId  = " & lPropertyID & ")"
        sSQL = sSQL + " AND (meffStatus = 'A')"
        sSQL = sSQL + " AND ("
        sSQL = sSQL + parseTimeStamp(dtEffDate)
        sSQL = sSQL + " BETWEEN mbegEffDate AND mendEffDate)"

        logSQLStatement("test", Now(), "getPaymentsByPropertyId", sSQL)
        If moPersist.execFillDataTable("Remittance", dtTable, sSQL) Then
            bInd = True
        End If
        getRemittanceByPropertyId = bInd
    End Function

    ''' <summary>
    ''' Looks up one remittance by its id and returns the version or versions that are active and in
    ''' force at dtEffDate.
    ''' </summary>
    Public Function getRemittanceInfo(ByVal lRemittanceID As Integer, ByRef sData(,) As String, ByRef dtTable As DataTable, ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSQL As String
        Dim bInd As Boolean = False

        sSQL = " Select "
        sSQL = sSQL + "MREMITTANCEID, MBEGEFFDATE, MENDEFFDATE, MUSERID, MEFFSTATUS, MCHANGETIMESTAMP, MTAXYEAR, MPROPERTYID, MINTERFACECONTROLID, "
        sSQL = sSQL + "MROWNUMBER, MPROPERTYNUMBER, MAPPLICATIONCODE, MPROCESSINGDATE, MBATCHNUMBER, MSEQUENCENUMBER, MCASHPROCESSDATE, "
        sSQL = sSQL + "MCASHEFFECTIVEDATE, MAMOUNTPAID, MRECORDKEY, MCHECKDIGIT, MMISCELLANEOUSFIELD, MCASHIERNUMBER, MSTUBNUMBER, MCHECKNUMBER1, "
        sSQL = sSQL + "MCHECKNUMBER2, MRECSTATUS, MVPPROCESSSTATUS, MVPPROCESSDATE, MLENDERCODE, MBANKCODE, MSUSPENSEACCTSTATUS,MINVALIDRECEIPTGL "
        sSQL = sSQL + " From "
        sSQL = sSQL + "T_Remittance"
        sSQL = sSQL + " Where "
        sSQL = sSQL + "(mremittanceId  = " & lRemittanceID & ")"
        sSQL = sSQL + " AND (meffStatus = 'A')"
        sSQL = sSQL + " AND ("
        sSQL = sSQL + parseTimeStamp(dtEffDate)
        sSQL = sSQL + " BETWEEN mbegEffDate AND mendEffDate)"

        logSQLStatement("test", Now(), "getRemittanceInfo", sSQL)
        If moPersist.execFillDataTable("Remittance", dtTable, sSQL) Then
            bInd = True
        End If
        getRemittanceInfo = bInd
    End Function

    ''' <summary>
    ''' Selects remittances by suspense-account status whose change timestamp lies in dtFrom..dtTo
    ''' and that are also in force at dtEffDate. Two separate date tests apply: the range limits
    ''' when a row was changed, while dtEffDate picks which version is valid.
    ''' </summary>
    Public Function getSuspenseInfo(ByVal dtFrom As Date, ByVal dtTo As Date, ByVal sStatus As String, ByRef sData(,) As String, ByRef dtTable As DataTable, ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSQL As String
        Dim bInd As Boolean = False

        sSQL = " Select "
        sSQL = sSQL + "MREMITTANCEID, MBEGEFFDATE, MENDEFFDATE, MUSERID, MEFFSTATUS, MCHANGETIMESTAMP, MTAXYEAR, MPROPERTYID, MINTERFACECONTROLID, "
        sSQL = sSQL + "MROWNUMBER, MPROPERTYNUMBER, MAPPLICATIONCODE, MPROCESSINGDATE, MBATCHNUMBER, MSEQUENCENUMBER, MCASHPROCESSDATE, "
        sSQL = sSQL + "MCASHEFFECTIVEDATE, MAMOUNTPAID, MRECORDKEY, MCHECKDIGIT, MMISCELLANEOUSFIELD, MCASHIERNUMBER, MSTUBNUMBER, MCHECKNUMBER1, "
        sSQL = sSQL + "MCHECKNUMBER2, MRECSTATUS, MVPPROCESSSTATUS, MVPPROCESSDATE, MLENDERCODE, MBANKCODE, MSUSPENSEACCTSTATUS,MINVALIDRECEIPTGL "
        sSQL = sSQL + " From "
        sSQL = sSQL + "T_Remittance"
        sSQL = sSQL + " Where "
        ' sStatus is the only text argument, and each single quote in it is doubled before it goes
        ' inside the literal. A value such as a'b becomes 'a''b', so the quote stays part of the
        ' compared string.
        sSQL = sSQL + "(msuspenseacctstatus  = '" & Replace(sStatus, "'", "''") & "')"
        ' Both ends of the range are inclusive. Whether a row changed late on the dtTo day matches
        ' depends on the time part that parseTimeStamp renders for dtTo.
        sSQL = sSQL + " AND (MCHANGETIMESTAMP  BETWEEN " & parseTimeStamp(dtFrom) & " AND " & parseTimeStamp(dtTo) & ")"
        sSQL = sSQL + " AND (" & parseTimeStamp(dtEffDate)
        sSQL = sSQL + " BETWEEN mbegEffDate AND mendEffDate)"
        sSQL = sSQL + " AND (MEFFSTATUS  = 'A')"


        logSQLStatement("test", Now(), "getSuspenseInfo", sSQL)
        If moPersist.execFillDataTable("Suspense", dtTable, sSQL) Then
            bInd = True
        End If
        getSuspenseInfo = bInd
    End Function

    ''' <summary>
    ''' Convenience overload that sorts by MCASHPROCESSDATE and passes every other argument through
    ''' unchanged.
    ''' </summary>
    Public Function getRemittanceForMonth(ByRef dtTable As DataTable, ByVal sStatus As String, ByVal dtFrom As Date, ByVal dtTo As Date, ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Return getRemittanceForMonth(dtTable, sStatus, "MCASHPROCESSDATE", dtFrom, dtTo, sData, lErrNo, sErrDescr)
    End Function

    ''' <summary>
    ''' Lists distinct remittances whose cash-process date lies in dtFrom..dtTo and that are in
    ''' force at the database's current date. Three application codes and suspense status 'X' are
    ''' excluded. sDateField only changes the sort column; the date range always filters on
    ''' MCASHPROCESSDATE.
    ''' </summary>
    Public Function getRemittanceForMonth(ByRef dtTable As DataTable,
                                          ByVal sStatus As String,
                                          ByVal sDateField As String,
                                          ByVal dtFrom As Date,
                                          ByVal dtTo As Date,
                                          ByRef sData(,) As String,
                                          Optional ByRef lErrNo As Integer = 0,
                                          Optional ByRef sErrDescr As String = "") As Boolean
        Dim bSuccess = False
        Dim sSql As New StringBuilder
        sSql.Append("Select distinct MREMITTANCEID,")
        sSql.Append("                MAPPLICATIONCODE,")
        sSql.Append("                MCASHPROCESSDATE,")
        sSql.Append("                MCHANGETIMESTAMP")
        sSql.Append("  From T_Remittance")
        ' AppendFormat places the rendered timestamps into the placeholders as text, giving an
        ' inclusive BETWEEN on both ends.
        sSql.AppendFormat(" Where (MCASHPROCESSDATE BETWEEN {0} AND {1})", Parser.parseTimeStamp(dtFrom), Parser.parseTimeStamp(dtTo))
        ' Trace: {0} is 204, {1} is 258 and {2} is the string "258, 259", so the clause becomes
        ' Not In (204, 258, 258, 259). The repeated 258 does not change the result: codes 204, 258
        ' and 259 are left out. A NULL MAPPLICATIONCODE also fails NOT IN and is dropped.
        sSql.AppendFormat("   AND (MAPPLICATIONCODE Not In ({0}, {1}, {2}))", 204, 258, 258 & ", " & 259)
        ' A NULL msuspenseacctstatus makes <> 'X' unknown in SQL, so remittances with no suspense
        ' status are excluded along with those marked 'X'.
        sSql.Append("   AND (msuspenseacctstatus <> 'X')")
        ' SYSDATE is evaluated by the database, so the effective-window check uses the server's
        ' current date rather than a date supplied by the caller.
        sSql.Append("   AND SYSDATE BETWEEN MBEGEFFDATE AND MENDEFFDATE")
        sSql.Append("   AND MEFFSTATUS = 'A'")
        ' sDateField is appended as raw SQL text with no quoting, so the caller must pass a column
        ' name. The default, MCASHPROCESSDATE, is one of the four selected columns.
        sSql.AppendFormat(" ORDER BY {0}", sDateField)


        logSQLStatement("test", Now(), "getRemittanceForMonth", sSql.ToString)

        If moPersist.execFillDataTable("Remittance", dtTable, sSql.ToString) Then
            bSuccess = True
        End If
        getRemittanceForMonth = bSuccess
    End Function

    ''' <summary>
    ''' Returns every active version of the remittance whose MREMITTANCEID equals the given value.
    ''' There is no effective-window test, so if several active versions with different windows
    ''' exist, all of them come back in no set order.
    ''' </summary>
    Public Function getRemittanceByInterfaceId(ByVal lREMITTANCEID As Integer, ByRef sData(,) As String, ByRef dtTable As DataTable, ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSQL As String
        Dim bInd As Boolean = False

        sSQL = " Select "
        sSQL = sSQL + "MREMITTANCEID, MBEGEFFDATE, MENDEFFDATE, MUSERID, MEFFSTATUS, MCHANGETIMESTAMP, MTAXYEAR, MPROPERTYID, MINTERFACECONTROLID, "
        sSQL = sSQL + "MROWNUMBER, MPROPERTYNUMBER, MAPPLICATIONCODE, MPROCESSINGDATE, MBATCHNUMBER, MSEQUENCENUMBER, MCASHPROCESSDATE, "
        sSQL = sSQL + "MCASHEFFECTIVEDATE, MAMOUNTPAID, MRECORDKEY, MCHECKDIGIT, MMISCELLANEOUSFIELD, MCASHIERNUMBER, MSTUBNUMBER, MCHECKNUMBER1, "
        sSQL = sSQL + "MCHECKNUMBER2, MRECSTATUS, MVPPROCESSSTATUS, MVPPROCESSDATE, MLENDERCODE, MBANKCODE,MSUSPENSEACCTSTATUS,MINVALIDRECEIPTGL "
        sSQL = sSQL + " From "
        sSQL = sSQL + "T_Remittance"
        sSQL = sSQL + " Where "
        sSQL = sSQL + "( MREMITTANCEID  = " & lREMITTANCEID & ")"
        sSQL = sSQL + " AND (meffStatus = 'A')"

        logSQLStatement("test", Now(), "getRemittanceByINTERAFCEID", sSQL)
        If moPersist.execFillDataTable("Remittance", dtTable, sSQL) Then
            bInd = True
        End If
        getRemittanceByInterfaceId = bInd
    End Function

    ''' <summary>
    ''' Reads the new-construction row for one property and tax year, joined to its property row,
    ''' into a table named by the caller. The join on mpropertyid sits in the WHERE clause. Each
    ''' side is filtered separately: the new-construction row by as-of date, the property row by
    ''' tax-year range.
    ''' </summary>
    Public Function sDataNewConstruction(ByVal iPropertyId As Integer, ByVal iTaxYear As Integer, ByRef odtDataTable As DataTable, ByVal sTblName As String, _
        ByVal dtEffdate As Date, ByVal lEffYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSQL As String
        Dim bInd As Boolean = False

        sSQL = " SELECT t_s.MTAXYEAR,  t_s.MPROPERTYID,t_s.mbegeffdate, t_s.mendeffdate, t_p.mbegtaxyear, "
        sSQL += " t_p.mendtaxyear, t_s.meffstatus, mhome_indicator, t_s.MCITY_BASIS, t_s.MSTATE_BASIS,"
        sSQL += " t_p.MPROPERTYTYPE,MCYCLECODE_1331 FROM T_SDAT_NEWCONSTRUCTION t_s,  T_PROPERTY t_p "
        sSQL += "  WHERE (t_s.mpropertyid = t_p.mpropertyid) AND  "
        ' The as-of date is checked only against the new-construction row's window. That row's
        ' own meffstatus must also be 'A'.
        sSQL += " (" & parseTimeStamp(dtEffdate) & " BETWEEN t_s.mbegeffdate AND t_s.mendeffdate)  AND t_s.meffstatus = 'A'"
        ' The property version is chosen by lEffYear rather than by a date. A property row whose
        ' tax-year range runs from N through M matches for any lEffYear from N to M inclusive. If
        ' several active property versions cover lEffYear, each produces its own joined row.
        sSQL += " AND (" & lEffYear & " BETWEEN t_p.mbegtaxyear AND t_p.mendtaxyear) AND (t_p.meffstatus = 'A')"
        ' iTaxYear and lEffYear are separate inputs: iTaxYear selects which new-construction year
        ' is read, while lEffYear only picks the property version.
        sSQL += " AND t_s.mpropertyid = " & iPropertyId & "  AND t_s.mtaxyear = " & iTaxYear

        logSQLStatement("test", Now(), "sDataNewConstruction", sSQL)
        If moPersist.execFillDataTable(sTblName, odtDataTable, sSQL) Then
            bInd = True
        End If

        sDataNewConstruction = bInd

    End Function
#End Region
End Class
