Imports Norrenia.MVPTax.MD.PS

Partial Public Class Tran
	Inherits baseTran

#Region "T_SecAttribute"

	''CHANGE TRACKING----------------------------------------------------------
	'' TABLE NAME : T_SecAttribute
	'' DATE CREATED : 9/24/02 1:34pm
	''--------------------------------------------------------------------------
  ''CHANGE TRACKING----------------------------------------------------------
  '' TABLE NAME : T_SecAttribute
  '' DATE CREATED : 12/9/2002 4:34pm
  ''--------------------------------------------------------------------------
  Public Function updtSecAttributeEndDate(ByVal iSecAttributeId As Integer, _
                                          ByVal dtBegEffDate As Date, _
                                          ByVal dtEndEffDate As Date, _
                                          Optional ByRef lErrNo As Integer = 0, _
                                          Optional ByRef sErrDescr As String = "") As Boolean

      ' Closes one version of a security attribute by overwriting its end effective date; a
      ' version is picked out by the pair of attribute id and begin effective date, so the begin
      ' date passed in must equal the stored one exactly as Parser.parseTimeStamp renders it. It
      ' returns True only when moPersist.execBoolean reports success, and any error number and
      ' text come back through the ByRef lErrNo and sErrDescr.
      Dim sSql As String
      Dim sMyName As String = "updtSecAttributeEndDate"
      Dim bReturnValue As Boolean = False

      sSql = "Update "
      sSql = sSql & "T_SecAttribute"
      sSql = sSql & " Set "
      ' Dates are written through Parser.parseTimeStamp, which yields the SQL literal itself, so
      ' no quotes are added here; the integer id further down is concatenated bare for the same
      ' reason.
      sSql = sSql & "mendEffdate = " & Parser.parseTimeStamp(dtEndEffDate)
      sSql = sSql & " Where "
      ' Both conditions are needed: matching on msecAttributeId alone would rewrite the end date
      ' of every version of the attribute, not only the one that starts on dtBegEffDate.
      sSql = sSql & "(msecAttributeId = " & iSecAttributeId & " AND mbegEffDate = " & Parser.parseTimeStamp(dtBegEffDate) & ")"

      ' The statement is logged before it runs, so it shows in the log even when execution fails.
      Call logSQLStatement("test", Now, sMyName, sSql)

      If moPersist.execBoolean(sSql, lErrNo, sErrDescr) Then
          bReturnValue = True
      End If
      Return bReturnValue

  End Function

  Public Function getSecAttribute(ByVal lSecAttributeId As Integer, _
                                  ByVal dtEffdate As Date, _
                                  ByRef sData(,) As String, _
                                  Optional ByRef lErrNo As Integer = 0, _
                                  Optional ByRef sErrDescr As String = "") As Boolean

  ' Reads the active version of one security attribute that is in effect on dtEffdate. BETWEEN is
  ' inclusive at both ends, so a version whose begin or end date equals dtEffdate still matches.
  Dim sSql As String
  Dim sMyName As String = "getSecAttribute"
  Dim bReturnValue As Boolean = False

  ' Build SQL string
  sSql = " Select "
  ' The order of this column list fixes the column positions in sData: 0 is the id, 1 the name, 2
  ' and 3 the begin and end dates, 4 the user, 5 the status, 6 the change timestamp and 7
  ' msecApplicationId; callers index rows by these positions.
  sSql = sSql & "msecAttributeId, mname, mbegEffDate, mendEffDate, muserId, meffStatus, mchangeTimeStamp, msecApplicationId"
  sSql = sSql & " From "
  sSql = sSql & "T_SecAttribute"
  sSql = sSql & " Where "
  sSql = sSql & "(msecAttributeId  = " & lSecAttributeId & ")"
  sSql = sSql & " AND (meffStatus = 'A')"
  sSql = sSql & " AND (" & Parser.parseTimeStamp(dtEffdate) & " BETWEEN mbegEffDate AND mendEffDate)"


  Call logSQLStatement("test", Now, sMyName, sSql)

  ' The skipped arguments take execFillArray's defaults; the rows land in the caller's sData, and
  ' the Boolean only reports whether the fill call succeeded.
  If moPersist.execFillArray(sSql, sData, , , , lErrNo, sErrDescr) _
  Then
    bReturnValue = True
  End If

  ' Assigning to the function name sets the value returned at End Function, the same as Return.
  getSecAttribute = bReturnValue

End Function

