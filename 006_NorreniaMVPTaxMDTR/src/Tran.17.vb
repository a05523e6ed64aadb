' Read-only lookups and one update against the property-tax tables, added to the Tran class that
' inherits baseTran. Each method builds its SQL by joining strings, hands the text to
' TransactionLog.logSQLStatement, then runs it through moPersist with execFillArray,
' execFillDataTable or execBoolean. It returns True only when that call reports success. Rows come
' back to the caller through a ByRef string array, DataTable or DataSet. The DTC methods reach
' their child tables from a property number by nesting subqueries through T_DTCMain. The
' receipt-number pair is used as read, then write.
Imports Norrenia.MVPTax.MD.PS.Persist
Imports Norrenia.MVPTax.MD.PS.Parser
Imports Norrenia.MVPTax.MD.PS

Partial Public Class Tran
    Inherits baseTran

#Region " getMinAndMaxBegTaxYearForProperty "

    ''' <summary>
    ''' Returns the lowest and highest mbegTaxYear over every T_Property row for one property
    ''' number, whatever its status or year range. Because the select is an aggregate with no
    ''' grouping, the database gives back one row even when no property matches, and in that case
    ''' both columns are null.
    ''' </summary>
    Public Function getMinAndMaxBegTaxYearForProperty(ByRef sData(,) As String, ByVal sPropertyNumber As String, Optional ByVal lErrNo As Integer = 0, Optional ByVal sErrDescr As String = "") As Boolean

        Dim bRS As Boolean = False
        Dim sSQL As String

        'Build the SQL statement.
        sSQL = " Select "
        sSQL = sSQL & "Min(mbegTaxYear), "
        sSQL = sSQL & "Max(mbegTaxYear)"
        sSQL = sSQL & " From T_Property"
        ' Doubling each single quote keeps the value inside one string literal: A'1 is written as
        ' 'A''1'.
        sSQL = sSQL & " Where mpropertyNumber = '" & Replace(sPropertyNumber, "'", "''") & "'"

        TransactionLog.logSQLStatement("test", Now(), "getMinAndMaxBegTaxYearForProperty", sSQL, 0, "")

        'Execute the SQL statement.
        If moPersist.execFillArray(sSQL, sData, Integer.MaxValue, False, False, lErrNo, sErrDescr) Then

            ' True depends only on execFillArray succeeding, not on the values in sData, so a
            ' caller still has to test the two cells for null.
            bRS = True

        Else

            'Do nothing.

        End If

        Return bRS

    End Function

#End Region




