Imports Norrenia.MVPTax.MD.PS
Partial Public Class Tran
    Inherits baseTran

#Region "Payment"
    ''' <summary>
    ''' Builds one INSERT for T_Preference from the arguments, logs it, and runs it through
    ''' moPersist.execBoolean. The Boolean result reflects only what execBoolean reports. lErrNo and
    ''' sErrDescr are passed on by reference, so the caller gets whatever error number and text
    ''' execBoolean writes to them. Numeric arguments are concatenated as bare literals and string
    ''' arguments as quoted literals.
    ''' </summary>
    Public Function insertPreference(ByVal lPreferenceId As Integer, _
                             ByVal sActiveBarLayoutPath As String, ByVal sStartUpFunction As String, ByVal iKeepFormsVisible As Integer, ByVal iMaximizeForm As Integer, _
                             ByVal sUserId As String, ByVal dtChangeTimeStamp As Date, _
                             ByVal lCustomerInfoId As Integer, ByVal lUserProfileId As Integer, ByVal lCalendarId As Integer, ByVal iLogSQLQuery As Integer, ByVal lFindResultLimit As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        ' A VB Boolean starts as False, so any path that does not reach the assignment below
        ' returns False.
        Dim bRet As Boolean

        Dim sSql As String
        sSql = "Insert  Into "
        sSql = sSql & "T_Preference "
        sSql = sSql & "(mpreferenceId, "
        sSql = sSql & "mactivebarLayoutPath, "
        sSql = sSql & "mstartUpFunction, "
        sSql = sSql & "mkeepFormsVisible, "
        sSql = sSql & "mmaximizeForm, "
        sSql = sSql & "muserId, "
        sSql = sSql & "mchangeTimeStamp, "
        sSql = sSql & "mcustomerInfoId, "
        sSql = sSql & "muserProfileId, "
        sSql = sSql & "mcalendarId, "
        sSql = sSql & "mlogSQLQuery, "
        sSql = sSql & "mfindResultLimit)"
        sSql = sSql & " Values "
        ' Values must follow the same twelve-position order as the column list above. If one side
        ' is reordered without the other, values land in the wrong columns.
        sSql = sSql & "(" & lPreferenceId & ", "
        ' Each apostrophe is doubled so the text stays inside one SQL string literal. For example,
        ' O'Neil is written as 'O''Neil'.
        sSql = sSql & "'" & Replace(sActiveBarLayoutPath, "'", "''") & "', "
        sSql = sSql & "'" & Replace(sStartUpFunction, "'", "''") & "', "
        ' Integer flags are appended unquoted. The & operator turns them into their decimal text,
        ' so 1 becomes the literal 1.
        sSql = sSql & "" & iKeepFormsVisible & ", "
        sSql = sSql & "" & iMaximizeForm & ", "
        sSql = sSql & "'" & Replace(sUserId, "'", "''") & "', "
        ' The Date goes through Parser.parseTimeStamp and is not wrapped in quotes here. The text
        ' it returns must therefore already be a complete SQL date literal.
        sSql = sSql & Parser.parseTimeStamp(dtChangeTimeStamp) & ", "
        sSql = sSql & lCustomerInfoId & ", "
        sSql = sSql & lUserProfileId & ", "
        sSql = sSql & lCalendarId & ", "
        sSql = sSql & iLogSQLQuery & ", "
        sSql = sSql & lFindResultLimit & ")"
        ' The statement is logged before it runs, so it appears in the log even when execution
        ' then fails.
        logSQLStatement("test", Now(), "insertPreference", sSql, 0, "")
        If moPersist.execBoolean(sSql, lErrNo, sErrDescr) Then
            bRet = True
        End If
        Return (bRet)
    End Function
    ''' <summary>
    ''' Reads one record from sData: the second index is fixed at 0, and first-index positions 0
    ''' through 11 map in order to the twelve columns listed. sData must have at least twelve
    ''' entries in its first dimension, or indexing throws. Positions 0, 1, 2, 10 and 11 are
    ''' inserted without quotes, so they must already be valid numeric SQL text. Positions 3, 4 and
    ''' 7 go through parseTimeStamp, and the rest are quoted strings.
    ''' </summary>
    Public Function insertClassificationGroup(ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSql As String

        sSql = "Insert  Into "
        sSql = sSql & "T_ClassificationGroup ("
        sSql = sSql & "mclassificationGroupId, "
        sSql = sSql & "mbegTaxYear, "
        sSql = sSql & "mendTaxYear, "
        sSql = sSql & "mbegEffDate, "
        sSql = sSql & "mendEffDate, "
        sSql = sSql & "mUserId, "
        sSql = sSql & "meffStatus, "
        sSql = sSql & "mchangeTimeStamp, "
        sSql = sSql & "mclassificationGroupCode, "
        sSql = sSql & "mdescr, "
        sSql = sSql & "mbehavioralAttribute, "
        sSql = sSql & "msubType"
        sSql = sSql & ")"
        sSql = sSql & " Values "
        sSql = sSql & "("
        ' In sData(i, 0), i selects the field and the second index selects the record. Only record
        ' 0 is ever used, so any further records in the array are ignored.
        sSql = sSql & "" & sData(0, 0) & ", "
        sSql = sSql & "" & sData(1, 0) & ", "
        sSql = sSql & "" & sData(2, 0) & ", "
        ' parseTimeStamp receives a String here, not a Date as in insertPreference. The array text
        ' must therefore be in a form that overload accepts.
        sSql = sSql & "" & Parser.parseTimeStamp(sData(3, 0)) & ", "
        sSql = sSql & "" & Parser.parseTimeStamp(sData(4, 0)) & ", "
        sSql = sSql & "'" & Replace(sData(5, 0), "'", "''") & "', "
        sSql = sSql & "'" & Replace(sData(6, 0), "'", "''") & "', "
        sSql = sSql & "" & Parser.parseTimeStamp(sData(7, 0)) & ", "
        sSql = sSql & "'" & Replace(sData(8, 0), "'", "''") & "', "
        sSql = sSql & "'" & Replace(sData(9, 0), "'", "''") & "', "
        sSql = sSql & "" & sData(10, 0) & ", "
        sSql = sSql & "" & sData(11, 0)
        sSql = sSql & ")"

        ' Returns directly instead of using a flag variable. The outcome still depends only on
        ' execBoolean.
        logSQLStatement("test", Now(), "insertClassificationGroup", sSql, 0, "")
        If moPersist.execBoolean(sSql, lErrNo, sErrDescr) Then
            Return True
        End If

        Return False
    End Function
    ''' <summary>
    ''' Uses the same positional sData layout as insertClassificationGroup, with ten fields
    ''' (positions 0 through 9) and record index 0. The first dimension needs at least ten entries.
    ''' Positions 0 to 2 are raw numeric text, 3, 4 and 7 are timestamps, and 5, 6, 8 and 9 are
    ''' quoted strings.
    ''' </summary>
    Public Function insertClassification(ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim sSql As String
        sSql = "Insert  Into "
        ' The table name comes from gsCLASSIFICATION and is concatenated as is. It must hold a
        ' valid table identifier when this runs.
        sSql = sSql & gsCLASSIFICATION & " ("
        sSql = sSql & "mclassificationId, "
        sSql = sSql & "mbegTaxYear, "
        sSql = sSql & "mendTaxYear, "
        sSql = sSql & "mbegEffDate, "
        sSql = sSql & "mendEffDate, "
        sSql = sSql & "mUserId, "
        sSql = sSql & "meffStatus, "
        sSql = sSql & "mchangeTimeStamp, "
        sSql = sSql & "mclassification, "
        sSql = sSql & "mdescr"
        sSql = sSql & ")"
        sSql = sSql & " Values "
        sSql = sSql & "("
        sSql = sSql & "" & sData(0, 0) & ", "
        sSql = sSql & "" & sData(1, 0) & ", "
        sSql = sSql & "" & sData(2, 0) & ", "
        sSql = sSql & "" & Parser.parseTimeStamp(sData(3, 0)) & ", "
        sSql = sSql & "" & Parser.parseTimeStamp(sData(4, 0)) & ", "
        sSql = sSql & "'" & Replace(sData(5, 0), "'", "''") & "', "
        sSql = sSql & "'" & Replace(sData(6, 0), "'", "''") & "', "
        sSql = sSql & "" & Parser.parseTimeStamp(sData(7, 0)) & ", "
        sSql = sSql & "'" & Replace(sData(8, 0), "'", "''") & "', "
        ' The final value has no trailing comma, because the closing parenthesis is appended next.
        sSql = sSql & "'" & Replace(sData(9, 0), "'", "''") & "'"
        sSql = sSql & ")"

        logSQLStatement("test", Now(), "insertClassification", sSql, 0, "")
        If moPersist.execBoolean(sSql, lErrNo, sErrDescr) Then
            Return True
        End If

        Return False
    End Function
    ''' <summary>
    ''' Selects T_Payment rows for one payment id that are active and in effect on dtEffdate, and
    ''' fills dtTable under the table name "Payment" via execFillDataTable. That call receives no
    ''' error outputs, so lErrNo and sErrDescr are left as the caller passed them. True means
    ''' execFillDataTable reported success.
    ''' </summary>
    Public Function getPayment(ByVal lPaymentId As Integer, ByRef dtTable As DataTable, ByVal dtEffdate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSql As String

        sSql = " Select "
        sSql = sSql & "MPAYMENTID, MBEGEFFDATE, MENDEFFDATE, MBEGTAXYEAR, MENDTAXYEAR, MTAXYEAR, MEFFSTATUS, MUSERID, MCHANGETIMESTAMP, "
        sSql = sSql & "MPROPERTYNUMBER, MPROPERTYID, MPAYMENTSOURCE, MREMITTANCEID, MEFFECTIVE_DATE, MPAY_DATE, MALLOCATIONMETHOD, MAMT_PAID, "
        sSql = sSql & "MSTATUS, MOVERPAYMENT, MOVERNOMINALFEE, MVOIDREASON, MBADCHECKREASON, MABATE_REASON, MOTHER_REASON"
        sSql = sSql & " From "
        sSql = sSql & "T_Payment"
        sSql = sSql & " Where "
        sSql = sSql & "mpaymentid = " & lPaymentId
        ' Restricts results to rows whose status is 'A'. Combined with the date range below, this
        ' picks the version of the payment in force on dtEffdate.
        sSql = sSql & " AND meffStatus = 'A'"
        ' BETWEEN is inclusive at both ends. A row with mbegEffDate or mendEffDate equal to
        ' dtEffdate still matches. The literal sits on the left, so each row's own range is tested
        ' against it.
        sSql = sSql & " AND " & Parser.parseTimeStamp(dtEffdate) & " BETWEEN mbegEffDate AND mendEffDate"
        ' If several rows match, for instance distinct versions whose ranges both include
        ' dtEffdate, they come back in ascending mpay_date order.
        sSql = sSql & " Order By mpay_date"

        logSQLStatement("test", Now(), "getPayment", sSql, 0, "")
        If moPersist.execFillDataTable("Payment", dtTable, sSql) Then
            Return True
        End If

        Return False
    End Function
#End Region

#Region "AppFunction/SecAttribute/SecApplication Related"
    ''' <summary>
    ''' Fetches the active T_AppFunction row for one id whose effective range contains dtEffdate,
    ''' and fills sData through execFillArray. The three skipped arguments take execFillArray's own
    ''' defaults. True is returned only when execFillArray reports success, and execFillArray
    ''' decides whether an empty result counts as success.
    ''' </summary>
    Public Function getAppFunction(ByVal lAppFunctionId As Integer, ByVal dtEffdate As Date, ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim bRet As Boolean

        Dim sSql As String
        sSql = " Select "
        ' This column list, and therefore each field's position in sData, is identical in
        ' getAppFunction, getAllAppFunction and getAppFunctionByName. Callers can read the same
        ' positions from any of them, so a change to one list should be made in all three.
        sSql = sSql & "mAppFunctionId, mname, mdescription, mprimaryForm, mnavigational, mimage, mbegEffDate, mendEffDate, muserId, meffStatus, mchangeTimeStamp, msecApplicationId, mparentAppFunctionId, mtreeString,mformName,mtabNumber"
        sSql = sSql & " From "
        sSql = sSql & "T_AppFunction"
        sSql = sSql & " Where "
        sSql = sSql & "(mappFunctionId  = " & lAppFunctionId & ")"
        sSql = sSql & " AND (meffStatus = 'A')"
        sSql = sSql & " AND ("
        sSql = sSql & Parser.parseTimeStamp(dtEffdate)
        sSql = sSql & " BETWEEN mbegEffDate AND mendEffDate)"

        logSQLStatement("test", Now(), "getAppFunction", sSql, 0, "")
        If moPersist.execFillArray(sSql, sData, , , , lErrNo, sErrDescr) Then
            bRet = True
        End If

        Return (bRet)
    End Function
    ''' <summary>
    ''' Same query as getAppFunction but without the id filter. It returns every active function in
    ''' effect on dtEffdate, so sData can hold many records.
    ''' </summary>
    Public Function getAllAppFunction(ByVal dtEffdate As Date, ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim bRet As Boolean

        Dim sSql As String
        sSql = " Select "
        sSql = sSql & "mAppFunctionId, mname, mdescription, mprimaryForm, mnavigational, mimage, mbegEffDate, mendEffDate, muserId, meffStatus, mchangeTimeStamp, msecApplicationId, mparentAppFunctionId, mtreeString,mformName,mtabNumber"
        sSql = sSql & " From "
        sSql = sSql & "T_AppFunction"
        sSql = sSql & " Where "
        sSql = sSql & "(meffStatus = 'A')"
        sSql = sSql & " AND ("
        sSql = sSql & Parser.parseTimeStamp(dtEffdate)
        sSql = sSql & " BETWEEN mbegEffDate AND mendEffDate)"

        logSQLStatement("test", Now(), "getAllAppFunction", sSql, 0, "")
        If moPersist.execFillArray(sSql, sData, , , , lErrNo, sErrDescr) Then
            bRet = True
        End If

        Return (bRet)
    End Function
    ''' <summary>
    ''' Looks up functions by mname instead of id. The name is quoted with apostrophes doubled. Case
    ''' sensitivity of the match depends on the database's comparison rules, and if several rows
    ''' share the name and are in effect, all of them are returned.
    ''' </summary>
    Public Function getAppFunctionByName(ByVal sName As String, ByVal dtEffdate As Date, ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim bRet As Boolean

        Dim sSql As String
        sSql = " Select "
        sSql = sSql & "mAppFunctionId, mname, mdescription, mprimaryForm, mnavigational, mimage, mbegEffDate, mendEffDate, muserId, meffStatus, mchangeTimeStamp, msecApplicationId, mparentAppFunctionId, mtreeString,mformName,mtabNumber"
        sSql = sSql & " From "
        sSql = sSql & "T_AppFunction"
        sSql = sSql & " Where "
        sSql = sSql & "(mname  = '" & Replace(sName, "'", "''") & "')"
        sSql = sSql & " AND (meffStatus = 'A')"
        sSql = sSql & " AND ("
        sSql = sSql & Parser.parseTimeStamp(dtEffdate)
        sSql = sSql & " BETWEEN mbegEffDate AND mendEffDate)"

        logSQLStatement("test", Now(), "getAppFunctionByName", sSql, 0, "")
        If moPersist.execFillArray(sSql, sData, , , , lErrNo, sErrDescr) Then
            bRet = True
        End If

        Return (bRet)
    End Function

    ''' <summary>
    ''' Has no key filter. Every active T_Policy row in effect on dtEffdate comes back in sData, and
    ''' the caller chooses which record to use when more than one matches.
    ''' </summary>
    Public Function getPolicy(ByVal dtEffdate As Date, ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSql As String
        Dim bRet As Boolean
        sSql = " Select "
        sSql = sSql & "mpolicyId, mloginLockout, mvalidTillCancel, mcaseSensitive, mUserProfileExpireDays, mminPswrdLength, mmaxPswrdLength, mminUserIdLength, mmaxUserIdLength, mpswrdUniqueCount, menforcePswrdMask, "
        sSql = sSql & "mtimeOutMinutes, mchgPswrdNextLogon, mpswrdExpireDays, mgraceLogons, mstrictEnforce, mbegEffDate, mendEffDate, muserId, meffStatus, mchangeTimeStamp"
        sSql = sSql & " From "
        sSql = sSql & "T_Policy"
        sSql = sSql & " Where "
        sSql = sSql & "(meffStatus = 'A')"
        sSql = sSql & " AND ("
        sSql = sSql & Parser.parseTimeStamp(dtEffdate)
        sSql = sSql & " BETWEEN mbegEffDate AND mendEffDate)"


        logSQLStatement("test", Now(), "getPolicy", sSql, 0, "")
        If moPersist.execFillArray(sSql, sData, , , , lErrNo, sErrDescr) Then
            bRet = True
        End If

        Return (bRet)
    End Function

    ''' <summary>
    ''' Fetches one role by mroleId for the given date. The ten columns land in sData in the order
    ''' listed, with mgroupId and mroledescription last.
    ''' </summary>
    Public Function getRole(ByVal lRoleId As Integer, ByVal dtEffdate As Date, ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSql As String
        Dim bRet As Boolean
        sSql = " Select "
        sSql = sSql & "mroleId, mrolename, mdefaultForm, mbegEffDate, mendEffDate, muserId, meffStatus, mchangeTimeStamp, mgroupId, mroledescription"
        sSql = sSql & " From "
        sSql = sSql & "T_Role"
        sSql = sSql & " Where "
        sSql = sSql & "(mroleId  = " & lRoleId & ")"
        sSql = sSql & " AND (meffStatus = 'A')"
        sSql = sSql & " AND ("
        sSql = sSql & Parser.parseTimeStamp(dtEffdate)
        sSql = sSql & " BETWEEN mbegEffDate AND mendEffDate)"

        logSQLStatement("test", Now(), "getRole", sSql, 0, "")
        If moPersist.execFillArray(sSql, sData, , , , lErrNo, sErrDescr) Then
            bRet = True
        End If

        Return (bRet)
    End Function

    ''' <summary>
    ''' Loads the role's function rows into dtTable under the name "RoleFunctions". The query result
    ''' goes only to dtTable, and execFillDataTable receives no error outputs, so lErrNo and
    ''' sErrDescr are not updated by this call.
    ''' </summary>
    Public Function getRoleFunction(ByVal lRoleId As Integer, ByVal dtEffdate As Date, ByRef sData(,) As String, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSql As String
        Dim bRet As Boolean

        sSql = " Select "
        sSql = sSql & "mroleFunctionId, mcanView, mcanCreate, mcanUpdate, mcanDelete, mcanExecute, mdefaultForm, mbegEffDate, mendEffDate, muserId, meffStatus, mchangeTimeStamp, mroleId, mpanelItemId"
        sSql = sSql & " From "
        sSql = sSql & "T_RoleFunction"
        sSql = sSql & " Where "
        sSql = sSql & "(mroleId  = " & lRoleId & ")"
        sSql = sSql & " AND (meffStatus = 'A')"
        sSql = sSql & " AND ("
        sSql = sSql & Parser.parseTimeStamp(dtEffdate)
        sSql = sSql & " BETWEEN mbegEffDate AND mendEffDate)"
        logSQLStatement("test", Now(), "getRoleFunction", sSql, 0, "")
        If moPersist.execFillDataTable("RoleFunctions", dtTable, sSql) Then
            bRet = True
        End If

        Return (bRet)
    End Function
    ''' <summary>
    ''' The argument is compared with mroleFunctionId, so it identifies a role function, not a
    ''' control. For example, passing 7 returns every active, in-effect control row belonging to
    ''' role function 7. The rows are placed in dtTable named "RoleControls".
    ''' </summary>
    Public Function getRoleControl(ByVal lControlId As Integer, ByVal dtEffdate As Date, ByRef sData(,) As String, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSql As String
        Dim bRet As Boolean

        sSql = " Select "
        sSql = sSql & "mroleControlId, mcanView, mcanEdit, mcanHide,  mbegEffDate, mendEffDate, muserId, meffStatus, mchangeTimeStamp, mroleFunctionId, mpanelItemControlId"
        sSql = sSql & " From "
        sSql = sSql & "T_RoleControl"
        sSql = sSql & " Where "
        sSql = sSql & "(mroleFunctionId  = " & lControlId & ")"
        sSql = sSql & " AND (meffStatus = 'A')"
        sSql = sSql & " AND ("
        sSql = sSql & Parser.parseTimeStamp(dtEffdate)
        sSql = sSql & " BETWEEN mbegEffDate AND mendEffDate)"
        logSQLStatement("test", Now(), "getRoleControl", sSql, 0, "")
        If moPersist.execFillDataTable("RoleControls", dtTable, sSql) Then
            bRet = True
        End If

        Return (bRet)
    End Function

    ''' <summary>
    ''' Collects the controls of all functions of one role in a single query, by joining
    ''' T_RoleControl to T_RoleFunction on mroleFunctionId. The result fills dtTable under
    ''' "AllRoleControls". Only T_RoleControl columns are selected, so the role-function columns
    ''' serve purely as filters.
    ''' </summary>
    Public Function getAllRoleControl(ByVal lRoleId As Integer, ByVal dtEffdate As Date, ByRef sData(,) As String, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSql As String
        Dim bRet As Boolean

        sSql = " Select "
        sSql = sSql & "T_RoleControl.mroleControlId, T_RoleControl.mcanView, T_RoleControl.mcanEdit, T_RoleControl.mcanHide, "
        sSql = sSql & "T_RoleControl.mbegEffDate, T_RoleControl.mendEffDate, T_RoleControl.muserId, T_RoleControl.meffStatus, "
        sSql = sSql & "T_RoleControl.mchangeTimeStamp, T_RoleControl.mroleFunctionId, T_RoleControl.mpanelItemControlId"
        sSql = sSql & " From "
        sSql = sSql & "T_RoleControl, T_RoleFunction"
        sSql = sSql & " Where "
        ' The comma-separated FROM list with this equality acts as an inner join. Control rows
        ' with no matching role-function row are dropped.
        sSql = sSql & "(T_RoleControl.mroleFunctionId  = T_RoleFunction.mroleFunctionId)"
        sSql = sSql & " AND (T_RoleControl.meffStatus = 'A')"
        sSql = sSql & " AND (T_RoleFunction.meffStatus = 'A')"
        sSql = sSql & " AND (T_RoleFunction.mRoleId = '" & lRoleId & "')"
        ' Both tables' effective ranges must contain dtEffdate. A control still in effect under a
        ' role function whose range has ended is excluded, and so is the reverse.
        sSql = sSql & " AND ("
        sSql = sSql & Parser.parseTimeStamp(dtEffdate)
        sSql = sSql & " BETWEEN T_RoleControl.mbegEffDate AND T_RoleControl.mendEffDate)"
        sSql = sSql & " AND ("
        sSql = sSql & Parser.parseTimeStamp(dtEffdate)
        sSql = sSql & " BETWEEN T_RoleFunction.mbegEffDate AND T_RoleFunction.mendEffDate)"
        logSQLStatement("test", Now(), "getAllRoleControl", sSql, 0, "")
        If moPersist.execFillDataTable("AllRoleControls", dtTable, sSql) Then
            bRet = True
        End If

        Return (bRet)
    End Function
    ''' <summary>
    ''' Fetches one group by mgroupId that is active on dtEffdate, into dtTable named "Group". As
    ''' with the other DataTable loaders here, the error outputs are not passed to
    ''' execFillDataTable.
    ''' </summary>
    Public Function getGroup(ByVal lGroupId As Integer, ByVal dtEffdate As Date, ByRef sData(,) As String, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSql As String
        Dim bRet As Boolean

        sSql = " Select "
        sSql = sSql & "mgroupId, mgroupname, mdescription, mbegEffDate, mendEffDate, muserId, meffStatus, mchangeTimeStamp"
        sSql = sSql & " From "
        sSql = sSql & "T_Group"
        sSql = sSql & " Where "
        sSql = sSql & "(mgroupId  = " & lGroupId & ")"
        sSql = sSql & " AND (meffStatus = 'A')"
        sSql = sSql & " AND ("
        sSql = sSql & Parser.parseTimeStamp(dtEffdate)
        sSql = sSql & " BETWEEN mbegEffDate AND mendEffDate)"
        logSQLStatement("test", Now(), "getGroup", sSql, 0, "")
        If moPersist.execFillDataTable("Group", dtTable, sSql) Then
            bRet = True
        End If

        Return (bRet)
    End Function

    ''' <summary>
    ''' Looks up a security application by mname, escaping apostrophes. Matching rows that are
    ''' active and in effect on dtEffdate go into sData, with msecApplicationId first.
    ''' </summary>
    Public Function getSecApplicationByName(ByVal sName As String, ByVal dtEffdate As Date, ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSql As String
        Dim bRet As Boolean

        sSql = " Select "
        sSql = sSql & "msecApplicationId, mname, mdbUserId, mdsn, mdescription, mbegEffDate, mendEffDate, muserId, meffStatus, mchangeTimeStamp"
        sSql = sSql & " From "
        sSql = sSql & "T_SecApplication"
        sSql = sSql & " Where "
        sSql = sSql & "(mname = '" & Replace(sName, "'", "''") & "')"
        sSql = sSql & " AND (meffStatus = 'A')"
        sSql = sSql & " AND ("
        sSql = sSql & Parser.parseTimeStamp(dtEffdate)
        sSql = sSql & " BETWEEN mbegEffDate AND mendEffDate)"

        logSQLStatement("test", Now(), "getSecApplicationByName", sSql, 0, "")
        If moPersist.execFillArray(sSql, sData, , , , lErrNo, sErrDescr) Then
            bRet = True
        End If

        Return (bRet)
    End Function

    ''' <summary>
    ''' Builds an INSERT into T_AppFunction by appending the arguments in parameter order. Strings
    ''' are quoted with apostrophes doubled, dates go through parseTimeStamp, and numbers are
    ''' written bare. The statement is logged and executed through execBoolean, and True means
    ''' execBoolean reported success.
    ''' </summary>
    Public Function insertAppFunction(ByVal lAppFunctionId As Integer, ByVal sName As String, ByVal sDescription As String, ByVal iPrimaryForm As Integer, ByVal iNavigational As Integer, ByVal sImage As String, ByVal dtBegEffDate As Date, ByVal dtEndEffDate As Date, ByVal sUserId As String, ByVal sEffStatus As String, ByVal dtChangeTimeStamp As Date, ByVal lSecApplicationId As Integer, ByVal lparentAppFunctionId As Integer, ByVal streeString As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim bRet As Boolean

        Dim sSql As String
        sSql = "Insert  Into "
        sSql = sSql & "T_AppFunction "
        sSql = sSql & "("
        sSql = sSql & "mappFunctionId, "
        sSql = sSql & "mname, "
        sSql = sSql & "mdescription, "
        sSql = sSql & "mendEffDate, "
        sSql = sSql & "muserName, "
        sSql = sSql & "mgoodFromDate, "
        sSql = sSql & "mgoodUntilDate, "
        sSql = sSql & "muserExternalId, "
        sSql = sSql & "muserPassword, "
        sSql = sSql & "mpswrdExpireDate, "
        sSql = sSql & "mdescription, "
        sSql = sSql & "mchgPswrdNextLogon, "
        sSql = sSql & "mgraceLogonCount, "
        sSql = sSql & "muserId, "
        sSql = sSql & "meffStatus, "
        sSql = sSql & "mlockedOut, "
        sSql = sSql & "mchangeTimeStamp)"
        sSql = sSql & " Values ("
        sSql = sSql & "" & lAppFunctionId & ", "
        sSql = sSql & "'" & Replace(sName, "'", "''") & "', "
        sSql = sSql & "'" & Replace(sDescription, "'", "''") & "', "
        sSql = sSql & "" & iPrimaryForm & ", "
        sSql = sSql & "" & iNavigational & ", "
        sSql = sSql & "'" & Replace(sImage, "'", "''") & "', "
        sSql = sSql & "" & Parser.parseTimeStamp(dtBegEffDate) & ", "
        sSql = sSql & "" & Parser.parseTimeStamp(dtEndEffDate) & ", "
        sSql = sSql & "'" & Replace(sUserId, "'", "''") & "', "
        sSql = sSql & "'" & Replace(sEffStatus, "'", "''") & "', "
        sSql = sSql & "" & Parser.parseTimeStamp(dtChangeTimeStamp) & ", "
        sSql = sSql & "" & lSecApplicationId & ", "
        sSql = sSql & lparentAppFunctionId & ", "
        sSql = sSql & "'" & Replace(streeString, "'", "''") & "'"
        sSql = sSql & ")"

        logSQLStatement("test", Now(), "insertAppFunction", sSql, 0, "")
        If moPersist.execBoolean(sSql, lErrNo, sErrDescr) Then
            bRet = True
        End If

        Return (bRet)
    End Function
    ''' <summary>
    ''' Inserts one T_SecAttribute row from the arguments and reports execBoolean's result. sUserId
    ''' is declared ByRef but is only read here, so the caller's string is not changed.
    ''' </summary>
    Public Function insertSecAttribute(ByVal lSecAttributeId As Integer, ByVal sName As String, ByVal dtBegEffDate As Date, ByVal dtEndEffDate As Date, ByRef sUserId As String, _
        ByVal sEffStatus As String, ByVal dtChangeTimeStamp As Date, ByVal lSecApplicationId As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim bRet As Boolean

        Dim sSql As String
        sSql = "Insert  Into "
        sSql = sSql & "T_SecAttribute "
        sSql = sSql & "("
        sSql = sSql & "msecAttributeId, "
        sSql = sSql & "mname, "
        sSql = sSql & "mbegEffDate, "
        sSql = sSql & "mendEffDate, "
        sSql = sSql & "muserId, "
        sSql = sSql & "meffStatus, "
        sSql = sSql & "mchangeTimeStamp, "
        sSql = sSql & "msecApplicationId)"
        sSql = sSql & " Values ("
        ' The eight values follow the eight columns one to one: the id, the escaped name, the two
        ' effective dates, the user and status strings, the change timestamp, then the application
        ' id.
        sSql = sSql & "" & lSecAttributeId & ", "
        sSql = sSql & "'" & Replace(sName, "'", "''") & "', "
        sSql = sSql & "" & Parser.parseTimeStamp(dtBegEffDate) & ", "
        sSql = sSql & "" & Parser.parseTimeStamp(dtEndEffDate) & ", "
        sSql = sSql & "'" & Replace(sUserId, "'", "''") & "', "
        sSql = sSql & "'" & Replace(sEffStatus, "'", "''") & "', "
        sSql = sSql & "" & Parser.parseTimeStamp(dtChangeTimeStamp) & ", "
        ' The application id is the last value. It is appended bare, with no trailing comma,
        ' before the closing parenthesis.
        sSql = sSql & lSecApplicationId
        sSql = sSql & ")"

        logSQLStatement("test", Now(), "insertSecAttribute", sSql, 0, "")
        If moPersist.execBoolean(sSql, lErrNo, sErrDescr) Then
            bRet = True
        End If

        Return (bRet)
    End Function
    ''' <summary>
    ''' Delegates to countId, passing the table name, the key column name and the id, so no SQL is
    ''' built here. sData and the error outputs are handed straight through, so their contents after
    ''' the call are whatever countId leaves. The Boolean mirrors countId's result.
    ''' </summary>
    Public Function countSecAttribute(ByVal lSecAttributeId As Integer, ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim bRet As Boolean

        If countId("T_SecAttribute", "msecAttributeId", lSecAttributeId, sData, lErrNo, sErrDescr) Then
            bRet = True
        End If

        Return (bRet)
    End Function
#End Region

End Class