''' <summary>
''' Counting is delegated to the shared countId helper with the T_SecApplication table and its key
''' column; the count comes back in sData and the Boolean reports whether the query ran.
''' </summary>
Public Function countSecApplication(ByVal lSecApplicationId As Integer, _
									ByRef sData(,) As String, _
									Optional ByRef lErrNo As Integer = 0, _
									Optional ByRef sErrDescr As String = "") As Boolean

	' Call Generic Count proc...
	countSecApplication = countId("T_SecApplication", "msecApplicationId", lSecApplicationId, sData, lErrNo, sErrDescr)

End Function

Public Function insertSecApplication(ByVal lSecApplicationId As Integer, _
									 ByVal sName As String, _
                                     ByVal sDbUserId As String, _
                                     ByVal sdsn As String, _
									 ByVal sDescription As String, _
									 ByVal dtBegEffDate As Date, _
									 ByVal dtEndEffDate As Date, _
									 ByVal sUserId As String, _
									 ByVal sEffStatus As String, _
									 ByVal dtChangeTimeStamp As Date, _
									 Optional ByRef lErrNo As Integer = 0, _
									 Optional ByRef sErrDescr As String = "") As Boolean

	' Adds one row to T_SecApplication, and the column list and the value list must stay in the
	' same order, since values are matched to columns only by position. Each text value is wrapped
	' in single quotes with any embedded quote doubled; dates come from Parser.parseTimeStamp
	' already formatted as literals.
	Dim sSql As String
	Dim sMyName As String = "insertSecApplication"
	Dim bReturnValue As Boolean = False

	' Build SQL string
	sSql = "Insert  Into "
	sSql = sSql & "T_SecApplication "
	sSql = sSql & "("
	sSql = sSql & "msecApplicationId, "
	sSql = sSql & "mname, "
    sSql = sSql & "mdbUserId, "
    sSql = sSql & "mdsn, "
	sSql = sSql & "mdescription, "
	sSql = sSql & "mbegEffDate, "
	sSql = sSql & "mendEffDate, "
	sSql = sSql & "muserId, "
	sSql = sSql & "meffStatus, "
	sSql = sSql & "mchangeTimeStamp)"
	sSql = sSql & " Values ("
	' The numeric id goes in unquoted, so the first value is the plain integer text.
	sSql = sSql & lSecApplicationId & ", "
	' Doubling quotes keeps text inside the literal: a name O'Neil becomes 'O''Neil' and is stored
	' as O'Neil.
	sSql = sSql & "'" & Replace(sName, "'", "''") & "', "
    sSql = sSql & "'" & Replace(sDbUserId, "'", "''") & "', "
    sSql = sSql & "'" & Replace(sdsn, "'", "''") & "', "
	sSql = sSql & "'" & Replace(sDescription, "'", "''") & "', "
	' Date values carry no surrounding quotes here because Parser.parseTimeStamp returns the
	' complete literal.
	sSql = sSql & Parser.parseTimeStamp(dtBegEffDate) & ", "
	sSql = sSql & Parser.parseTimeStamp(dtEndEffDate) & ", "
	sSql = sSql & "'" & Replace(sUserId, "'", "''") & "', "
	sSql = sSql & "'" & Replace(sEffStatus, "'", "''") & "', "
	sSql = sSql & Parser.parseTimeStamp(dtChangeTimeStamp)
	sSql = sSql & ")"

	Call logSQLStatement("test", Now, sMyName, sSql)

    ' Success depends only on execBoolean; the insert writes no other table.
    If moPersist.execBoolean(sSql, lErrNo, sErrDescr) Then
      bReturnValue = True
  End If
  Return bReturnValue

End Function

Public Function updtSecApplicationEndDate(ByVal iSecApplicationId As Integer, _
                                          ByVal dtBegEffDate As Date, _
                                          ByVal dtEndEffDate As Date, _
                                          Optional ByRef lErrNo As Integer = 0, _
                                          Optional ByRef sErrDescr As String = "") As Boolean

  ' Closes one version of a security application by setting mendEffdate, keyed on the id together
  ' with the begin effective date, in the same way updtSecAttributeEndDate does for attributes.
  Dim sSql As String
  Dim sMyName As String = "updtSecApplicationEndDate"
  Dim bReturnValue As Boolean = False

  sSql = "Update "
  sSql = sSql & "T_SecApplication"
  sSql = sSql & " Set "
  sSql = sSql & "mendEffdate = " & Parser.parseTimeStamp(dtEndEffDate)
  sSql = sSql & " Where "
  ' Without the mbegEffDate condition every version of the application would get the new end date.
  sSql = sSql & "(mSecApplicationId = " & iSecApplicationId & " AND mbegEffDate = " & Parser.parseTimeStamp(dtBegEffDate) & ")"

  Call logSQLStatement("test", Now, sMyName, sSql)

  If moPersist.execBoolean(sSql, lErrNo, sErrDescr) Then
      bReturnValue = True
  End If
  Return bReturnValue