#Region " getAllClassifications "

    ''' <summary>
    ''' Fills sData with active classifications whose tax-year range contains lEffTaxYear, sorted by
    ''' classification code. The fifteen columns come in the listed order, from mClassificationId
    ''' first to mmaxReductionAmount last.
    ''' </summary>
    Public Function getAllClassifications(ByVal lEffTaxYear As Long, ByRef sData(,) As String, Optional ByVal lErrNo As Integer = 0, Optional ByVal sErrDescr As String = "") As Boolean

        Dim bRS As Boolean = False
        Dim sSQL As String

        'Build the SQL statement.
        sSQL = " Select "
        sSQL = sSQL & "mClassificationId, " & _
                        "mbegTaxYear, " & _
                        "mendTaxYear, " & _
                        "mbegEffDate, " & _
                        "mendEffDate, " & _
                        "muserId, " & _
                        "meffStatus, " & _
                        "mchangeTimeStamp, " & _
                        "mclassification, " & _
                        "mdescr, " & _
                        "mclassificationGroupId, " & _
                        "mreduction, " & _
                        "mreductionPercentLand, " & _
                        "mreductionPercentImpr, " & _
                        "mmaxReductionAmount"
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_Classification"
        sSQL = sSQL & " Where "
        sSQL = sSQL & "(meffStatus = 'A')"
        ' The year is written unquoted as a number. BETWEEN is inclusive, so a row running from 10
        ' to 12 matches a year of 10, 11 or 12.
        sSQL = sSQL & " AND (" & lEffTaxYear & " BETWEEN mbegTaxYear AND mendTaxYear)"
        sSQL = sSQL & " Order By mclassification"

        TransactionLog.logSQLStatement("test", Now(), "getAllClassifications", sSQL, 0, "")

        'Execute the SQL statement.
        If moPersist.execFillArray(sSQL, sData, Integer.MaxValue, False, False, lErrNo, sErrDescr) Then

            bRS = True

        Else

            'Do nothing.

        End If

        Return bRS

    End Function

#End Region
    ''' <summary>
    ''' Loads the DTCC tax-charge rows for one tax-type value into dtTable for the given year. The
    ''' join runs through T_SysType rows in category 1350.
    ''' </summary>
    Public Function getDTCCTaxCharge(ByVal iDTCCTaxCharge As Integer, ByVal lEffTaxYear As Integer, ByRef sData(,) As String, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim bRS As Boolean = False
        ' The T_SysType row must be active and its year range must include lEffTaxYear. The charge
        ' row must either span that year or have a null mbegTaxYear. The year and the type value
        ' are written as quoted strings, so the comparisons depend on the database converting
        ' them. Rows are sorted by system-type id.
        Dim sSQL As String = "SELECT T_DTCCTaxCharge.*  From  T_DTCCTaxCharge RIGHT OUTER JOIN " & _
        "       T_SysType ON T_DTCCTaxCharge.mTaxTypeValue = T_SysType.msysTypeId " & _
        " WHERE (T_SysType.msysTypeCategoryId = 1350) and T_SysType.mEffstatus = 'A' and " & _
        " ('" & lEffTaxYear & "' BETWEEN T_Systype.mbegTaxYear AND T_Systype.mendTaxYear) AND " & _
        " (('" & lEffTaxYear & "' BETWEEN T_DTCCTaxCharge.mbegTaxYear AND T_DTCCTaxCharge.mendTaxYear) " & _
        "     or T_DTCCTaxCharge.mbegTaxYear is null) AND T_DTCCTaxCharge.mTaxTypeValue = '" & iDTCCTaxCharge & "' " & _
        "ORDER BY T_SysType.msysTypeId "

        TransactionLog.logSQLStatement("test", Now(), "getDTCCTaxCharge", sSQL, 0, "")

        If moPersist.execFillDataTable("DTCCTaxCharge", dtTable, sSQL, Nothing) Then

            bRS = True

        Else

            'Do nothing.

        End If
        Return bRS
    End Function
    ''' <summary>
    ''' Builds the city-abatement report rows for one tax year into dtTable. Each abatement line is
    ''' joined to its header and property. All three tables must be active and span lEffTaxYear, and
    ''' results are sorted by property number.
    ''' </summary>
    Public Function getCityAbatementRpt(ByVal lEffTaxYear As Integer, ByRef sData(,) As String, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim bRS As Boolean = False
        ' Mid keeps the first four characters of the year's text for the mabatementYear match. A
        ' four-digit year passes unchanged, while 123456 would become "1234".
        Dim sSQL As String = "SELECT T_CityAbatement.mapprovalDate,T_CityAbatement.myearEnrolled,T_CityAbatement.myearFullTaxable, T_CityAbatement.mnewConstructionAmount, T_CityAbatement.mpropertyId, T_CityAbatementLine.mabatementYear, T_CityAbatementLine.mpctExempt,T_CityAbatementLine.mexemptAmount,T_Property.mpropertyNumber  FROM T_CityAbatement INNER JOIN T_CityAbatementLine ON T_CityAbatement.mCityAbatementId = T_CityAbatementLine.mCityAbatementId INNER JOIN T_Property ON T_CityAbatement.mpropertyId = T_Property.mpropertyId WHERE " & _
         " ('" & lEffTaxYear & "' BETWEEN T_CityAbatement.mbegTaxYear AND T_CityAbatement.mendTaxYear) AND ('" & lEffTaxYear & "' BETWEEN T_CityAbatementLine.mbegTaxYear AND T_CityAbatementLine.mendTaxYear) AND ('" & lEffTaxYear & "' BETWEEN T_Property.mbegTaxYear AND T_Property.mendTaxYear) AND  T_CityAbatementLine.mabatementYear = '" & Mid(lEffTaxYear.ToString, 1, 4) & "' and  T_Property.mEffstatus = 'A' and T_CityAbatement.mEffstatus = 'A' and T_CityAbatementline.mEffstatus = 'A' ORDER BY T_Property.mpropertyNumber "

        TransactionLog.logSQLStatement("test", Now(), "getCityAbatementRpt", sSQL, 0, "")

        If moPersist.execFillDataTable("CityAbatement", dtTable, sSQL, Nothing) Then

            bRS = True

        Else

            'Do nothing.

        End If

        Return bRS
    End Function
    ''' <summary>
    ''' Loads into dtTable the active bankruptcy rows for a property number, with the property's id
    ''' added. Only rows whose effective-date ranges cover the moment the query runs are included.
    ''' </summary>
    Public Function getBankruptcy(ByVal sPropertyNumber As String, ByVal lEffTaxYear As Integer, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim bRS As Boolean = False
        ' sysdate is the database server's current date and time, not the application's clock.
        ' Both the bankruptcy row and the property row must have it between their mbegEffDate and
        ' mendEffDate.
        Dim sSQL As String = "SELECT     T_Bankruptcy.*, T_Property.mpropertyId FROM T_Bankruptcy INNER JOIN T_Property ON T_Bankruptcy.mPropertyId = T_Property.mpropertyId WHERE (T_Property.mpropertyNumber = '" & Replace(sPropertyNumber, "'", "''") & "')" & _
            " AND  (sysdate between T_Bankruptcy.mbegEffDate and T_Bankruptcy.mendEffDate) " & _
            "and T_Property.mEffstatus = 'A' and T_Bankruptcy.mEffstatus = 'A' and " & _
            "(sysdate between T_Property.mbegEffDate and T_Property.mendEffDate)"

        TransactionLog.logSQLStatement("test", Now(), "getBankruptcy", sSQL, 0, "")

        If moPersist.execFillDataTable("CityAbatement", dtTable, sSQL, Nothing) Then

            bRS = True

        Else

            'Do nothing.

        End If

        Return bRS
    End Function
    ''' <summary>
    ''' Gathers the rows for city-abatement letters in one tax year into dtTable. Each row joins the
    ''' abatement line, its header, the property, the property class's system type (category 100)
    ''' and the current CAMA values, matched by parcel number against property number.
    ''' </summary>
    Public Function getCityAbatementLetter(ByVal lEffTaxYear As Integer, ByRef sData(,) As String, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim bRS As Boolean = False
        ' The seven leading columns are constants holding a single space. Every result row
        ' therefore has Name, OwnerName, address, Location and LetterDate columns, whatever the
        ' joined tables contain. The year filters and the four-character mabatementYear match work
        ' as in getCityAbatementRpt.
        Dim sSQL As String = "SELECT  ' ' AS Name, ' ' AS OwnerName, ' ' AS Address1, ' ' as Address2, ' ' AS CityStzip, ' ' AS Location, ' ' AS LetterDate, " &
        " T_CityAbatement.mpropertyId, T_CityAbatementLine.mabatementYear, T_SysType.mdescr, T_Property.mpropertyNumber, " &
        " T_CAMACurrentValues.mtaxableBldg,T_CAMACurrentValues.mtaxableLand,T_CAMACurrentValues.mtaxableTotal, " &
        " T_CAMACurrentValues.mexemptBldg, T_CAMACurrentValues.mexemptLand, T_CAMACurrentValues.mexemptTotal " &
        " FROM T_CityAbatementLine INNER JOIN T_CityAbatement ON T_CityAbatementLine.mCityAbatementId = T_CityAbatement.mCityAbatementId INNER JOIN T_Property ON" &
        " T_CityAbatement.mpropertyId = T_Property.mpropertyId INNER JOIN T_SysType ON T_Property.mpropertyClass = T_SysType.msysTypeId INNER JOIN T_CAMACurrentValues ON T_Property.mpropertyNumber = T_CAMACurrentValues.mparcelNumber " &
        " WHERE " &
                " ('" & lEffTaxYear & "' BETWEEN T_SysType.mbegTaxYear AND T_SysType.mendTaxYear) AND" &
                " ('" & lEffTaxYear & "' BETWEEN T_Property.mbegTaxYear AND T_Property.mendTaxYear) AND" &
                " ('" & lEffTaxYear & "' BETWEEN T_CityAbatement.mbegTaxYear AND T_CityAbatement.mendTaxYear) AND" &
                " ('" & lEffTaxYear & "' BETWEEN T_CityAbatementLine.mbegTaxYear AND T_CityAbatementLine.mendTaxYear) AND " &
        " T_CityAbatementLine.mabatementYear = '" & Mid(lEffTaxYear.ToString, 1, 4) & "' and T_SysType.msysTypeCategoryId = 100 and  T_SysType.mEffstatus = 'A' and T_Property.mEffstatus = 'A' and T_CityAbatement.mEffstatus = 'A' and T_CityAbatementline.mEffstatus = 'A' ORDER BY T_Property.mpropertyNumber "

        TransactionLog.logSQLStatement("test", Now(), "getCityAbatementLetter", sSQL, 0, "")

        If moPersist.execFillDataTable("T_CityAbatemntLine", dtTable, sSQL, Nothing) Then

            bRS = True

        Else

            'Do nothing.

        End If

        Return bRS

    End Function
#Region "getDTCMainInfoByPropertyNumber"

    ''' <summary>
    ''' Selects the active T_DTCMain rows for a property whose effective-date range covers
    ''' dtEffdate, sorted by mdtcYear. The query fills a local table passed to execFillDataTable
    ''' together with mDataSet and sTableName. That local table is dropped on return, so the caller
    ''' reads results through mDataSet.
    ''' </summary>
    Public Function getDTCMainInfoByPropertyNumber(ByVal sPropertyNumber As String, ByVal dtEffdate As Date, ByVal sTableName As String, ByRef mDataSet As DataSet, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim dtDTCMain As New DataTable
        Dim bRS As Boolean = False
        Dim sSQL As String

        'Build the SQL statement.
        sSQL = " Select "
        sSQL &= " * "
        sSQL &= " From "
        sSQL &= " T_DTCMain "
        sSQL &= " Where "
        sSQL &= "(mpropertyNumber  = '" & Replace(sPropertyNumber, "'", "''") & "')"
        sSQL &= " AND (T_DTCMain.meffStatus = 'A')"
        sSQL &= " AND ("
        ' The text that parseTimeStamp returns for dtEffdate is spliced in without quotes. It must
        ' therefore already be a complete SQL date expression for the BETWEEN test to parse.
        sSQL &= parseTimeStamp(dtEffdate)
        sSQL &= " BETWEEN T_DTCMain.mbegEffDate AND T_DTCMain.mendEffDate)"
        sSQL &= " order by T_DTCMain.mdtcYear "
        TransactionLog.logSQLStatement("test", Now(), "getDTCMainInfoByPropertyNumber", sSQL, 0, "")

        'Execute the SQL statement.
        If moPersist.execFillDataTable(sTableName, dtDTCMain, sSQL, mDataSet) Then

            bRS = True

        Else

            'Do nothing.

        End If

        Return bRS

    End Function

#End Region
#Region "getDTCMainInfoById"

    ''' <summary>
    ''' Same filters as getDTCMainInfoByPropertyNumber, but it picks one T_DTCMain row by its id and
    ''' returns it directly in dtTable instead of through a DataSet.
    ''' </summary>
    Public Function getDTCMainInfoById(ByVal id As Integer, ByVal dtEffdate As Date, ByVal sTableName As String, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim bRS As Boolean = False
        Dim sSQL As String

        'Build the SQL statement.
        sSQL = " Select "
        sSQL &= " * "
        sSQL &= " From "
        sSQL &= " T_DTCMain "
        sSQL &= " Where "
        ' The integer id is quoted, so the match depends on the database converting the string to
        ' the column's type.
        sSQL &= "(mdtcMainId  = '" & id & "')"
        sSQL &= " AND (T_DTCMain.meffStatus = 'A')"
        sSQL &= " AND ("
        sSQL &= parseTimeStamp(dtEffdate)
        sSQL &= " BETWEEN T_DTCMain.mbegEffDate AND T_DTCMain.mendEffDate)"
        TransactionLog.logSQLStatement("test", Now(), "getDTCMainInfoByPropertyNumber", sSQL, 0, "")

        'Execute the SQL statement.
        If moPersist.execFillDataTable(sTableName, dtTable, sSQL, Nothing) Then

            bRS = True

        Else

            'Do nothing.

        End If

        Return bRS

    End Function

#End Region
#Region "getAllDTCFundsxRef"

    ''' <summary>
    ''' Loads every T_DTCFundsxRef row whose status column is 'A', sorted by fund id, through
    ''' mDataSet under sTableName.
    ''' </summary>
    Public Function getAllDTCFundsxRef(ByVal sTableName As String, ByRef mDataSet As DataSet, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim dtDTCMain As New DataTable
        Dim bRS As Boolean = False
        Dim sSQL As String

        'Build the SQL statement.
        sSQL = " Select "
        sSQL &= " * "
        sSQL &= " From "
        sSQL &= " T_DTCFundsxRef "
        sSQL &= " where status = 'A'"
        sSQL &= " order by mdtcFundId "
        TransactionLog.logSQLStatement("test", Now(), "getAllDTCFundsxRef", sSQL, 0, "")

        'Execute the SQL statement.
        If moPersist.execFillDataTable(sTableName, dtDTCMain, sSQL, mDataSet) Then

            bRS = True

        Else

            'Do nothing.

        End If

        Return bRS

    End Function

#End Region
#Region "getAllDTCWorkFlowxRef"

    ''' <summary>
    ''' Loads every T_DTCWorkFlowxRef row with no status filter, sorted by workflow activity and
    ''' then step, so the steps of one activity sit together.
    ''' </summary>
    Public Function getAllDTCWorkFlowxRef(ByVal sTableName As String, ByRef mDataSet As DataSet, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim dtDTCMain As New DataTable
        Dim bRS As Boolean = False
        Dim sSQL As String

        'Build the SQL statement.
        sSQL = " Select "
        sSQL &= " * "
        sSQL &= " From "
        sSQL &= " T_DTCWorkFlowxRef "
        sSQL &= " order by mdtcWorkflowActivity,mdtcWorkflowStep "
        TransactionLog.logSQLStatement("test", Now(), "getAllDTCFundsxRef", sSQL, 0, "")

        'Execute the SQL statement.
        If moPersist.execFillDataTable(sTableName, dtDTCMain, sSQL, mDataSet) Then

            bRS = True

        Else

            'Do nothing.

        End If

        Return bRS

    End Function

#End Region
#Region "getDTCTranInfoByPropertyNumber"

    ''' <summary>
    ''' Loads the active T_DTCTran rows for a property that cover dtEffdate. They are sorted by
    ''' transaction date, and rows with the same date are sorted by change timestamp.
    ''' </summary>
    Public Function getDTCTranInfoByPropertyNumber(ByVal sPropertyNumber As String, ByVal dtEffdate As Date, ByVal sTableName As String, ByRef mDataSet As DataSet, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim dtDTCMain As New DataTable
        Dim bRS As Boolean = False
        Dim sSQL As String

        'Build the SQL statement.
        sSQL = " Select "
        sSQL &= " * "
        sSQL &= " From "
        sSQL &= " T_DTCTran "
        sSQL &= " Where "
        ' The subquery takes every T_DTCMain id for the property number, whatever that main row's
        ' status or effective dates. Only the transaction rows themselves are filtered on status
        ' and date.
        sSQL &= " mdtcMainId in (select mdtcMainId from T_DTCMain where mpropertyNumber = '" & Replace(sPropertyNumber, "'", "''") & "')"
        sSQL &= " AND (T_DTCTran.meffStatus = 'A')"
        sSQL &= " AND ("
        sSQL &= parseTimeStamp(dtEffdate)
        sSQL &= " BETWEEN T_DTCTran.mbegEffDate AND T_DTCTran.mendEffDate)"
        sSQL &= " order by mdtcTransactionDate,mchangetimestamp "
        TransactionLog.logSQLStatement("test", Now(), "getDTCTranInfoByPropertyNumber", sSQL, 0, "")

        'Execute the SQL statement.
        If moPersist.execFillDataTable(sTableName, dtDTCMain, sSQL, mDataSet) Then

            bRS = True

        Else

            'Do nothing.

        End If

        Return bRS

    End Function

#End Region
#Region "getDTCTranDetailInfoByPropertyNumber"

    ''' <summary>
    ''' Loads T_DTCTranDetail rows for a property by going through two levels of subquery, from
    ''' property number to T_DTCMain, then to T_DTCTran, then to the detail rows. Results are sorted
    ''' by fund id.
    ''' </summary>
    Public Function getDTCTranDetailInfoByPropertyNumber(ByVal sPropertyNumber As String, ByVal dtEffdate As Date, ByVal sTableName As String, ByRef mDataSet As DataSet, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim dtDTCMain As New DataTable
        Dim bRS As Boolean = False
        Dim sSQL As String = ""
        'Build the SQL statement.
        sSQL = " Select "
        sSQL &= " * "
        sSQL &= " From "
        sSQL &= " T_DTCTranDetail "
        sSQL &= " Where "
        ' No status or effective-date test applies at any level, so details of inactive or expired
        ' transactions are included too.
        sSQL &= " mdtcTranId in ( select mdtcTranId from T_DTCTran where mdtcMainId in ( select mdtcMainId from T_DTCMain where mpropertyNumber = '" & Replace(sPropertyNumber, "'", "''") & "'))"
        sSQL &= " order by mDTCFundId "
        TransactionLog.logSQLStatement("test", Now(), "getDTCTranDetailInfoByPropertyNumber", sSQL, 0, "")

        'Execute the SQL statement.
        If moPersist.execFillDataTable(sTableName, dtDTCMain, sSQL, mDataSet) Then

            bRS = True

        Else

            'Do nothing.

        End If

        Return bRS

    End Function

#End Region
#Region "getDTCTranInterestInfoByPropertyNumber"

    ''' <summary>
    ''' Loads every T_DTCTranInterest row tied to any T_DTCMain id for the property, sorted by that
    ''' main id. No status or date test is applied.
    ''' </summary>
    Public Function getDTCTranInterestInfoByPropertyNumber(ByVal sPropertyNumber As String, ByVal dtEffdate As Date, ByVal sTableName As String, ByRef mDataSet As DataSet, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim dtDTCMain As New DataTable
        Dim bRS As Boolean = False
        Dim sSQL As String

        'Build the SQL statement.
        sSQL = " Select "
        sSQL &= " * "
        sSQL &= " From "
        sSQL &= " T_DTCTranInterest "
        sSQL &= " Where "
        sSQL &= "  mdtcMainId in ( select mdtcMainId from T_DTCMain where mpropertyNumber = '" & Replace(sPropertyNumber, "'", "''") & "')"
        sSQL &= " order by mdtcMainId "
        TransactionLog.logSQLStatement("test", Now(), "getDTCTranDetailInfoByPropertyNumber", sSQL, 0, "")

        'Execute the SQL statement.
        If moPersist.execFillDataTable(sTableName, dtDTCMain, sSQL, mDataSet) Then

            bRS = True

        Else

            'Do nothing.

        End If

        Return bRS

    End Function

#End Region
#Region "getDTCPaymentInfoByPropertyNumber"

    ''' <summary>
    ''' Loads T_DTCPayment rows for a property by going through T_DTCPaymentMain. The payment-main
    ''' rows are matched by main id, and the payment rows by their shared mdtcPaymentId. Results are
    ''' sorted by payment id, with no status or date test.
    ''' </summary>
    Public Function getDTCPaymentInfoByPropertyNumber(ByVal sPropertyNumber As String, ByVal dtEffdate As Date, ByVal sTableName As String, ByRef mDataSet As DataSet, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim dtDTCMain As New DataTable
        Dim bRS As Boolean = False
        Dim sSQL As String

        'Build the SQL statement.
        sSQL = " Select "
        sSQL &= " * "
        sSQL &= " From "
        sSQL &= " T_DTCPayment "
        sSQL &= " Where "
        sSQL &= "  mdtcPaymentId in ( select mdtcPaymentId from T_DTCPaymentMain where mdtcMainId in ( select mdtcMainId from T_DTCMain where mpropertyNumber = '" & Replace(sPropertyNumber, "'", "''") & "'))"
        sSQL &= " order by mdtcPaymentId "
        TransactionLog.logSQLStatement("test", Now(), "getDTCPaymentInfoByPropertyNumber", sSQL, 0, "")

        'Execute the SQL statement.
        If moPersist.execFillDataTable(sTableName, dtDTCMain, sSQL, mDataSet) Then

            bRS = True

        Else

            'Do nothing.

        End If

        Return bRS

    End Function

#End Region
#Region "getDTCPaymentReceiptNumber"

    ''' <summary>
    ''' Reads the current delinquent-tax receipt number from T_ControlTable into iReceiptNumber.
    ''' Pair it with IncrementDTCPaymentReceiptNumber, which writes the next value back.
    ''' </summary>
    Public Function getDTCPaymentReceiptNumber(ByRef iReceiptNumber As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim dtDTCMain As New DataTable
        Dim bRS As Boolean = False
        Dim sSQL As String

        'Build the SQL statement.
        sSQL = " Select "
        sSQL &= " DelTaxReceiptNo "
        sSQL &= " From "
        sSQL &= " T_ControlTable "
        TransactionLog.logSQLStatement("test", Now(), "getDTCPaymentInfoByPropertyNumber", sSQL, 0, "")

        'Execute the SQL statement.
        If moPersist.execFillDataTable("DTCPayment", dtDTCMain, sSQL, Nothing) Then

            bRS = True
            ' The value is taken from the first column of the first row. With an empty
            ' T_ControlTable, Rows(0) throws rather than returning False, and a null value makes
            ' CInt throw.
            iReceiptNumber = CInt(dtDTCMain.Rows(0).Item(0))
        Else

            'Do nothing.

        End If

        Return bRS

    End Function

#End Region
#Region "IncrementDTCPaymentReceiptNumber"

    ''' <summary>
    ''' Writes iReceiptNumber into DelTaxReceiptNo exactly as given, without adding anything. After
    ''' reading 1041, a caller passes 1042 to move the counter on. With no WHERE clause the update
    ''' sets the column in every row of T_ControlTable.
    ''' </summary>
    Public Function IncrementDTCPaymentReceiptNumber(ByVal iReceiptNumber As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim bRS As Boolean = False
        Dim sSQL As String

        'Build the SQL statement.
        sSQL = "Update "
        sSQL &= " T_ControlTable "
        sSQL &= " Set "
        sSQL &= " DelTaxReceiptNo =" & iReceiptNumber
        TransactionLog.logSQLStatement("test", Now(), "getDTCPaymentInfoByPropertyNumber", sSQL, 0, "")

        'Execute the SQL statement.
        If moPersist.execBoolean(sSQL, lErrNo, sErrDescr) Then

            bRS = True

        Else

            'Do nothing.

        End If

        Return bRS

    End Function

#End Region
#Region "getDTCPaymentMainInfoByPropertyNumber"

    Public Function getDTCPaymentMainInfoByPropertyNumber(ByVal sPropertyNumber As String, ByVal dtEffdate As Date, ByVal sTableName As String, ByRef mDataSet As DataSet, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim dtDTCMain As New DataTable
        Dim bRS As Boolean = False
        Dim sSQL As String

        'Build the SQL statement.
        sSQL = " Select "
        sSQL &= " * "
        sSQL &= " From "
        sSQL &= " T_DTCPaymentMain "
        sSQL &= " Where "
        sSQL &= "  mdtcMainId in ( select mdtcMainId from T_DTCMain where mpropertyNumber = '" & Replace(sPropertyNumber, "'", "''") & "')"
        sSQL &= " order by mdtcMainId "
        TransactionLog.logSQLStatement("test", Now(), "getDTCPaymentInfoByPropertyNumber", sSQL, 0, "")

        'Execute the SQL statement.
        If moPersist.execFillDataTable(sTableName, dtDTCMain, sSQL, mDataSet) Then

            bRS = True

        Else

            'Do nothing.

        End If

        Return bRS

    End Function

#End Region
#Region " getAllSysType "

    ''' <summary>
    ''' Loads every active system-type row whose tax-year range contains lEffTaxYear into dtTable,
    ''' sorted by category id so each category's types sit together.
    ''' </summary>
    Public Function getAllSysType(ByVal lEffTaxYear As Integer, ByRef sData(,) As String, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim bRS As Boolean = False
        Dim sSQL As String

        'Build the SQL statement.
        sSQL = " Select "
        sSQL = sSQL & "msysTypeId, mbegTaxYear, mendTaxYear, mbegEffDate, mendEffDate, mtypecode, mdescr, mrequired, mdisplayOrder, muserid, meffStatus, mchangeTimeStamp, msysTypeCategoryId, msystypevalue1, msystypevalue2"
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_SysType"
        sSQL = sSQL & " Where "
        sSQL = sSQL & "meffStatus = 'A'"
        ' The year goes in unquoted as a number, unlike the quoted years in the abatement and
        ' tax-charge queries.
        sSQL = sSQL & " AND " & lEffTaxYear & " BETWEEN mbegTaxYear AND mendTaxYear"
        sSQL = sSQL & " Order By msysTypeCategoryId"

        TransactionLog.logSQLStatement("test", Now(), "getSysType", sSQL, 0, "")

        'Execute the SQL statement.
        If moPersist.execFillDataTable("SysType", dtTable, sSQL, Nothing) Then

            bRS = True

        Else

            'Do nothing.

        End If

        Return bRS

    End Function

#End Region
#Region " getAllSysTypeCategories "

    ''' <summary>
    ''' Loads every active system-type category whose tax-year range contains lEffTaxYear into
    ''' dtTable. It includes the column label, category, format and note fields, and rows are sorted
    ''' by category name.
    ''' </summary>
    Public Function getAllSysTypeCategories(ByVal lEffTaxYear As Integer, ByRef sData(,) As String, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim bRS As Boolean = False
        Dim sSQL As String

        'Build the SQL statement.
        sSQL = " Select "
        sSQL = sSQL & "msysTypeCategoryId, mbegTaxYear, mendTaxYear, mbegEffDate, mendEffDate, msysTypeCategory, mdescr, mrequired, muserId, meffStatus, mchangeTimeStamp,mcol1label,mcolcategory,mcol1format,mcol1note,mcol2label,mcol2category,mcol2format,mcol2note"
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_sysTypeCategory"
        sSQL = sSQL & " Where "
        sSQL = sSQL & "meffStatus = 'A'"
        sSQL = sSQL & " AND " & lEffTaxYear & " BETWEEN mbegTaxYear AND mendTaxYear"
        sSQL = sSQL & " Order By msysTypeCategory"

        TransactionLog.logSQLStatement("test", Now(), "getSysTypeCategories", sSQL, 0, "")

        'Execute the SQL statement.
        If moPersist.execFillDataTable("SysTypeCategory", dtTable, sSQL, Nothing) Then

            bRS = True

        Else
            'Do nothing.

        End If

        Return bRS

    End Function

#End Region
End Class
