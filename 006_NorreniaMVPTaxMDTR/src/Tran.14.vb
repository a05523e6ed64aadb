' Reads and updates counter, transfer-parameter, fee, instrument-type, multiple-owner and transfer
' records for the Tran class by building SQL text and handing it to moPersist or to selectInfo.
' Most methods follow one path: build a statement from their arguments, pass it to
' TransactionLog.logSQLStatement under the method name, then run it through execFillArray,
' execBoolean, execStoredProcNew or execFillDataTable and return True only when that call reports
' success. Results reach the caller through a ByRef sData array or a DataTable, and errors through
' the optional ByRef lErrNo and sErrDescr. Lookups by tax year keep to rows with meffStatus 'A'
' whose mbegTaxYear to mendTaxYear range covers the given year, while the transfer-to queries and
' the pending counts use no year filter.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports Norrenia.MVPTax.MD.PS

Partial Public Class Tran
    Inherits baseTran

    ''' <summary>
    ''' Fetches the T_Counter rows for lCounterId into sData and returns True when execFillArray
    ''' succeeds. With lEffTaxYear 0 or below only the id filter applies, so rows of any status and
    ''' any tax-year range match.
    ''' </summary>
    Public Function getCounter(ByRef sData(,) As String, ByVal lEffTaxYear As Integer, ByVal lCounterId As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        'The return flag'
        getCounter = False

        'The SQL statement'
        Dim SQLString As String
        SQLString = " Select mcounterId, msysType, mcounter, mmask, mbegTaxYear, mendTaxYear, mbegEffDate, mendEffDate, muserId, meffStatus, mchangeTimeStamp"
        SQLString = SQLString & " From T_Counter"
        SQLString = SQLString & " Where "
        ' Numeric ids and years are concatenated directly, so for lCounterId 7 and lEffTaxYear 0
        ' the whole condition is just (mcounterId = 7).
        SQLString = SQLString & "(mcounterId = " & lCounterId & ")"

        ' For a positive year Y this appends AND (meffStatus = 'A') AND (Y BETWEEN mbegTaxYear AND
        ' mendTaxYear); the leading AND is added only here, so the id clause stays valid on its
        ' own.
        If lEffTaxYear > 0 Then
            SQLString = SQLString & " AND "
            SQLString = SQLString & "(meffStatus = 'A') AND "
            SQLString = SQLString & "(" & lEffTaxYear & " BETWEEN mbegTaxYear AND mendTaxYear)"
        End If

        ' The statement is logged before it runs, so a failing query is already in the transaction
        ' log when the error comes back.
        Call TransactionLog.logSQLStatement("test", Now, "getCounter", SQLString, 0, "")

        If moPersist.execFillArray(SQLString, sData, Int32.MaxValue, False, False, lErrNo, sErrDescr) Then
            getCounter = True
        End If
    End Function

    ''' <summary>
    ''' Overwrites msysType, mcounter and mmask of the T_Counter row whose mcounterId is lCounterId
    ''' and returns True when execBoolean succeeds. All three columns are set every time, so callers
    ''' must pass the current values of any they mean to keep.
    ''' </summary>
    Public Function updateCounter(ByVal lCounterId As Integer, ByVal iSysType As Integer, ByVal lCounter As Integer, ByRef sMask As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSQLString As String

        'The return flag'
        updateCounter = False

        sSQLString = "Update T_Counter Set "
        sSQLString = sSQLString & "msysType = " & iSysType & ", "
        sSQLString = sSQLString & "mcounter = " & lCounter & ", "
        ' Single quotes in the mask are doubled so it stays one SQL string literal, e.g. AB'C
        ' becomes 'AB''C'; Replace returns a new string, so the caller's ByRef sMask is left as it
        ' was.
        sSQLString = sSQLString & "mmask = '" & Replace(sMask, "'", "''") & "'"
        sSQLString = sSQLString & " Where ("
        sSQLString = sSQLString & "mcounterId = " & lCounterId
        sSQLString = sSQLString & ")"

        Call TransactionLog.logSQLStatement("test", Now, "updateCounter", sSQLString, 0, "")

        '*** Call to update record in T_Counter ***'
        If moPersist.execBoolean(sSQLString, lErrNo, sErrDescr) Then
            updateCounter = True
        End If
    End Function

    ''' <summary>
    ''' Runs the getCounterNextValue stored procedure for iSysType and returns its four outputs in
    ''' sData as a 4-by-1 array: row 0 counter id, row 1 system type, row 2 counter, row 3 mask. The
    ''' return value reflects only execStoredProcNew; sData is filled either way.
    ''' </summary>
    Public Function getCounterNextValueSP(ByVal iSysType As Integer, ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '*** Returns counter from T_Counter ***'
        '*** for the given systype of the ***'
        '*** specific app. ID ***'

        Dim mSQLStatement As String 'The SQL Statement'
        ' Rows 0 to 4 hold the five parameters counted by the 5 passed to execStoredProcNew, and
        ' columns 0 to 4 follow the layout described below.
        Dim mParamArray(4, 4) As Object 'The parameter array passed to the stored proc.'

        'The return flag'
        getCounterNextValueSP = False

        'The SQL statement'
        mSQLStatement = "Execute getCounterNextValue" & _
            " @msysType = " & iSysType

        ' This Execute text is only logged; the procedure is invoked below by name with
        ' mParamArray, not by running this string.
        Call TransactionLog.logSQLStatement("test", Now, "getCounterNextValueSP", mSQLStatement, 0, "")

        'ParamArray(0, 0) = ParamName, 
        '(0, 1) = Data type of Param.
        '(0, 2) = Length of Param.
        '(0, 3) = Direction of Param.
        '(0, 4) = The Value being passed if ParamName is input
        mParamArray(0, 0) = "msysTypeIN"
        ' Row 0 is the only input and carries iSysType; rows 1 to 4 are outputs whose column 4
        ' starts as a placeholder, 0 or a single space for the string.
        mParamArray(0, 1) = DbType.Int32
        mParamArray(0, 2) = 5
        mParamArray(0, 3) = ParameterDirection.Input
        mParamArray(0, 4) = iSysType

        ' The order of the output rows fixes the order in sData: mcounterId, msysType, mcounter
        ' and mmask become sData rows 0 to 3.
        mParamArray(1, 0) = "mcounterId"
        mParamArray(1, 1) = DbType.Int32
        mParamArray(1, 2) = 10
        mParamArray(1, 3) = ParameterDirection.Output
        mParamArray(1, 4) = 0

        mParamArray(2, 0) = "msysType"
        ' msysType is declared Int16 while the input is Int32; the ToString conversion below hides
        ' that difference from callers.
        mParamArray(2, 1) = DbType.Int16
        mParamArray(2, 2) = 5
        mParamArray(2, 3) = ParameterDirection.Output
        mParamArray(2, 4) = 0

        mParamArray(3, 0) = "mcounter"
        mParamArray(3, 1) = DbType.Int32
        mParamArray(3, 2) = 10
        mParamArray(3, 3) = ParameterDirection.Output
        mParamArray(3, 4) = 0

        mParamArray(4, 0) = "mmask"
        ' The mask output is declared as a string of length 30, and the single-space starting
        ' value is what sData(3, 0) holds if the call does not replace it.
        mParamArray(4, 1) = DbType.String
        mParamArray(4, 2) = 30
        mParamArray(4, 3) = ParameterDirection.Output
        mParamArray(4, 4) = " "

        If moPersist.execStoredProcNew("getCounterNextValue", mParamArray, 5, lErrNo, sErrDescr) Then
            getCounterNextValueSP = True
        End If

        ' This runs whether or not the procedure call succeeded, so on failure sData holds
        ' whatever column 4 then contains, at the start "0", "0", "0" and " ". ReDim Preserve may
        ' change only the last dimension, so an sData passed in with a first dimension other than
        ' 0 to 3 raises an error, while Nothing or a (3, n) array is accepted.
        ReDim Preserve sData(3, 0)
        sData(0, 0) = mParamArray(1, 4).ToString
        sData(1, 0) = mParamArray(2, 4).ToString
        sData(2, 0) = mParamArray(3, 4).ToString
        sData(3, 0) = mParamArray(4, 4).ToString
    End Function

    ''' <summary>
    ''' Selects the active multiple-owner row for the id, effective date and tax year held in
    ''' vAttributes by passing a WHERE criterion to selectInfo, and returns its result unchanged.
    ''' There is no error handler here, so a missing key, or a value that CLng or CDate cannot
    ''' convert, raises an exception to the caller.
    ''' </summary>
    Public Function getMultipleOwner(ByRef sClassName As String, ByRef vAttributes As Collection, ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim sCriteria As String 'The SQL string'

        'Add the Multiple Owner ID to the WHERE clause
        'The Time Stamp
        'Check for efffective date for Multiple Owner Table 
        sCriteria = "mmultipleOwnerId = " & CLng(vAttributes.Item("mmultipleOwnerId").attributeValue) & " AND " _
                  & Parser.parseTimeStamp(CDate(vAttributes.Item("mbegEffDate").attributeValue)) & " BETWEEN " & "mbegEffDate and mendEffDate" & " AND " & "(" & CLng(vAttributes.Item("mbegTaxYear").attributeValue) & " BETWEEN " & "mbegTaxYear" & " AND " & "mendTaxYear" & ")" & " AND " & "meffStatus" & " = " & "'A'"
        ' For id 12, effective date D and tax year T the criterion reads mmultipleOwnerId = 12 AND
        ' <D as timestamp> BETWEEN mbegEffDate and mendEffDate AND (T BETWEEN mbegTaxYear AND
        ' mendTaxYear) AND meffStatus = 'A'; the timestamp text comes from Parser.parseTimeStamp
        ' and is inserted with no quotes added here.
        getMultipleOwner = selectInfo(sClassName, vAttributes, sCriteria, sData, lErrNo, sErrDescr)
    End Function


    ''' <summary>
    ''' Only mbegTaxYear is read from vAttributes and no id is part of the criterion, so it matches
    ''' every active row whose tax-year range covers that year; selectInfo's result is returned
    ''' unchanged.
    ''' </summary>
    Public Function getTransferParameter(ByRef sClassName As String, ByRef vAttributes As Collection, ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        ' The active parameter row whose tax-year range covers mbegTaxYear.
        Dim sCriteria As String 'The SQL string'
        sCriteria = "meffStatus" & " = " & "'A'" & " AND " _
                  & CLng(vAttributes.Item("mbegTaxYear").attributeValue) & " BETWEEN " & "mbegTaxYear" & " AND " & "mendTaxYear"
        getTransferParameter = selectInfo(sClassName, vAttributes, sCriteria, sData, lErrNo, sErrDescr)
    End Function

    ''' <summary>
    ''' Selects active rows for mpropertyId whose tax-year range covers mbegTaxYear, both read from
    ''' vAttributes. Unlike getMultipleOwner no effective-date test is applied, so more than one row
    ''' per property can match.
    ''' </summary>
    Public Function getAllMultipleOwnerByPropertyId(ByRef sClassName As String, ByRef vAttributes As Collection, ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim sCriteria As String 'The SQL string'

        'Add the Multiple Owner ID to the WHERE clause
        sCriteria = "mpropertyId = " & CLng(vAttributes.Item("mpropertyId").attributeValue) & " AND " _
                  & "meffStatus" & " = " & "'A'" & " AND " _
                  & CLng(vAttributes.Item("mbegTaxYear").attributeValue) & " BETWEEN " & "mbegTaxYear" & " AND " & "mendTaxYear"

        getAllMultipleOwnerByPropertyId = selectInfo(sClassName, vAttributes, sCriteria, sData, lErrNo, sErrDescr)
    End Function

    ''' <summary>
    ''' Loads the active T_InstrumentType rows tied to lTransferParameterID for lEffTaxYear, sorted
    ''' by mdisplayOrder. The 19 columns are listed in the same order as in getAllInstrumentTypes,
    ''' so callers can read both results with the same column indexes.
    ''' </summary>
    Public Function getAllInstrumentTypeByTransferParameterId(ByVal lEffTaxYear As Integer, ByVal lTransferParameterID As Integer, ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim bRetVal As Boolean 'The return flag'
        bRetVal = False

        Dim sSQLString As String 'The SQL String'
        sSQLString = " Select "
        sSQLString = sSQLString & "mInstrumentTypeID, mDESCRIPTION, mBEGTAXYEAR, mENDTAXYEAR, mBEGEFFDATE, mENDEFFDATE, mUSECONVEYNO, mUSEDEEDNO, mSUBtoCONVEYFEE, mSUBTOTRANSFEE, mSUBTOPERMFEE, mDEFAULTVALIDSALE, mPRINTFORM, mDISPLAYORDER, mEFFSTATUS, mUSERID, mCHANGETIMESTAMP, mTRANSPARAMID, mExempt"
        sSQLString = sSQLString & " From "
        sSQLString = sSQLString & "T_InstrumentType"
        sSQLString = sSQLString & " Where "
        sSQLString = sSQLString & "mTransParamID = " & lTransferParameterID
        ' For year Y and parameter id 4 the filter becomes mTransParamID = 4 AND Y BETWEEN
        ' mbegTaxYear AND mendTaxYear AND meffstatus = 'A'.
        sSQLString = sSQLString & " AND " & lEffTaxYear & " BETWEEN mbegTaxYear AND mendTaxYear"
        sSQLString = sSQLString & " AND meffstatus = 'A'"
        sSQLString = sSQLString & " Order By mdisplayOrder"

        Call TransactionLog.logSQLStatement("test", Now, "getAllInstrumentTypeByTransferParameterId", sSQLString, 0, "")

        If moPersist.execFillArray(sSQLString, sData, Int32.MaxValue, False, False, lErrNo, sErrDescr) Then
            bRetVal = True
        End If
        getAllInstrumentTypeByTransferParameterId = bRetVal
    End Function

    ''' <summary>
    ''' Loads active T_TransReconfigFlag rows for the transfer parameter and tax year; with no Order
    ''' By, the row order is whatever the database returns.
    ''' </summary>
    Public Function getAllTRFByTransferParameterId(ByVal lEffTaxYear As Integer, ByVal lTransferParameterID As Integer, ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        'The return flag'
        getAllTRFByTransferParameterId = False

        Dim sSQLString As String 'The SQL String'
        sSQLString = " Select "
        sSQLString = sSQLString & "mTRANSRECONFIGFLAGID, mBEGTAXYEAR, mENDTAXYEAR, mBEGEFFDATE, mENDEFFDATE, mValue, mTRANSACTIONTYPE, mEFFSTATUS, mUSERID, mCHANGETIMESTAMP, mTRANSPARAMID"
        sSQLString = sSQLString & " From "
        sSQLString = sSQLString & "T_TransReconfigFlag"
        sSQLString = sSQLString & " Where "
        sSQLString = sSQLString & "mTransParamID = " & lTransferParameterID
        sSQLString = sSQLString & " AND " & lEffTaxYear & " BETWEEN mbegTaxYear AND mendTaxYear"
        sSQLString = sSQLString & " AND meffstatus = 'A'"

        Call TransactionLog.logSQLStatement("test", Now, "getAllTRFByTransferParameterId", sSQLString, 0, "")

        '*** open result cursor for reading only on Specified Transfer Parameter ID ***'
        If moPersist.execFillArray(sSQLString, sData, Int32.MaxValue, False, False, lErrNo, sErrDescr) Then
            getAllTRFByTransferParameterId = True
        End If

    End Function

    ''' <summary>
    ''' Loads active T_ConveyanceFee rows for the transfer parameter and tax year, in no set order.
    ''' Counting from 0, each row carries mminamount, mmaxamount, mpercent and mfixedamount at
    ''' columns 5 to 8.
    ''' </summary>
    Public Function getAllConveyanceFeeByTransferParameterID(ByVal lEffTaxYear As Integer, ByVal lTransferParameterID As Integer, ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim bRetVal As Boolean 'The return flag'
        bRetVal = False

        Dim sSQLString As String 'The SQL String'
        sSQLString = " Select "
        sSQLString = sSQLString & "mconveyancefeeid, mbegtaxyear,mendtaxyear, mbegeffdate, mendeffdate,"
        sSQLString = sSQLString & "mminamount, mmaxamount, mpercent, mfixedamount, mTransParamID, mUserID,"
        sSQLString = sSQLString & "mEffStatus, mchangeTimeStamp"
        sSQLString = sSQLString & " From "
        sSQLString = sSQLString & "T_ConveyanceFee"
        sSQLString = sSQLString & " Where "
        sSQLString = sSQLString & "mtransparamID=" & lTransferParameterID & " AND "
        sSQLString = sSQLString & lEffTaxYear & " BETWEEN mbegtaxyear AND mendtaxyear"
        sSQLString = sSQLString & " AND meffstatus = 'A'"

        Call TransactionLog.logSQLStatement("test", Now, "getAllConveyanceFeeByTransferParameterID", sSQLString, 0, "")

        If moPersist.execFillArray(sSQLString, sData, Int32.MaxValue, False, False, lErrNo, sErrDescr) Then
            bRetVal = True
        End If
        getAllConveyanceFeeByTransferParameterID = bRetVal
    End Function

    ''' <summary>
    ''' Same query shape as getAllConveyanceFeeByTransferParameterID, run against T_PermissiveFee
    ''' with the same 13 columns in the same positions, so one reader can handle both results.
    ''' </summary>
    Public Function getAllPermissiveFeeByTransferParameterID(ByVal lEffTaxYear As Integer, ByVal lTransferParameterID As Integer, ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim bRetVal As Boolean 'The return flag'
        bRetVal = False

        Dim sSQLString As String 'The SQL String'
        sSQLString = " Select "
        sSQLString = sSQLString & "mpermissivefeeid, mbegtaxyear,mendtaxyear, mbegeffdate, mendeffdate,"
        sSQLString = sSQLString & "mminamount, mmaxamount, mpercent, mfixedamount, mTransParamID, mUserID,"
        sSQLString = sSQLString & "mEffStatus, mchangeTimeStamp"
        sSQLString = sSQLString & " From "
        sSQLString = sSQLString & "T_PermissiveFee"
        sSQLString = sSQLString & " Where "
        sSQLString = sSQLString & "mtransparamID=" & lTransferParameterID & " AND "
        sSQLString = sSQLString & lEffTaxYear & " BETWEEN mbegtaxyear AND mendtaxyear"
        sSQLString = sSQLString & " AND meffstatus = 'A'"

        Call TransactionLog.logSQLStatement("test", Now, "getAllPermissiveFeeByTransferParameterID", sSQLString, 0, "")

        If moPersist.execFillArray(sSQLString, sData, Int32.MaxValue, False, False, lErrNo, sErrDescr) Then
            bRetVal = True
        End If
        getAllPermissiveFeeByTransferParameterID = bRetVal
    End Function

    ''' <summary>
    ''' Loads every active instrument type whose tax-year range covers lEffTaxYear, whatever its
    ''' transfer parameter, sorted by mdisplayorder.
    ''' </summary>
    Public Function getAllInstrumentTypes(ByVal lEffTaxYear As Integer, ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim bRetVal As Boolean 'The return flag'
        bRetVal = False

        Dim sSQLString As String 'The SQL String'
        sSQLString = " Select mInstrumentTypeID, "
        sSQLString = sSQLString & "mdescription, "
        sSQLString = sSQLString & "mbegTaxYear, "
        sSQLString = sSQLString & "mendTaxYear, "
        sSQLString = sSQLString & "mbegEffDate, "
        sSQLString = sSQLString & "mendEffDate, "
        sSQLString = sSQLString & "mUseConveyNo, "
        sSQLString = sSQLString & "museDeedNo, "
        sSQLString = sSQLString & "msubToConveyFee, "
        sSQLString = sSQLString & "msubtoTransFee, "
        sSQLString = sSQLString & "msubToPermFee, "
        sSQLString = sSQLString & "mdefaultValidSale, "
        sSQLString = sSQLString & "mprintForm, "
        sSQLString = sSQLString & "mdisplayOrder, "
        sSQLString = sSQLString & "meffStatus, "
        sSQLString = sSQLString & "muserID, "
        sSQLString = sSQLString & "mchangeTimeStamp, "
        sSQLString = sSQLString & "mtransParamID, "
        sSQLString = sSQLString & "mexempt From t_InstrumentType"
        ' The year comes first in the BETWEEN test; with lEffTaxYear Y the clause reads Where Y
        ' BETWEEN mbegtaxyear and mendtaxyear AND meffstatus = 'A'.
        sSQLString = sSQLString & " Where " & lEffTaxYear & " BETWEEN "
        sSQLString = sSQLString & "mbegtaxyear and mendtaxyear AND "
        sSQLString = sSQLString & "meffstatus = 'A'"
        sSQLString = sSQLString & " Order By mdisplayorder"

        Call TransactionLog.logSQLStatement("test", Now, "getAllInstrumentTypes", sSQLString, 0, "")

        If moPersist.execFillArray(sSQLString, sData, Int32.MaxValue, False, False, lErrNo, sErrDescr) Then
            bRetVal = True
        End If
        getAllInstrumentTypes = bRetVal
    End Function

    ''' <summary>
    ''' Returns every T_TransferToParty row for lTransferToID with no status or year filter;
    ''' lTransferToID is ByRef but is never changed here.
    ''' </summary>
    Public Function getAllTransferToParty(ByRef lTransferToID As Integer, ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim bRetVal As Boolean ' The Return Flag

        '*** Initialize to false'
        bRetVal = False

        Dim sSQLString As String 'The SQL string

        sSQLString = " Select mtransfertopartyID, mtransferToID, mPartyID, mpartyType, mChangeTimestamp "
        sSQLString = sSQLString & " From T_TransferToParty"
        sSQLString = sSQLString & " Where mtransfertoID=" & lTransferToID

        Call TransactionLog.logSQLStatement("test", Now, "getAllTransferToParty", sSQLString, 0, "")


        If moPersist.execFillArray(sSQLString, sData, Int32.MaxValue, False, False, lErrNo, sErrDescr) Then
            bRetVal = True
        End If

        getAllTransferToParty = bRetVal

    End Function

    ''' <summary>
    ''' Loads all T_TransferToMultOwner rows for lTransferToID. The On Error handler turns runtime
    ''' errors into lErrNo, sErrDescr and a False result instead of raising them.
    ''' </summary>
    Public Function getAllTransferToMultipleOwner(ByRef lTransferToID As Integer, ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo GetAllTransferToMultipleOwner_Error

        Dim lRetVal As Boolean 'Return Flag
        lRetVal = False

        '*** The SQL statement: ***'
        Dim sSQL As String

        sSQL = " Select mtransferToMOID, mentryMethod, mpercOfOwnership, mnumerator, mdenominator, mprimaryOwner"
        sSQL = sSQL & ", mdisplayOrder, mpartyID, mdeededOwnerID,muserid, mchangetimestamp,mtransfertoID, mmultipleOwnerId "
        sSQL = sSQL & " From T_TransferToMultOwner"
        sSQL = sSQL & " Where mtransfertoID=" & lTransferToID

        Call TransactionLog.logSQLStatement("test", Now, "getAllTransferToMultipleOwner", sSQL, 0, "")

        ' Unlike the other fill-array calls in this class, the three middle arguments are omitted,
        ' so execFillArray's own defaults apply.
        If moPersist.execFillArray(sSQL, sData, , , , lErrNo, sErrDescr) Then
            lRetVal = True
        End If
        getAllTransferToMultipleOwner = lRetVal

        ' Exit Function keeps the success path from falling through into the error handler.
        Exit Function

' The flag is still False for any error raised by the query call, because it becomes True only
' after that call returns.
GetAllTransferToMultipleOwner_Error:
        lErrNo = Err.Number
        sErrDescr = Err.Description
        getAllTransferToMultipleOwner = lRetVal

    End Function

    ''' <summary>
    ''' Overwrites the party, transfer-to id, party type, user and timestamp on the
    ''' T_TransferToParty row whose mtransfertoPartyID is lTransferToPartyID. It returns True only
    ''' when execBoolean succeeds.
    ''' </summary>
    Public Function updateTransferToParty(ByVal lTransferToPartyID As Integer, ByVal lPartyID As Integer, ByVal lTransferToID As Integer, ByVal lPartyType As Integer, ByVal sUserId As String, ByVal dtChangeTimeStamp As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo ERROR_TRANSFERPARTY
        '*** Local variables: ***'
        Dim sSQL As String  '*** The SQL statement ***'
        Dim bRetVal As Boolean

        bRetVal = False

        sSQL = "Update T_TransferToParty"
        sSQL = sSQL & " Set "
        sSQL = sSQL & "mpartyid = " & lPartyID & ", "
        sSQL = sSQL & "mtransfertoid = " & lTransferToID & ", "
        sSQL = sSQL & "mpartytype = " & lPartyType & ", "
        sSQL = sSQL & "muserid = '" & Replace(sUserId, "'", "''") & "', "
        ' The user id has its quotes doubled like the counter mask; dtChangeTimeStamp goes through
        ' Parser.parseTimeStamp and is inserted without added quotes, the same form
        ' getMultipleOwner uses for its date test.
        sSQL = sSQL & "mchangeTimeStamp = " & Parser.parseTimeStamp(dtChangeTimeStamp)
        sSQL = sSQL & " Where mtransfertoPartyID = " & lTransferToPartyID

        Call TransactionLog.logSQLStatement("test", Now, "updateTransferToParty", sSQL, 0, "")

        If moPersist.execBoolean(sSQL, lErrNo, sErrDescr) Then
            bRetVal = True
            updateTransferToParty = bRetVal
            Exit Function
        End If

        ' On a reported failure the function name is never assigned, so the Boolean default False
        ' is returned, with lErrNo and sErrDescr as execBoolean left them.
        bRetVal = False
        Exit Function

' Runtime errors land here; bRetVal is still False, because it is set True only in the branch that
' exits.
ERROR_TRANSFERPARTY:
        lErrNo = Err.Number
        sErrDescr = Err.Description
        updateTransferToParty = bRetVal
    End Function

    ''' <summary>
    ''' Counts T_TransferFrom rows for the property number with mtransferstatus 'P'. COUNT gives
    ''' exactly one row, 0 when none match, so an empty count is not a failure.
    ''' </summary>
    Public Function countPendingTransferFromByPropertyNumber(ByRef sData(,) As String, ByVal sPropertyNumber As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        'The Return Flag'
        countPendingTransferFromByPropertyNumber = False

        'The SQL Statement'
        Dim SQLString As String
        SQLString = " Select "
        SQLString = SQLString & "Count(mtransferfromid)"
        SQLString = SQLString & " From T_TransferFrom"
        ' Quotes in the property number are doubled so it stays one string literal, e.g. 12'A
        ' becomes '12''A'.
        SQLString = SQLString & " Where mpropertynumber = '" & Replace(sPropertyNumber, "'", "''") & "'"
        SQLString = SQLString & " AND mtransferstatus = 'P'"

        Call TransactionLog.logSQLStatement("test", Now, "countPendingTransferFromByPropertyNumber", SQLString, 0, "")

        If moPersist.execFillArray(SQLString, sData, Int32.MaxValue, False, False, lErrNo, sErrDescr) Then
            countPendingTransferFromByPropertyNumber = True
        End If
    End Function

    ''' <summary>
    ''' Same count as countPendingTransferFromByPropertyNumber but for status 'S'; together the two
    ''' cover the statuses that getPendingTransfersForPropertyNumber lists.
    ''' </summary>
    Public Function countPendingTicketTransferFromByPropertyNumber(ByRef sData(,) As String, ByVal sPropertyNumber As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        'The Return Flag'
        countPendingTicketTransferFromByPropertyNumber = False

        'The SQL Statement'
        Dim SQLString As String
        SQLString = " Select "
        SQLString = SQLString & "Count(mtransferfromid)"
        SQLString = SQLString & " From T_TransferFrom"
        SQLString = SQLString & " Where mpropertynumber = '" & Replace(sPropertyNumber, "'", "''") & "'"
        SQLString = SQLString & " AND mtransferstatus = 'S'"

        Call TransactionLog.logSQLStatement("test", Now, "countPendingTicketTransferFromByPropertyNumber", SQLString, 0, "")

        If moPersist.execFillArray(SQLString, sData, Int32.MaxValue, False, False, lErrNo, sErrDescr) Then
            countPendingTicketTransferFromByPropertyNumber = True
        End If
    End Function

    ''' <summary>
    ''' Fills dTablePendingTransfers, named PendingTransfers, with the transfers for the property
    ''' whose history status is 'P' or 'S'. The column aliases such as TicketNumber and TransferToId
    ''' name the result columns. Unlike the other methods, lErrNo and sErrDescr are not passed on,
    ''' so the query call does not set them.
    ''' </summary>
    Public Function getPendingTransfersForPropertyNumber(ByRef dTablePendingTransfers As DataTable, ByVal sPropertyNumber As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        'Changes for New Pending Transfer Functionality

        'The Return Flag'
        getPendingTransfersForPropertyNumber = False

        'The SQL Statement'
        Dim SQLString As String
        ' Distinct drops duplicates from the four-table join; for example, a transfer-to with
        ' three parties yields three identical rows before Distinct and one after.
        SQLString = " Select Distinct "
        SQLString = SQLString & "  T_TransferHistory.MTRANSFERDATE TransferDate,T_TransferHistory.MINSTRUMENTNUMBER  TicketNumber,T_TransferFrom.MDEEDEDOWNER FromDeededOwner,T_TransferTo.MDEEDEDOWNER ToDeededOwner "
        SQLString = SQLString & ", T_TransferTo.MDEEDEDOWNERID ToDeededOwnerId, T_TransferToParty.mTransferToId TransferToId"
        SQLString = SQLString & " From T_TransferFrom, T_TransferTo, T_TransferHistory, T_TransferToParty"
        SQLString = SQLString & " Where T_TransferFrom.mpropertynumber = '" & Replace(sPropertyNumber, "'", "''") & "'"
        SQLString = SQLString & " AND T_TransferHistory.MTRANSFERHISTORYID = T_TransferFrom.MTRANSFERHISTORYID "
        SQLString = SQLString & " AND T_TransferHistory.MTRANSFERHISTORYID = T_TransferTo.MTRANSFERHISTORYID "
        ' (+) is Oracle's outer-join marker, so a T_TransferTo row with no matching
        ' T_TransferToParty row is still kept, with TransferToId null.
        SQLString = SQLString + " AND T_TransferTo.MTRANSFERTOID = T_TransferToParty.MTRANSFERTOID (+)"
        SQLString = SQLString + " AND T_Transferfrom.mpropertynumber = T_TransferTo.mpropertynumber (+)"
        ' The parentheses keep the OR limited to the status test; without them the join conditions
        ' would apply only to the 'P' branch.
        SQLString = SQLString & " AND (T_TransferHistory.mtransferstatus = 'P'"
        SQLString = SQLString & " OR T_TransferHistory.mtransferstatus = 'S')"

        ' Rows are sorted by instrument number, exposed as TicketNumber.
        SQLString = SQLString + " Order By t_transferhistory.minstrumentnumber"

        Call TransactionLog.logSQLStatement("test", Now, "getPendingTransfersForPropertyNumber", SQLString, 0, "")

        If moPersist.execFillDataTable("PendingTransfers", dTablePendingTransfers, SQLString, Nothing) Then
            getPendingTransfersForPropertyNumber = True
        End If
    End Function

End Class
