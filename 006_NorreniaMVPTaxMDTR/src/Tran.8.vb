' Builds SQL statements as text for the Tran class and runs them through moPersist. Reads either
' fill the two-dimensional string array sData or fill a DataTable, and updates report only success
' or failure. Each method starts from a False result and concatenates the statement. It then hands
' the statement to logSQLStatement before executing it, and sets True only when the moPersist call
' returns True. The type reads keep rows with meffStatus 'A' whose tax-year range contains the
' requested year. The end-date updates close one dated row by writing its end date and, for most
' tables, its end tax year, so a later read for a year past that end no longer returns it.
Option Strict Off
Option Explicit On

Imports Norrenia.MVPTax.MD.PS.Parser

Partial Public Class Tran
	Inherits baseTran
	
	''**+-+-----------------------------------------------------
	''** Method Name: getSysTypeCountInteger
	''** Returns: True = Success, False = failure
	''** Created: 11/02/2004
	''**------------------------------------------------------+-+
	Public Function getSysTypeCountInteger(ByVal lEffTaxYear As Integer, _
										ByVal sTableName As String, _
										ByVal sColumnName As String, _
										ByVal iFieldName As Integer, _
										ByRef sData(,) As String, _
										Optional ByRef lErrNo As Integer = 0, _
										Optional ByRef sErrDescr As String = "") As Boolean
		
		
		Dim sSQL As String
		' The result starts as False, so a failed execFillArray reports failure; the count itself
		' comes back in sData, not in the return value.
		getSysTypeCountInteger = False
		
		
		' sTableName and sColumnName are inserted verbatim as identifiers. With year 2005, table
		' T_SysType, column msysTypeId and value 7, the text is "Select Count(msysTypeId) From
		' T_SysType Where msysTypeId = 7 AND meffStatus = 'A' AND 2005 BETWEEN mbegTaxYear AND
		' mendTaxYear".
		sSQL = " Select "
		sSQL = sSQL & "Count("
		sSQL = sSQL & sColumnName & ")"
		sSQL = sSQL & " From "
		sSQL = sSQL & sTableName
		sSQL = sSQL & " Where "
		' The integer is appended without quotes, so the column is compared as a number. Like
		' getSysTypeCountString, only rows with status 'A' are counted.
		sSQL = sSQL & sColumnName & " = " & iFieldName
		sSQL = sSQL & " AND meffStatus = 'A'"
		' BETWEEN includes both ends, so a row valid from 2003 through 2005 is counted for 2003,
		' 2004 and 2005 but not for 2006.
		sSQL = sSQL & " AND " & lEffTaxYear & " BETWEEN mbegTaxYear AND mendTaxYear"
		
		' Logging happens before execution, so the statement is recorded even when execFillArray
		' then fails.
		logSQLStatement("test", Now, "getSysTypeCountInteger", sSQL)
		
		' Count without GROUP BY always yields exactly one row, so sData receives one value; when
		' nothing matches, that value is 0 rather than an empty result.
		If moPersist.execFillArray(sSQL, sData, System.Int32.MaxValue, False, False, lErrNo, sErrDescr) Then
			getSysTypeCountInteger = True
		End If
		
	End Function
	
	''**+-+-----------------------------------------------------
	''** Method Name: getSysTypeCountString 
	''** Returns: True = Success, False = failure
	''** Created: 11/02/2004
	''**------------------------------------------------------+-+
	Public Function getSysTypeCountString(ByVal lEffTaxYear As Integer, _
										ByVal sTableName As String, _
										ByVal sColumnName As String, _
										ByVal sFieldName As String, _
										ByRef sData(,) As String, _
										Optional ByRef lErrNo As Integer = 0, _
										Optional ByRef sErrDescr As String = "") As Boolean
		
		
		Dim sSQL As String
		' The result stays False unless execFillArray succeeds, as in the integer variant.
		getSysTypeCountString = False
		
		
		sSQL = " Select "
		sSQL = sSQL & "Count("
		sSQL = sSQL & sColumnName & ")"
		sSQL = sSQL & " From "
		sSQL = sSQL & sTableName
		sSQL = sSQL & " Where "
		' The value is compared as text, and each single quote is doubled so it stays inside one
		' literal: O'Neil becomes 'O''Neil'.
		sSQL = sSQL & sColumnName & " = '" & Replace(sFieldName, "'", "''") & "'"
		sSQL = sSQL & " AND meffStatus = 'A'"
		sSQL = sSQL & " AND " & lEffTaxYear & " BETWEEN mbegTaxYear AND mendTaxYear"
		
		logSQLStatement("test", Now, "getSysTypeCountString", sSQL)
		
		' The count lands in sData as one row holding a single value, the same as in
		' getSysTypeCountInteger.
		If moPersist.execFillArray(sSQL, sData, System.Int32.MaxValue, False, False, lErrNo, sErrDescr) Then
			getSysTypeCountString = True
		End If
		
	End Function
	
	Public Function getSysTypes(ByVal iCategory As Integer, _
								ByVal lEffTaxYear As Integer, _
								ByRef sData(,) As String, _
								Optional ByRef lErrNo As Integer = 0, _
								Optional ByRef sErrDescr As String = "") As Boolean
		'**+-+-----------------------------------------------------
		'** Method Name: getSysTypes
		'** Description: gets list of sysTypes where category = iCatrgory
		'**              and mEffstatus = 'A' and to is arranged by
		'**              type Id.
		'** Parameters: iCategory - category id 
		'** Returns: True = Success, False = failure
		'** Created: 07/18/2003
		'** Modified: 08/23/2004 - added ordering TypeCode
		'**------------------------------------------------------+-+
		
		Dim sSQL As String
		' The result stays False unless execFillArray succeeds below.
		getSysTypes = False
		
		sSQL = " Select "
		' The select list fixes where each value sits in the rows written to sData. The second
		' overload repeats the same fifteen columns in the same order, so callers can read either
		' result with one layout.
		sSQL = sSQL & "msysTypeId, " & _
					"mbegTaxYear, " & _
					"mendTaxYear, " & _
					"mbegEffDate, " & _
					"mendEffDate, " & _
					"mtypeCode, " & _
					"mdescr, " & _
					"mrequired, " & _
					"mdisplayOrder, " & _
					"muserid, " & _
					"meffStatus, " & _
					"mchangeTimeStamp, msysTypeCategoryId, msysTypeValue1, msysTypeValue2"
		sSQL = sSQL & " From "
		sSQL = sSQL & "T_SysType"
		sSQL = sSQL & " Where "
		' The category id is appended unquoted, so it is compared as a number.
		sSQL = sSQL & "msysTypeCategoryId = " & iCategory
		sSQL = sSQL & " AND meffStatus = 'A'"
		' The year sits on the left of BETWEEN, so a type is returned only when mbegTaxYear <=
		' lEffTaxYear <= mendTaxYear.
		sSQL = sSQL & " AND " & lEffTaxYear & " BETWEEN mbegTaxYear AND mendTaxYear"
		' Rows sort by mdisplayOrder first. Ties sort by mtypeCode compared in upper case, so
		' codes "abc" and "ABC" sort together regardless of their stored case.
		sSQL = sSQL & " Order By mdisplayOrder, upper(mtypeCode)"
		
		logSQLStatement("test", Now, "getSysTypes", sSQL)
		
		If moPersist.execFillArray(sSQL, sData, System.Int32.MaxValue, False, False, lErrNo, sErrDescr) Then
			getSysTypes = True
		End If
		
	End Function
	
	Public Function getSysTypes(ByVal iCategory As Integer, _
								ByVal sTypeVal As String, _
								ByVal lEffTaxYear As Integer, _
								ByRef sData(,) As String, _
								Optional ByRef lErrNo As Integer = 0, _
								Optional ByRef sErrDescr As String = "") As Boolean
		'**+-+-----------------------------------------------------
		'** Method Name: getSysTypes
		'** Description: gets list of sysTypes where category = iCatrgory
		'**              and mEffstatus = 'A' and to is arranged by
		'**              type Id.
		'** Parameters: iCategory - category id 
		'** Returns: True = Success, False = failure
		'** Created: 07/18/2003
		'** Modified: 08/23/2004 - added ordering TypeCode
		'**------------------------------------------------------+-+
		
		Dim sSQL As String
		' The result stays False unless execFillArray succeeds below.
		getSysTypes = False
		
		sSQL = " Select "
		sSQL = sSQL & "msysTypeId, " & _
					"mbegTaxYear, " & _
					"mendTaxYear, " & _
					"mbegEffDate, " & _
					"mendEffDate, " & _
					"mtypeCode, " & _
					"mdescr, " & _
					"mrequired, " & _
					"mdisplayOrder, " & _
					"muserid, " & _
					"meffStatus, " & _
					"mchangeTimeStamp, msysTypeCategoryId, msysTypeValue1, msysTypeValue2"
		sSQL = sSQL & " From "
		sSQL = sSQL & "T_SysType"
		sSQL = sSQL & " Where "
		sSQL = sSQL & "msysTypeCategoryId = " & iCategory
		' This extra text match on msysTypeValue1 is the only difference from the other overload.
		' Its rows are therefore always a subset of what that overload returns for the same
		' category and year.
		sSQL = sSQL & " AND mSysTypeValue1  = '" & Replace(sTypeVal, "'", "''") & "'"
		sSQL = sSQL & " AND meffStatus = 'A'"
		sSQL = sSQL & " AND " & lEffTaxYear & " BETWEEN mbegTaxYear AND mendTaxYear"
		' This uses the same ordering as the other overload, so the filtered list keeps its
		' relative order.
		sSQL = sSQL & " Order By mdisplayOrder, upper(mtypeCode)"
		
		logSQLStatement("test", Now, "getSysTypes", sSQL)
		
		' The rows go to sData, and lErrNo and sErrDescr receive the error details from
		' execFillArray.
		If moPersist.execFillArray(sSQL, sData, System.Int32.MaxValue, False, False, lErrNo, sErrDescr) Then
			getSysTypes = True
		End If
		
	End Function

    Public Function getLenderInfoByLenderID(ByVal dtEffDate As Date, _
                                               ByRef sData(,) As String, _
                                               ByRef dttable As DataTable, _
                                              Optional ByRef lErrNo As Integer = 0, _
                                              Optional ByRef sErrDescr As String = "", _
                                              Optional ByVal sKey As String = "") As Boolean

        Dim sSQL As String

        ' The result stays False unless the DataTable fill succeeds.
        getLenderInfoByLenderID = False

        sSQL = " Select "
        sSQL = sSQL & " MLENDERID, MNAME,MUSERID, "
        sSQL = sSQL & " MEFFSTATUS,MCHANGETIMESTAMP,MLENDERCODE,MADDRESS1,MADDRESS2,MCITY, "
        sSQL = sSQL & " MSTATE,MZIPCODE,MCOUNTRY,MBANKCODE,MBANKNAME,MPHONE,MFAX"
        sSQL = sSQL & " From "
        sSQL = sSQL & " T_Lender"
        sSQL = sSQL & " Where "

        ' Only active lenders are selected. The parentheses let the optional name filter be
        ' appended with AND.
        sSQL = sSQL & "(meffStatus = 'A')"

        ' An empty key adds no name filter, so every active lender is returned.
        If sKey <> "" Then
            'The '*' is removed from the key as a wild card logic never used.
            sKey = Replace(sKey, "*", "")
            ' Stars are stripped and quotes doubled before the key becomes a case-insensitive
            ' prefix match: "Fir*st" becomes "First" and matches "FIRST NATIONAL" as well as
            ' "first bank".
            sSQL = sSQL & " AND (lower(MNAME) like lower('" & Replace(sKey, "'", "''") & "%'))"

        End If
        ' Sorting on lower(MNAME) matches the case-insensitive filter, so names that differ only
        ' in case sort together.
        sSQL = sSQL & " Order By lower(MNAME)"
        logSQLStatement("test", Now, "getLenderInfoByLenderID", sSQL)

        ' Rows go only into dttable, under the table name "Lender". This call takes no error
        ' arguments, so lErrNo and sErrDescr keep whatever the caller passed in.
        If moPersist.execFillDataTable("Lender", dttable, sSQL) Then
            getLenderInfoByLenderID = True
        End If

    End Function
	
	Public Function getAllLenderInfo(ByVal dtEffDate As Date, _
									   ByVal lEffTaxYear As Integer, _
									   ByRef sData(,) As String, _
									   ByRef dttable As DataTable, _
									   Optional ByRef lErrNo As Integer = 0, _
									   Optional ByRef sErrDescr As String = "") As Boolean
		'**+-+-----------------------------------------------------
		'** Method Name: getAllLenderInfo
		'** Returns: True = Success, False = failure
		'** Created: 11/02/2004
		'** Modified: 05/03/2005 - MVP-6 Retrieving country name also.
		'**------------------------------------------------------+-+
		Dim sSQL As String
		' The result stays False unless the DataTable fill succeeds.
		getAllLenderInfo = False
		
		sSQL = " Select "
		sSQL = sSQL & " TL.MLENDERID, "
        sSQL = sSQL & " TL.MNAME,TL.MUSERID,  TL.MEFFSTATUS,TL.MCHANGETIMESTAMP, "
		sSQL = sSQL & " TL.MLENDERCODE,TL.MADDRESS1,TL.MADDRESS2,TL.MCITY, TL.MZIPCODE,"
		sSQL = sSQL & " TL.MBANKCODE,TL.MBANKNAME,TL.MPHONE,TL.MFAX,MSTATE,MCOUNTRY,"
        'MVP-6 Retrieving country, State, Name also.
		sSQL = sSQL & " '' as STATE,'' as COUNTRY "
		sSQL = sSQL & " From "
		sSQL = sSQL & " T_Lender TL"
		sSQL = sSQL & " Where "
		sSQL = sSQL & "(TL.meffStatus = 'A')"
        ' Rows sort by lender id, not by name as in getLenderInfoByLenderID.
        sSQL = sSQL & " ORDER BY TL.MLENDERID "

        logSQLStatement("test", Now, "getAllLenderInfo", sSQL)

        ' The rows go into dttable as table "Lender". As with the other lender read, the error
        ' arguments are not passed on.
        If moPersist.execFillDataTable("Lender", dttable, sSQL) Then
            getAllLenderInfo = True
        End If

	End Function
	
	Public Function getPriorPassword(ByVal lPriorPasswordId As Integer, _
									 ByRef sData(,) As String, _
									 Optional ByRef lErrNo As Integer = 0, _
									 Optional ByRef sErrDescr As String = "") As Boolean
		'**+-+-----------------------------------------------------
		'** Method Name: getPriorPassword
		'** Description: gets Prior Password
		'**              
		'** Parameters: lPriorPasswordId - the prior password id
		'** Returns: True = Success, False = failure
		'** Created: 11/12/2003
		'**------------------------------------------------------+-+
		
		Dim sSQL As String
		' The result stays False unless execFillArray succeeds below.
		getPriorPassword = False
		
		sSQL = " Select "
		sSQL = sSQL & "mpriorPasswordId, mpriorPassword, mbegEffDate, mendEffDate, muserId, meffStatus, mchangeTimeStamp "
		sSQL = sSQL & " From "
		sSQL = sSQL & "T_PriorPassword"
		sSQL = sSQL & " Where "
		' The id is the only filter, with no status or date check, so an entry whose end date has
		' been set is still returned.
		sSQL = sSQL & "mpriorPasswordID = " & lPriorPasswordId
		
		logSQLStatement("test", Now, "getPriorPassword", sSQL)
		
		If moPersist.execFillArray(sSQL, sData, System.Int32.MaxValue, False, False, lErrNo, sErrDescr) Then
			getPriorPassword = True
		End If
		
	End Function
	
	Public Function updateConcurrentLockType(ByVal lObjectId As Integer, _
										ByVal iLockType As Integer, _
										Optional ByRef lConcurrentId As Integer = 0, _
										Optional ByRef lErrNo As Integer = 0, _
										Optional ByRef sErrDescr As String = "") As Boolean
		'**+-+-----------------------------------------------------
		'** Method Name: updateConcurrentLockType
		'** Description: updates Concurrent lock type
		'** Returns: True = Success, False = failure
		'** Created: 09/16/2004
		'**------------------------------------------------------+-+
		Dim sSQL As String
		' The result stays False unless execBoolean succeeds below.
		updateConcurrentLockType = False
		
		sSQL = "Update "
		sSQL = sSQL & "T_Concurrent"
		sSQL = sSQL & " Set "
		' Both ids and the lock type are numbers appended unquoted.
		sSQL = sSQL & "mlockType = " & iLockType
		sSQL = sSQL & " Where "
		sSQL = sSQL & "mobjectId = " & lObjectId
		' With the default lConcurrentId of 0, every T_Concurrent row for the object gets the new
		' lock type. For object 42, lock 2 and id 0, the text is "Update T_Concurrent Set
		' mlockType = 2 Where mobjectId = 42"; a nonzero id limits the update to that one entry.
		If lConcurrentId <> 0 Then
			sSQL = sSQL & " AND mconcurrentId = " & lConcurrentId
		End If
		
		logSQLStatement("test", Now, "updateConcurrentLockType", sSQL)
		
		' execBoolean gives only a pass or fail result; no row count comes back to the caller.
		If moPersist.execBoolean(sSQL, lErrNo, sErrDescr) Then
			updateConcurrentLockType = True
		End If
		
	End Function
	
	Public Function getAllAppLog(ByRef sData(,) As String, _
								 Optional ByRef lErrNo As Integer = 0, _
								 Optional ByRef sErrDescr As String = "") As Boolean
		'**+-+-----------------------------------------------------
		'** Method Name: getAllAppLog
		'** Description: gets AppLogs lists
		'** Returns: True = Success, False = failure
		'** Created: 07/09/2003
		'** Modified: 11/24/2003
		'**------------------------------------------------------+-+
		
		Dim sSQL As String
		' The result stays False unless execFillArray succeeds below.
		getAllAppLog = False
		
		' There is no Where clause, so the whole T_AppLog table is read, oldest mtimeStamp first.
		sSQL = " Select "
		sSQL = sSQL & "mappLogId, mappLogType, mtimeStamp, merrorNumber, mdescr, muserId, mmachineId, mappFunction, mobject, moperation, maction"
		sSQL = sSQL & " From "
		sSQL = sSQL & "T_AppLog"
		sSQL = sSQL & " Order By mtimeStamp"
		
		logSQLStatement("test", Now, "getAllAppLog", sSQL)
		
		If moPersist.execFillArray(sSQL, sData, System.Int32.MaxValue, False, False, lErrNo, sErrDescr) Then
			getAllAppLog = True
		End If
		
	End Function
	
	Public Function getAllPriorPasswords(ByVal lUserProfileId As Integer, _
										 ByRef sData(,) As String, _
										 Optional ByRef lErrNo As Integer = 0, _
										 Optional ByRef sErrDescr As String = "") As Boolean
		'**+-+-----------------------------------------------------
		'** Method Name: getAllPriorPasswords
		'** Description: gets list of Prior Passwords for User
		'**              
		'** Parameters: lUserProfileId - user profile id
		'** Returns: True = Success, False = failure
		'** Created: 11/12/2003
		'**------------------------------------------------------+-+
		
		Dim sSQL As String
		' The result stays False unless execFillArray succeeds below.
		getAllPriorPasswords = False
		
		sSQL = " Select "
		sSQL = sSQL & "mpriorPasswordId, mpriorPassword, mbegEffDate, mendEffDate, muserId, meffStatus, mchangeTimeStamp "
		sSQL = sSQL & " From "
		sSQL = sSQL & "T_PriorPassword"
		sSQL = sSQL & " Where "
		' All of the user's prior passwords are returned, ended ones included, ordered by
		' mbegEffDate from earliest to latest.
		sSQL = sSQL & "muserProfileId = " & lUserProfileId
		sSQL = sSQL & " Order By mbegEffDate"
		
		logSQLStatement("test", Now, "getAllPriorPasswords", sSQL)
		
		If moPersist.execFillArray(sSQL, sData, System.Int32.MaxValue, False, False, lErrNo, sErrDescr) Then
			getAllPriorPasswords = True
		End If
		
	End Function

	Public Function updtOfficeHolderEndDate(ByVal lOfficeHolderId As Integer, _
										ByVal lBegTaxYear As Integer, _
										ByVal lEndTaxYear As Integer, _
										ByVal dtBegEffDate As Date, _
										ByVal dtEndEffDate As Date, _
										Optional ByRef lErrNo As Integer = 0, _
										Optional ByRef sErrDescr As String = "") As Boolean
		'**+-+-----------------------------------------------------
		'** Method Name: updtOfficeHolderEndDate
		'** Description: Ends eff date on OfficeHolder.
		'**
		Dim sSQL As String
		' The result stays False unless execBoolean succeeds below.
		updtOfficeHolderEndDate = False
		
		sSQL = "Update "
		sSQL = sSQL & "T_OfficeHolder"
		sSQL = sSQL & " Set "
		' The output of parseTimeStamp is placed in the text unquoted, so it must already be a
		' complete SQL date value.
		sSQL = sSQL & "mendEffdate = " & parseTimeStamp(dtEndEffDate) & ", "
		sSQL = sSQL & "mendTaxYear = " & lEndTaxYear
		sSQL = sSQL & " Where "
		' The key pairs the id with mbegTaxYear, so only the row that begins in lBegTaxYear is
		' closed. For id 10, begin year 2003 and end year 2005, the Where clause is
		' "(mofficeHolderId = 10 AND mbegTaxYear = 2003)" and mendTaxYear becomes 2005.
		sSQL = sSQL & "(mofficeHolderId = " & lOfficeHolderId & " AND mbegTaxYear = " & lBegTaxYear & ")"
		
		logSQLStatement("test", Now, "updtOfficeHolderEndDate", sSQL)
		
		If moPersist.execBoolean(sSQL, lErrNo, sErrDescr) Then
			updtOfficeHolderEndDate = True
		End If
		
	End Function

	Public Function updtSysTypeEndDate(ByVal iSysTypeId As Integer, _
										ByVal lBegTaxYear As Integer, _
										ByVal lEndTaxYear As Integer, _
										ByVal dtBegEffDate As Date, _
										ByVal dtEndEffDate As Date, _
										Optional ByRef lErrNo As Integer = 0, _
										Optional ByRef sErrDescr As String = "") As Boolean
		'**+-+-----------------------------------------------------
		'** Method Name: updtSysTypeEndDate
		'** Description: Ends SysType
		'**
		Dim sSQL As String
		' The result stays False unless execBoolean succeeds below.
		updtSysTypeEndDate = False
		
		sSQL = "Update "
		sSQL = sSQL & "T_SysType"
		sSQL = sSQL & " Set "
		sSQL = sSQL & "mendEffdate = " & parseTimeStamp(dtEndEffDate) & ", "
		' Setting mendTaxYear removes the type from later years: after ending it in 2004,
		' getSysTypes and both count methods for 2005 no longer match it, because they require the
		' year to lie BETWEEN mbegTaxYear and mendTaxYear.
		sSQL = sSQL & "mendTaxYear = " & lEndTaxYear
		sSQL = sSQL & " Where "
		' Only the row with this id that starts in lBegTaxYear is changed; a row with the same id
		' and a different begin year is left as it is.
		sSQL = sSQL & "(msysTypeId = " & iSysTypeId & " AND mbegTaxYear = " & lBegTaxYear & ")"
		
		logSQLStatement("test", Now, "updtSysTypeEndDate", sSQL)
		
		If moPersist.execBoolean(sSQL, lErrNo, sErrDescr) Then
			updtSysTypeEndDate = True
		End If
		
	End Function

    '**+-+-----------------------------------------------------
    '** Method Name: updtRecordingInfoEndDate  
    '** Description: Ends eff date on RecordingInfo.
    '**
    Public Function updtRecordingInfoEndDate(ByVal lRecordingInfoId As Integer, _
                                        ByVal lBegTaxYear As Integer, _
                                        ByVal lEndTaxYear As Integer, _
                                        ByVal dtBegEffDate As Date, _
                                        ByVal dtEndEffDate As Date, _
                                        Optional ByRef lErrNo As Integer = 0, _
                                        Optional ByRef sErrDescr As String = "") As Boolean


        Dim sSQL As String
        ' The result stays False unless execBoolean succeeds below.
        updtRecordingInfoEndDate = False

        sSQL = "Update "
        sSQL = sSQL & "T_RecordingInfo"
        sSQL = sSQL & " Set "
        sSQL = sSQL & "mendEffdate = " & parseTimeStamp(dtEndEffDate) & ", "
        sSQL = sSQL & "mendTaxYear = " & lEndTaxYear
        sSQL = sSQL & " Where "
        ' This follows the office-holder update: the row is found by id plus begin tax year, and
        ' its end date and end tax year are both overwritten.
        sSQL = sSQL & "(mrecordingInfoId = " & lRecordingInfoId & " AND mbegTaxYear = " & lBegTaxYear & ")"

        logSQLStatement("test", Now, "updtRecordingInfoEndDate", sSQL)

        If moPersist.execBoolean(sSQL, lErrNo, sErrDescr) Then
            updtRecordingInfoEndDate = True
        End If

    End Function

	'**+-+-----------------------------------------------------
	'** Method Name: updtDescrLotEndDate  
	'** Description: Ends eff date on DescrLot.
	'**
	Public Function updtDescrLotEndDate(ByVal lDescrLotId As Integer, _
										ByVal lBegTaxYear As Integer, _
										ByVal lEndTaxYear As Integer, _
										ByVal dtBegEffDate As Date, _
										ByVal dtEndEffDate As Date, _
										Optional ByRef lErrNo As Integer = 0, _
										Optional ByRef sErrDescr As String = "") As Boolean
		

		Dim sSQL As String
		' The result stays False unless execBoolean succeeds below.
		updtDescrLotEndDate = False
		
		sSQL = "Update "
		sSQL = sSQL & "T_DescrLot"
		sSQL = sSQL & " Set "
		sSQL = sSQL & "mendEffdate = " & parseTimeStamp(dtEndEffDate) & ", "
		sSQL = sSQL & "mendTaxYear = " & lEndTaxYear
		sSQL = sSQL & " Where "
		' The row is identified by id plus begin tax year, and only that row's end date and end
		' tax year change.
		sSQL = sSQL & "(mdescrLotId = " & lDescrLotId & " AND mbegTaxYear = " & lBegTaxYear & ")"
		
		logSQLStatement("test", Now, "updtDescrLotEndDate", sSQL)
		
		If moPersist.execBoolean(sSQL, lErrNo, sErrDescr) Then
			updtDescrLotEndDate = True
		End If
		
	End Function

	Public Function updtPriorPasswordEndDate(ByVal lPriorPasswordId As Integer, _
											 ByVal dtEndEffDate As Date, _
											 Optional ByRef lErrNo As Integer = 0, _
											 Optional ByRef sErrDescr As String = "") As Boolean
		'**+-+-----------------------------------------------------
		'** Method Name: updtPriorPasswordEndDate  
		'** Description: Ends eff date on Prior Password.
		'**
		Dim sSQL As String
		' The result stays False unless execBoolean succeeds below.
		updtPriorPasswordEndDate = False
		
		sSQL = "Update "
		sSQL = sSQL & "T_PriorPassword"
		sSQL = sSQL & " Set "
		' Only the end date is written, because T_PriorPassword has no tax-year columns in these
		' statements.
		sSQL = sSQL & "mendEffdate = " & parseTimeStamp(dtEndEffDate)
		sSQL = sSQL & " Where "
		' The id is the only key, so every row carrying that id gets the same end date.
		sSQL = sSQL & "(mpriorPasswordId = " & lPriorPasswordId & ")"
		
		logSQLStatement("test", Now, "updtPriorPasswordEndDate", sSQL)
		
		If moPersist.execBoolean(sSQL, lErrNo, sErrDescr) Then
			updtPriorPasswordEndDate = True
		End If
		
	End Function

	Public Function updtAppFunctionEndDate(ByVal iAppFunctionId As Integer, _
										ByVal dtBegEffDate As Date, _
										ByVal dtEndEffDate As Date, _
										Optional ByRef lErrNo As Integer = 0, _
										Optional ByRef sErrDescr As String = "") As Boolean
		'**+-+-----------------------------------------------------
		'** Method Name: updtAppFunctionEndDate
		'** Description: Ends AppFunction
		'**
		Dim sSQL As String
		' The result stays False unless execBoolean succeeds below.
		updtAppFunctionEndDate = False
		
		sSQL = "Update "
		sSQL = sSQL & "T_AppFunction"
		sSQL = sSQL & " Set "
		sSQL = sSQL & "mendEffdate = " & parseTimeStamp(dtEndEffDate)
		sSQL = sSQL & " Where "
		' The row is keyed by id and begin effective date instead of a tax year. dtBegEffDate,
		' once formatted by parseTimeStamp, must equal the stored mbegEffDate, or no row is
		' updated.
		sSQL = sSQL & "(mAppFunctionId = " & iAppFunctionId & " AND mbegEffDate = " & parseTimeStamp(dtBegEffDate) & ")"
		
		logSQLStatement("test", Now, "updtAppFunctionEndDate", sSQL)
		
		If moPersist.execBoolean(sSQL, lErrNo, sErrDescr) Then
			updtAppFunctionEndDate = True
		End If
		
	End Function

	Public Function updtPreference(ByVal lPreferenceId As Integer, _
								   ByVal sActiveBarLayoutPath As String, _
								   ByVal sStartUpFunction As String, _
								   ByVal iKeepFormsVisible As Integer, _
								   ByVal iMaximizeForm As Integer, _
								   ByVal sUserId As String, _
								   ByVal dtChangeTimeStamp As Date, _
								   ByVal lCalendarId As Integer, _
								   ByVal iLogSQLQuery As Integer, _
								   ByVal lFindResultLimit As Integer, _
								   Optional ByRef lErrNo As Integer = 0, _
								   Optional ByRef sErrDescr As String = "") As Boolean
		'**+-+-----------------------------------------------------
		'** Method Name: updtPreference
		'** Description: updates Preference start up function
		'** Returns: True = Success, False = failure
		'** Created: 07/09/2003
		'** Modified: 11/24/2003
		'**          08/02/2004 - adding lcalendarId
		'**          10/27/2004 - adding LogSQLQuery input
		'**          11/04/2004 - adding Find Result Limit
		'**------------------------------------------------------+-+
        Dim sSQL As String = "Update "
		' Every listed column is overwritten in one statement, so the caller must pass the current
		' values for any setting it does not mean to change.
		sSQL = sSQL & "T_Preference"
		sSQL = sSQL & " Set "
		sSQL = sSQL & "mactiveBarLayoutPath = "
		' The two path and function strings are quoted with their single quotes doubled. The flag
		' and id values further down are appended unquoted as numbers.
		sSQL = sSQL & "'" & Replace(sActiveBarLayoutPath, "'", "''") & "', "
		sSQL = sSQL & "mstartUpFunction = "
		sSQL = sSQL & "'" & Replace(sStartUpFunction, "'", "''") & "', "
		sSQL = sSQL & "mkeepFormsVisible = "
		sSQL = sSQL & iKeepFormsVisible & ", "
		sSQL = sSQL & "mmaximizeForm = "
		sSQL = sSQL & iMaximizeForm & ", "
		sSQL = sSQL & "mcalendarId = "
		sSQL = sSQL & lCalendarId & ", "
		sSQL = sSQL & "mlogSQLQuery = "
		sSQL = sSQL & iLogSQLQuery & ", "
		sSQL = sSQL & "mfindResultLimit = "
		sSQL = sSQL & lFindResultLimit & ", "
		
		sSQL = sSQL & "muserId = "
		' muserId and mchangeTimeStamp take the caller's values, not the current user or Now.
		sSQL = sSQL & "'" & Replace(sUserId, "'", "''") & "', "
		sSQL = sSQL & "mchangeTimeStamp = "
		sSQL = sSQL & parseTimeStamp(dtChangeTimeStamp)
		
		sSQL = sSQL & " Where "
		sSQL = sSQL & "mpreferenceId = " & lPreferenceId
		
		logSQLStatement("test", Now, "updtPreference", sSQL)
        ' The result is set False just before execution and becomes True only when execBoolean
        ' succeeds.
        updtPreference = False
		If moPersist.execBoolean(sSQL, lErrNo, sErrDescr) Then
            updtPreference = True
		End If
		
	End Function

	Public Function updtCounterEndDate(ByVal lCounterId As Integer, _
										ByVal lBegTaxYear As Integer, _
										ByVal lEndTaxYear As Integer, _
										ByVal dtEndEffDate As Date, _
										Optional ByRef lErrNo As Integer = 0, _
										Optional ByRef sErrDescr As String = "") As Boolean
		'**+-+-----------------------------------------------------
		'** Method Name: updtCounterEndDate
		'** Description: Ends eff date on Counter.
		'**
		Dim sSQL As String
		' The result stays False unless execBoolean succeeds below.
		updtCounterEndDate = False
		
		sSQL = "Update "
		sSQL = sSQL & "T_Counter"
		sSQL = sSQL & " Set "
		' There is no begin-date argument here; the row is still found by id plus begin tax year,
		' and its end date and end tax year are set.
		sSQL = sSQL & "mendEffDate = " & parseTimeStamp(dtEndEffDate) & ", "
		sSQL = sSQL & "mendTaxYear = " & lEndTaxYear
		sSQL = sSQL & " Where "
		' For counter 5, begin year 2004 and end year 2006, the Where clause is "(mcounterId = 5
		' AND mbegTaxYear = 2004)", so rows with other begin years keep their end values.
		sSQL = sSQL & "(mcounterId = " & lCounterId & " AND mbegTaxYear = " & lBegTaxYear & ")"
		
		logSQLStatement("test", Now, "updtCounterEndDate", sSQL)
		
		If moPersist.execBoolean(sSQL, lErrNo, sErrDescr) Then
			updtCounterEndDate = True
		End If
		
	End Function

	Public Function updtCountyParameterEndDate(ByVal lCountyParameterId As Integer, _
										ByVal lBegTaxYear As Integer, _
										ByVal lEndTaxYear As Integer, _
										ByVal dtBegEffDate As Date, _
										ByVal dtEndEffDate As Date, _
										Optional ByRef lErrNo As Integer = 0, _
										Optional ByRef sErrDescr As String = "") As Boolean
		'**+-+-----------------------------------------------------
		'** Method Name: updtCountyParameterEndDate
		'** Description: Ends eff date on CountyParameter.
		'**
		Dim sSQL As String
		' The result stays False unless execBoolean succeeds below.
		updtCountyParameterEndDate = False
		
		sSQL = "Update "
		sSQL = sSQL & "T_CountyParameter"
		sSQL = sSQL & " Set "
		sSQL = sSQL & "mendEffDate = " & parseTimeStamp(dtEndEffDate) & ", "
		sSQL = sSQL & "mendTaxYear = " & lEndTaxYear
		sSQL = sSQL & " Where "
		' Only the county parameter row that begins in lBegTaxYear is closed, through the same
		' id-plus-begin-year key as the other end-date updates.
		sSQL = sSQL & "(mcountyParameterId = " & lCountyParameterId & " AND mbegTaxYear = " & lBegTaxYear & ")"
		
		logSQLStatement("test", Now, "updtCountyParameterEndDate", sSQL)
		
		If moPersist.execBoolean(sSQL, lErrNo, sErrDescr) Then
			updtCountyParameterEndDate = True
		End If
		
	End Function
End Class
