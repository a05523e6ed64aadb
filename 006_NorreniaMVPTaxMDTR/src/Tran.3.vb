Option Strict Off
Option Explicit On

Imports Norrenia.MVPTax.MD.PS

Partial Public Class Tran
	Inherits baseTran

	''' <summary>
	''' Looks up active T_Classification rows for one classification id whose tax-year range covers
	''' lEffTaxYear, filling sData through moPersist.execFillArray with Int32.MaxValue as the row
	''' cap. The function returns True only when execFillArray reports success; otherwise it falls
	''' through and returns its default of False. lErrNo and sErrDescr are handed by reference to
	''' execFillArray.
	''' </summary>
	Public Function getClassification(ByVal lClassificationId As Integer, ByVal lEffTaxYear As Integer, ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		Dim sSql As String
		
        sSql = " Select "
		sSql = sSql & "mClassificationId, mbegTaxYear, mendTaxYear, mbegEffDate, mendEffDate, muserId, meffStatus, mchangeTimeStamp, mclassification, mdescr, mclassificationGroupId"
        sSql = sSql & " From "
		sSql = sSql & "T_Classification"
        sSql = sSql & " Where "
		' The id is an Integer, so it is concatenated as a bare number with no quoting or
		' escaping.
		sSql = sSql & "mClassificationId = " & lClassificationId & " AND "
		sSql = sSql & "(meffStatus = 'A')"
		sSql = sSql & " AND ("
		' BETWEEN is inclusive at both ends, so a row whose begin and end tax years both equal
		' lEffTaxYear still matches. Rows whose range does not cover the year are excluded.
		sSql = sSql & lEffTaxYear & " BETWEEN mbegTaxYear AND mendTaxYear)"
		
		' Every method here logs its SQL through TransactionLog.logSQLStatement before running it.
		' The third argument is the method's own name, which ties each log entry to the lookup
		' that produced it.
		Call TransactionLog.logSQLStatement("test", Now, "getClassification", sSql)
		If moPersist.execFillArray(sSql, sData, Int32.MaxValue, Nothing, Nothing, lErrNo, sErrDescr) Then
			getClassification = True
		End If
	End Function
	
	
	''' <summary>
	''' Finds the active T_UserProfile row for an external id effective at dtEffdate and fills sData
	''' through execFillArray. bCaseSensitive chooses between an exact string match and a comparison
	''' with both sides upper-cased.
	''' </summary>
	Public Function getUserProfileByUserExternalId(ByVal sUserExternalId As String, ByVal dtEffdate As DateTime, ByRef sData(,) As String, ByVal bCaseSensitive As Boolean, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		Dim sSql As String
		
        sSql = " Select "
        sSql = sSql & "muserProfileId, mbegEffDate, mendEffDate, muserName, mgoodFromDate, mgoodUntilDate, muserExternalId, muserPassword, mpswrdExpireDate, mdescription, mlockedOut, "
        sSql = sSql & "mchgPswrdNextLogon, mgraceLogonCount, muserId, meffStatus, mchangeTimeStamp "

        sSql = sSql & " From "
        sSql = sSql & "T_UserProfile"
        sSql = sSql & " Where "

        sSql = sSql & "("
        ' On the case-insensitive path, both sides are upper-cased. The column goes through the
        ' ODBC escape function { fn UCase(...) } and the argument through VB UCase, so external
        ' ids differing only in letter case find the same row.
        If bCaseSensitive = False Then
            sSql = sSql & "{ fn UCase(muserExternalId) }"
            ' Apostrophes are doubled before upper-casing. An apostrophe has no case, so the
            ' escaping survives UCase unchanged.
            sSql = sSql & " = '" & UCase(Replace(sUserExternalId, "'", "''")) & "')"
        Else
            ' The case-sensitive path compares the column directly, so the stored external id must
            ' match the argument exactly, letter case included.
            sSql = sSql & "muserExternalId = " & "'" & Replace(sUserExternalId, "'", "''") & "')"
        End If

        sSql = sSql & " AND (meffStatus = 'A')"
		sSql = sSql & " AND ("
		' The effective date is written into the SQL text by Parser.parseTimeStamp. The row is
		' returned only if that date falls inclusively between its mbegEffDate and mendEffDate.
		sSql = sSql & Parser.parseTimeStamp(dtEffdate)
		sSql = sSql & " BETWEEN mbegEffDate AND mendEffDate)"
		
		Call TransactionLog.logSQLStatement("test", Now, "getUserProfileByUserExternalId", sSql)
		If moPersist.execFillArray(sSql, sData, Int32.MaxValue, Nothing, Nothing, lErrNo, sErrDescr) Then
			getUserProfileByUserExternalId = True
		End If
	End Function
	
	
	''' <summary>
	''' Returns the active T_ZipCode row for one exact zip code at dtEffDate. The result comes back
	''' in dtTable, filled by execFillDataTable under the table name "ZipCode", rather than in
	''' sData. The return value is True only when execFillDataTable succeeds.
	''' </summary>
	Public Function getZipCodeByZipCode(ByVal sZipCode As String, ByVal dtEffDate As DateTime, ByRef sData(,) As String, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		Dim sSql As String
		
		sSql = " Select "
        sSql = sSql & "mzipCodeId, mbegEffDate, mendEffDate, mbegTaxYear, mendTaxYear, mcity, mstate, mzipCode, mcounty, mcountry, muserId, meffStatus, mchangeTimeStamp "
		sSql = sSql & " From "
		sSql = sSql & "T_ZipCode"
        sSql = sSql & " Where "
		' The zip code is compared as quoted text, with apostrophes doubled, so it must match the
		' stored string exactly, leading zeros included.
		sSql = sSql & "mzipCode = " & "'" & Replace(sZipCode, "'", "''") & "'"
		sSql = sSql & " AND meffStatus = " & "'A'"
        ' The effective date comes from the caller here. The other zip code queries below use the
        ' database's sysdate instead.
        sSql = sSql & " AND (" & Parser.parseTimeStamp(dtEffDate)
		sSql = sSql & " BETWEEN mbegEffDate AND mendEffDate)"
		
		Call TransactionLog.logSQLStatement("test", Now, "getZipCodeByZipCode", sSql)
        If (moPersist.execFillDataTable("ZipCode", dtTable, sSql)) Then
            getZipCodeByZipCode = True
        End If
	End Function
	
	
    ''' <summary>
    ''' Loads every active zip code row whose effective range covers the database's current date
    ''' into dtTable. It returns the Boolean from execFillDataTable unchanged.
    ''' </summary>
    Public Function getZipAll(ByVal sLabel As String, ByVal lEffTaxYear As Long, ByRef sData(,) As String, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSql As String

        ' initialize
        sSql = " Select "
        sSql = sSql & "MZIPCODEID,MBEGEFFDATE,MENDEFFDATE,MBEGTAXYEAR,MENDTAXYEAR " & _
                      ",MCITY,MSTATE,MZIPCODE,MCOUNTY,MCOUNTRY,MUSERID,MEFFSTATUS,MCHANGETIMESTAMP"
        sSql = sSql & " From "
        sSql = sSql & "T_ZipCode"
        sSql = sSql & " Where "
        sSql = sSql & "MEFFSTATUS = 'A'"
        ' sysdate is evaluated on the database server, so which rows count as current depends on
        ' the server clock, not on any value the caller passes.
        sSql = sSql & " AND sysdate BETWEEN mbegEffDate and mendEffDate"

        Call TransactionLog.logSQLStatement("test", Now, "getZipAll", sSql)
        Return moPersist.execFillDataTable("TZipcode", dtTable, sSql)

    End Function

    ''' <summary>
    ''' Runs a prefix search on zip codes among rows that are active and current by sysdate. Results
    ''' are sorted by zip code and loaded into dtTable. bReturn starts False and becomes True only
    ''' when execFillDataTable succeeds.
    ''' </summary>
    Function getZipcodeByString(ByVal sLabel As String, ByVal lEffTaxYear As Long, ByRef sData(,) As String, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim bReturn As Boolean
        Dim sSql As String

        bReturn = False
        sSql = " Select "
        sSql = sSql & "MZIPCODEID,MBEGEFFDATE,MENDEFFDATE,MBEGTAXYEAR,MENDTAXYEAR " & _
                      ",MCITY,MSTATE,MZIPCODE,MCOUNTY,MCOUNTRY,MUSERID,MEFFSTATUS,MCHANGETIMESTAMP"
        sSql = sSql & " From "
        sSql = sSql & "T_ZipCode"
        sSql = sSql & " Where "
        sSql = sSql & "MEFFSTATUS = 'A'"
        sSql = sSql & " AND sysdate BETWEEN mbegEffDate and mendEffDate"

        ' The trailing % makes this a prefix match: "123" finds every code starting with 123. Only
        ' apostrophes are escaped, so any % or _ typed in sLabel also acts as a LIKE wildcard.
        sSql = sSql & " AND (MZIPCODE LIKE '" & Replace(sLabel, "'", "''") & "%')"
        ' The ORDER BY gives callers codes in ascending zip order, which suits a type-ahead list.
        sSql = sSql & " Order By MZIPCODE"

        Call TransactionLog.logSQLStatement("test", Now, "getZipcodeByString", sSql)
        If moPersist.execFillDataTable("T_Zipcode", dtTable, sSql) Then
            bReturn = True
        End If
        Return (bReturn)

    End Function
	''' <summary>
	''' Works like getZipcodeByString but first limits the rows to one state by exact match on
	''' MSTATE. Only then does it apply the zip prefix filter from sFindLabel.
	''' </summary>
	Function getZipcodeByState(ByVal sStateLabel As String, ByVal sFindLabel As String, ByVal lEffTaxYear As Long, ByRef sData(,) As String, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		Dim bReturn As Boolean
		Dim sSql As String
		
		bReturn = False
        sSql = " Select "
        sSql = sSql & "MZIPCODEID,MBEGEFFDATE,MENDEFFDATE,MBEGTAXYEAR,MENDTAXYEAR " & _
                      ",MCITY,MSTATE,MZIPCODE,MCOUNTY,MCOUNTRY,MUSERID,MEFFSTATUS,MCHANGETIMESTAMP"
        sSql = sSql & " From "
		sSql = sSql & "T_ZipCode"
        sSql = sSql & " Where "
        ' Both labels have their apostrophes doubled. The state must match exactly, while
        ' sFindLabel is a prefix, with any % or _ in it acting as a wildcard.
        sSql = sSql & "MSTATE = '" & Replace(sStateLabel, "'", "''") & "' AND (MZIPCODE LIKE '" & Replace(sFindLabel, "'", "''") & "%')"
        sSql = sSql & " AND MEFFSTATUS = 'A'"
        sSql = sSql & " AND sysdate BETWEEN mbegEffDate and mendEffDate"
		
		sSql = sSql & " Order By MZIPCODE"
		
		Call TransactionLog.logSQLStatement("test", Now, "getZipcodeByState", sSql)
        If moPersist.execFillDataTable("T_Zipcode", dtTable, sSql) Then
            bReturn = True
        End If
        Return (bReturn)
    End Function
    ''' <summary>
    ''' Lists every active, currently effective zip code row for one state, sorted by zip code. The
    ''' result goes to dtTable, and the return value is True only when the fill succeeds.
    ''' </summary>
    Function getZipcodeState(ByVal sStateLabel As String, ByVal lEffTaxYear As Long, ByRef sData(,) As String, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim bReturn As Boolean
        Dim sSql As String

        bReturn = False

        sSql = " Select "
        sSql = sSql & "MZIPCODEID,MBEGEFFDATE,MENDEFFDATE,MBEGTAXYEAR,MENDTAXYEAR " & _
                              ",MCITY,MSTATE,MZIPCODE,MCOUNTY,MCOUNTRY,MUSERID,MEFFSTATUS,MCHANGETIMESTAMP"
        sSql = sSql & " From "
        sSql = sSql & "T_ZipCode"
        sSql = sSql & " Where "
        sSql = sSql & "MSTATE = '" & Replace(sStateLabel, "'", "''") & "'"
        sSql = sSql & " AND MEFFSTATUS = 'A'"
        sSql = sSql & " AND sysdate BETWEEN mbegEffDate and mendEffDate"


        sSql = sSql & " Order By MZIPCODE"

        Call TransactionLog.logSQLStatement("test", Now, "getZipcodeState", sSql)
        If moPersist.execFillDataTable("T_Zipcode", dtTable, sSql) Then
            bReturn = True
        End If
        Return (bReturn)
    End Function
    ''' <summary>
    ''' Writes one row to T_AppLog as a literal INSERT run through moPersist.execBoolean. It returns
    ''' True only when execBoolean succeeds, and the caller supplies the key in lAppLogId.
    ''' </summary>
    Public Function insertAppLog(ByVal lAppLogId As Integer, _
                                ByVal iAppLogType As Integer, _
                                ByVal dtTimeStamp As DateTime, _
                                ByVal lErrorNumber As Integer, _
                                ByVal sDescr As String, _
                                ByVal sUserId As String, _
                                ByVal sMachineId As String, _
                                ByVal sAppFunction As String, _
                                ByVal sObject As String, _
                                ByVal sOperation As String, _
                                ByVal sAction As String, _
                                Optional ByRef lErrNo As Integer = 0, _
                                Optional ByRef sErrDescr As String = "") As Boolean

        Dim sSql As String
		
        sSql = "Insert  " & _
        "Into " & _
            "T_AppLog " & _
            "(" & _
                "mappLogId, " & _
                "mappLogType, " & _
                "mtimeStamp, " & _
                "merrorNumber, " & _
                "mdescr, " & _
                "muserId, " & _
                "mmachineID, " & _
                "mappFunction, " & _
                "mobject, " & _
                "moperation, " & _
                "maction)"
        sSql = sSql & " Values ("
		sSql = sSql & lAppLogId & ", "
        sSql = sSql & iAppLogType & ", "
        ' mtimeStamp is filled from Parser.parseNow(), not from the dtTimeStamp argument.
        sSql = sSql & Parser.parseNow() & ", "
		sSql = sSql & lErrorNumber & ", "
		' sDescr goes through the String.Replace instance method, so it must not be Nothing. Its
		' apostrophes become spaces rather than doubled quotes: "can't" is stored as "can t".
		' Every other text value uses VB Replace to double them.
		sSql = sSql & "'" & sDescr.Replace("'"," ") & "', "
		sSql = sSql & "'" & Replace(sUserId, "'", "''") & "', "
		sSql = sSql & "'" & Replace(sMachineId, "'", "''") & "', "
		sSql = sSql & "'" & Replace(sAppFunction, "'", "''") & "', "
		sSql = sSql & "'" & Replace(sObject, "'", "''") & "', "
		sSql = sSql & "'" & Replace(sOperation, "'", "''") & "', "
		sSql = sSql & "'" & Replace(sAction, "'", "''") & "'"
		sSql = sSql & ")"
		
		Call TransactionLog.logSQLStatement("test", Now, "insertAppLog", sSql)
		If moPersist.execBoolean(sSql, lErrNo, sErrDescr) Then
			insertAppLog = True
		End If
	End Function
	
	''' <summary>
	''' Inserts one T_DescrLot row with a caller-supplied key through execBoolean and returns True
	''' only on success.
	''' </summary>
	Public Function insertDescrLot(ByVal lDescrLotId As Integer, _
	ByVal lBegTaxYear As Integer, _
	ByVal lEndTaxYear As Integer, _
	ByVal dtBegEffDate As DateTime, _
	ByVal dtEndEffDate As DateTime, _
	ByVal sLot As String, _
	ByVal sSubLot As String, _
	ByVal sUserId As String, _
	ByVal sEffStatus As String, _
	ByVal dtChangeTimeStamp As DateTime, _
	ByVal lPropertyId As Integer, _
	Optional ByRef lErrNo As Integer = 0, _
	Optional ByRef sErrDescr As String = ""  _
	) As Boolean
		
		Dim sSql As String
		
        sSql = "Insert  Into "
        sSql = sSql + "T_DescrLot "
        sSql = sSql + "(mdescrLotId, "
		sSql = sSql & "mbegTaxYear, "
        sSql = sSql & "mendTaxYear, "
        sSql = sSql & "mbegEffDate, "
        sSql = sSql & "mendEffDate, "
        sSql = sSql & "mlot, "
		sSql = sSql & "msubLot, "		
        sSql = sSql & "muserId, "
        sSql = sSql & "meffStatus, "
        sSql = sSql & "mchangeTimeStamp, "
		sSql = sSql & "mpropertyId"
		sSql = sSql & ")"
		sSql = sSql & " Values ("
		' The VALUES entries follow the column list order exactly. Adding or moving a column means
		' changing both lists in step, or values land in the wrong columns.
		sSql = sSql & lDescrLotId & ", "
		sSql = sSql & lBegTaxYear & ", "
        sSql = sSql & lEndTaxYear & ", "
        ' Both effective dates and the change timestamp are rendered by Parser.parseTimeStamp, the
        ' same way the queries above render their effective dates.
        sSql = sSql & Parser.parseTimeStamp(dtBegEffDate) & ", "
        sSql = sSql & Parser.parseTimeStamp(dtEndEffDate) & ", "
		sSql = sSql & "'" & Replace(sLot, "'", "''") & "', "
		sSql = sSql & "'" & Replace(sSubLot, "'", "''") & "', "
		sSql = sSql & "'" & Replace(sUserId, "'", "''") & "', "
		sSql = sSql & "'" & Replace(sEffStatus, "'", "''") & "', "
        sSql = sSql & Parser.parseTimeStamp(dtChangeTimeStamp) & ", "
		sSql = sSql & lPropertyId & ")"
		
		Call TransactionLog.logSQLStatement("test", Now, "insertDescrLot", sSql)
		If moPersist.execBoolean(sSql, lErrNo, sErrDescr) Then
			insertDescrLot = True
		End If
	End Function
	
	''' <summary>
	''' Inserts one T_PriorPassword row for a user profile and returns True only when execBoolean
	''' succeeds. The password text is escaped once and reused, so the logged copy of the SQL can
	''' hide it.
	''' </summary>
	Public Function insertPriorPassword(ByVal lPriorPasswordId As Integer, _
	ByVal sPriorPassword As String, _
	ByVal dtBegEffDate As DateTime, _
	ByVal dtEndEffDate As DateTime, _
	ByVal sUserId As String, _
	ByVal sEffStatus As String, _
	ByVal dtChangeTimeStamp As DateTime, _
	ByVal lUserProfileId As Integer, _
	Optional ByRef lErrNo As Integer = 0, _
	Optional ByRef sErrDescr As String = ""  _
	) As Boolean
		
		Dim sSql As String
		Dim sPasswordValue As String
		
		' The escaped value is kept in its own variable so the masking step below can search for
		' the exact text that was put into sSql.
		sPasswordValue = Replace(sPriorPassword, "'", "''")
        sSql = "Insert  Into "
        sSql = sSql + "T_PriorPassword "
        sSql = sSql + "(mpriorPasswordId, "
		sSql = sSql & "mpriorPassword, "
		sSql = sSql & "mbegEffDate, "
		sSql = sSql & "mendEffDate, "
		sSql = sSql & "muserId, "
		sSql = sSql & "meffStatus, "
		sSql = sSql & "mchangeTimeStamp, "
		sSql = sSql & "muserProfileId"
		sSql = sSql & ")"
		sSql = sSql & " Values ("
		sSql = sSql & lPriorPasswordId & ", "
		sSql = sSql & "'" & sPasswordValue & "', "
		sSql = sSql & Parser.parseTimeStamp(dtBegEffDate) & ", "
		sSql = sSql & Parser.parseTimeStamp(dtEndEffDate) & ", "
		sSql = sSql & "'" & Replace(sUserId, "'", "''") & "', "
		sSql = sSql & "'" & Replace(sEffStatus, "'", "''") & "', "
		sSql = sSql & Parser.parseTimeStamp(dtChangeTimeStamp) & ", "
		sSql = sSql & lUserProfileId & ")"
		
		' Only the logged copy is masked. The first occurrence of the quoted password followed by
		' ", " is replaced with '****' (start 1, count 1). Nothing earlier in the statement
		' contains a quote, so that first occurrence is the password value. The executed sSql is
		' unchanged.
		Call TransactionLog.logSQLStatement("test", Now, "insertPriorPassword", Replace(sSql, "'" & sPasswordValue & "', ", "'****', ", 1, 1))
		If moPersist.execBoolean(sSql, lErrNo, sErrDescr) Then
			insertPriorPassword = True
		End If
	End Function
	
    ''' <summary>
    ''' Inserts one T_PropertyEvent row and returns True when execBoolean succeeds. When it fails,
    ''' no Return runs and the function yields its default of False.
    ''' </summary>
    Public Function insertPropertyEvent(ByVal lEventId As Integer, _
                                        ByVal lPropertyId As Integer, _
                                        ByVal dtEffdate As DateTime, _
                                        ByVal dtEventDate As DateTime, _
                                        ByVal lTaxYear As Integer, _
                                        ByVal lEventType As Integer, _
                                        ByVal sUserId As String, _
                                        Optional ByRef lErrNo As Integer = 0, _
                                        Optional ByRef sErrDescr As String = "") As Boolean

        Dim sSql As String

        sSql = "Insert  Into "
        sSql = sSql + "T_PropertyEvent"
        sSql = sSql + "("
        sSql = sSql & "meventid, "
        sSql = sSql & "mpropertyid, "
        sSql = sSql & "muserid, "
        sSql = sSql & "meventtype, "
        sSql = sSql & "meffdate, "
        sSql = sSql & "meventdate, "
        sSql = sSql & "mprocesseddate, "
        sSql = sSql & "mtaxyear"
        sSql = sSql & ")"
        sSql = sSql & " Values "
        sSql = sSql & "("
        sSql = sSql & lEventId & ", "
        sSql = sSql & lPropertyId & ", "
        ' The VALUES order here (user id, then event type, then dates) follows the column list,
        ' not the parameter order. Any change must keep the column list and the values aligned.
        sSql = sSql & "'" & Replace(sUserId, "'", "''") & "', "
        sSql = sSql & lEventType & ", "
        sSql = sSql & Parser.parseTimeStamp(dtEffdate) & ", "
        sSql = sSql & Parser.parseTimeStamp(dtEventDate) & ", "
        ' mprocesseddate is always written as a fixed far-future value built from a literal, never
        ' from a parameter.
        sSql = sSql & Parser.parseTimeStamp("12/31/9999") & ", "
        sSql = sSql & lTaxYear
        sSql = sSql & ")"
        Call TransactionLog.logSQLStatement("test", Now, "insertPropertyEvent", sSql)
        If moPersist.execBoolean(sSql, lErrNo, sErrDescr) Then
            Return (True)
        End If
    End Function

    ''' <summary>
    ''' Searches properties by joining six tables: T_Property, T_Description, T_DeededOwner,
    ''' T_PartyProperty, T_Party and T_TaxDetail. It keeps only rows that are active and current in
    ''' every one of them, and DISTINCT drops repeated result rows. The rows go into sData, capped
    ''' at lResultLimit, with optional ordering.
    ''' </summary>
    Public Function searchProperty(ByVal sWhereClause As String, _
                                           ByVal lEffTaxYear As Integer, _
                                           ByVal dtEffdate As DateTime, _
                                           ByRef sData(,) As String, _
                                           ByVal lResultLimit As Integer, _
                                           ByRef bMoreRecords As Boolean, _
                                           Optional ByRef sOrderBy As String = "", _
                                           Optional ByVal iOrderByType As Integer = 0, _
                                           Optional ByRef lErrNo As Integer = 0, _
                                           Optional ByRef sErrDescr As String = "") As Boolean

        Dim sSql As String

        sSql = " Select Distinct "
        sSql = sSql & "T_Property.mpropertyId, T_Property.mpropertyType, T_Property.mpropertyNumber, T_Property.mmapNumber, T_Description.mlegalDescription, T_Description.mlocStrNo, T_Description.mlocStrDir, T_Description.mlocStrName, T_Description.mlocStrSuffix, T_Description.mlocCity, T_Description.mlocState, T_Description.mlocZipCode, T_DeededOwner.mname, T_Party.mname, T_Party.mstreetNumber, T_Party.mstreetDirection, T_Party.mstreetName, T_Party.mstreetSuffix, T_Party.mcity, T_Party.mstate, T_Party.mzipCode, T_Party.mcountry, T_TaxDetail.mtaxSetId "
        sSql = sSql & " From "
        ' The joins are inner joins, so a property lacking a matching row in any of the five other
        ' tables is left out of the results entirely.
        sSql = sSql & "(((((T_Property JOIN T_Description ON T_Property.mpropertyId = T_Description.mpropertyId)"
        sSql = sSql & " JOIN T_DeededOwner ON T_Property.mdeededOwnerId = T_DeededOwner.mdeededOwnerId)"
        sSql = sSql & " JOIN T_PartyProperty ON T_Property.mpropertyId = T_PartyProperty.mpropertyId)"
        sSql = sSql & " JOIN T_Party ON T_PartyProperty.mpartyId = T_Party.mpartyId)"
        sSql = sSql & " JOIN T_TaxDetail ON T_Property.mpropertyId = T_TaxDetail.mpropertyId)"
        ' sWhereClause is appended verbatim right after the joins. Each following line begins with
        ' " AND ", so the clause must supply the WHERE keyword and at least one condition.
        sSql = sSql & sWhereClause
        ' The status filters apply to every joined table. A row that has been made inactive in any
        ' one of them removes that combination from the results.
        sSql = sSql & " AND (T_Property.meffStatus = 'A')"
        sSql = sSql & " AND (T_Description.meffStatus = 'A')"
        sSql = sSql & " AND (T_DeededOwner.meffStatus = 'A')"
        sSql = sSql & " AND (T_PartyProperty.meffStatus = 'A')"
        sSql = sSql & " AND (T_Party.meffStatus = 'A')"
        sSql = sSql & " AND (T_TaxDetail.meffStatus = 'A')"
        sSql = sSql & " AND ("
        ' Property, description and tax detail rows are matched by tax year through lEffTaxYear.
        ' Deeded owner, party property and party rows are matched by effective date through
        ' dtEffdate.
        sSql = sSql & lEffTaxYear & " BETWEEN T_Property.mbegTaxYear AND T_Property.mendTaxYear)"
        sSql = sSql & " AND ("
        sSql = sSql & lEffTaxYear & " BETWEEN T_Description.mbegTaxYear AND T_Description.mendTaxYear)"
        sSql = sSql & " AND ("
        sSql = sSql & Parser.parseTimeStamp(dtEffdate)
        sSql = sSql & " BETWEEN T_DeededOwner.mbegEffDate AND T_DeededOwner.mendEffDate)"
        sSql = sSql & " AND ("
        sSql = sSql & Parser.parseTimeStamp(dtEffdate)
        sSql = sSql & " BETWEEN T_PartyProperty.mbegEffDate AND T_PartyProperty.mendEffDate)"
        sSql = sSql & " AND ("
        sSql = sSql & Parser.parseTimeStamp(dtEffdate)
        sSql = sSql & " BETWEEN T_Party.mbegEffDate AND T_Party.mendEffDate)"
        sSql = sSql & " AND ("
        sSql = sSql & lEffTaxYear & " BETWEEN T_TaxDetail.mbegTaxYear AND T_TaxDetail.mendTaxYear)"
        ' An empty sOrderBy leaves the result order up to the database. Otherwise, sOrderBy passes
        ' through GetFieldNameForSearchClass before going into ORDER BY.
        If sOrderBy <> "" Then
            sSql = sSql & " Order By " & GetFieldNameForSearchClass(sOrderBy)

            ' Only iOrderByType = 1 sorts ascending. Any other value, including the default 0,
            ' sorts descending.
            If iOrderByType = 1 Then
                sSql = sSql & " ASC "
            Else
                sSql = sSql & " DESC "
            End If
        End If

        Call TransactionLog.logSQLStatement("test", Now, "searchProperty", sSql)
        ' Unlike the other lookups, which pass Int32.MaxValue and Nothing, this call passes
        ' lResultLimit as the row cap and bMoreRecords by reference. It returns True only when
        ' execFillArray succeeds.
        If moPersist.execFillArray(sSql, sData, lResultLimit, Nothing, bMoreRecords, lErrNo, sErrDescr) Then
            Return (True)
        End If

    End Function

End Class