End Function

Public Function getSecApplication(ByVal lSecApplicationId As Integer, _
								  ByVal dtEffdate As Date, _
								  ByRef sData(,) As String, _
								  Optional ByRef lErrNo As Integer = 0, _
								  Optional ByRef sErrDescr As String = "") As Boolean

' Reads the active version of one security application that is in effect on dtEffdate, with
' inclusive date bounds, into sData.
Dim sSql As String
Dim sMyName As String = "getSecApplication"
Dim bReturnValue As Boolean = False

' Build SQL string
sSql = " Select "
    ' Column positions in sData follow this list: 0 id, 1 name, 2 mdbUserId, 3 mdsn, 4
    ' description, 5 and 6 the begin and end dates, 7 user, 8 status, 9 change timestamp.
    sSql = sSql & "msecApplicationId, mname, mdbUserId, mdsn, mdescription, mbegEffDate, mendEffDate, muserId, meffStatus, mchangeTimeStamp"
sSql = sSql & " From "
sSql = sSql & "T_SecApplication"
sSql = sSql & " Where "
sSql = sSql & "(mSecApplicationId  = " & lSecApplicationId & ")"
sSql = sSql & " AND (meffStatus = 'A')"
sSql = sSql & " AND (" & Parser.parseTimeStamp(dtEffdate) & " BETWEEN mbegEffDate AND mendEffDate)"


Call logSQLStatement("test", Now, sMyName, sSql)

If moPersist.execFillArray(sSql, sData, , , , lErrNo, sErrDescr) _
Then
	bReturnValue = True
End If

getSecApplication = bReturnValue

