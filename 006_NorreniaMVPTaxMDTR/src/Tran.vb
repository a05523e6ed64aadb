' Builds SQL text for counts, deletes and reads against the T_ tables, logs each statement through
' logSQLStatement, then runs it through the persistence object from moPersist. Queries that return
' rows go through execFillArray, which fills the caller's two-dimensional string array sData.
' Deletes and free-form statements go through execBoolean. Each public method returns True only
' when that persistence call returns True; error details come back through the ByRef lErrNo and
' sErrDescr arguments. Most count methods pass a table name, a key column and an id to the
' inherited countId instead of building their own SQL.
Partial Public Class Tran
    Inherits baseTran

    ''' <summary>
    ''' Each read of this property calls getPersistobject again, and every query method below reads
    ''' it once, at the moment it runs its SQL.
    ''' </summary>
    Public ReadOnly Property moPersist() As Norrenia.MVPTax.MD.PS.Persist
        Get
            Return getPersistobject()
        End Get
    End Property

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' PURPOSE:     This routine counts the values of Property
    '              number on the T-Property table.
    ' INPUT:       sPropertyNumber
    '              lPropertyId
    ' CALLS :      logSQLStatement
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function countPropertyNumbers(ByVal sPropertyNumber As String, _
                                         ByVal lPropertyId As Integer, _
                                         ByRef sData(,) As String, _
                                Optional ByRef lErrNo As Integer = 0, _
                                Optional ByRef sErrDescr As String = "") As Boolean
        ' A Boolean starts as False in VB, so the function returns False unless execFillArray
        ' reports success.
        Dim bSuccess As Boolean
        Dim sSQL As String
        sSQL = " Select "
        sSQL = sSQL & "Count("
        sSQL = sSQL & "mpropertyNumber)"
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_Property"
        sSQL = sSQL & " Where "
        ' Doubling each single quote keeps the number inside the SQL string literal. For example,
        ' O'Neil becomes 'O''Neil'.
        sSQL = sSQL & "mpropertyNumber = '" & Replace(sPropertyNumber, "'", "''") & "'"
        ' Rows with the caller's own property id are left out, so the count covers only other
        ' properties that share the number. With number "A-1" and id 42, the clause reads
        ' mpropertyNumber = 'A-1' AND mpropertyId <> 42. Passing an id that no row has counts
        ' every row with that number.
        sSQL = sSQL & " AND mpropertyId <> " & lPropertyId
        ' The statement is handed to logSQLStatement with the label "test", the current time and
        ' the method name before it runs, so the logged text is exactly what is executed.
        Call logSQLStatement("test", Now(), "countPropertyNumbers", sSQL)
        ' The three skipped optional arguments of execFillArray keep their defaults. On success
        ' the single count value is in sData; on failure lErrNo and sErrDescr carry whatever
        ' execFillArray set.
        If moPersist.execFillArray(sSQL, sData, , , , lErrNo, sErrDescr) Then bSuccess = True

        countPropertyNumbers = bSuccess
    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' PURPOSE:     This routine counts the values of Event Random 
    '              Id number on the T-PropertyEvent table.
    ' INPUT:       lRandomId
    '              sData
    ' CALLS :      countId
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function countPropertyEventRandomId(ByVal lRandomId As Integer, _
                                               ByRef sData(,) As String, _
                                      Optional ByRef lErrNo As Integer = 0, _
                                      Optional ByRef sErrDescr As String = "") As Boolean

        ' The id is matched against the meventId column of T_PropertyEvent. That column, not one
        ' named after the random id, decides which rows are counted.
        countPropertyEventRandomId = countId("T_PropertyEvent", "meventId", lRandomId, sData, lErrNo, sErrDescr)

    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' PURPOSE:     This routine counts the values of App Log
    '              Id number on the T-AppLog table.
    ' INPUT:       lAppLogId
    '              sData
    ' CALLS :      countId
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function countAppLogId(ByVal lAppLogId As Integer, _
                                  ByRef sData(,) As String, _
                         Optional ByRef lErrNo As Integer = 0, _
                         Optional ByRef sErrDescr As String = "") As Boolean

        ' This count and the ones that follow all take the same shape: table name, key column, id,
        ' then the caller's sData and error arguments, passed straight to countId. Its Boolean
        ' result becomes the return value.
        countAppLogId = countId("T_AppLog", "mappLogId", lAppLogId, sData, lErrNo, sErrDescr)

    End Function

    Public Function countDescrLotId(ByVal lDescrLotId As Integer, _
                                    ByRef sData(,) As String, _
                           Optional ByRef lErrNo As Integer = 0, _
                           Optional ByRef sErrDescr As String = "") As Boolean

        ' The result comes from countId on T_DescrLot keyed by mdescrLotId. Changing the table or
        ' column string here changes what is counted without any compile-time check.
        countDescrLotId = countId("T_DescrLot", "mdescrLotId", lDescrLotId, sData, lErrNo, sErrDescr)

    End Function

    Public Function countPriorPassword(ByVal lPriorPasswordId As Integer, _
                                       ByRef sData(,) As String, _
                              Optional ByRef lErrNo As Integer = 0, _
                              Optional ByRef sErrDescr As String = "") As Boolean

        ' The count is keyed on the mpriorPasswordId column of T_PriorPassword, matched against
        ' the given id.
        countPriorPassword = countId("T_PriorPassword", "mpriorPasswordId", lPriorPasswordId, sData, lErrNo, sErrDescr)

    End Function
    Public Function countAppFunction(ByVal lAppFunctionId As Integer, _
                                     ByRef sData(,) As String, _
                            Optional ByRef lErrNo As Integer = 0, _
                            Optional ByRef sErrDescr As String = "") As Boolean
        Dim bSuccess As Boolean

        ' Routing the result through bSuccess gives the same True or False that countId returned.
        ' It matches the direct assignment used by the other count methods.
        If countId("T_AppFunction", "mappFunctionId", lAppFunctionId, sData, lErrNo, sErrDescr) Then bSuccess = True

        countAppFunction = bSuccess
    End Function

    Public Function countCalendarId(ByVal lCalendarId As Integer, _
                                    ByRef sData(,) As String, _
                           Optional ByRef lErrNo As Integer = 0, _
                           Optional ByRef sErrDescr As String = "") As Boolean

        ' The key column mcalendarId is passed as a string, so it must match the T_Calendar column
        ' name exactly.
        countCalendarId = countId("T_Calendar", "mcalendarId", lCalendarId, sData, lErrNo, sErrDescr)

    End Function

    Public Function countCalendarComponentId(ByVal lCalendarComponentId As Integer, _
                                             ByRef sData(,) As String, _
                                    Optional ByRef lErrNo As Integer = 0, _
                                    Optional ByRef sErrDescr As String = "") As Boolean

        ' The count is on T_CalendarComponent, using mcalendarComponentId as the key column.
        countCalendarComponentId = countId("T_CalendarComponent", "mcalendarComponentId", lCalendarComponentId, sData, lErrNo, sErrDescr)

    End Function

    Public Function countPropertyId(ByVal lPropertyId As Integer, _
                                    ByRef sData(,) As String, _
                           Optional ByRef lErrNo As Integer = 0, _
                           Optional ByRef sErrDescr As String = "") As Boolean

        ' This counts T_Property rows by mpropertyId alone. countPropertyNumbers above instead
        ' counts by property number and excludes a given id.
        countPropertyId = countId("T_Property", "mpropertyId", lPropertyId, sData, lErrNo, sErrDescr)

    End Function

    Public Function countOfficeHolderId(ByVal lOfficeHolderId As Integer, _
                                        ByRef sData(,) As String, _
                               Optional ByRef lErrNo As Integer = 0, _
                               Optional ByRef sErrDescr As String = "") As Boolean

        ' The count is on T_OfficeHolder, keyed by mofficeHolderId.
        countOfficeHolderId = countId("T_OfficeHolder", "mofficeHolderId", lOfficeHolderId, sData, lErrNo, sErrDescr)

    End Function

    Public Function countSysTypeId(ByVal iSysTypeId As Integer, _
                                   ByRef sData(,) As String, _
                          Optional ByRef lErrNo As Integer = 0, _
                          Optional ByRef sErrDescr As String = "") As Boolean

        ' The parameter is named with an i prefix but is an Integer like the others, and it is
        ' passed to countId unchanged.
        countSysTypeId = countId("T_SysType", "msysTypeId", iSysTypeId, sData, lErrNo, sErrDescr)

    End Function

    Public Function countPreferenceId(ByVal lPreferenceId As Integer, _
                                      ByRef sData(,) As String, _
                             Optional ByRef lErrNo As Integer = 0, _
                             Optional ByRef sErrDescr As String = "") As Boolean

        ' The count is on T_Preference, keyed by mpreferenceId.
        countPreferenceId = countId("T_Preference", "mpreferenceId", lPreferenceId, sData, lErrNo, sErrDescr)

    End Function

    Public Function countConcurrentId(ByVal lConcurrentId As Integer, _
                                      ByRef sData(,) As String, _
                             Optional ByRef lErrNo As Integer = 0, _
                             Optional ByRef sErrDescr As String = "") As Boolean

        ' The count is on T_Concurrent, the same table that getAllConcurrent reads and
        ' deleteConcurrent removes rows from.
        countConcurrentId = countId("T_Concurrent", "mconcurrentId", lConcurrentId, sData, lErrNo, sErrDescr)

    End Function

    Public Function countCountyParameterId(ByVal lCountyParameterId As Integer, _
                                           ByRef sData(,) As String, _
                                  Optional ByRef lErrNo As Integer = 0, _
                                  Optional ByRef sErrDescr As String = "") As Boolean

        ' The count is on T_CountyParameter, keyed by mcountyParameterId. The getters further down
        ' select rows of this table by tax year instead.
        countCountyParameterId = countId("T_CountyParameter", "mcountyParameterId", lCountyParameterId, sData, lErrNo, sErrDescr)

    End Function

    Public Function countFlagId(ByVal lFlagId As Integer, _
                                ByRef sData(,) As String, _
                       Optional ByRef lErrNo As Integer = 0, _
                       Optional ByRef sErrDescr As String = "") As Boolean

        ' The count is on T_Flag, keyed by mflagId.
        countFlagId = countId("T_Flag", "mflagId", lFlagId, sData, lErrNo, sErrDescr)

    End Function

    Public Function countRecordingInfoId(ByVal lRecordingInfoId As Integer, _
                                         ByRef sData(,) As String, _
                                Optional ByRef lErrNo As Integer = 0, _
                                Optional ByRef sErrDescr As String = "") As Boolean

        ' The count is on T_RecordingInfo, keyed by mrecordingInfoId.
        countRecordingInfoId = countId("T_RecordingInfo", "mrecordingInfoId", lRecordingInfoId, sData, lErrNo, sErrDescr)

    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Purpose:        Deletes current batch job record in T-Concurrent 
    '                 table based on ConcurrentId. 
    ' Input/Output:   lConcurrentId, lErrNo, sErrDescr
    ' Return value:   True if deletion successfull, else false.
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function deleteConcurrent(ByVal lConcurrentId As Integer, _
                            Optional ByRef lErrNo As Integer = 0, _
                            Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSQL As String
        Dim bdeleteConcurrent As Boolean

        sSQL = ""
        ' The result is set to False explicitly, so a failed execBoolean leaves the function
        ' returning False.
        bdeleteConcurrent = False

        '----------------------------------------
        ' DELETE from T-Concurrent table
        '----------------------------------------
        sSQL = sSQL & "Delete "
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_Concurrent"
        sSQL = sSQL & " Where "
        ' The integer id is appended as text. For example, id 15 gives "Delete  From T_Concurrent
        ' Where mconcurrentId = 15"; the doubled space after Delete comes from the two
        ' concatenated pieces and is harmless in SQL.
        sSQL = sSQL & "mconcurrentId = " & lConcurrentId

        Call logSQLStatement("test", Now(), "deleteConcurrent", sSQL)

        ' Success here means only that execBoolean returned True. Nothing in this method checks
        ' how many rows were removed, so an id with no matching row is not reported as an error by
        ' this code.
        If moPersist.execBoolean(sSQL, lErrNo, sErrDescr) Then
            bdeleteConcurrent = True
        End If


        deleteConcurrent = bdeleteConcurrent
    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Purpose:        Deletes records values in T-AppLog 
    '                 table based on lAppLogId. 
    ' Input/Output:   lAppLogId, lErrNo, sErrDescr
    ' Return value:   True if deletion successfull, else false.
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function deleteAppLog(ByVal lAppLogId As Integer, _
                        Optional ByRef lErrNo As Integer = 0, _
                        Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSQL As String
        Dim bdeleteAppLog As Boolean

        sSQL = ""
        bdeleteAppLog = False

        '----------------------------------------
        ' DELETE from T-AppLog table
        '----------------------------------------
        sSQL = sSQL & "Delete "
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_AppLog"
        sSQL = sSQL & " Where "
        ' Every T_AppLog row whose mappLogId equals the id is removed by this single statement.
        sSQL = sSQL & "mappLogId = " & lAppLogId

        Call logSQLStatement("test", Now(), "deleteAppLog", sSQL)

        ' Any failure detail is written by execBoolean into the caller's lErrNo and sErrDescr,
        ' which this method passes through untouched.
        If moPersist.execBoolean(sSQL, lErrNo, sErrDescr) Then
            bdeleteAppLog = True
        End If


        deleteAppLog = bdeleteAppLog
    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Purpose:        Deletes record in T_MVPTSTDiCrSettlement 
    '                 table based on lRandomId and sMachineId. 
    ' Input/Output:   lRandomId, sMachineId, lErrNo, sErrDescr
    ' Return value:   True if deletion successfull, else false.
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function deleteMVPTSTDiCrSettlement(ByVal lRandomId As Integer, _
                                               ByVal sMachineId As String, _
                                      Optional ByRef lErrNo As Integer = 0, _
                                      Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSQL As String
        ' This flag is never set to False explicitly. It relies on the VB default of False when
        ' execBoolean does not succeed.
        Dim bdeleteMVPTSTDiCrSettlement As Boolean

        '----------------------------------------
        ' DELETE T_MVPTSTDiCrSettlement table
        '----------------------------------------
        sSQL = ""
        sSQL = sSQL & "Delete "
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_MVPTSTDiCrSettlement"
        sSQL = sSQL & " Where "
        sSQL = sSQL & "mrandomId = " & lRandomId
        ' Both conditions must hold, so only the rows for this random id on this machine are
        ' removed. The machine id has its single quotes doubled, so M'1 is written as 'M''1'.
        sSQL = sSQL & " AND mmachineId = '" & Replace(sMachineId, "'", "''") & "'"

        Call logSQLStatement("test", Now(), "deleteMVPTSTDiCrSettlement", sSQL)

        If moPersist.execBoolean(sSQL, lErrNo, sErrDescr) Then
            bdeleteMVPTSTDiCrSettlement = True
        End If

        deleteMVPTSTDiCrSettlement = bdeleteMVPTSTDiCrSettlement
    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Purpose:        Delete record in TMP_InClause based on sMachineId
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function deleteTMPInClause(ByVal sMachineId As String, _
                             Optional ByRef lErrNo As Integer = 0, _
                             Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSQL As String
        Dim bdeleteTMPInClause As Boolean

        sSQL = ""
        '----------------------------------------
        ' DELETE TMP_InClause table
        '----------------------------------------
        sSQL = sSQL & "Delete "
        sSQL = sSQL & " From "
        sSQL = sSQL & "TMP_InClause"
        sSQL = sSQL & " Where "
        ' Every TMP_InClause row tagged with this machine id is removed, however many there are.
        sSQL = sSQL & "mmachineId = '" & Replace(sMachineId, "'", "''") & "'"

        Call logSQLStatement("test", Now(), "deleteTMPInClause", sSQL)

        If moPersist.execBoolean(sSQL, lErrNo, sErrDescr) Then
            bdeleteTMPInClause = True
        End If

        deleteTMPInClause = bdeleteTMPInClause
    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Purpose:        Deletes all existing FinalDup payment records based on
    '                 EffTaxYear and InClause. 
    ' Input/Output:   lEffTaxYear, sInClause, lErrNo, sErrDescr
    ' Return value:   True if deletion successfull, else false.
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function deleteExistingFinalDupPmt(ByVal lEffTaxYear As Long, _
                                              ByVal sInClause As String, _
                                     Optional ByRef lErrNo As Integer = 0, _
                                     Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSQL As String
        Dim bdeleteExistingFinalDupPmt As Boolean

        sSQL = ""
        '----------------------------------------
        ' DELETE existing FinalDup records
        '----------------------------------------
        sSQL = sSQL & "Delete "
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_MVPTSTFinalDupPmt"
        ' Payment rows are chosen indirectly: the subquery gathers the mMVPTSTFinalDupId values of
        ' matching T_MVPTSTFINALDUPLICATE rows, and every payment row pointing at one of them is
        ' deleted.
        sSQL = sSQL & " Where mMVPTSTFinalDupId IN "
        sSQL = sSQL & "( Select mMVPTSTFinalDupId"
        sSQL = sSQL & " From T_MVPTSTFINALDUPLICATE"
        ' sInClause is inserted verbatim, so the caller must supply a complete parenthesised list.
        ' For example, "(4, 9)" gives "mtaxsetId IN (4, 9)".
        sSQL = sSQL & " Where mtaxsetId IN " & sInClause & " AND "
        ' The year is appended on the left of BETWEEN, which is inclusive at both ends, so a row
        ' whose begin and end tax years equal the effective year still matches.
        sSQL = sSQL & lEffTaxYear & " BETWEEN mbegTaxYear AND mendTaxYear)"

        Call logSQLStatement("test", Now(), "deleteExistingFinalDupPmt", sSQL)

        If moPersist.execBoolean(sSQL, lErrNo, sErrDescr) Then
            bdeleteExistingFinalDupPmt = True
        End If


        ' The result is True only when execBoolean returned True for the whole statement, subquery
        ' included.
        deleteExistingFinalDupPmt = bdeleteExistingFinalDupPmt

    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Purpose:        Deletes existing Special Taxbill info
    ' Input/Output:   lEffTaxYear, bCreateLender, lTaxSetId, lErrNo, sErrDescr
    ' Return value:   True if deletion successfull, else false.
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Function deleteMVPTSTTaxBillSpecial(ByVal lEffTaxYear As Integer, _
                                                ByVal bCreateLender As Boolean, _
                                                ByVal lTaxSetId As Integer, _
                                       Optional ByRef lErrNo As Integer = 0, _
                                       Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSQL As String
        ' This private helper follows the same pattern as the public deletes: build, log, execute,
        ' then return the execBoolean outcome.
        Dim bdeleteMVPTSTTaxBillSpecial As Boolean

        '----------------------------------------
        ' DELETE T_MVPTSTTaxBillSpecial table
        '----------------------------------------
        sSQL = ""
        sSQL = sSQL & "Delete "
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_MVPTSTTaxBillSpecial"
        sSQL = sSQL & " Where "
        ' Special bill rows are chosen through the subquery on T_MVPTSTTaxBill, so only those
        ' linked to a bill for this tax set and year range are deleted.
        sSQL = sSQL & "mMVPTSTTaxBillId IN "
        sSQL = sSQL & "( Select "
        sSQL = sSQL & "mMVPTSTTaxBillId"
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_MVPTSTTaxBill"
        sSQL = sSQL & " Where "
        ' For example, tax set 7 gives "(mtaxSetId = 7)". The parentheses around each condition
        ' keep the optional lender condition cleanly ANDed onto it.
        sSQL = sSQL & "(mtaxSetId = " & lTaxSetId & ")"
        sSQL = sSQL & " AND (" & lEffTaxYear & " BETWEEN mbegTaxYear AND mendTaxYear)"
        ' With bCreateLender True, the subquery also requires mlenderProcessType <> 0, which
        ' limits the delete to bills with a nonzero lender process type. With False, every bill
        ' for the tax set and year qualifies.
        If bCreateLender Then
            sSQL = sSQL & " AND (mlenderProcessType <> " & 0 & ")"
        End If
        ' This closing parenthesis ends the subquery. It must be added after the optional lender
        ' condition so that condition stays inside the subquery.
        sSQL = sSQL & ")"

        Call logSQLStatement("test", Now(), "deleteMVPTSTTaxBillSpecial", sSQL)

        If moPersist.execBoolean(sSQL, lErrNo, sErrDescr) Then
            bdeleteMVPTSTTaxBillSpecial = True
        End If

        deleteMVPTSTTaxBillSpecial = bdeleteMVPTSTTaxBillSpecial
    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Purpose:  Deletes existing Cert. Fund info in T_MVPTSTDiCertFund 
    '           table of DI Certificate of Funds.
    ' Input:    lRandomId, sMachineId, lErrNo, sErrDescr
    ' Return value:   True if deletion successfull, else false.
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Function deleteMVPTSTDiCertFund(ByVal lRandomId As Integer, _
                                            ByVal sMachineId As String, _
                                   Optional ByRef lErrNo As Integer = 0, _
                                   Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSQL As String
        Dim bdeleteMVPTSTDiCertFund As Boolean

        '----------------------------------------
        ' DELETE Existing T_MVPTSTDiCertFund table
        '----------------------------------------
        sSQL = "Delete "
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_MVPTSTDiCertFund"
        sSQL = sSQL & " Where "
        ' The subquery reads the same table being deleted from. Any row whose mdiCertFundId equals
        ' that of a row matching this random id and machine id is removed, including rows that
        ' share that mdiCertFundId under another random id or machine.
        sSQL = sSQL & "mdiCertFundId IN "
        sSQL = sSQL & "( Select "
        sSQL = sSQL & "mdiCertFundId"
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_MVPTSTDiCertFund"
        sSQL = sSQL & " Where "
        sSQL = sSQL & "(mrandomId = " & lRandomId & ")"
        ' Single quotes in the machine id are doubled so the value stays inside its SQL string
        ' literal.
        sSQL = sSQL & " AND (mmachineId = '" & Replace(sMachineId, "'", "''") & "')"
        sSQL = sSQL & ")"

        Call logSQLStatement("test", Now(), "deleteMVPTSTDiCertFund", sSQL)

        If moPersist.execBoolean(sSQL, lErrNo, sErrDescr) Then
            bdeleteMVPTSTDiCertFund = True
        End If

        deleteMVPTSTDiCertFund = bdeleteMVPTSTDiCertFund
    End Function

    Public Function execQuery(ByVal sQry As String, _
                     Optional ByRef lErrNo As Integer = 0, _
                     Optional ByRef sErrDescr As String = "") As Boolean
        Dim bexecQuery As Boolean = False


        ' sQry is logged and executed exactly as given. The caller is responsible for the whole
        ' statement text, including quoting of any values.
        Call logSQLStatement("test", Now(), "execQuery", sQry)

        ' Only execBoolean's result is reported, so this suits statements whose outcome is a
        ' success flag rather than rows.
        If moPersist.execBoolean(sQry, lErrNo, sErrDescr) Then
            bexecQuery = True
        End If

        execQuery = bexecQuery
    End Function

    Public Function getAllConcurrent(ByRef sData(,) As String, _
                            Optional ByRef bSortAsc As Boolean = True, _
                            Optional ByRef lErrNo As Integer = 0, _
                            Optional ByRef sErrDescr As String = "") As Boolean
        Dim bgetAllConcurrent As Boolean
        Dim sSQL As String

        sSQL = " Select "
        ' sData columns follow this order, from mconcurrentId through mlockingFunction, nine in
        ' all. Inserting or removing a name shifts every later column position.
        sSQL = sSQL & "mconcurrentId, mlockedTimeStamp, mmachineId, muserId, mobjectType, mobjectId, mtaxYear, mlockType, mlockingFunction"
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_Concurrent"
        ' Rows are ordered by lock time stamp. Ascending is the default, so the oldest lock comes
        ' first.
        sSQL = sSQL & " Order By mlockedTimeStamp"
        ' Passing bSortAsc as False appends DESC, which puts the newest lock first. bSortAsc is
        ' declared ByRef but is only read here.
        If Not bSortAsc Then sSQL = sSQL & " DESC "

        Call logSQLStatement("test", Now(), "getAllConcurrent", sSQL)

        If moPersist.execFillArray(sSQL, sData, , , , lErrNo, sErrDescr) Then
            bgetAllConcurrent = True
        End If

        getAllConcurrent = bgetAllConcurrent
    End Function

    Public Function getCountyParameter(ByVal lEffTaxYear As Integer, _
                                       ByRef sData(,) As String, _
                              Optional ByRef lErrNo As Integer = 0, _
                              Optional ByRef sErrDescr As String = "") As Boolean
        Dim bGetCountyParameter As Boolean
        Dim sSql As String

        sSql = " Select "
        ' Thirty-eight columns are selected, in this fixed order, and sData columns follow it.
        ' Inserting a name anywhere but the end moves every column after it.
        sSql = sSql & "mcountyParameterId, mbegTaxYear, mendTaxYear, mbegEffDate, mendEffDate, muserId, meffStatus, mchangeTimeStamp, mcountyName, mcountyNumber, mstartingBillNumber, mstartEachTaxSet, mrealPropertyNoMask, mpersPropertyNoMask, mmapNumberMask, mbreakOutType, mAANumberMask, mCENumberMask, mpptrcQualifyingAv, mstateDiUnitId, mstate, mtxfrMultipleDeededOwners, mAppIntType, mcalcStyle, mcauvCalculationMethod, mcauvRecoupmentYears, mperValuationFactor, mcreditFactor01, mcreditFactor02, mcalcSalesCredit, msalesTaxFactor, mcauvCamaInterface, mvrefundInterest, mmOwnerPercTol, mmOwnerZeroPerc, mBORIntType,mhomesteadMaxIncome,mhomesteadSeniorAge"
        sSql = sSql & " From "
        sSql = sSql & "T_CountyParameter"
        sSql = sSql & " Where "
        ' Only rows whose meffStatus is 'A' are returned here. The narrower getters below filter
        ' on tax year alone, so they can also return rows with any other status.
        sSql = sSql & "meffStatus = 'A'"
        ' Every active row whose begin-to-end tax year range contains the effective year is
        ' returned, so overlapping ranges yield more than one row in sData.
        sSql = sSql & " AND " & lEffTaxYear & " BETWEEN mbegTaxYear AND mendTaxYear"

        Call logSQLStatement("test", Now(), "getCountyParameter", sSql)

        If moPersist.execFillArray(sSql, sData, , , , lErrNo, sErrDescr) Then
            bGetCountyParameter = True
        End If

        getCountyParameter = bGetCountyParameter
    End Function

    Public Function getAppInterfaceType(ByVal lEffTaxYear As Integer, _
                                        ByRef sData(,) As String, _
                               Optional ByRef lErrNo As Integer = 0, _
                               Optional ByRef sErrDescr As String = "") As Boolean
        Dim bGetAppIntType As Boolean
        Dim sSql As String

        sSql = " Select "
        sSql = sSql & "mappIntType"
        sSql = sSql & " From "
        sSql = sSql & "T_CountyParameter"
        sSql = sSql & " Where "
        ' The only filter is the tax year range, so rows of any meffStatus that cover the year all
        ' appear in sData.
        sSql = sSql & lEffTaxYear & " BETWEEN mbegTaxYear AND mendTaxYear"

        Call logSQLStatement("test", Now(), "getAppInterfaceType", sSql)

        If moPersist.execFillArray(sSql, sData, , , , lErrNo, sErrDescr) Then
            bGetAppIntType = True
        End If

        getAppInterfaceType = bGetAppIntType
    End Function

    Public Function getCountyNameFromCountyParameter(ByVal lEffTaxYear As Integer, _
                                                     ByRef sData(,) As String, _
                                            Optional ByRef lErrNo As Integer = 0, _
                                            Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSql As String
        Dim bGetCountyNameFromCountyParameter As Boolean

        sSql = " Select "
        sSql = sSql & "mcountyName, "
        ' Two columns come back per row, county name first and state second, in that order in
        ' sData.
        sSql = sSql & "mState"
        sSql = sSql & " From "
        sSql = sSql & "T_CountyParameter"
        sSql = sSql & " Where "
        sSql = sSql & lEffTaxYear & " BETWEEN mbegTaxYear AND mendTaxYear"

        Call logSQLStatement("test", Now(), "getCountyNameFromCountyParameter", sSql)

        If moPersist.execFillArray(sSql, sData, , , , lErrNo, sErrDescr) Then
            bGetCountyNameFromCountyParameter = True
        End If

        getCountyNameFromCountyParameter = bGetCountyNameFromCountyParameter
    End Function

    Public Function getCAUVInfoFromCountyParameter(ByVal lEffTaxYear As Integer, _
                                                   ByRef sData(,) As String, _
                                          Optional ByRef lErrNo As Integer = 0, _
                                          Optional ByRef sErrDescr As String = "") As Boolean
        Dim bGetCAUVInfo As Boolean
        Dim sSql As String

        sSql = " Select "
        ' The three columns come back in this order: calculation method, recoupment years, then
        ' mappIntType. mappIntType is also available alone through getAppInterfaceType.
        sSql = sSql & "mcauvCalculationMethod, mcauvRecoupmentYears, mappIntType"
        sSql = sSql & " From "
        sSql = sSql & "T_CountyParameter"
        sSql = sSql & " Where "
        sSql = sSql & lEffTaxYear & " BETWEEN mbegTaxYear AND mendTaxYear"

        Call logSQLStatement("test", Now(), "getCAUVInfoFromCountyParameter", sSql)

        If moPersist.execFillArray(sSql, sData, , , , lErrNo, sErrDescr) Then
            bGetCAUVInfo = True
        End If

        getCAUVInfoFromCountyParameter = bGetCAUVInfo
    End Function

    Public Function getTxfrMultOwnersFromCountyParameter(ByVal lEffTaxYear As Integer, _
                                                         ByRef sData(,) As String, _
                                                Optional ByRef lErrNo As Integer = 0, _
                                                Optional ByRef sErrDescr As String = "") As Boolean
        Dim bGetTxfrMultOwners As Boolean
        Dim sSql As String

        sSql = " Select "
        ' A single column is returned per matching row. Rows are chosen by tax year only, as in
        ' the other getters of this group.
        sSql = sSql & "mTxfrMultipleDeededOwners"
        sSql = sSql & " From "
        sSql = sSql & "T_CountyParameter"
        sSql = sSql & " Where "
        sSql = sSql & lEffTaxYear & " BETWEEN mbegTaxYear AND mendTaxYear"

        Call logSQLStatement("test", Now(), "getTxfrMultOwnersFromCountyParameter", sSql)

        If moPersist.execFillArray(sSql, sData, , , , lErrNo, sErrDescr) Then
            bGetTxfrMultOwners = True
        End If

        getTxfrMultOwnersFromCountyParameter = bGetTxfrMultOwners
    End Function

    Public Function getPropertyNumberMasksFromCountyParameter(ByVal lEffTaxYear As Integer, _
                                                              ByRef sData(,) As String, _
                                                     Optional ByRef lErrNo As Integer = 0, _
                                                     Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSql As String
        Dim bGetPropNumMasks As Boolean
        sSql = " Select "
        ' The real property mask comes first and the personal property mask second in each sData
        ' row.
        sSql = sSql & "mrealPropertyNoMask, mpersPropertyNoMask"
        sSql = sSql & " From "
        sSql = sSql & "T_CountyParameter"
        sSql = sSql & " Where "
        sSql = sSql & lEffTaxYear & " BETWEEN mbegTaxYear AND mendTaxYear"

        Call logSQLStatement("test", Now(), "getPropertyNumberMasksFromCountyParameter", sSql)

        If moPersist.execFillArray(sSql, sData, , , , lErrNo, sErrDescr) Then
            bGetPropNumMasks = True
        End If

        getPropertyNumberMasksFromCountyParameter = bGetPropNumMasks
    End Function

    Public Function getMapNumberMaskFromCountyParameter(ByVal lEffTaxYear As Integer, _
                                                        ByRef sData(,) As String, _
                                               Optional ByRef lErrNo As Integer = 0, _
                                               Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSql As String
        Dim bGetMapNumMask As Boolean

        sSql = " Select "
        ' Only the map number mask is selected. It is one of the columns getCountyParameter also
        ' returns, though that method adds the active-status filter.
        sSql = sSql & "mmapNumberMask"
        sSql = sSql & " From "
        sSql = sSql & "T_CountyParameter"
        sSql = sSql & " Where "
        sSql = sSql & lEffTaxYear & " BETWEEN mbegTaxYear AND mendTaxYear"

        Call logSQLStatement("test", Now(), "getMapNumberMaskFromCountyParameter", sSql)

        ' As with every getter here, True means execFillArray succeeded. Callers still need to
        ' check sData for how many rows, if any, matched the year.
        If moPersist.execFillArray(sSql, sData, , , , lErrNo, sErrDescr) Then
            bGetMapNumMask = True
        End If

        getMapNumberMaskFromCountyParameter = bGetMapNumMask
    End Function


End Class
