' Read-only lookups that each build one SELECT statement as text, log it through logSQLStatement,
' and pass it to moPersist. moPersist then fills either a caller-supplied DataTable or a
' two-dimensional string array passed ByRef. Each method returns True only when that fill call
' reports success, and otherwise ends with False. Most queries keep only rows whose meffStatus is
' 'A' and whose begin/end tax-year or effective-date range contains the requested year or date, so
' callers get the version of a record in force at that point. The methods share no state of their
' own beyond moPersist and logSQLStatement, and none of them depends on another having run first.
Option Strict Off
Option Explicit On

Imports Norrenia.MVPTax.MD.PS


Partial Public Class Tran
	Inherits baseTran

    ''' <summary>
    ''' Fills dttable with every column of the active tax detail lines for the property whose
    ''' effective-date range contains dtEffDate. The date text comes from Parser.parseTimeStamp and
    ''' is placed before an inclusive BETWEEN, so a line whose mendeffdate equals the effective date
    ''' still matches.
    ''' </summary>
    Public Function getTaxDetailLineByPropertyId(ByVal lPropertyId As Integer, _
                                                    ByVal dtEffDate As Date, _
                                                    ByRef dttable As DataTable, _
                                                    Optional ByRef lErrNo As Integer = 0, _
                                                    Optional ByRef sErrDescr As String = "") As Boolean
        ' Assigning the function-name variable first means any path that does not reach Return
        ' True, including a failed fill, ends the function with False.
        getTaxDetailLineByPropertyId = False

        'set the sql statement
        Dim sSQL As String = " Select "
        sSQL = sSQL & " * FROM T_TAXDETAILLINE where "
        ' The Integer id is concatenated as an unquoted numeric literal; an id of 1234 yields
        ' (mpropertyId  = 1234).
        sSQL = sSQL & "(mpropertyId  = " & lPropertyId & ")"

        'filter for active status
        sSQL = sSQL & " AND (meffStatus = 'A')"
        'add effective date
        sSQL = sSQL & " AND " & Norrenia.MVPTax.MD.PS.Parser.parseTimeStamp(dtEffDate) & " between mbegeffdate and mendeffdate"

        'log the sql statement
        logSQLStatement("test", Now, "getTaxDetailLine", sSQL, 0, "")

        ' The optional error outputs are not handed to execFillDataTable, so on failure they keep
        ' the caller's values and only the False return signals the problem.
        If moPersist.execFillDataTable("TaxDetailLine", dttable, sSQL, Nothing) Then
            Return True
        End If
    End Function

    ''' <summary>
    ''' Returns rows rather than a number: each row in sData holds the mtaxDetailChargeId of one
    ''' active charge carrying the given mAANumber, so the count is the number of rows filled.
    ''' </summary>
    Public Function countAANumbers(ByRef sData(,) As String, _
                               ByVal sAANumber As String, _
                               Optional ByRef lErrNo As Integer = 0, _
                               Optional ByRef sErrDescr As String = "") As Boolean
        countAANumbers = False

        'set the sql statement
        Dim sSQL As String = " Select "
        sSQL = sSQL & "mtaxDetailChargeId"
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_TaxDetailCharge"
        sSQL = sSQL & " Where "
        ' Every single quote in the input is doubled before the value is wrapped in quotes, so
        ' AB'1 becomes 'AB''1' and stays one string literal in the statement.
        sSQL = sSQL & "(mAANumber = '" & Replace(sAANumber, "'", "''") & "')"
        'filter for active status
        sSQL = sSQL & " AND (meffStatus = 'A')"

        'log the sql statement
        logSQLStatement("test", Now, "countAANumbers", sSQL, 0, "")

        ' Here lErrNo and sErrDescr are passed on by reference, so whatever error details
        ' execFillArray writes into them reach this method's caller.
        If moPersist.execFillArray(sSQL, sData, Integer.MaxValue, False, False, lErrNo, sErrDescr) Then
            Return True
        End If
    End Function


    ''' <summary>
    ''' Same shape as countAANumbers, but the value in sCENumber is matched against the mCOENumber
    ''' column; the number of rows in sData is the count.
    ''' </summary>
    Public Function countCENumbers(ByRef sData(,) As String, _
                           ByVal sCENumber As String, _
                           Optional ByRef lErrNo As Integer = 0, _
                           Optional ByRef sErrDescr As String = "") As Boolean
        countCENumbers = False

        'set the sql statement
        Dim sSQL As String = " Select "
        sSQL = sSQL & "mtaxDetailChargeId"
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_TaxDetailCharge"
        sSQL = sSQL & " Where "
        sSQL = sSQL & "(mCOENumber = '" & Replace(sCENumber, "'", "''") & "')"
        'filter for active status
        sSQL = sSQL & " AND (meffStatus = 'A')"

        'log the sql statement
        logSQLStatement("test", Now, "countCENumbers", sSQL, 0, "")

        If moPersist.execFillArray(sSQL, sData, Integer.MaxValue, False, False, lErrNo, sErrDescr) Then
            Return True
        End If
    End Function
    ''' <summary>
    ''' Returns the nine listed columns for every T_Concurrent row with this object type and id.
    ''' Unlike the other lookups there is no meffStatus or year condition, so all rows for the
    ''' object come back, and an empty result means none is recorded.
    ''' </summary>
    Public Function getConcurrentByObjectTypeAndId(ByVal sObjectType As String, _
                                                    ByVal lObjectId As Integer, _
                                                    ByRef sData(,) As String, _
                                                    Optional ByRef lErrNo As Integer = 0, _
                                                    Optional ByRef sErrDescr As String = "") As Boolean

        getConcurrentByObjectTypeAndId = False
        'set the sql statement
        Dim sSQL As String = " Select "
        sSQL = sSQL & "mconcurrentId, mlockedTimeStamp, mmachineId, muserId, mobjectType, mobjectId, mtaxYear, mlockType, mlockingFunction"
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_Concurrent"
        sSQL = sSQL & " Where "
        ' The object type is text, so its quotes are doubled before quoting, while the Integer id
        ' on the next line is appended bare.
        sSQL = sSQL & "(mobjectType = '" & Replace(sObjectType, "'", "''") & "')"
        sSQL = sSQL & " AND (mobjectId = " & lObjectId & ")"

        'log the sql statement
        logSQLStatement("test", Now, "getConcurrentByObjectTypeAndId", sSQL, 0, "")

        If moPersist.execFillArray(sSQL, sData, Integer.MaxValue, False, False, lErrNo, sErrDescr) Then
            Return True
        End If
    End Function
    ''' <summary>
    ''' Only the id, active status and tax year bound the result; no effective-date condition is
    ''' applied, so several active rows for one id that all span the year would all be returned.
    ''' </summary>
    Public Function getCountyParameterByCountyParameterId(ByVal lCountyParameterId As Integer, _
                                                              ByVal lEffTaxYear As Integer, _
                                                              ByRef sData(,) As String, _
                                                              Optional ByRef lErrNo As Integer = 0, _
                                                              Optional ByRef sErrDescr As String = "") As Boolean
        getCountyParameterByCountyParameterId = False
        'set the sql statement
        Dim sSQL As String = " Select "
        ' Callers read sData by position, so inserting or reordering a name in this list shifts
        ' the index of every later column.
        sSQL = sSQL & "mcountyParameterId, mbegTaxYear, mendTaxYear, mbegEffDate, mendEffDate, muserId, meffStatus, mchangeTimeStamp, mcountyName, mcountyNumber, mstartingBillNumber, mstartEachTaxSet, mrealPropertyNoMask, mpersPropertyNoMask, mmapNumberMask, mbreakOutType, mAANumberMask, mCENumberMask, mpptrcQualifyingAv, mstateDiUnitId, mstate, mtxfrMultipleDeededOwners, mAppIntType, mcalcStyle, mcauvCalculationMethod, mcauvRecoupmentYears, mperValuationFactor, mcreditFactor01, mcreditFactor02, mcalcSalesCredit, msalesTaxFactor, mcauvCamaInterface, mvrefundInterest, mmOwnerPercTol, mmOwnerZeroPerc, mBORIntType"
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_CountyParameter"
        sSQL = sSQL & " Where "
        sSQL = sSQL & "mcountyParameterId = " & lCountyParameterId
        sSQL = sSQL & " AND meffStatus = 'A'"
        ' BETWEEN is inclusive at both ends: with lEffTaxYear 7, a row with mbegTaxYear 5 and
        ' mendTaxYear 7 matches, while a row starting at 8 does not.
        sSQL = sSQL & " AND " & lEffTaxYear & " BETWEEN mbegTaxYear AND mendTaxYear"

        'log the sql statement
        logSQLStatement("test", Now, "getCountyParameterByCountyParameterId", sSQL, 0, "")

        If moPersist.execFillArray(sSQL, sData, Integer.MaxValue, False, False, lErrNo, sErrDescr) Then
            Return True
        End If
    End Function

    ''' <summary>
    ''' Takes no id and returns all active customer-info rows whose tax-year range covers
    ''' lEffTaxYear, which may be zero, one or several rows of ten columns each.
    ''' </summary>
    Public Function getCustomerInfo(ByVal lEffTaxYear As Integer, _
                                    ByRef sData(,) As String, _
                                    Optional ByRef lErrNo As Integer = 0, _
                                    Optional ByRef sErrDescr As String = "") As Boolean

        getCustomerInfo = False
        'set the sql statement
        Dim sSQL As String = " Select "
        sSQL = sSQL & "mcustomerInfoId, mbegTaxYear, mendTaxYear, mbegEffDate, mendEffDate, mcustomerNumber, mcustomerDescr, muserId, meffStatus, mchangeTimeStamp"
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_CustomerInfo"
        sSQL = sSQL & " Where "
        sSQL = sSQL & "(meffStatus = 'A')"
        sSQL = sSQL & " AND (" & lEffTaxYear & " BETWEEN mbegTaxYear AND mendTaxYear)"

        'log the sql statement
        logSQLStatement("test", Now, "getCustomerInfo", sSQL, 0, "")

        If moPersist.execFillArray(sSQL, sData, Integer.MaxValue, False, False, lErrNo, sErrDescr) Then
            Return True
        End If
    End Function

    ''' <summary>
    ''' Returns every active recording row for the property that is valid in the tax year, sixteen
    ''' columns each. Row order is left to the database because the statement has no ORDER BY.
    ''' </summary>
    Public Function getAllRecordingInfo(ByVal lPropertyId As Integer, _
                                        ByVal lEffTaxYear As Integer, _
                                        ByRef sData(,) As String, _
                                        Optional ByRef lErrNo As Integer = 0, _
                                        Optional ByRef sErrDescr As String = "") As Boolean

        getAllRecordingInfo = False
        'set the sql statement
        Dim sSQL As String = " Select "
        sSQL = sSQL & "mrecordingInfoId, mbegTaxYear, mendTaxYear, mbegEffDate, mendEffDate, " & _
                        "minstrumentType, minstrumentNumber, minstrumentDate, mrecordedDate, " & _
                        "mbookType, mbookNumber, mpageNumber, " & _
                        "muserId, meffStatus, mchangeTimeStamp, mpropertyId "
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_RecordingInfo"
        sSQL = sSQL & " Where "
        ' The trailing AND in this fragment joins to the tax-year condition appended next, so
        ' these two appends must change together.
        sSQL = sSQL & "(mpropertyId = " & lPropertyId & ") AND "
        sSQL = sSQL & "(" & lEffTaxYear & " BETWEEN mbegTaxYear AND mendTaxYear)"
        sSQL = sSQL & " AND (meffStatus = 'A')"

        'log the sql statement
        logSQLStatement("test", Now, "getAllRecordingInfo", sSQL, 0, "")

        If moPersist.execFillArray(sSQL, sData, Integer.MaxValue, False, False, lErrNo, sErrDescr) Then
            Return True
        End If
    End Function

    ''' <summary>
    ''' Fetches the deeded owner with this id for the tax year into dtTable through
    ''' execFillDataTable, with nine columns per row.
    ''' </summary>
    Public Function getDeededOwner(ByVal lDeededOwnerID As Integer, _
                                   ByVal lEffTaxYear As Integer, _
                                   ByRef sData(,) As String, _
                                   ByRef dtTable As DataTable, _
                                   Optional ByRef lErrNo As Integer = 0, _
                                   Optional ByRef sErrDescr As String = "") As Boolean

        getDeededOwner = False
        'set the sql statement
        Dim sSQL As String = " Select "
        sSQL = sSQL & "mdeededOwnerId, mbegEffDate, mendEffDate, mbegTaxYear, mendTaxYear, mname, muserId, meffStatus, mchangeTimeStamp"
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_DeededOwner"
        sSQL = sSQL & " Where "
        sSQL = sSQL & "(mdeededOwnerId  = " & lDeededOwnerID & ")"
        sSQL = sSQL & " AND (meffStatus = 'A')"
        ' The opening parenthesis here is closed by the append two lines below, so the year
        ' condition is split across three appends that must stay in step.
        sSQL = sSQL & " AND ("
        sSQL = sSQL & lEffTaxYear
        sSQL = sSQL & " BETWEEN mbegTaxYear AND mendTaxYear)"

        'log the sql statement
        logSQLStatement("test", Now, "getDeededOwner", sSQL, 0, "")

        If moPersist.execFillDataTable("DeededOwner", dtTable, sSQL, Nothing) Then
            Return True
        End If
    End Function

    ''' <summary>
    ''' Finds owners through the property table. The inner query picks MDEEDEDOWNERID from active
    ''' T_Property rows with this property number whose tax-year range covers lEffTaxYear. The outer
    ''' query then keeps active T_DeededOwner rows with those ids covering the same year, and
    ''' returns thirteen columns, four more than getDeededOwner.
    ''' </summary>
    Public Function getDeededOwnerByPropertyNumber(ByVal lPropertyNumber As String, _
                                                    ByVal lEffTaxYear As Integer, _
                                                    ByVal dtEffDate As Date, _
                                                    ByRef sData(,) As String, _
                                                    ByRef dtTable As DataTable, _
                                                    Optional ByRef lErrNo As Integer = 0, _
                                                    Optional ByRef sErrDescr As String = "") As Boolean

        getDeededOwnerByPropertyNumber = False
        'set the sql statement
        Dim sSQL As String = " Select "
        sSQL = sSQL & "MDEEDEDOWNERID, MBEGEFFDATE, MENDEFFDATE, MBEGTAXYEAR, MENDTAXYEAR, MNAME, " & _
               "MUSERID, MEFFSTATUS, MCHANGETIMESTAMP, MDEEDEDDATE, MLIBER, MPAGE, MINITIALS "
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_DeededOwner Where MDEEDEDOWNERID  IN "
        sSQL = sSQL & "( "
        sSQL = sSQL & "Select MDEEDEDOWNERID "

        sSQL = sSQL & " From "
        sSQL = sSQL & "T_Property"

        sSQL = sSQL & " Where "
        ' The property number is text, so it is quoted with its single quotes doubled; 12'A
        ' becomes '12''A'.
        sSQL = sSQL & "(mpropertynumber  = '" & Replace(lPropertyNumber, "'", "''") & "')"
        sSQL = sSQL & " AND (meffStatus = 'A')"
        ' The second closing parenthesis ends the IN subquery, so the status and tax-year
        ' conditions on the next two lines filter T_DeededOwner, not T_Property, even though they
        ' name the same columns.
        sSQL = sSQL & " AND (" & lEffTaxYear & " BETWEEN mbegTaxYear AND mendTaxYear))"
        sSQL = sSQL & " AND (meffstatus = 'A')"
        sSQL = sSQL & " AND (" & lEffTaxYear & " BETWEEN mbegTaxYear AND mendTaxYear)"
        'log the sql statement
        logSQLStatement("test", Now, "getDeededOwnerByPropertyNumber", sSQL, 0, "")

        If moPersist.execFillDataTable("DeededOwner", dtTable, sSQL, Nothing) Then
            Return True
        End If
    End Function

    ''' <summary>
    ''' Matches mname exactly with =, with no wildcard or partial match, so the full stored name
    ''' must be supplied. Whether letter case matters is decided by the database collation.
    ''' </summary>
    Public Function getDeededOwnerByName(ByVal sName As String, _
                                            ByVal lEffTaxYear As Integer, _
                                            ByRef sData(,) As String, _
                                            ByRef dtTable As DataTable, _
                                            Optional ByRef lErrNo As Integer = 0, _
                                            Optional ByRef sErrDescr As String = "") As Boolean

        getDeededOwnerByName = False
        'set the sql statement
        Dim sSQL As String = " Select "
        ' Returns the same nine columns as getDeededOwner, fewer than
        ' getDeededOwnerByPropertyNumber.
        sSQL = sSQL & "mdeededOwnerId, mbegEffDate, mendEffDate, mbegTaxYear, mendTaxYear, mname, muserId, meffStatus, mchangeTimeStamp"
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_DeededOwner"
        sSQL = sSQL & " Where "
        sSQL = sSQL & "(mname = '" & Replace(sName, "'", "''") & "')"
        sSQL = sSQL & " AND (meffStatus = 'A')"
        sSQL = sSQL & " AND ("
        sSQL = sSQL & lEffTaxYear & " BETWEEN mbegTaxYear AND mendTaxYear)"

        'log the sql statement
        logSQLStatement("test", Now, "getDeededOwnerByName", sSQL, 0, "")

        If moPersist.execFillDataTable("DeededOwner", dtTable, sSQL, Nothing) Then
            Return True
        End If
    End Function
    ''' <summary>
    ''' Both the id and the tax year arrive as strings and become numbers through Val, which reads
    ''' leading digits and stops at the first other character. Val("123x") gives 123, and Val("") or
    ''' Val("abc") gives 0, so bad input produces a query for 0 rather than an exception.
    ''' </summary>
    Public Function getPropertyNewConst(ByVal mPropertyId As String, _
                                        ByVal iTaxYear As String, _
                                        ByVal dtEffDate As Date, _
                                        ByRef dtTable As DataTable, _
                                        Optional ByRef lErrNo As Integer = 0, _
                                        Optional ByRef sErrDescr As String = "") As Boolean

        getPropertyNewConst = False
        'set the sql statement
        Dim sSQL As String = " Select "
        sSQL = sSQL & " * "
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_SDAT_NEWCONSTRUCTION"
        sSQL = sSQL & " Where mpropertyid = " & Val(mPropertyId)
        sSQL = sSQL & " AND ("
        ' Parser.parseTimeStamp supplies the text placed before BETWEEN, so its output must be
        ' something the database can compare with mbegEffDate and mendEffDate.
        sSQL = sSQL & Norrenia.MVPTax.MD.PS.Parser.parseTimeStamp(dtEffDate)
        sSQL = sSQL & " BETWEEN mbegEffDate AND mendEffDate)"
        sSQL = sSQL & " AND (meffStatus = 'A')"
        ' The tax year is an exact match on mtaxyear here, not a range test as in the owner and
        ' parameter lookups.
        sSQL = sSQL & " AND (mtaxyear = " & Val(iTaxYear) & ")"

        'log the sql statement
        logSQLStatement("test", Now, "getPropertyNewConst", sSQL, 0, "")

        If moPersist.execFillDataTable("T_SDAT_NEWCONSTRUCTION", dtTable, sSQL, Nothing) Then
            Return True
        End If
    End Function

    ''' <summary>
    ''' Same filters as getPropertyNewConst, applied to T_SDAT_REAL_TAXVALUES. The id and year are
    ''' already Integers, so they are appended without Val.
    ''' </summary>
    Public Function getPropertySdat(ByVal mPropertyId As Integer, _
                                    ByVal iTaxYear As Integer, _
                                    ByVal dtEffDate As Date, _
                                    ByRef dtTable As DataTable, _
                                    Optional ByRef lErrNo As Integer = 0, _
                                    Optional ByRef sErrDescr As String = "") As Boolean

        getPropertySdat = False
        'set the sql statement
        Dim sSQL As String = " Select "
        sSQL = sSQL & " * "
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_SDAT_REAL_TAXVALUES"
        sSQL = sSQL & " Where mpropertyid = " & mPropertyId
        sSQL = sSQL & " AND ("
        sSQL = sSQL & Norrenia.MVPTax.MD.PS.Parser.parseTimeStamp(dtEffDate)
        sSQL = sSQL & " BETWEEN mbegEffDate AND mendEffDate)"
        sSQL = sSQL & " AND (meffStatus = 'A')"
        sSQL = sSQL & " AND (mtaxyear = " & iTaxYear & ")"

        'log the sql statement
        logSQLStatement("test", Now, "getPropertySdat", sSQL, 0, "")

        If moPersist.execFillDataTable("SDAT_REAL_TAXVALUES", dtTable, sSQL, Nothing) Then
            Return True
        End If
    End Function
    ''' <summary>
    ''' Joins tax-value rows to property rows on MPROPERTYID, with the join condition in the WHERE
    ''' clause. A tax-value row with no active property row covering iEffTaxYear is dropped. The two
    ''' years play different roles: iTaxYear must equal tv.MTAXYEAR, while iEffTaxYear must lie
    ''' within the property's begin and end tax years, and only tv carries the effective-date test.
    ''' </summary>
    Public Function getSdatPropertyInfo(ByVal iEffTaxYear As Integer, _
                                       ByVal iTaxYear As Integer, _
                                       ByVal dtEffDate As Date, _
                                       ByRef dtTable As DataTable, _
                                       Optional ByRef lErrNo As Integer = 0, _
                                       Optional ByRef sErrDescr As String = "") As Boolean

        getSdatPropertyInfo = False
        'set the sql statement
        Dim sSQL As String = " Select tv.MGROUP, tv.MPROPERTYID, tv.MCIRCUITBREAKERASSMT_1037, tv.MPRIOREXEMPTCNTYASSMT_928, tv.MPRECOUNTYASSMTCR_1350, tv.MCIRCUITBREAKERASSMT_1143, tv.MCITY_EXEMPT_ASSESSMENT, tv.MCURR_TAXBASE, p.MPROPERTYNUM1  From "
        sSQL = sSQL & "T_SDAT_REAL_TAXVALUES tv, T_PROPERTY p where tv.MPROPERTYID = p.MPROPERTYID "
        sSQL = sSQL & " AND tv.MTAXYEAR = " & iTaxYear
        sSQL = sSQL & " AND " & Norrenia.MVPTax.MD.PS.Parser.parseTimeStamp(dtEffDate) & " BETWEEN tv.MBEGEFFDATE and tv.MENDEFFDATE and tv.MEFFSTATUS = 'A'"
        sSQL = sSQL & " AND " & iEffTaxYear & " BETWEEN p.MBEGTAXYEAR and p.MENDTAXYEAR"
        sSQL = sSQL & " AND p.MEFFSTATUS = 'A'"

        'log the sql statement
        logSQLStatement("test", Now, "getSdatPropertyInfo", sSQL, 0, "")

        If moPersist.execFillDataTable("SDAT_REAL_TAXVALUES", dtTable, sSQL, Nothing) Then
            Return True
        End If
    End Function
    ''' <summary>
    ''' Same id, effective-date, status and exact tax-year filters as getPropertySdat, applied to
    ''' T_SDAT_REAL_ARVALUES, with every column returned.
    ''' </summary>
    Public Function getPropertySdatAR(ByVal mPropertyId As Integer, _
                                    ByVal iTaxYear As Integer, _
                                    ByVal dtEffdate As Date, _
                                    ByRef dtTable As DataTable, _
                                    Optional ByRef lErrNo As Integer = 0, _
                                    Optional ByRef sErrDescr As String = "") As Boolean

        getPropertySdatAR = False
        'set the sql statement
        Dim sSQL As String = " Select "
        sSQL = sSQL & " * "
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_SDAT_REAL_ARVALUES"
        sSQL = sSQL & " Where mpropertyid = " & mPropertyId
        sSQL = sSQL & " AND ("
        sSQL = sSQL & Norrenia.MVPTax.MD.PS.Parser.parseTimeStamp(dtEffdate)
        sSQL = sSQL & " BETWEEN mbegEffDate AND mendEffDate)"
        sSQL = sSQL & " AND (meffStatus = 'A')"
        sSQL = sSQL & " AND (mtaxyear = " & iTaxYear & ")"

        'log the sql statement
        logSQLStatement("test", Now, "getPropertySdat", sSQL, 0, "")

        If moPersist.execFillDataTable("SDAT_REAL_ARVALUES", dtTable, sSQL, Nothing) Then
            Return True
        End If
    End Function

    ''' <summary>
    ''' Same filters again, applied to T_SDAT_REAL_INQUIRY, with every column returned into dtTable.
    ''' </summary>
    Public Function getPropertySdatInquiry(ByVal mPropertyId As Integer, _
                                    ByVal iTaxYear As Integer, _
                                    ByVal dtEffdate As Date, _
                                    ByRef dtTable As DataTable, _
                                    Optional ByRef lErrNo As Integer = 0, _
                                    Optional ByRef sErrDescr As String = "") As Boolean

        getPropertySdatInquiry = False
        'set the sql statement
        Dim sSQL As String = " Select "
        sSQL = sSQL & " * "
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_SDAT_REAL_INQUIRY"
        sSQL = sSQL & " Where mpropertyid = " & mPropertyId
        sSQL = sSQL & " AND ("
        sSQL = sSQL & Norrenia.MVPTax.MD.PS.Parser.parseTimeStamp(dtEffdate)
        sSQL = sSQL & " BETWEEN mbegEffDate AND mendEffDate)"
        sSQL = sSQL & " AND (meffStatus = 'A')"
        sSQL = sSQL & " AND (mtaxyear = " & iTaxYear & ")"

        'log the sql statement
        logSQLStatement("test", Now, "getPropertySdatInquiry", sSQL, 0, "")

        If moPersist.execFillDataTable("T_SDAT_REAL_INQUIRY", dtTable, sSQL, Nothing) Then
            Return True
        End If
    End Function

    ''' <summary>
    ''' Aggregates over all of T_TransferHistory with no status filter, so sData gets one row with
    ''' one column. On an empty table MAX yields NULL rather than zero, which any caller that
    ''' derives a next number from it must allow for.
    ''' </summary>
    Public Function getMaxTransferNumber(ByRef sData(,) As String, _
                                            Optional ByRef lErrNo As Integer = 0, _
                                            Optional ByRef sErrDescr As String = "") As Boolean
        getMaxTransferNumber = False

        'set the sql statement
        Dim sSQL As String = " Select "
        sSQL = sSQL & "Max("
        sSQL = sSQL & "mtransferNumber)"
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_TransferHistory"

        'log the sql statement
        logSQLStatement("test", Now, "getMaxTransferNumber", sSQL, 0, "")

        If moPersist.execFillArray(sSQL, sData, Integer.MaxValue, False, False, lErrNo, sErrDescr) Then
            Return True
        End If
    End Function
    ''' <summary>
    ''' Selects the expression returned by Parser.parseNow from the source returned by
    ''' Parser.parseOneRow, so the statement names no table of this class. The fill passes 1 where
    ''' the other array lookups pass Integer.MaxValue, since one row is expected.
    ''' </summary>
    Public Function getTimeStamp(ByRef sData(,) As String, _
                                    Optional ByRef lErrNo As Integer = 0, _
                                    Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSQL As String = " Select "
        sSQL = sSQL & Parser.parseNow()
        sSQL = sSQL & " From "
        sSQL = sSQL & Parser.parseOneRow()

        'log the sql statement
        logSQLStatement("test", Now, "getTimeStamp", sSQL, 0, "")

        If moPersist.execFillArray(sSQL, sData, 1, False, False, lErrNo, sErrDescr) Then
            Return True
        End If
        ' The function-name variable is never assigned in this method, so this explicit Return
        ' False is what reports a failed fill.
        Return False
    End Function

    ''' <summary>
    ''' Fetches the type row for this id that is active in the tax year, fifteen columns in the
    ''' listed order. Those columns include msysTypeCategoryId, the key getSysTypeCategory filters
    ''' on.
    ''' </summary>
    Public Function getSysType(ByVal lSysTypeId As Integer, _
                                   ByVal lEffTaxYear As Integer, _
                                   ByRef sData(,) As String, _
                                   Optional ByRef lErrNo As Integer = 0, _
                                   Optional ByRef sErrDescr As String = "") As Boolean

        getSysType = False
        'set the sql statement
        Dim sSQL As String = " Select "
        sSQL = sSQL & "msysTypeId, mbegTaxYear, mendTaxYear, mbegEffDate, mendEffDate, mtypeCode, mdescr, mrequired, mdisplayOrder, muserId, meffStatus, mchangeTimeStamp, msysTypeCategoryId, msystypevalue1, msystypevalue2"
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_SysType"
        sSQL = sSQL & " Where "
        sSQL = sSQL & "msystypeId = " & lSysTypeId
        sSQL = sSQL & " AND meffStatus = 'A'"
        sSQL = sSQL & " AND " & lEffTaxYear & " BETWEEN mbegTaxYear AND mendTaxYear"

        'log the sql statement
        logSQLStatement("test", Now, "getSysType", sSQL, 0, "")

        If moPersist.execFillArray(sSQL, sData, Integer.MaxValue, False, False, lErrNo, sErrDescr) Then
            Return True
        End If
    End Function

    ''' <summary>
    ''' Returns the category row for an id such as the msysTypeCategoryId read from a getSysType
    ''' result, under the same active-status and inclusive tax-year rules, with eleven columns in
    ''' the listed order.
    ''' </summary>
    Public Function getSysTypeCategory(ByVal lSysTypeCategoryId As Integer, _
                                           ByVal lEffTaxYear As Integer, _
                                           ByRef sData(,) As String, _
                                           Optional ByRef lErrNo As Integer = 0, _
                                           Optional ByRef sErrDescr As String = "") As Boolean

        getSysTypeCategory = False
        'set the sql statement
        Dim sSQL As String = " Select "
        sSQL = sSQL & "msysTypeCategoryId, mbegTaxYear, mendTaxYear, mbegEffDate, mendEffDate, msysTypeCategory, mdescr, mrequired, muserId, meffStatus, mchangeTimeStamp"
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_SysTypeCategory"
        sSQL = sSQL & " Where "
        sSQL = sSQL & "msysTypeCategoryId = " & lSysTypeCategoryId
        sSQL = sSQL & " AND meffStatus = 'A'"
        sSQL = sSQL & " AND " & lEffTaxYear & " BETWEEN mbegTaxYear AND mendTaxYear"

        'log the sql statement
        logSQLStatement("test", Now, "getSysTypeCategory", sSQL, 0, "")

        If moPersist.execFillArray(sSQL, sData, Integer.MaxValue, False, False, lErrNo, sErrDescr) Then
            Return True
        End If
    End Function

End Class