End Function

	''CHANGE TRACKING----------------------------------------------------------
	'' TABLE NAME : T_RoleAttribute
	'' DATE CREATED : 2/10/2003 1:16pm
	''--------------------------------------------------------------------------
	Public Function getRoleAttribute(ByVal lRoleAttributeId As Integer, _
									 ByVal dtEffdate As Date, _
									 ByRef sData(,) As String, _
									 Optional ByRef lErrNo As Integer = 0, _
									 Optional ByRef sErrDescr As String = "") As Boolean

		' Reads the active role attribute version in effect on dtEffdate; sData columns are 0 id,
		' 1 access level, 2 and 3 the effective dates, 4 user, 5 status, 6 change timestamp and 7
		' mroleid. msecAttributeId, which insertRoleAttribute writes, is not part of this column
		' list.
		Dim sSql As String
		Dim sMyName As String = "getRoleAttribute"
		Dim bReturnValue As Boolean = False

		' Build SQL string
		sSql = " Select "
		sSql = sSql & "mroleAttributeId, maccessLevel, mbegEffDate, mendEffDate, muserId, meffStatus, mchangeTimeStamp, mroleid"
		sSql = sSql & " From "
		sSql = sSql & "T_RoleAttribute"
		sSql = sSql & " Where "
		sSql = sSql & "(mroleAttributeId  = " & lRoleAttributeId & ")"
		sSql = sSql & " AND (meffStatus = 'A')"
		sSql = sSql & " AND (" & Parser.parseTimeStamp(dtEffdate) & " BETWEEN mbegEffDate AND mendEffDate)"


		Call logSQLStatement("test", Now, sMyName, sSql)

        ' The single-line If sets the result only when execFillArray succeeds; otherwise it stays
        ' False.
        If moPersist.execFillArray(sSql, sData, , , , lErrNo, sErrDescr) Then bReturnValue = True

		getRoleAttribute = bReturnValue

	End Function

	''CHANGE TRACKING----------------------------------------------------------
	'' TABLE NAME : T_RoleAttribute
	'' DATE CREATED : 9/26/02 12:12pm
	''--------------------------------------------------------------------------
	Public Function insertRoleAttribute(ByVal lRoleAttributeId As Integer, _
									 ByVal iAccessLevel As Integer, _
                                     ByVal dtBegEffDate As Date, _
                                     ByVal dtEndEffDate As Date, _
									 ByRef sUserId As String, _
									 ByVal sEffStatus As String, _
									 ByVal dtChangeTimeStamp As Date, _
									 ByVal lRoleId As Integer, _
									 ByVal lSecAttributeId As Integer, _
									 Optional ByRef lErrNo As Integer = 0, _
									 Optional ByRef sErrDescr As String = "") As Boolean

		' Inserts one T_RoleAttribute row tying a role to a security attribute with an access
		' level; the nine columns are paired with the nine values strictly by position, so adding
		' a column means editing both lists in the same place. sUserId is declared ByRef but is
		' only read here.
		Dim sSql As String
		Dim sMyName As String = "insertRoleAttribute"
		Dim bReturnValue As Boolean = False

		' Build SQL string
		sSql = "Insert  Into "
		sSql = sSql & "T_RoleAttribute "
		sSql = sSql & "("
		sSql = sSql & "mroleAttributeId, "
		sSql = sSql & "maccessLevel, "
		sSql = sSql & "mbegEffDate, "
		sSql = sSql & "mendEffDate, "
		sSql = sSql & "muserId, "
		sSql = sSql & "meffStatus, "
		sSql = sSql & "mchangeTimeStamp, "
		sSql = sSql & "mroleId, "
		sSql = sSql & "msecAttributeId)"
		sSql = sSql & " Values ("
		sSql = sSql & lRoleAttributeId & ", "
		' The access level is numeric and is concatenated without quotes.
		sSql = sSql & iAccessLevel & ", "
        sSql = sSql & Parser.parseTimeStamp(dtBegEffDate) & ", "
        sSql = sSql & Parser.parseTimeStamp(dtEndEffDate) & ", "
		' The user id and status are text, so embedded single quotes are doubled to keep each
		' value inside its literal.
		sSql = sSql & "'" & Replace(sUserId, "'", "''") & "', "
		sSql = sSql & "'" & Replace(sEffStatus, "'", "''") & "', "
		sSql = sSql & Parser.parseTimeStamp(dtChangeTimeStamp) & ", "
		sSql = sSql & "'" & lRoleId & "', "
		sSql = sSql & "'" & lSecAttributeId & "'"
		sSql = sSql & ")"

		Call logSQLStatement("test", Now, sMyName, sSql)

        If moPersist.execBoolean(sSql, lErrNo, sErrDescr) Then bReturnValue = True

        Return bReturnValue

	End Function

	''' <summary>
	''' Counting is delegated to countId for T_RoleAttribute keyed on mroleAttributeId; the count
	''' comes back in sData.
	''' </summary>
	Public Function countRoleAttribute(ByVal lRoleAttributeId As Integer, _
   								ByRef sData(,) As String, _
   								Optional ByRef lErrNo As Integer = 0, _
   								Optional ByRef sErrDescr As String = "") As Boolean

		' Call Generic Count proc...
		countRoleAttribute = countId("T_RoleAttribute", "mroleAttributeId", lRoleAttributeId, sData, lErrNo, sErrDescr)

	End Function

  ''CHANGE TRACKING----------------------------------------------------------
  '' TABLE NAME : T_RoleAttribute
  '' DATE CREATED : 9/26/02 12:33pm
  ''--------------------------------------------------------------------------
  Public Function updtRoleAttributeEndDate(ByVal iRoleAttributeId As Integer, _
                                           ByVal dtBegEffDate As Date, _
                                           ByVal dtEndEffDate As Date, _
                                           Optional ByRef lErrNo As Integer = 0, _
                                           Optional ByRef sErrDescr As String = "") As Boolean

      ' Ends one role attribute version by setting its mendEffdate, matched on id and exact begin
      ' effective date so other versions of the same role attribute are not changed.
      Dim sSql As String
      Dim sMyName As String = "updtRoleAttributeEndDate"
      Dim bReturnValue As Boolean = False

      sSql = "Update "
      sSql = sSql & "T_RoleAttribute"
      sSql = sSql & " Set "
      sSql = sSql & "mendEffdate = " & Parser.parseTimeStamp(dtEndEffDate)
      sSql = sSql & " Where "
      sSql = sSql & "(mRoleAttributeId = " & iRoleAttributeId & " AND mbegEffDate = " & Parser.parseTimeStamp(dtBegEffDate) & ")"

      Call logSQLStatement("test", Now, sMyName, sSql)

      If moPersist.execBoolean(sSql, lErrNo, sErrDescr) Then
          bReturnValue = True
      End If
      Return bReturnValue

  End Function

  Public Function countPartyIdInOfficeHolder(ByVal lPartyID As Integer, _
										ByRef sData(,) As String, _
										Optional ByRef lErrNo As Integer = 0, _
										Optional ByRef sErrDescr As String = "") As Boolean

      ' Counts active T_OfficeHolder rows whose mpartyId is lPartyID; the count comes back in
      ' sData and the Boolean is the helper's own result.
      Return countIdOfActiveOnly("T_OfficeHolder", "mpartyId", lPartyID, sData)

  End Function

  Public Function countPartyIdInUnit(ByVal lPartyID As Integer, _
                                    ByRef sData(,) As String, _
                                    Optional ByRef lErrNo As Integer = 0, _
                                    Optional ByRef sErrDescr As String = "") As Boolean
      ' Same check against T_Unit: bReturnValue turns True only when countIdOfActiveOnly succeeds,
      ' and the count itself is left in sData.
      Dim bReturnValue As Boolean = False

      If countIdOfActiveOnly("T_Unit", "mpartyId", lPartyID, sData) Then
          bReturnValue = True
      End If
      Return bReturnValue

  End Function

  Public Function countPartyIdInSpaUnit(ByVal lPartyID As Integer, _
                                   ByRef sData(,) As String, _
                                   Optional ByRef lErrNo As Integer = 0, _
                                   Optional ByRef sErrDescr As String = "") As Boolean

      ' Counts active T_SpecialAssessmentUnit rows that reference the party through mpartyId.
      Return countIdOfActiveOnly("T_SpecialAssessmentUnit", "mpartyId", lPartyID, sData)

  End Function

  Public Function countPartyIdInTifDistrict(ByVal lPartyID As Integer, _
								  ByRef sData(,) As String, _
								  Optional ByRef lErrNo As Integer = 0, _
								  Optional ByRef sErrDescr As String = "") As Boolean

      ' Counts active T_TIFDistrict rows referencing the party; the result pattern matches
      ' countPartyIdInUnit.
      Dim bReturnValue As Boolean = False

      If countIdOfActiveOnly("T_TIFDistrict", "mpartyId", lPartyID, sData) Then
          bReturnValue = True
      End If
      Return bReturnValue

  End Function
    Public Function countPartyIdInLenderProfile(ByVal lPartyID As Integer, _
                ByRef sData(,) As String, _
                Optional ByRef lErrNo As Integer = 0, _
                Optional ByRef sErrDescr As String = "") As Boolean

        ' Counts active T_LenderProfile rows referencing the party through mpartyId, with the
        ' count left in sData.
        Dim bReturnValue As Boolean = False

        If countIdOfActiveOnly("T_LenderProfile", "mpartyId", lPartyID, sData) Then
            bReturnValue = True
        End If
        Return bReturnValue

    End Function
    Public Function countIdOfActiveOnly(ByVal sTableName As String, _
											ByVal sColumnName As String, _
											ByVal lId As Integer, _
											ByRef sData(,) As String, _
											Optional ByRef lErrNo As Integer = 0, _
											Optional ByRef sErrDescr As String = "") As Boolean

        ' Shared counter behind the countPartyIdIn functions. Table and column names are
        ' concatenated straight into the SQL text, so callers must pass plain identifiers that
        ' exist, and the table must have a meffStatus column. Count(column) skips nulls, but the
        ' WHERE clause already requires column = lId, so the count equals the number of matching
        ' active rows; for example, three active units for party 42 give one row holding 3.
        Dim sSql As String
        Dim sMyName As String = "countIdOfActiveOnly"
        Dim bReturnValue As Boolean = False

        ' Build SQL string
        sSql = " Select "
        sSql = sSql & "Count("
        sSql = sSql & sColumnName & ")"
        sSql = sSql & " From "
        sSql = sSql & sTableName
        sSql = sSql & " Where "
        sSql = sSql & sColumnName & " = "
        sSql = sSql & lId
        ' Only the status is filtered; there is no effective-date test, so an active row counts
        ' even when its date range has ended.
        sSql = sSql & " AND " & sTableName & ".meffStatus = 'A'"

        Call logSQLStatement("test", Now, sMyName, sSql)

        ' The count reaches the caller only through sData; a zero count is still a successful
        ' query.
        If moPersist.execFillArray(sSql, sData, , , , lErrNo, sErrDescr) _
        Then
            bReturnValue = True
        End If

        countIdOfActiveOnly = bReturnValue

    End Function

    Public Function getAllUserProfile(ByVal dtEffdate As Date, ByRef sData(,) As String, ByRef dtTable As DataTable, _
                                            Optional ByRef lErrNo As Integer = 0, _
                            Optional ByRef sErrDescr As String = "", Optional ByVal sKey As String = "") As Boolean
        ' Fills dtTable, under the table name AllUsersProfile, with every active user profile in
        ' effect on dtEffdate, optionally narrowed by a prefix of muserExternalId. The rows go
        ' through execFillDataTable, so sData is not filled here.
        Dim sSql As String
        Dim sMyName As String = "getAllUserProfile"
        Dim bReturnValue As Boolean

        ' Build SQL string
        sSql = " Select "
        sSql = sSql & "muserProfileId, muserName, mgoodFromDate, mgoodUntilDate, muserExternalId, muserPassword, mpswrdExpireDate, mdescription, mlockedOut, "
        sSql = sSql & "mchgPswrdNextLogon, mgraceLogonCount, mbegEffDate, mendEffDate, muserId, meffStatus, mchangeTimeStamp, mpswrdchngindays, mdefaultlogins, mnumofdaystoexpire "
        sSql = sSql & " From "
        sSql = sSql & "T_UserProfile"
        sSql = sSql & " Where "
        sSql = sSql & "(meffStatus = 'A')"
        sSql = sSql & " AND (" & Parser.parseTimeStamp(dtEffdate) & " BETWEEN mbegEffDate AND mendEffDate)"
        ' An empty sKey adds no condition and returns all effective users.
        If sKey <> "" Then
            ' Asterisks are stripped and quotes doubled before '%' is appended, giving a
            ' case-insensitive prefix match: sKey "jo*" becomes "jo", and lower(muserExternalId)
            ' like lower('jo%') matches both JONES and Johnson. sKey is ByVal, so these edits do
            ' not reach the caller.
            sKey = Replace(sKey, "*", "")
            sKey = Replace(sKey, "'", "''")
            sSql = sSql & " AND (lower(muserExternalId) like lower('" & sKey & "%'))"
        End If
        ' Sorting on lower() orders ids without regard to case, so jones and JONES sort together.
        sSql = sSql & " Order By lower(muserExternalId)"

        Call logSQLStatement("test", Now, sMyName, sSql)

        ' The Boolean is whatever execFillDataTable returns; no error number or text is set by
        ' this path.
        bReturnValue = moPersist.execFillDataTable("AllUsersProfile", dtTable, sSql)

        Return bReturnValue

    End Function

    Public Function getUserByName(ByVal sKey As String, ByVal dtEffdate As Date, ByRef sData(,) As String, _
                                  ByRef dtTable As DataTable, _
                                              Optional ByRef lErrNo As Integer = 0, _
                              Optional ByRef sErrDescr As String = "") As Boolean
        ' Looks up active, currently effective profiles whose muserExternalId equals sKey
        ' regardless of case. It uses the same column list and DataTable name as
        ' getAllUserProfile, so both fill tables of the same shape.
        Dim sSql As String
        Dim sMyName As String = "getUserByName"
        Dim bReturnValue As Boolean

        ' Build SQL string
        sSql = " Select "
        sSql = sSql & "muserProfileId, muserName, mgoodFromDate, mgoodUntilDate, muserExternalId, muserPassword, mpswrdExpireDate, mdescription, mlockedOut, "
        sSql = sSql & "mchgPswrdNextLogon, mgraceLogonCount, mbegEffDate, mendEffDate, muserId, meffStatus, mchangeTimeStamp, mpswrdchngindays, mdefaultlogins, mnumofdaystoexpire "
        sSql = sSql & " From "
        sSql = sSql & "T_UserProfile"
        sSql = sSql & " Where "
        'Lower by request by QA
        sSql = sSql & "lower(muserExternalId) = lower('" & Replace(sKey, "'", "''") & "')"
        sSql = sSql & " AND (meffStatus = 'A')"
        sSql = sSql & " AND (" & Parser.parseTimeStamp(dtEffdate) & " BETWEEN mbegEffDate AND mendEffDate)"

        Call logSQLStatement("test", Now, sMyName, sSql)

        bReturnValue = moPersist.execFillDataTable("AllUsersProfile", dtTable, sSql)

        Return bReturnValue

    End Function

    Public Function getAllUserProfileByAdminUser(ByVal lUserProfileId As Integer, ByVal dtEffdate As Date, ByRef sData(,) As String, _
                            Optional ByRef lErrNo As Integer = 0, _
                            Optional ByRef sErrDescr As String = "") As Boolean

        ' Returns the distinct users who hold a role in any group where lUserProfileId holds a
        ' role named Administrator. The outer query links user A to responsibility D to role C to
        ' group B and requires each of them active and in effect on dtEffdate; the IN subquery
        ' selects the groups where the given user has that Administrator role.
        Dim sSql As String
        Dim sMyName As String = "getAllUserProfileByAdminUser"
        Dim bReturnValue As Boolean = False

        sSql = " Select Distinct "
        ' sData columns follow this order: 0 id, 1 and 2 the effective dates, then the name and
        ' the remaining profile fields, ending with the change timestamp at 15. The order differs
        ' from getAllUserProfile and leaves out its last three columns.
        sSql = sSql & "A.muserProfileId, A.mbegEffDate, A.mendEffDate, A.muserName, A.mgoodFromDate, A.mgoodUntilDate, A.muserExternalId, A.muserPassword, A.mpswrdExpireDate, A.mdescription, A.mlockedOut, "
        sSql = sSql & "A.mchgPswrdNextLogon, A.mgraceLogonCount, A.muserId, A.meffStatus, A.mchangeTimeStamp "
        sSql = sSql & " From "
        ' Distinct is needed because a user with several roles or responsibilities in the matched
        ' groups would otherwise show up once per join path.
        sSql = sSql & "T_UserProfile A, "
        sSql = sSql & "T_Group B, "
        sSql = sSql & "T_Role C, "
        sSql = sSql & "T_Responsibility D"
        sSql = sSql & " Where "
        ' First block: a group and its role, both active and in effect on dtEffdate.
        sSql = sSql & "(((" & " B.mgroupid =  C.mgroupid) AND " & "(" & Parser.parseTimeStamp(dtEffdate)
        sSql = sSql & " BETWEEN  B.mbegEffDate AND  B.mendEffDate)"
        sSql = sSql & " AND ( B.meffStatus = 'A')"
        sSql = sSql & " AND " & "(" & Parser.parseTimeStamp(dtEffdate)
        sSql = sSql & " BETWEEN  C.mbegEffDate AND  C.mendEffDate)"
        sSql = sSql & " AND ( C.meffStatus = 'A'))"
        sSql = sSql & " AND "
        ' Second block: the role and its responsibility, both active and effective.
        sSql = sSql & "((" & " C.mroleid =  D.mroleid) AND (" & Parser.parseTimeStamp(dtEffdate)
        sSql = sSql & " BETWEEN  C.mbegEffDate AND  C.mendEffDate)"
        sSql = sSql & " AND ( C.meffStatus = 'A')"
        sSql = sSql & " AND " & "(" & Parser.parseTimeStamp(dtEffdate)
        sSql = sSql & " BETWEEN  D.mbegEffDate AND  D.mendEffDate)"
        sSql = sSql & " AND ( D.meffStatus = 'A'))"
        sSql = sSql & " AND "
        sSql = sSql & "(("
        ' Third block: the responsibility belongs to user A, and A is itself active and effective.
        sSql = sSql & " D.muserprofileid =  A.muserprofileid)"
        sSql = sSql & " AND " & "(" & Parser.parseTimeStamp(dtEffdate)
        sSql = sSql & " BETWEEN  D.mbegEffDate AND  D.mendEffDate)"
        sSql = sSql & " AND ( D.meffStatus = 'A')"
        sSql = sSql & " AND " & "(" & Parser.parseTimeStamp(dtEffdate)
        sSql = sSql & " BETWEEN  A.mbegEffDate AND  A.mendEffDate)"
        sSql = sSql & " AND ( A.meffStatus = 'A')))"
        sSql = sSql & " AND "
        ' The subquery repeats the same joins, but pins the role name and the user so it yields
        ' only the groups the given user administers.
        sSql = sSql & " B.mgroupid IN ("
        sSql = sSql & " Select Distinct "
        sSql = sSql & "B.mgroupid "
        sSql = sSql & " From "
        sSql = sSql & "T_UserProfile A, "
        sSql = sSql & "T_Group B, "
        sSql = sSql & "T_Role C, "
        sSql = sSql & "T_Responsibility D"
        sSql = sSql & " Where "
        sSql = sSql & "(((" & " B.mgroupid =  C.mgroupid) AND " & "(" & Parser.parseTimeStamp(dtEffdate)
        sSql = sSql & " BETWEEN  B.mbegEffDate AND  B.mendEffDate)"
        sSql = sSql & " AND ( B.meffStatus = 'A')"
        sSql = sSql & " AND " & "(" & Parser.parseTimeStamp(dtEffdate)
        sSql = sSql & " BETWEEN  C.mbegEffDate AND  C.mendEffDate)"
        sSql = sSql & " AND ( C.meffStatus = 'A'))"
        sSql = sSql & " AND "
        sSql = sSql & "((" & " C.mroleid =  D.mroleid)"
        ' The role name is compared as the exact literal Administrator, so a role with other
        ' spelling or case does not count, depending on the database's collation.
        sSql = sSql & " AND (" & " C.mrolename = 'Administrator')"
        sSql = sSql & " AND "
        sSql = sSql & "(" & Parser.parseTimeStamp(dtEffdate)
        sSql = sSql & " BETWEEN  C.mbegEffDate AND  C.mendEffDate)"
        sSql = sSql & " AND ( C.meffStatus = 'A')"
        sSql = sSql & " AND " & "(" & Parser.parseTimeStamp(dtEffdate)
        sSql = sSql & " BETWEEN  D.mbegEffDate AND  D.mendEffDate)"
        sSql = sSql & " AND ( D.meffStatus = 'A'))"
        sSql = sSql & " AND "
        sSql = sSql & "(("
        ' Only here does the given profile id enter the query; the outer rows can be any user in
        ' those groups, including the administrator.
        sSql = sSql & " A.muserProfileId = " & lUserProfileId & ")"
        sSql = sSql & " AND "
        sSql = sSql & "( D.muserprofileid =  A.muserprofileid)"
        sSql = sSql & " AND " & "(" & Parser.parseTimeStamp(dtEffdate)
        sSql = sSql & " BETWEEN  D.mbegEffDate AND  D.mendEffDate)"
        sSql = sSql & " AND ( D.meffStatus = 'A')"
        sSql = sSql & " AND " & "(" & Parser.parseTimeStamp(dtEffdate)
        sSql = sSql & " BETWEEN  A.mbegEffDate AND  A.mendEffDate)"
        ' The closing parentheses end the subquery's user block, its whole WHERE clause and the IN
        ' list; they must balance with the opening ones at 502, 511 and 520.
        sSql = sSql & " AND ( A.meffStatus = 'A'))))"

        Call logSQLStatement("test", Now, sMyName, sSql)

        ' The result rows land in sData; an administrator with no matching groups gives no rows.
        If moPersist.execFillArray(sSql, sData, , , , lErrNo, sErrDescr) _
        Then
            bReturnValue = True
        End If

        Return bReturnValue

    End Function

    Public Function getAllRolesByGroup(ByVal lGroupId As Integer, ByVal dtEffdate As Date, ByRef sData(,) As String, _
                                        ByRef dtTable As DataTable, _
                                                    Optional ByRef lErrNo As Integer = 0, _
                                    Optional ByRef sErrDescr As String = "") As Boolean
        ' Fills dtTable, under the name AllRolesByGroup, with the active roles of one group that
        ' are in effect on dtEffdate.
        Dim sSql As String
        Dim sMyName As String = "getAllRolesByGroup"
        Dim bReturnValue As Boolean

        ' Build SQL string
        sSql = " Select "
        sSql = sSql & "mroleId, mrolename, mdefaultForm, mbegEffDate, mendEffDate, muserId, meffStatus, mchangeTimeStamp, mgroupId, mroledescription"
        sSql = sSql & " From "
        sSql = sSql & "T_Role"
        sSql = sSql & " Where "
        sSql = sSql & "(mgroupId  = " & lGroupId & ")"
        sSql = sSql & " AND (meffStatus = 'A')"
        sSql = sSql & " AND (" & Parser.parseTimeStamp(dtEffdate) & " BETWEEN mbegEffDate AND mendEffDate)"
        ' Ordering by mrolename gives callers the roles sorted by name.
        sSql = sSql & " Order By mrolename"

        Call logSQLStatement("test", Now, sMyName, sSql)

        ' The Boolean is execFillDataTable's result; sData, lErrNo and sErrDescr are left
        ' unchanged on this path.
        bReturnValue = moPersist.execFillDataTable("AllRolesByGroup", dtTable, sSql)

        Return bReturnValue

    End Function

#End Region

End Class
