#Region " Imports "

Imports Norrenia.MVPTax.MD.PS.Constants
Imports Norrenia.MVPTax.MD.PS.Parser
Imports Norrenia.MVPTax.MD.PS.Validation
Imports Norrenia.MVPTax.MD.PS.CBOItem
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Environment

Imports Norrenia.MVPTax.MD.PS.GlobalConst

#End Region

Partial Public Class Tran : Inherits baseTran

    'VT-286 - BILLING (HISTORICAL BUG FIXES)
    ' Purpose: This function will get all the AR Affecting changes for an association file of given account id
    ' and given Tax Year

    Public Function getAdjustments(ByVal iPropertyid As Integer, _
                                   ByVal iEffTaxYear As Integer, _
                                   ByVal dtEffDate As Date, _
                                   ByRef dttable As DataTable, _
                                   Optional ByRef lErrNo As Integer = 0, _
                                   Optional ByRef sErrDescr As String = "") As Boolean

        '------------------------------------------------------
        Dim sSql As String
        ' bSuccess is overwritten by the result of the fill call, so the Boolean this function
        ' returns is whatever execFillDataTable reports. Callers should check it before trusting
        ' dttable.
        Dim bSuccess As Boolean
        bSuccess = False

        '-------------------------
        ' build query string

        sSql = " Select "
        ' DISTINCT is needed because t_property and t_taxdetail are not joined on a column. Both
        ' are narrowed by the same property id, so each tax detail row is paired with every
        ' matching property row. Without DISTINCT, two active property versions covering the tax
        ' year would return every tax detail twice.
        sSql = sSql & " distinct t_t.mtaxdetailid, t_t.mtaxyear, t_t.mbilltype, t_t.madjustmentreason, "
        ' The selected columns, including t_p.mpropertyid, are the fields a caller reads back from
        ' the "TaxDetail" table.
        sSql = sSql & "t_t.mtaxdetailreason, t_p.mpropertyid FROM t_property t_p, t_taxdetail t_t "

        ' iPropertyid is placed into the text twice, once for each table. iEffTaxYear must fall
        ' inside the property row's mbegtaxyear..mendtaxyear range. For example, a property
        ' version spanning tax years 10 to 12 matches iEffTaxYear 11 but not 13.
        sSql = sSql & "WHERE((t_p.mpropertyid = " & iPropertyid & ") AND (t_t.mpropertyid = " & iPropertyid & ")) and (" & iEffTaxYear & " between t_p.mbegtaxyear and t_p.mendtaxyear) "
        ' parseTimeStamp renders dtEffDate as SQL text. Each tax detail row must have been in
        ' effect at that moment and carry status 'A', so only the version current at dtEffDate is
        ' read. The property side is checked for status 'A' but not against the date.
        sSql = sSql & "and (t_p.meffstatus = 'A') and (" & parseTimeStamp(dtEffDate) & " between t_t.mbegeffdate and t_t.mendeffdate) "
        ' The four reason codes are concatenated as plain integers, so the SQL reads "in (15577,
        ' 15578, 15580, 15581)". Tax detail rows with any other reason are dropped.
        sSql = sSql & "and (t_t.meffstatus = 'A') and MTAXDETAILREASON in (" & 15577 & ", " & 15578 & ", " & 15580 & ", " & 15581 & ")"
        ' The finished statement is written to the SQL log under this method's name before it
        ' runs, so a logged statement can be matched to the rows that were returned.
        Call logSQLStatement("test", Now, "getAdjustments", sSql, 0, "")

        ' The rows are filled into dttable under the table name "TaxDetail". dttable is ByRef, so
        ' the caller sees the filled table.
        bSuccess = moPersist.execFillDataTable("TaxDetail", dttable, sSql, Nothing)

        ' The return value is set through the function name rather than Return. Either form gives
        ' the caller the same Boolean.
        getAdjustments = bSuccess

    End Function

    ' VT-287 -eBRC and VBC BILLING
    ' Purpose: This function will get appropriate Payment records related to Adjustements for given association file
    Public Function getPaymentsAdjustments(ByVal lPropertyID As Integer, _
                                    ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        ' The statement is built in one piece because it has no date or tax-year parts.
        Dim sSql As String
        ' bSuccess stays False only if the fill line below is never reached.
        Dim bSuccess As Boolean = False


        ' A payment qualifies when any of mbadcheckreason, mvoidreason or mabate_reason is above
        ' zero, or when mother_reason is exactly '~Adjustment~'. There is no effective-date or
        ' meffstatus filter, so every stored version of a matching payment qualifies. DISTINCT on
        ' id, property and tax year folds those versions into one row per payment and year.
        sSql = "SELECT distinct pay.mpaymentid, pay.mpropertyid, pay.mtaxyear FROM t_payment pay where mPropertyid = " & lPropertyID & " AND ((mbadcheckreason > 0) or (mvoidreason > 0) or (mabate_reason > 0) or (mother_reason = '~Adjustment~'))"
        ' The statement is logged before it runs, matching the other lookups in this class.
        Call logSQLStatement("test", Now, "getPaymentsAdjustments", sSql, 0, "")
        ' The rows are filled into the "Payment" table. A property with no matching payments
        ' leaves dtTable without rows.
        bSuccess = moPersist.execFillDataTable("Payment", dtTable, sSql, Nothing)

        ' The Boolean is passed straight through; this method sets neither lErrNo nor sErrDescr.
        Return bSuccess
    End Function

    '-----------------------------------------------------------------------------------------------------------
    ' PROCEDURE:    getRefundsByPropertyId
    ' PURPOSE:      Gets all the refund records for a given Property Id and for given date
    '
    ' PARAMETERS:   Accepts Propery Id, Reference to DataTable, 
    '               returns DataTable of generic records(all fields, all records in t_refunds) with given Prop Id
    ' CALLED BY:    manAdjustment.CreateSDATAdjRecs
    ' References:   t_refunds Table
    '-----------------------------------------------------------------------------------------------------------
    Public Function getRefundsByPropertyId(ByVal lPropertyID As Integer, ByRef sData(,) As String, ByRef dtTable As DataTable, ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        ' The query is built in steps, and the effective-date text is spliced between the "AND ("
        ' and " BETWEEN" pieces.
        Dim sSql As String

        '---setup SQL
        sSql = " Select "
        ' SELECT * returns whatever columns T_REFUNDS holds, so the DataTable's shape follows the
        ' table definition, not this code.
        sSql = sSql & "*"
        ' The source is the refunds table alone; no join is made.
        sSql = sSql & " From T_REFUNDS"
        ' Every condition after this is combined with AND.
        sSql = sSql & " Where "
        ' The property id is concatenated as a number. A property with no refunds leaves the table
        ' empty, and the fill result still reports success or failure.
        sSql = sSql & "(mpropertyId  = " & lPropertyID & ")"
        ' This opens the parenthesis that the date condition closes.
        sSql = sSql & " AND ("
        ' The effective moment from parseTimeStamp becomes the left side of BETWEEN, giving "AND
        ' (<timestamp> BETWEEN mbegEffDate AND mendEffDate)".
        sSql = sSql & parseTimeStamp(dtEffDate)
        ' The closing parenthesis here pairs with the "AND (" piece above.
        sSql = sSql & " BETWEEN mbegEffDate AND mendEffDate)"
        ' Only refund versions that are both in effect at dtEffDate and active are kept.
        sSql = sSql & " AND (meffStatus = 'A')"

        ' The completed statement is logged under this method's name.
        Call logSQLStatement("test", Now, "getRefundsByPropertyId", sSql, 0, "")

        ' The fill result is assigned directly as the return value, with no local flag.
        getRefundsByPropertyId = moPersist.execFillDataTable("Refund", dtTable, sSql, Nothing)

    End Function


    '-----------------------------------------------------------------------------------------------------------
    ' PROCEDURE:    getPaysPayDistListRpt
    ' PURPOSE:      will get the required records based on the paydate given 
    '-----------------------------------------------------------------------------------------------------------
    Public Function getPaysPayDistListRpt(ByVal sDateType As String, ByVal dtEffDate As Date, ByVal dtFrom As Date, ByVal dtTo As Date, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        ' sSql receives one of two nearly identical statements, chosen by sDateType.
        Dim sSql As String
        ' The success flag is declared without a value here.
        Dim bSuccess As Boolean

        ' It is then set to False explicitly before the query runs.
        bSuccess = False

        '-----------------------------------
        ' build query string
        '
        ' Added a hint for improving perfomance.
        If (sDateType = "PayDate") Then

            ' For "PayDate" the window dtFrom..dtTo is applied to p.mpay_date. The join runs from
            ' payment to payment detail by mpaymentid, then to tax detail line by
            ' mtaxdetaillineid, then to tax detail by id and tax year. Each of the four tables is
            ' held to its version in effect at dtEffDate with status 'A'. The USE_NL hint asks
            ' Oracle for nested-loop joins across P, PD, TDL and T_T.
            sSql = "SELECT /*+ USE_NL (P PD TDL T_T) */ p.mpaymentid, p.mremittanceid, pd.mamount, pd.merndiscount, p.movernominalfee, " _
                 & "pd.mpaymentappliedfor, p.mchangetimestamp, p.mpropertyid, p.mamt_paid, pd.mtaxdetaillineid, t_t.mbilltype " _
                 & "FROM t_taxdetail t_t, t_taxdetailline tdl, t_paymentdetail pd, t_payment p " _
                 & "WHERE (p.mpaymentid = pd.mpaymentid) AND pd.mtaxdetaillineid = tdl.mtaxdetaillineid AND p.mpay_date BETWEEN " & parseTimeStamp(dtFrom) _
                 & "AND " & parseTimeStamp(dtTo) & " AND " & parseTimeStamp(dtEffDate) & " BETWEEN p.mbegeffdate AND p.mendeffdate AND p.meffstatus = 'A' AND " _
                 & parseTimeStamp(dtEffDate) & " BETWEEN pd.mbegeffdate AND pd.mendeffdate AND pd.meffstatus = 'A' " _
                 & "AND (t_t.mtaxdetailid = tdl.mtaxdetailid)AND (t_t.mtaxyear = tdl.mtaxyear) AND " _
                 & parseTimeStamp(dtEffDate) & " BETWEEN t_t.mbegeffdate AND t_t.mendeffdate AND t_t.meffstatus = 'A' AND " _
                 & parseTimeStamp(dtEffDate) & " BETWEEN tdl.mbegeffdate AND tdl.mendeffdate AND tdl.meffstatus = 'A' "


        Else
            ' Any sDateType other than exactly "PayDate" lands here and filters on
            ' p.MEFFECTIVE_DATE instead. The columns, joins and version rules are the same as the
            ' "PayDate" branch.
            sSql = "SELECT /*+ USE_NL (P PD TDL T_T) */ p.mpaymentid, p.mremittanceid, pd.mamount, pd.merndiscount, p.movernominalfee, " _
                & "pd.mpaymentappliedfor, p.mchangetimestamp, p.mpropertyid, p.mamt_paid, pd.mtaxdetaillineid, t_t.mbilltype " _
                & "FROM t_taxdetail t_t, t_taxdetailline tdl, t_paymentdetail pd, t_payment p " _
                & "WHERE (p.mpaymentid = pd.mpaymentid) AND pd.mtaxdetaillineid = tdl.mtaxdetaillineid AND p.MEFFECTIVE_DATE BETWEEN " & parseTimeStamp(dtFrom) _
                & "AND " & parseTimeStamp(dtTo) & " AND " & parseTimeStamp(dtEffDate) & " BETWEEN p.mbegeffdate AND p.mendeffdate AND p.meffstatus = 'A' AND " _
                & parseTimeStamp(dtEffDate) & " BETWEEN pd.mbegeffdate AND pd.mendeffdate AND pd.meffstatus = 'A' " _
                & "AND (t_t.mtaxdetailid = tdl.mtaxdetailid)AND (t_t.mtaxyear = tdl.mtaxyear) AND " _
                & parseTimeStamp(dtEffDate) & " BETWEEN t_t.mbegeffdate AND t_t.mendeffdate AND t_t.meffstatus = 'A' AND " _
                & parseTimeStamp(dtEffDate) & " BETWEEN tdl.mbegeffdate AND tdl.mendeffdate AND tdl.meffstatus = 'A' "

        End If

        '-----------------------------------
        'call moPersist to get records
        '
        Call logSQLStatement("test", Now, "getPaysPayDistListRpt", sSql, 0, "")
        ' The result is filled as "SelectedPays", the same table name used by getPaysWithOnlyOPs
        ' and getPaysWithOnlyNominalOvers, although each returns different columns.
        bSuccess = moPersist.execFillDataTable("SelectedPays", dtTable, sSql, Nothing)

        ' The method returns whether the fill succeeded; an empty date window still yields a
        ' result table.
        Return bSuccess
    End Function


    '-----------------------------------------------------------------------------------------------------------
    ' PROCEDURE:    getPaysWithOnlyOPs
    ' PURPOSE:      gets all the pays with payamount is same as the sum of overpayment amounts
    '-----------------------------------------------------------------------------------------------------------
    Public Function getPaysWithOnlyOPs(ByVal sDateType As String, ByVal dtEffDate As Date, ByVal dtFrom As Date, ByVal dtTo As Date, ByVal sAppCodes As String, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        ' As in the distribution report, the text of sSql depends on sDateType.
        Dim sSql As String
        ' The success flag is declared without a value here.
        Dim bSuccess As Boolean

        ' It is set to False explicitly before the query is built.
        bSuccess = False

        '-----------------------------------
        ' build query string
        '
        If (sDateType = "PayDate") Then
            ' A payment is kept when one t_overpayment row's mamount equals p.mamt_paid. The
            ' comparison is row by row, not against a sum: a payment of 100 with overpayment rows
            ' of 60 and 40 does not match, but one row of 100 does. sAppCodes is inserted verbatim
            ' after "in", so it must already be a parenthesised list such as "(3, 4)".
            sSql = "SELECT /*+ INDEX (p IDX_T_PAYMENT_MPAY_DATE) */ p.mpaymentid, p.mremittanceid, op.mamount, p.mchangetimestamp, p.mpropertyid, " _
                  & "p.mamt_paid, p.mtaxyear " _
                  & "FROM t_payment p, t_overpayment op " _
                  & "WHERE(p.mpaymentid = op.mpaymentid) AND p.mamt_paid = op.mamount AND p.mpay_date BETWEEN " _
                  & parseTimeStamp(dtFrom) & " AND " & parseTimeStamp(dtTo) & "AND p.MALLOCATIONMETHOD in " & sAppCodes _
                  & " AND " & parseTimeStamp(dtEffDate) & " BETWEEN p.mbegeffdate AND p.mendeffdate AND p.meffstatus = 'A'  AND " _
                  & parseTimeStamp(dtEffDate) & " BETWEEN op.mbegeffdate AND op.mendeffdate AND op.meffstatus = 'A' "

        Else
            ' Any sDateType other than exactly "PayDate" selects this branch. It filters
            ' MEFFECTIVE_DATE and hints the matching date index, with the same overpayment match
            ' and version rules.
            sSql = "SELECT /*+ INDEX (p IDX_T_PAYMENT_MEFFECTIVE_DATE) */ p.mpaymentid, p.mremittanceid, op.mamount, p.mchangetimestamp, p.mpropertyid, " _
                  & "p.mamt_paid, p.mtaxyear " _
                  & "FROM t_payment p, t_overpayment op " _
                  & "WHERE(p.mpaymentid = op.mpaymentid) AND p.mamt_paid = op.mamount AND p.MEFFECTIVE_DATE BETWEEN " _
                  & parseTimeStamp(dtFrom) & " AND " & parseTimeStamp(dtTo) & "AND p.MALLOCATIONMETHOD in " & sAppCodes & " AND " _
                  & parseTimeStamp(dtEffDate) & " BETWEEN p.mbegeffdate AND p.mendeffdate AND p.meffstatus = 'A'  AND " _
                  & parseTimeStamp(dtEffDate) & " BETWEEN op.mbegeffdate AND op.mendeffdate AND op.meffstatus = 'A' "

        End If

        '-----------------------------------
        'call moPersist to get records
        '
        Call logSQLStatement("test", Now, "getPaysWithOnlyOPs", sSql, 0, "")
        ' The rows go into "SelectedPays", with op.mamount in place of the distribution columns.
        bSuccess = moPersist.execFillDataTable("SelectedPays", dtTable, sSql, Nothing)

        ' The method passes back the fill result unchanged.
        Return bSuccess
    End Function


    '-----------------------------------------------------------------------------------------------------------
    ' PROCEDURE:    getPaysWithOnlyNominalOvers
    ' PURPOSE:      gets all the pays with payamount is same as the sum of nominal overapments 
    '                in treasurer count 
    '-----------------------------------------------------------------------------------------------------------
    Public Function getPaysWithOnlyNominalOvers(ByVal sDateType As String, ByVal dtEffDate As Date, ByVal dtFrom As Date, ByVal dtTo As Date, ByVal sAppCodes As String, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        ' The statement again depends on sDateType.
        Dim sSql As String
        ' The success flag is declared without a value here.
        Dim bSuccess As Boolean

        ' It is set to False explicitly before the query is built.
        bSuccess = False

        '-----------------------------------
        ' build query string
        '
        If (sDateType = "PayDate") Then
            ' Only t_payment is read. A payment qualifies when its whole mamt_paid equals its own
            ' movernominalfee; for example, 5 paid with a nominal fee of 5 matches, but 6 paid
            ' does not. sAppCodes must be a parenthesised list, and only the payment version in
            ' effect at dtEffDate with status 'A' is considered.
            sSql = "SELECT /*+ INDEX (p IDX_T_PAYMENT_MPAY_DATE) */ p.mpaymentid, p.mremittanceid, p.MOVERNOMINALFEE, p.mchangetimestamp, p.mpropertyid, " _
                 & "p.mamt_paid, p.mtaxyear " _
                 & "FROM t_payment p WHERE(p.mamt_paid = p.movernominalfee) AND p.mpay_date BETWEEN " _
                 & parseTimeStamp(dtFrom) & " AND " & parseTimeStamp(dtTo) & "AND p.MALLOCATIONMETHOD in " & sAppCodes & " AND " _
                 & parseTimeStamp(dtEffDate) & " BETWEEN p.mbegeffdate AND p.mendeffdate AND p.meffstatus = 'A'"
        Else
            ' Any sDateType other than exactly "PayDate" filters MEFFECTIVE_DATE here, with the
            ' same fee equality and sAppCodes list.
            sSql = "SELECT /*+ INDEX (p IDX_T_PAYMENT_MEFFECTIVE_DATE) */ p.mpaymentid, p.mremittanceid, p.MOVERNOMINALFEE, p.mchangetimestamp, p.mpropertyid, " _
                 & "p.mamt_paid, p.mtaxyear " _
                 & "FROM t_payment p WHERE(p.mamt_paid = p.movernominalfee)  AND p.MEFFECTIVE_DATE BETWEEN " _
                 & parseTimeStamp(dtFrom) & " AND " & parseTimeStamp(dtTo) & "AND p.MALLOCATIONMETHOD in " & sAppCodes & " AND " _
                 & parseTimeStamp(dtEffDate) & " BETWEEN p.mbegeffdate AND p.mendeffdate AND p.meffstatus = 'A' "
        End If

        '-----------------------------------
        'call moPersist to get records
        '
        Call logSQLStatement("test", Now, "getPaysWithOnlyNominalOvers", sSql, 0, "")
        ' The rows are filled as "SelectedPays", with MOVERNOMINALFEE as the amount column.
        bSuccess = moPersist.execFillDataTable("SelectedPays", dtTable, sSql, Nothing)

        ' The method passes back the fill result unchanged.
        Return bSuccess
    End Function

    '-----------------------------------------------------------------------------------------------------------
    ' PROCEDURE:    getARChangesForPropIdTaxYear
    ' PURPOSE:      gets all the sdat_real_arvalues chnages based on the property id and the  taxyear
    '-----------------------------------------------------------------------------------------------------------
    Public Function getARChangesForPropIdTaxYear(ByVal mPropertyId As Integer, ByVal iTaxYear As Integer, _
                                                 ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, _
                                                 Optional ByRef sErrDescr As String = "") As Boolean

        ' The history query is assembled from four fragments.
        Dim sSql As String
        ' The success flag is declared without a value here.
        Dim bSuccess As Boolean

        ' It is set to False explicitly before the query is built.
        bSuccess = False

        '-----------------------------------
        ' build query string
        '

        sSql = " Select  *  From "
        ' The source is the SDAT real AR values table alone.
        sSql = sSql & "T_SDAT_REAL_ARVALUES"
        ' The property id is concatenated as a number.
        sSql = sSql & " Where mpropertyid = " & mPropertyId
        ' The tax year narrows the rows to that property's rows for one year. There is no
        ' effective-date or status filter, so all recorded changes are returned.
        sSql = sSql & " AND (mtaxyear = " & iTaxYear & ")"
        ' Ordering by descending change timestamp puts the newest change in the first row.
        sSql = sSql & " Order By mchangetimestamp desc"
        ' The statement is logged under this method's name before it runs.
        Call logSQLStatement("test", Now, "getARChangesForPropIdTaxYear", sSql, 0, "")

        ' The rows are filled as "SDAT_REAL_ARVALUES".
        bSuccess = moPersist.execFillDataTable("SDAT_REAL_ARVALUES", dtTable, sSql, Nothing)

        ' The method returns the fill result.
        Return bSuccess

    End Function

    ''' <summary>
    ''' Returns every stored row for one payment id, including inactive and superseded versions,
    ''' newest change first, so a caller can walk the payment's history.
    ''' </summary>
    Public Function getPaysForHistoryTabByPayID(ByVal iPaymentID As Integer, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        ' The query here is a single statement.
        Dim sSql As String
        ' The success flag is declared without a value here.
        Dim bSuccess As Boolean
        ' It is set to False explicitly before the query runs.
        bSuccess = False

        '-------------------------
        ' build query string

        sSql = "SELECT * FROM T_PAYMENT where mpaymentid = " & iPaymentID & " Order by mchangetimestamp desc"
        ' The statement is logged under this method's name before it runs.
        Call logSQLStatement("test", Now, "getPaysForHistoryTabByPayID", sSql, 0, "")
        ' The rows are filled into the "Payments" table.
        bSuccess = moPersist.execFillDataTable("Payments", dtTable, sSql, Nothing)

        ' The return value is set through the function name.
        getPaysForHistoryTabByPayID = bSuccess

    End Function

    ''' <summary>
    ''' Reads all versions of one tax detail, whatever their status or effective dates, newest
    ''' change first. The rows fill the same "TaxDetail" table name that getAdjustments uses.
    ''' </summary>
    Public Function getAlltDChangesforHistoryTab(ByVal iTaxDetailID As Integer, ByRef dttable As DataTable, _
                                                 Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        '------------------------------------------------------
        Dim sSql As String
        ' The success flag is declared without a value here.
        Dim bSuccess As Boolean
        ' It is set to False explicitly before the query is built.
        bSuccess = False
        '-------------------------
        ' build query string
        sSql = " Select "
        ' SELECT * returns every t_taxdetail column.
        sSql = sSql & " * FROM t_taxdetail "
        ' The tax detail id is the only filter, so every version of that id is included.
        sSql = sSql & "WHERE mtaxdetailid = " & iTaxDetailID
        ' The newest change comes first.
        sSql = sSql & " Order By mchangetimestamp Desc"

        ' The statement is logged under this method's name before it runs.
        Call logSQLStatement("test", Now, "getAlltDChangesforHistoryTab", sSql, 0, "")

        ' The rows are filled into "TaxDetail".
        bSuccess = moPersist.execFillDataTable("TaxDetail", dttable, sSql, Nothing)

        ' The return value is set through the function name.
        getAlltDChangesforHistoryTab = bSuccess

    End Function

    ''' <summary>
    ''' Fetches the active HCD zoning rows whose tax-year range covers lEffTaxYear. The columns are
    ''' named explicitly, so the DataTable shape is fixed by this code.
    ''' </summary>
    Public Function getHCDZoning(ByVal propertyId As Integer, _
                                    ByVal lEffTaxYear As Integer, _
                                    ByRef sData(,) As String, _
                                    ByRef dtTable As DataTable, _
                                    Optional ByRef lErrNo As Integer = 0, _
                                    Optional ByRef sErrDescr As String = "") As Boolean
        '+++ VID 298 Do not create HCD Zoning History +++
        '-----------------------------------------------------------------------------------------------------------
        ' PROCEDURE:    getHCDZoning
        ' PURPOSE:      Gets HCD Zoning record or records for a given Property Id and Effective tax year.
        '
        ' PARAMETERS:   Acepts Propery Id and Effective Tax Year,
        '               and fills the DataTable with the active HCD Zoning records.
        ' CALLED BY:    manTaxYearPass.PassHCDZoningRecs and (manProperty.loadForCheckHCDZoningHistory)
        '-----------------------------------------------------------------------------------------------------------

        Dim sSql As String
        ' bSuccess starts False and is replaced by the fill result.
        Dim bSuccess As Boolean = False

        '---setup SQL
        sSql = " Select "
        ' The id and the year and effective-date ranges are returned so a caller can see each
        ' row's validity span.
        sSql = sSql & " mhcdzoningid, mbegtaxyear, mendtaxyear, mbegeffdate, mendeffdate, "
        ' The remaining descriptive columns, including mzoning_code, complete the select list.
        sSql = sSql & " meffstatus, mchangetimestamp, muserid, mpropertyid, minputsource, mzoning_code "
        ' The FROM keyword starts the source clause.
        sSql = sSql & " From "
        ' The source is the HCD zoning table alone.
        sSql = sSql & "T_HCDZoning"
        ' Every condition after this is combined with AND.
        sSql = sSql & " Where "
        ' The property id is concatenated as a number.
        sSql = sSql & "(mpropertyId  = " & propertyId & ")"
        ' Only rows with status 'A' are kept; there is no effective-date check.
        sSql = sSql & " AND (meffStatus = 'A')"
        ' This opens the parenthesis for the tax-year test.
        sSql = sSql & " AND ("
        ' The tax year is the left side of BETWEEN. A row spanning tax years 5 to 8 matches
        ' lEffTaxYear 5, 8 or anything between.
        sSql = sSql & lEffTaxYear & " BETWEEN mbegTaxYear AND mendTaxYear)"

        ' The statement is logged under this method's name before it runs.
        Call logSQLStatement("test", Now, "getHCDZoning", sSql, 0, "")

        ' The rows are filled as "HCDZoning".
        bSuccess = moPersist.execFillDataTable("HCDZoning", dtTable, sSql, Nothing)

        ' The method returns the fill result.
        Return bSuccess
    End Function

    '***************************************************************************************************************************************************************************

    Public Function GetStateTaxData(ByRef dtAllStTaxData As DataTable, _
                             ByVal iTaxYear As Integer, _
                             ByVal iCalMonth As Integer, _
                             ByVal iCalYear As Integer, _
                             ByVal lEffTaxYear As Integer, _
                             Optional ByVal lErrNo As Integer = 0, _
                             Optional ByVal sErrDescr As String = " ") As Boolean

        '---------------------------------------------------------------------------------------------------
        'VID 280 eBRC and VBC for
        ' PROCEDURE:    GetStateTaxData
        ' PURPOSE:      This function gets the StateTax Charge data from the General Ledger and also 
        '               Funds Profile. It selects the State Tax amount based on the tax year, the calendar 
        '               month and calendar year. 
        '               It gets distinct Taz charges by state only for 9101,9107, 9109 and 9111 funds, 
        '               as we use it only for these funds.
        ' PARAMETERS:   This function accepts month and year(from the SDat Rec being returned)
        '               and Tax year which should be dynamically determined based on Assoc file PRATE.This should be typical 
        '               tax year unless prate calc was run before levy,then it should be levy tax year.
        ' CALLED BY:    manSDATTaxRefundCalc.FormulateSDATStateTaxRefundData
        '---------------------------------------------------------------------------------------------------
        Dim bSuccess As Boolean = False
        ' The query aggregates general-ledger changes by fund; this method does not log the
        ' statement before running it.
        Dim sSql As String

        ' The output has one row per fund, tax year, ledger type and change field, carrying the
        ' summed amount as mamount.
        sSql = "  SELECT fp.MFUNDID, gl.mtaxyear, gl.mledgertype, gl.mchangefield, "
        ' nvl treats a missing from or to value as 0 before subtracting. A change from 100 to 250
        ' adds 150 to mamount.
        sSql = sSql & "        sum( nvl(gl.mchangedfieldto,0) - nvl(gl.MCHANGEDFIELDFROM,0)) mamount "
        sSql = sSql & " FROM   t_generalledger gl, t_taxsetdetails tsd, t_fundprofile fp "
        ' Only five pairs of ledger type and change field are counted; any other pair is ignored.
        sSql = sSql & " WHERE (   (gl.mledgertype = 'T' AND gl.mchangefield = 'N') "
        sSql = sSql & "        OR (gl.mledgertype = 'P' AND gl.mchangefield = 'A') "
        sSql = sSql & "        OR (gl.mledgertype = 'P' AND gl.mchangefield = 'I') "
        sSql = sSql & "        OR (gl.mledgertype = 'O' AND gl.mchangefield = 'A') "
        sSql = sSql & "        OR (gl.mledgertype = 'O' AND gl.mchangefield = 'P') ) "
        ' Only increases are kept, so every summed term is positive. This test has no nvl, so a
        ' row with a null on either side gives a null difference and is excluded.
        sSql = sSql & " AND (gl.mchangedfieldto - gl.MCHANGEDFIELDFROM) > 0 "
        ' mtaxyear is unqualified here and filters the ledger's tax year.
        sSql = sSql & " AND   mtaxyear = " & iTaxYear
        ' TO_CHAR with 'MM' gives text such as '03', and TO_NUMBER turns it into 3 so it can be
        ' compared with iCalMonth.
        sSql = sSql & " AND TO_NUMBER(TO_CHAR(MLEDGERSTARTDATE,'MM')) = " & iCalMonth
        sSql = sSql & " AND TO_NUMBER(TO_CHAR(MLEDGERSTARTDATE,'YYYY')) = " & iCalYear
        ' The start and end dates must both fall in iCalMonth of iCalYear. A ledger period that
        ' crosses into the next month is excluded.
        sSql = sSql & " AND TO_NUMBER(TO_CHAR(MLEDGERENDDATE,'MM')) = " & iCalMonth
        sSql = sSql & " AND TO_NUMBER(TO_CHAR(MLEDGERENDDATE,'YYYY')) = " & iCalYear
        ' Each ledger row is tied to its tax set details row.
        sSql = sSql & " AND gl.mtaxsetdetailsid = tsd.mtaxsetdetailsid "
        ' The tax set details row is then tied to its fund profile.
        sSql = sSql & " AND tsd.mfundprofileid = fp.MFUNDPROFILEID "
        ' The four fund ids are concatenated as literal numbers; rows for any other fund are
        ' dropped.
        sSql = sSql & " AND ( fp.mfundid = " & 9101 & "OR fp.mfundid = " & 9107 & " OR fp.mfundid = "
        sSql = sSql & 9109 & " Or fp.mFundId = " & 9111 & " ) "
        ' The tax set details must be the active version whose tax-year range covers lEffTaxYear.
        sSql = sSql & " AND (" & lEffTaxYear & " BETWEEN tsd.Mbegtaxyear AND tsd.mendTaxYear) AND (tsd.meffstatus = 'A') "
        ' The fund profile is held to the same active-version rule for lEffTaxYear.
        sSql = sSql & " AND (" & lEffTaxYear & " BETWEEN fp.Mbegtaxyear AND fp.mendTaxYear) AND (fp.meffstatus = 'A') "
        ' Grouping matches the four non-aggregate columns in the select list, so SUM totals each
        ' group.
        sSql = sSql & " GROUP BY fp.MFUNDID, gl.mtaxyear, gl.mledgertype, gl.mchangefield "
        ' Ordering by fund id groups each fund's rows together.
        sSql = sSql & " ORDER BY fp.MFUNDID"

        ' The totals are filled into dtAllStTaxData as "StTaxInfo".
        bSuccess = moPersist.execFillDataTable("StTaxInfo", dtAllStTaxData, sSql, Nothing)

        ' The method returns the fill result.
        Return bSuccess

    End Function

    '***************************************************************************************************************************************************************************
    Public Function GetStateRefundData(ByRef dtStRefundData As DataTable, _
                         ByVal iTaxYear As Integer, _
                         ByVal iCalMonth As Integer, _
                         ByVal iCalYear As Integer, ByVal lEffTaxYear As Integer, _
                         Optional ByVal lErrNo As Integer = 0, _
                         Optional ByVal sErrDescr As String = " ") As Boolean

        '---------------------------------------------------------------------------------------------------
        'VID 280 eBRC and VBC For
        ' PROCEDURE:    GetStateRefundData
        ' PURPOSE:      This function gets the State Tax Refund data from the General Ledger and Funds Profile.
        '               It selects the State Tax refund amount based on the given tax year, the calendar 
        '               month and calendar year. 
        '               It gets distinct Taz charges by state only for 9101, 9107 and 9111 funds, 
        '               as we use it only for these funds.
        ' PARAMETERS:   This function accepts month and year(from the SDat Rec being returned)
        '               and Tax year also.
        ' CALLED BY:    manSDATTaxRefundCalc.FormulateSDATStateTaxRefundData
        '---------------------------------------------------------------------------------------------------
        Dim bSuccess As Boolean = False
        ' This query mirrors GetStateTaxData but sums decreases instead of increases; the
        ' statement is not logged before running.
        Dim sSql As String


        ' The output has the same grouping columns as the charge query.
        sSql = "  SELECT fp.MFUNDID, gl.mtaxyear, gl.mledgertype, gl.mchangefield,  "
        ' The subtraction is reversed (from minus to) so decreases come out positive. A change
        ' from 250 to 100 adds 150 to mamount.
        sSql = sSql & "        sum( nvl(gl.MCHANGEDFIELDFROM,0) - nvl(gl.mchangedfieldto,0)) mamount "
        ' The same three tables are joined as in the charge query.
        sSql = sSql & " FROM   t_generalledger gl, t_taxsetdetails tsd, t_fundprofile fp "
        ' The same five pairs of ledger type and change field are used as in GetStateTaxData.
        sSql = sSql & " WHERE (   (gl.mledgertype = 'T' AND gl.mchangefield = 'N') "
        sSql = sSql & "        OR (gl.mledgertype = 'P' AND gl.mchangefield = 'A') "
        sSql = sSql & "        OR (gl.mledgertype = 'P' AND gl.mchangefield = 'I') "
        sSql = sSql & "        OR (gl.mledgertype = 'O' AND gl.mchangefield = 'A') "
        sSql = sSql & "        OR (gl.mledgertype = 'O' AND gl.mchangefield = 'P') ) "
        ' Only decreases are kept. As in the charge query, a null on either side removes the row.
        sSql = sSql & " AND (gl.mchangedfieldto - gl.MCHANGEDFIELDFROM) < 0 "
        ' The unqualified mtaxyear filters the ledger's tax year.
        sSql = sSql & " AND   mtaxyear = " & iTaxYear
        ' iCalMonth is compared with the start month as a number.
        sSql = sSql & " AND TO_NUMBER(TO_CHAR(MLEDGERSTARTDATE,'MM')) = " & iCalMonth
        sSql = sSql & " AND TO_NUMBER(TO_CHAR(MLEDGERSTARTDATE,'YYYY')) = " & iCalYear
        ' The whole ledger period must again lie within the one month of iCalYear.
        sSql = sSql & " AND TO_NUMBER(TO_CHAR(MLEDGERENDDATE,'MM')) = " & iCalMonth
        sSql = sSql & " AND TO_NUMBER(TO_CHAR(MLEDGERENDDATE,'YYYY')) = " & iCalYear
        ' Each ledger row is tied to its tax set details row.
        sSql = sSql & " AND gl.mtaxsetdetailsid = tsd.mtaxsetdetailsid "
        ' The tax set details row is tied to its fund profile.
        sSql = sSql & " AND tsd.mfundprofileid = fp.MFUNDPROFILEID "
        ' Three fund ids are listed here, written inline; fund 9109 from the charge query is not
        ' among them.
        sSql = sSql & " AND ( fp.mfundid = 9101 OR fp.mfundid = 9107 OR fp.mfundid = 9111 ) "
        ' The tax set details must be the active version covering lEffTaxYear.
        sSql = sSql & " AND (" & lEffTaxYear & " BETWEEN tsd.Mbegtaxyear AND tsd.mendTaxYear) AND (tsd.meffstatus = 'A') "
        ' The fund profile must be the active version covering lEffTaxYear.
        sSql = sSql & " AND (" & lEffTaxYear & " BETWEEN fp.Mbegtaxyear AND fp.mendTaxYear) AND (fp.meffstatus = 'A') "
        ' Grouping matches the non-aggregate columns in the select list.
        sSql = sSql & " GROUP BY fp.MFUNDID, gl.mtaxyear, gl.mledgertype, gl.mchangefield "
        ' Rows come back ordered by fund id.
        sSql = sSql & " ORDER BY fp.MFUNDID"

        ' The totals are filled into dtStRefundData as "StRefInfo".
        bSuccess = moPersist.execFillDataTable("StRefInfo", dtStRefundData, sSql, Nothing)

        ' The method returns the fill result.
        Return bSuccess

    End Function

End Class
