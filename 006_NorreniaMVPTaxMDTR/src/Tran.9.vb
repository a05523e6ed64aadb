' Builds single-row UPDATE and INSERT statements as text and runs them through moPersist, for the
' T_Flag, T_Property, T_Calendar, T_CalendarComponent, T_Concurrent, TMP_InClause, T_SysType and
' T_RecordingInfo tables. Every public method follows one pattern: set the Boolean result to
' False, concatenate the statement from its arguments, pass the text to logSQLStatement, then
' return True only when moPersist.execBoolean reports success. In the statement, integers are
' appended bare, strings are wrapped in single quotes with embedded quotes doubled, and dates go
' through parseTimeStamp. The optional ByRef lErrNo and sErrDescr go straight to execBoolean,
' which is how failure details reach the caller. No field other than moPersist is touched, and
' insertProperty alone uses the private numericLiteral helper to choose between a number, NULL and
' quoted text for each array value.
Option Strict Off
Option Explicit On

Imports System.Globalization
Imports Norrenia.MVPTax.MD.PS

Partial Public Class Tran
    Inherits baseTran

#Region "Update Methods"

    '************************************************************************************
    'Updates
    '************************************************************************************
    Public Function updtFlagEndDate(ByVal lFlagId As Integer, _
                                 ByVal lBegTaxYear As Integer, _
                                 ByVal lEndTaxYear As Integer, _
                                 ByVal dtBegEffDate As Date, _
                                 ByVal dtEndEffDate As Date, _
                                 Optional ByRef lErrNo As Integer = 0, _
                                 Optional ByRef sErrDescr As String = "") As Boolean

        ' Closes out a T_Flag row by overwriting its mendEffDate and mendTaxYear. The row is
        ' picked by the pair (mflagId, mbegTaxYear), so lBegTaxYear must be the starting tax year
        ' already stored on the row, not the new end year. For example, lFlagId 42, lBegTaxYear 5
        ' and lEndTaxYear 8 produce a statement ending in "Where (mflagId = 42 AND mbegTaxYear =
        ' 5)" that sets mendTaxYear = 8.
        Dim sSql As String
        ' Starts as failure, so only a True from execBoolean can turn the result True; an
        ' exception thrown while the string is built leaves no True behind.
        updtFlagEndDate = False

        sSql = "Update "
        sSql = sSql & "T_Flag" & " Set "
        sSql = sSql & "mendEffDate = " & parseTimeStamp(dtEndEffDate) & ", "
        sSql = sSql & "mendTaxYear = " & lEndTaxYear
        sSql = sSql & " Where "
        ' Both key columns are matched together, so a row with the same mflagId but a different
        ' mbegTaxYear is left untouched.
        sSql = sSql & "(mflagId = " & lFlagId & " AND mbegTaxYear = " & lBegTaxYear & ")"

        ' Logging comes before execution, so the statement text is recorded whether or not
        ' execBoolean then succeeds.
        logSQLStatement("test", Now, "updtFlagEndDate", sSql, 0, "")
        ' lErrNo and sErrDescr are passed on ByRef, so whatever execBoolean writes into them flows
        ' back to this method's caller.
        If moPersist.execBoolean(sSql, lErrNo, sErrDescr) Then
            updtFlagEndDate = True
        End If
    End Function

    '* Updates the effective end date field for the T_Property table 
    '* NOTE: Ensure that you do not send this function a value of Nothing or Missing
    Public Function updtPropertyEndDate(ByVal lPropertyId As Integer, _
                                 ByVal lBegTaxYear As Integer, _
                                 ByVal lEndTaxYear As Integer, _
                                 ByVal dtBegEffDate As Date, _
                                 ByVal dtEndEffDate As Date, _
                                 Optional ByRef lErrNo As Integer = 0, _
                                 Optional ByRef sErrDescr As String = "") As Boolean

        ' Same shape as updtFlagEndDate, but against T_Property and keyed by (mpropertyId,
        ' mbegTaxYear). A row inserted by insertProperty can be closed here by passing the same
        ' lPropertyId and lBegTaxYear it was inserted with.
        Dim sSql As String
        updtPropertyEndDate = False

        sSql = "Update "
        sSql = sSql & "T_Property" & " Set "
        ' The end effective date and the end tax year are written in one statement, so the two
        ' columns change together or not at all.
        sSql = sSql & "mendEffDate = " & parseTimeStamp(dtEndEffDate) & ", "
        sSql = sSql & "mendTaxYear = " & lEndTaxYear
        sSql = sSql & " Where "
        sSql = sSql & "(mpropertyId = " & lPropertyId & " AND mbegTaxYear = " & lBegTaxYear & ")"

        logSQLStatement("test", Now, "updtPropertyEndDate", sSql, 0, "")
        If moPersist.execBoolean(sSql, lErrNo, sErrDescr) Then
            updtPropertyEndDate = True
        End If
    End Function

    '* Updates the effective end date field for the T_Calendar table 
    '* NOTE: Ensure that you do not send this function a value of Nothing or Missing
    Public Function updtCalendarEndDate(ByVal lCalendarId As Integer, _
                                 ByVal dtBegEffDate As Date, _
                                 ByVal dtEndEffDate As Date, _
                                 Optional ByRef lErrNo As Integer = 0, _
                                 Optional ByRef sErrDescr As String = "") As Boolean

        ' Unlike the flag and property updates, this one writes no tax-year column. Only
        ' mendEffDate is set, and the row is found by mcalendarId plus its starting effective
        ' date. dtBegEffDate must therefore equal the stored mbegEffDate once both pass through
        ' parseTimeStamp, or no row matches.
        Dim sSql As String
        updtCalendarEndDate = False

        sSql = "Update "
        sSql = sSql & "T_Calendar" & " Set "
        sSql = sSql & "mendEffDate = " & parseTimeStamp(dtEndEffDate)
        sSql = sSql & " Where "
        ' The begin date is part of the key here, so it goes through parseTimeStamp the same way
        ' as the value being written.
        sSql = sSql & "(mcalendarId = " & lCalendarId & " AND mbegEffDate = " & parseTimeStamp(dtBegEffDate) & ")"

        logSQLStatement("test", Now, "updtCalendarEndDate", sSql, 0, "")
        If moPersist.execBoolean(sSql, lErrNo, sErrDescr) Then
            updtCalendarEndDate = True
        End If
    End Function

    '* Updates the effective end date field for the T_CalendarComponent table 
    '* NOTE: Ensure that you do not send this function a value of Nothing or Missing
    Public Function updtCalendarComponentEndDate(ByVal lCalendarComponentId As Integer, _
                                 ByVal dtBegEffDate As Date, _
                                 ByVal dtEndEffDate As Date, _
                                 Optional ByRef lErrNo As Integer = 0, _
                                 Optional ByRef sErrDescr As String = "") As Boolean

        ' Mirrors updtCalendarEndDate for T_CalendarComponent. The row is keyed by
        ' (mcalendarComponentId, mbegEffDate), and only mendEffDate is changed.
        Dim sSql As String
        updtCalendarComponentEndDate = False

        sSql = "Update "
        sSql = sSql & "T_CalendarComponent" & " Set "
        sSql = sSql & "mendEffDate = " & parseTimeStamp(dtEndEffDate)
        sSql = sSql & " Where "
        ' As with calendars, a component row is told apart by id plus starting effective date
        ' rather than by tax year.
        sSql = sSql & "(mcalendarComponentId = " & lCalendarComponentId & " AND mbegEffDate = " & parseTimeStamp(dtBegEffDate) & ")"

        logSQLStatement("test", Now, "updtCalendarComponentEndDate", sSql, 0, "")
        If moPersist.execBoolean(sSql, lErrNo, sErrDescr) Then
            updtCalendarComponentEndDate = True
        End If
    End Function

#End Region

#Region "Insert Methods"

    '************************************************************************************
    'Inserts
    '************************************************************************************
    Public Function insertCalendar(ByVal lCalendarId As Integer, _
                                       ByVal dtBegEffDate As Date, _
                                       ByVal dtEndEffDate As Date, _
                                       ByVal iTaxYear As Integer, _
                                       ByVal sDescr As String, _
                                       ByVal sDescrShort As String, _
                                       ByVal sOpenStatus As String, _
                                       ByVal sUserId As String, _
                                       ByVal sEffStatus As String, _
                                       ByVal dtChangeTimeStamp As Date, _
                                       Optional ByRef lErrNo As Integer = 0, _
                                       Optional ByRef sErrDescr As String = "") As Boolean

        ' Adds one T_Calendar row from ten values. The column list and the Values list are built
        ' separately and pair up only by position. Adding, removing or moving a column means
        ' editing both lists in the same order, and a count mismatch makes the database reject the
        ' whole statement.
        Dim sSql As String
        insertCalendar = False

        '* Build the column names
        sSql = "Insert  Into "
        ' The Values list below must follow exactly this column order: id, the two effective
        ' dates, tax year, five text columns, then the change timestamp.
        sSql = sSql & "T_Calendar "
        sSql = sSql & "(mcalendarId, "
        sSql = sSql & "mbegEffDate, "
        sSql = sSql & "mendEffDate, "
        sSql = sSql & "mtaxYear, "
        sSql = sSql & "mdescr, "
        sSql = sSql & "mdescrShort, "
        sSql = sSql & "mopenStatus, "
        sSql = sSql & "muserId, "
        sSql = sSql & "meffStatus, "
        sSql = sSql & "mchangeTimeStamp"
        sSql = sSql & ")"

        '* Build the values
        sSql = sSql & " Values ("
        sSql = sSql & lCalendarId & ", "
        sSql = sSql & parseTimeStamp(dtBegEffDate) & ", "
        sSql = sSql & parseTimeStamp(dtEndEffDate) & ", "
        sSql = sSql & iTaxYear & ", "
        ' Each text value is wrapped in single quotes with every embedded quote doubled. For
        ' example, a description O'Brien Park is written as 'O''Brien Park', so the literal ends
        ' where the value ends.
        sSql = sSql & "'" & Replace(sDescr, "'", "''") & "', "
        sSql = sSql & "'" & Replace(sDescrShort, "'", "''") & "', "
        sSql = sSql & "'" & Replace(sOpenStatus, "'", "''") & "', "
        sSql = sSql & "'" & Replace(sUserId, "'", "''") & "', "
        sSql = sSql & "'" & Replace(sEffStatus, "'", "''") & "', "
        ' The final value carries the closing parenthesis instead of a trailing comma, matching
        ' mchangeTimeStamp as the last column named.
        sSql = sSql & parseTimeStamp(dtChangeTimeStamp) & ")"

        logSQLStatement("test", Now, "insertCalendar", sSql, 0, "")
        If moPersist.execBoolean(sSql, lErrNo, sErrDescr) Then
            insertCalendar = True
        End If
    End Function

    Public Function insertCalendarComponent(ByVal lCalendarComponentId As Integer, _
                                       ByVal dtBegEffDate As Date, _
                                       ByVal dtEndEffDate As Date, _
                                       ByVal sDescr As String, _
                                       ByVal dtBegDate As Date, _
                                       ByVal dtEndDate As Date, _
                                       ByVal sUserId As String, _
                                       ByVal sEffStatus As String, _
                                       ByVal dtChangeTimeStamp As Date, _
                                       ByVal lCalendarId As Integer, _
                                       ByVal lCalendarComponentTypeId As Integer, _
                                       Optional ByRef lErrNo As Integer = 0, _
                                       Optional ByRef sErrDescr As String = "") As Boolean

        ' Adds one T_CalendarComponent row. Besides its own effective-date range, the row stores a
        ' separate mbegDate/mendDate pair and two integer links, mcalendarId and
        ' mcalendarComponentTypeId, that are appended bare.
        Dim sSql As String
        insertCalendarComponent = False

        '* Build the column names
        sSql = "Insert  Into "
        sSql = sSql & "T_CalendarComponent "
        sSql = sSql & "(mcalendarComponentId, "
        sSql = sSql & "mbegEffDate, "
        sSql = sSql & "mendEffDate, "
        sSql = sSql & "mdescr, "
        sSql = sSql & "mbegDate, "
        sSql = sSql & "mendDate, "
        sSql = sSql & "muserId, "
        sSql = sSql & "meffStatus, "
        sSql = sSql & "mchangeTimeStamp, "
        sSql = sSql & "mcalendarId, "
        sSql = sSql & "mcalendarComponentTypeId"
        sSql = sSql & ")"

        '* Build the values
        sSql = sSql & " Values ("
        ' The values follow the eleven columns above one for one; the three date pairs and the
        ' change timestamp all go through parseTimeStamp.
        sSql = sSql & lCalendarComponentId & ", "
        sSql = sSql & parseTimeStamp(dtBegEffDate) & ", "
        sSql = sSql & parseTimeStamp(dtEndEffDate) & ", "
        sSql = sSql & "'" & Replace(sDescr, "'", "''") & "', "
        sSql = sSql & parseTimeStamp(dtBegDate) & ", "
        sSql = sSql & parseTimeStamp(dtEndDate) & ", "
        sSql = sSql & "'" & Replace(sUserId, "'", "''") & "', "
        sSql = sSql & "'" & Replace(sEffStatus, "'", "''") & "', "
        sSql = sSql & parseTimeStamp(dtChangeTimeStamp) & ", "
        ' The two linking ids come last, in the same order as the last two columns named above.
        sSql = sSql & lCalendarId & ", "
        sSql = sSql & lCalendarComponentTypeId & ")"

        logSQLStatement("test", Now, "insertCalendarComponent", sSql, 0, "")
        If moPersist.execBoolean(sSql, lErrNo, sErrDescr) Then
            insertCalendarComponent = True
        End If
    End Function

    Public Function insertFlag(ByVal lFlagId As Integer, _
                                 ByVal lBegTaxYear As Integer, _
                                 ByVal lEndTaxYear As Integer, _
                                 ByVal dtBegEffDate As Date, _
                                 ByVal dtEndEffDate As Date, _
                                 ByVal sObjectType As String, _
                                 ByVal lObjectId As Integer, _
                                 ByVal iFlagType As Integer, _
                                 ByVal sNote As String, _
                                 ByVal iFlagState As Integer, _
                                 ByVal iFlagOrigin As Integer, _
                                 ByVal iUserRemovable As Integer, _
                                 ByRef sUserId As String, _
                                 ByVal sEffStatus As String, _
                                 ByVal dtChangeTimeStamp As Date, _
                                 Optional ByRef lErrNo As Integer = 0, _
                                 Optional ByRef sErrDescr As String = "") As Boolean

        ' Adds one T_Flag row of fifteen columns. The row holds both a tax-year range and an
        ' effective-date range, plus an object type string and id that the flag is attached to.
        ' The id and the starting tax year written here are the pair that updtFlagEndDate later
        ' matches on.
        Dim sSql As String
        insertFlag = False

        '* Build the column names
        sSql = "Insert  Into "
        sSql = sSql & "T_Flag "
        sSql = sSql & "("
        sSql = sSql & "mflagId, "
        sSql = sSql & "mbegTaxYear, "
        sSql = sSql & "mendTaxYear, "
        sSql = sSql & "mbegEffDate, "
        sSql = sSql & "mendEffDate, "
        sSql = sSql & "mobjectType, "
        sSql = sSql & "mobjectId, "
        ' mflagType, mflagState, mflagOrigin and muserRemovable are all written from Integer
        ' arguments, so the values below for these four carry no quotes.
        sSql = sSql & "mflagType, "
        sSql = sSql & "mnote, "
        sSql = sSql & "mflagState, "
        sSql = sSql & "mflagOrigin, "
        sSql = sSql & "muserRemovable, "
        sSql = sSql & "muserId, "
        sSql = sSql & "meffStatus, "
        sSql = sSql & "mchangeTimeStamp"
        sSql = sSql & ")"

        '* Build the values
        sSql = sSql & " Values ("
        ' lFlagId and lBegTaxYear are written first. Passing the same two values to
        ' updtFlagEndDate later targets this exact row.
        sSql = sSql & lFlagId & ", "
        sSql = sSql & lBegTaxYear & ", "
        sSql = sSql & lEndTaxYear & ", "
        sSql = sSql & parseTimeStamp(dtBegEffDate) & ", "
        sSql = sSql & parseTimeStamp(dtEndEffDate) & ", "
        ' The object type is text and quoted, while the object id after it is a bare integer.
        sSql = sSql & "'" & Replace(sObjectType, "'", "''") & "', "
        sSql = sSql & lObjectId & ", "
        ' The four integer codes follow in column order: type, then, after the quoted note, state,
        ' origin and user-removable.
        sSql = sSql & iFlagType & ", "
        sSql = sSql & "'" & Replace(sNote, "'", "''") & "', "
        sSql = sSql & iFlagState & ", "
        sSql = sSql & iFlagOrigin & ", "
        sSql = sSql & iUserRemovable & ", "
        sSql = sSql & "'" & Replace(sUserId, "'", "''") & "', "
        sSql = sSql & "'" & Replace(sEffStatus, "'", "''") & "', "
        ' The change timestamp closes the list, matching mchangeTimeStamp as the last column.
        sSql = sSql & parseTimeStamp(dtChangeTimeStamp) & ")"

        logSQLStatement("test", Now, "insertFlag", sSql, 0, "")
        If moPersist.execBoolean(sSql, lErrNo, sErrDescr) Then
            insertFlag = True
        End If
    End Function

    Public Function insertConcurrent(ByVal lConcurrentId As Integer, _
                                           ByVal dtLockedTimeStamp As Date, _
                                           ByVal sMachineId As String, _
                                           ByVal sUserId As String, _
                                           ByVal sObjectType As String, _
                                           ByVal lObjectId As Integer, _
                                           ByVal lTaxYear As Integer, _
                                           ByVal iLockType As Integer, _
                                           ByVal sLockingFunction As String, _
                                           Optional ByRef lErrNo As Integer = 0, _
                                           Optional ByRef sErrDescr As String = "") As Boolean

        ' Adds one T_Concurrent row holding an id, a locked timestamp, the machine and user ids,
        ' an object type and id, a tax year, an integer lock type and the name of the locking
        ' function. Nothing here checks for an existing row for the same object; the method only
        ' reports what execBoolean returns.
        Dim sSql As String
        insertConcurrent = False

        '* Build the column names
        sSql = "Insert  Into "
        sSql = sSql & "T_Concurrent "
        sSql = sSql & "(mconcurrentId, "
        sSql = sSql & "mlockedTimeStamp, "
        sSql = sSql & "mmachineId, "
        sSql = sSql & "muserId, "
        sSql = sSql & "mobjectType, "
        sSql = sSql & "mobjectId, "
        sSql = sSql & "mtaxYear, "
        sSql = sSql & "mlockType, "
        ' The closing parenthesis of the column list is attached to the last column name here, not
        ' appended on its own line as the other methods do.
        sSql = sSql & "mlockingFunction)"

        '* Build the values
        sSql = sSql & " Values "
        ' The opening parenthesis of the Values list is placed with the first value instead of
        ' after the Values keyword; the resulting statement text is the same.
        sSql = sSql & "(" & lConcurrentId & ", "
        sSql = sSql & parseTimeStamp(dtLockedTimeStamp) & ", "
        sSql = sSql & "'" & Replace(sMachineId, "'", "''") & "', "
        sSql = sSql & "'" & Replace(sUserId, "'", "''") & "', "
        sSql = sSql & "'" & Replace(sObjectType, "'", "''") & "', "
        sSql = sSql & lObjectId & ", "
        sSql = sSql & lTaxYear & ", "
        sSql = sSql & iLockType & ", "
        ' mlockingFunction is the last column, so its quoted value also closes the Values list.
        sSql = sSql & "'" & Replace(sLockingFunction, "'", "''") & "')"

        logSQLStatement("test", Now, "insertConcurrent", sSql, 0, "")
        If moPersist.execBoolean(sSql, lErrNo, sErrDescr) Then
            insertConcurrent = True
        End If
    End Function

    Public Function insertTMPInClause(ByVal sMachineId As String, _
                                    ByVal lRandomId As Integer, _
                                    ByVal iReason As Integer, _
                                    ByVal iSmallInt As Integer, _
                                    ByVal lInteger As Integer, _
                                    ByVal sCharacter As String, _
                                    Optional ByRef lErrNo As Integer = 0, _
                                    Optional ByRef sErrDescr As String = "") As Boolean

        ' Adds one TMP_InClause row. The row starts with a quoted machine id and an integer random
        ' id, followed by an integer reason and one value each for the msmallInt, minteger and
        ' mcharacter columns.
        Dim sSql As String
        insertTMPInClause = False

        '* Build the column names
        sSql = "Insert  Into "
        sSql = sSql & "TMP_InClause "
        ' Only the machine id and the character column are text; the other four columns receive
        ' bare integers.
        sSql = sSql & "(mmachineId, "
        sSql = sSql & "mrandomId, "
        sSql = sSql & "mreason, "
        sSql = sSql & "msmallInt, "
        sSql = sSql & "minteger, "
        sSql = sSql & "mcharacter"
        sSql = sSql & ")"

        '* Build the values
        sSql = sSql & " Values ("
        sSql = sSql & "'" & Replace(sMachineId, "'", "''") & "', "
        ' lRandomId, iReason, iSmallInt and lInteger are appended without quotes, in the same
        ' order as their columns.
        sSql = sSql & lRandomId & ", "
        sSql = sSql & iReason & ", "
        sSql = sSql & iSmallInt & ", "
        sSql = sSql & lInteger & ", "
        sSql = sSql & "'" & Replace(sCharacter, "'", "''") & "')"

        logSQLStatement("test", Now, "insertTMPInClause", sSql, 0, "")
        If moPersist.execBoolean(sSql, lErrNo, sErrDescr) Then
            insertTMPInClause = True
        End If
    End Function

    Public Function insertSysType(ByVal iSysTypeId As Integer, _
                                       ByVal lBegTaxYear As Integer, _
                                       ByVal lEndTaxYear As Integer, _
                                       ByVal dtBegEffDate As Date, _
                                       ByVal dtEndEffDate As Date, _
                                       ByVal sTypeCode As String, _
                                       ByVal sDescr As String, _
                                       ByVal iRequired As Integer, _
                                       ByVal iDisplayOrder As Integer, _
                                       ByVal sUserId As String, _
                                       ByVal sEffStatus As String, _
                                       ByVal dtChangeTimeStamp As Date, _
                                       ByVal iSysTypeCategoryId As Integer, _
                                                                 Optional ByRef lErrNo As Integer = 0, _
                                 Optional ByRef sErrDescr As String = "") As Boolean

        ' Adds one T_SysType row with a tax-year range, an effective-date range, a type code and
        ' description, integer required and display-order values, audit columns and a category id.
        ' The thirteen values below are matched to the thirteen columns by position only.
        Dim sSql As String

        insertSysType = False

        '* Build the column names
        sSql = "Insert  Into "
        sSql = sSql & "T_SysType "
        sSql = sSql & "(msysTypeId, "
        sSql = sSql & "mbegTaxYear, "
        sSql = sSql & "mendTaxYear, "
        sSql = sSql & "mbegEffDate, "
        sSql = sSql & "mendEffDate, "
        sSql = sSql & "mtypeCode, "
        sSql = sSql & "mdescr, "
        sSql = sSql & "mrequired, "
        sSql = sSql & "mdisplayOrder, "
        sSql = sSql & "muserId, "
        sSql = sSql & "meffStatus, "
        sSql = sSql & "mchangeTimeStamp, "
        sSql = sSql & "msysTypeCategoryId"
        sSql = sSql & ")"

        '* Build the values
        sSql = sSql & " Values ("
        ' The type id is an Integer argument and is written bare, as are the two tax years after
        ' it.
        sSql = sSql & iSysTypeId & ", "
        sSql = sSql & lBegTaxYear & ", "
        sSql = sSql & lEndTaxYear & ", "
        sSql = sSql & parseTimeStamp(dtBegEffDate) & ", "
        sSql = sSql & parseTimeStamp(dtEndEffDate) & ", "
        sSql = sSql & "'" & Replace(sTypeCode, "'", "''") & "', "
        sSql = sSql & "'" & Replace(sDescr, "'", "''") & "', "
        ' mrequired and mdisplayOrder come from Integer arguments, so they are appended without
        ' quotes.
        sSql = sSql & iRequired & ", "
        sSql = sSql & iDisplayOrder & ", "
        sSql = sSql & "'" & Replace(sUserId, "'", "''") & "', "
        sSql = sSql & "'" & Replace(sEffStatus, "'", "''") & "', "
        sSql = sSql & parseTimeStamp(dtChangeTimeStamp) & ", "
        ' msysTypeCategoryId closes the list as the thirteenth value.
        sSql = sSql & iSysTypeCategoryId & ")"

        logSQLStatement("test", Now, "insertSysType", sSql, 0, "")
        If moPersist.execBoolean(sSql, lErrNo, sErrDescr) Then
            insertSysType = True
        End If
    End Function


    Public Function insertProperty(ByVal lPropertyId As Integer, _
                                       ByVal lBegTaxYear As Integer, _
                                       ByVal lEndTaxYear As Integer, _
                                       ByVal dtBegEffDate As Date, _
                                       ByVal dtEndEffDate As Date, _
                                       ByVal iPropertyType As Integer, _
                                       ByVal sPropertyNumber As String, _
                                       ByVal sPropertyNum1 As String, _
                                       ByVal sPropertyNum2 As String, _
                                       ByVal sRoutingNumber As String, _
                                       ByVal sMapNumber As String, _
                                       ByVal iPoliticalTownship As Integer, _
                                       ByVal sUserId As String, _
                                       ByVal sEffStatus As String, _
                                       ByVal dtChangeTimeStamp As Date, _
                                       ByVal lDeededOwnerID As Integer, _
                                       ByVal sCAMAID As String, _
                                       ByVal sMANUFID As String, _
                                       ByRef iSubType As Integer, _
                                       ByRef arrayPersonal() As String, _
                                       ByVal dtIncorporationDate As Date, _
                                       ByVal dtStartDateOfBusiness As Date, _
                                       ByRef arrayReal() As String, _
                                       Optional ByRef lErrNo As Integer = 0, _
                                       Optional ByRef sErrDescr As String = "") As Boolean

        ' Adds one T_Property row of 67 columns. Nineteen come from scalar arguments, two are
        ' dates with a special case for Date.MinValue, and the rest are read by index from
        ' arrayPersonal slots 1 to 11 and arrayReal slots 1 to 35. Slot 0 of either array is never
        ' read. An array with a smaller upper bound raises IndexOutOfRangeException while the
        ' string is built, before anything is logged or executed.
        Dim sSql As String
        insertProperty = False

        '* Build the column names
        sSql = "Insert  Into "
        sSql = sSql & "T_Property "
        sSql = sSql & "(mpropertyId, "
        sSql = sSql & "mbegTaxYear, "
        sSql = sSql & "mendTaxYear, "
        sSql = sSql & "mbegEffDate, "
        sSql = sSql & "mendEffDate, "
        sSql = sSql & "mpropertyType, "
        sSql = sSql & "mpropertyNumber, "
        sSql = sSql & "mpropertyNum1, "
        sSql = sSql & "mpropertyNum2, "
        sSql = sSql & "mroutingNumber, "
        sSql = sSql & "mmapNumber, "
        sSql = sSql & "mpoliticalTownship, "
        sSql = sSql & "muserId, "
        sSql = sSql & "meffStatus, "
        sSql = sSql & "mchangeTimeStamp, "
        sSql = sSql & "mdeededOwnerId, "
        sSql = sSql & "mCAMAID, "
        sSql = sSql & "mMANUFID, "
        sSql = sSql & "msubType, "
        ' These columns take, in order, arrayPersonal(1) to (6), then the two dates, then
        ' arrayPersonal(7) to (11). The columns from macres through MDELFLAG take arrayReal(1) to
        ' (35) in the same order, so inserting a column means shifting every later array index.
        sSql = sSql & "mstateCharterNumber, mstateEmployerId, mfederalEmployerId, "
        sSql = sSql & "mfederalIndustryCode, msocialSecurityNumber, mvendorLicenseNumber, "
        sSql = sSql & "mincorporationDate, mstartDateOfBusiness, mtypeOfFiler, mformFiled, "
        sSql = sSql & "msupplementalFormsFiled, mbusinessTypeCode, mterminationReason,"
        sSql = sSql & "macres, mqtrQtrSec, mqtrSec, msec, "
        sSql = sSql & "mtownship, mrange, msubdivision, msubSection, "
        sSql = sSql & "mblock, mplat, mpropertyClass, mzoningCode, "
        sSql = sSql & "museCode, mnumberHouseholds, mneighborhood,"
        sSql = sSql & "mcensusTract, mclassExtension, mfrontFootage, "
        sSql = sSql & "mnewConstruction, mwatershed, mdeedVolume, mdeedPage, mplatBook, "
        sSql = sSql & "mplatPage, mmapBook, mmapPage, mpenRemitApplNumber, "
        sSql = sSql & "mexemptApplNumber, mauditorcode, mtreasurerCode, msuspend, mlotsize,MGROUNDRENTFLAG,MGROUNDRENTAMOUNT,MDELFLAG"
        sSql = sSql & ")"

        '* Build the values
        sSql = sSql & " Values ("
        ' The first nineteen values follow the scalar arguments in declaration order, from
        ' lPropertyId through iSubType.
        sSql = sSql & lPropertyId & ", "
        sSql = sSql & lBegTaxYear & ", "
        sSql = sSql & lEndTaxYear & ", "
        sSql = sSql & parseTimeStamp(dtBegEffDate) & ", "
        sSql = sSql & parseTimeStamp(dtEndEffDate) & ", "
        sSql = sSql & iPropertyType & ", "
        sSql = sSql & "'" & Replace(sPropertyNumber, "'", "''") & "', "
        sSql = sSql & "'" & Replace(sPropertyNum1, "'", "''") & "', "
        sSql = sSql & "'" & Replace(sPropertyNum2, "'", "''") & "', "
        sSql = sSql & "'" & Replace(sRoutingNumber, "'", "''") & "', "
        sSql = sSql & "'" & Replace(sMapNumber, "'", "''") & "', "
        sSql = sSql & iPoliticalTownship & ", "
        sSql = sSql & "'" & Replace(sUserId, "'", "''") & "', "
        sSql = sSql & "'" & Replace(sEffStatus, "'", "''") & "', "
        sSql = sSql & parseTimeStamp(dtChangeTimeStamp) & ", "
        sSql = sSql & lDeededOwnerID & ", "
        sSql = sSql & "'" & Replace(sCAMAID, "'", "''") & "', "
        sSql = sSql & "'" & Replace(sMANUFID, "'", "''") & "', "
        sSql = sSql & iSubType & ", "
        ' arrayPersonal(1) to (3) fill mstateCharterNumber, mstateEmployerId and
        ' mfederalEmployerId as quoted text.
        sSql = sSql & "'" & Replace(arrayPersonal(1), "'", "''") & "', "
        sSql = sSql & "'" & Replace(arrayPersonal(2), "'", "''") & "', "
        sSql = sSql & "'" & Replace(arrayPersonal(3), "'", "''") & "', "
        ' mfederalIndustryCode goes through numericLiteral, so "12" is written as 12, "NULL" as
        ' NULL, and anything that does not parse as a number is written as quoted text.
        sSql = sSql & numericLiteral(arrayPersonal(4)) & ", "
        ' arrayPersonal(5) and (6) fill msocialSecurityNumber and mvendorLicenseNumber as quoted
        ' text.
        sSql = sSql & "'" & Replace(arrayPersonal(5), "'", "''") & "', "
        sSql = sSql & "'" & Replace(arrayPersonal(6), "'", "''") & "', "
        ' When the incorporation date was never set and equals Date.MinValue, the literal
        ' 12/31/1899 is passed to parseTimeStamp in its place; any other date is written as given.
        If dtIncorporationDate = Date.MinValue Then
            sSql = sSql & parseTimeStamp("12/31/1899") & ", "
        Else
            sSql = sSql & parseTimeStamp(dtIncorporationDate) & ", "
        End If
        ' The start date of business gets the same Date.MinValue test and the same 12/31/1899
        ' replacement as the incorporation date.
        If dtStartDateOfBusiness = Date.MinValue Then
            sSql = sSql & parseTimeStamp("12/31/1899") & ", "
        Else
            sSql = sSql & parseTimeStamp(dtStartDateOfBusiness) & ", "
        End If
        ' arrayPersonal(7) and (8) fill mtypeOfFiler and mformFiled through numericLiteral.
        sSql = sSql & numericLiteral(arrayPersonal(7)) & ", "
        sSql = sSql & numericLiteral(arrayPersonal(8)) & ", "
        ' arrayPersonal(9), for msupplementalFormsFiled, is always quoted, even when it holds
        ' digits.
        sSql = sSql & "'" & Replace(arrayPersonal(9), "'", "''") & "', "
        ' arrayPersonal(10) and (11) fill mbusinessTypeCode and mterminationReason through
        ' numericLiteral.
        sSql = sSql & numericLiteral(arrayPersonal(10)) & ", "
        sSql = sSql & numericLiteral(arrayPersonal(11)) & ", "
        ' arrayReal(1) fills macres through numericLiteral, so a value such as "2.50" is written
        ' as 2.50.
        sSql = sSql & numericLiteral(arrayReal(1)) & ", "
        ' arrayReal(2) to (6) fill mqtrQtrSec, mqtrSec, msec, mtownship and mrange as quoted text.
        sSql = sSql & "'" & Replace(arrayReal(2), "'", "''") & "', "
        sSql = sSql & "'" & Replace(arrayReal(3), "'", "''") & "', "
        sSql = sSql & "'" & Replace(arrayReal(4), "'", "''") & "', "
        sSql = sSql & "'" & Replace(arrayReal(5), "'", "''") & "', "
        sSql = sSql & "'" & Replace(arrayReal(6), "'", "''") & "', "
        ' arrayReal(7) fills msubdivision through numericLiteral, while (8) to (10), for
        ' msubSection, mblock and mplat, are quoted.
        sSql = sSql & numericLiteral(arrayReal(7)) & ", "
        sSql = sSql & "'" & Replace(arrayReal(8), "'", "''") & "', "
        sSql = sSql & "'" & Replace(arrayReal(9), "'", "''") & "', "
        sSql = sSql & "'" & Replace(arrayReal(10), "'", "''") & "', "
        ' arrayReal(11) to (14) fill mpropertyClass, mzoningCode, museCode and mnumberHouseholds
        ' through numericLiteral.
        sSql = sSql & numericLiteral(arrayReal(11)) & ", "
        sSql = sSql & numericLiteral(arrayReal(12)) & ", "
        sSql = sSql & numericLiteral(arrayReal(13)) & ", "
        sSql = sSql & numericLiteral(arrayReal(14)) & ", "
        ' arrayReal(15) to (17) fill mneighborhood, mcensusTract and mclassExtension as quoted
        ' text.
        sSql = sSql & "'" & Replace(arrayReal(15), "'", "''") & "', "
        sSql = sSql & "'" & Replace(arrayReal(16), "'", "''") & "', "
        sSql = sSql & "'" & Replace(arrayReal(17), "'", "''") & "', "
        ' arrayReal(18) and (19) fill mfrontFootage and mnewConstruction through numericLiteral.
        sSql = sSql & numericLiteral(arrayReal(18)) & ", "
        sSql = sSql & numericLiteral(arrayReal(19)) & ", "
        ' arrayReal(20) to (35) are all quoted text and map in order from mwatershed through
        ' MDELFLAG, including mlotsize and MGROUNDRENTAMOUNT.
        sSql = sSql & "'" & Replace(arrayReal(20), "'", "''") & "', "
        sSql = sSql & "'" & Replace(arrayReal(21), "'", "''") & "', "
        sSql = sSql & "'" & Replace(arrayReal(22), "'", "''") & "', "
        sSql = sSql & "'" & Replace(arrayReal(23), "'", "''") & "', "
        sSql = sSql & "'" & Replace(arrayReal(24), "'", "''") & "', "
        sSql = sSql & "'" & Replace(arrayReal(25), "'", "''") & "', "
        sSql = sSql & "'" & Replace(arrayReal(26), "'", "''") & "', "
        sSql = sSql & "'" & Replace(arrayReal(27), "'", "''") & "', "
        sSql = sSql & "'" & Replace(arrayReal(28), "'", "''") & "', "
        sSql = sSql & "'" & Replace(arrayReal(29), "'", "''") & "', "
        sSql = sSql & "'" & Replace(arrayReal(30), "'", "''") & "', "
        sSql = sSql & "'" & Replace(arrayReal(31), "'", "''") & "', "
        sSql = sSql & "'" & Replace(arrayReal(32), "'", "''") & "', "
        sSql = sSql & "'" & Replace(arrayReal(33), "'", "''") & "', "
        sSql = sSql & "'" & Replace(arrayReal(34), "'", "''") & "', "
        ' The last array value has no trailing comma; the closing parenthesis is appended on the
        ' next step.
        sSql = sSql & "'" & Replace(arrayReal(35), "'", "''") & "'"

        sSql = sSql & ")"

        logSQLStatement("test", Now, "insertProperty", sSql, 0, "")
        If moPersist.execBoolean(sSql, lErrNo, sErrDescr) Then
            insertProperty = True
        End If
    End Function


    ''' <summary>
    ''' Adds one T_RecordingInfo row: a tax-year and effective-date range, an instrument type,
    ''' number and two dates, a book type, book number and page number, audit columns, and
    ''' mpropertyId linking it to a property.
    ''' </summary>
    Public Function insertRecordingInfo(ByVal lRecordingInfoId As Integer, _
                                      ByVal lBegTaxYear As Integer, _
                                      ByVal lEndTaxYear As Integer, _
                                      ByVal dtBegEffDate As Date, _
                                      ByVal dtEndEffDate As Date, _
                                      ByVal iInstrumentType As Integer, _
                                      ByVal sInstrumentNumber As String, _
                                      ByVal dtInstrumentDate As Date, _
                                      ByVal dtRecordedDate As Date, _
                                      ByVal iBookType As Integer, _
                                      ByVal sBookNumber As String, _
                                      ByVal sPageNumber As String, _
                                      ByVal sUserId As String, _
                                      ByVal sEffStatus As String, _
                                      ByVal dtChangeTimeStamp As Date, _
                                      ByVal lPropertyId As Integer, _
                                      Optional ByRef lErrNo As Integer = 0, _
                                      Optional ByRef sErrDescr As String = "") As Boolean

        Dim sSql As String
        insertRecordingInfo = False

        '* Build the column names
        sSql = "Insert  Into "
        ' The column names are grouped several per line, but their order still has to match the
        ' sixteen values below one for one.
        sSql = sSql & "T_RecordingInfo ("
        sSql = sSql & "mrecordingInfoId, mbegTaxYear, mendTaxYear, mbegEffDate, mendEffDate, "
        sSql = sSql & "minstrumentType, minstrumentNumber, minstrumentDate, mrecordedDate, "
        sSql = sSql & "mbookType, mbookNumber, mpageNumber, "
        sSql = sSql & "muserId, meffStatus, mchangeTimeStamp, mpropertyId )"

        '* Build the values
        sSql = sSql & " Values ("
        ' The values keep the column order: id, tax years, effective dates, then the instrument
        ' fields.
        sSql = sSql & lRecordingInfoId & ", "
        sSql = sSql & lBegTaxYear & ", "
        sSql = sSql & lEndTaxYear & ", "
        sSql = sSql & parseTimeStamp(dtBegEffDate) & ", "
        sSql = sSql & parseTimeStamp(dtEndEffDate) & ", "
        sSql = sSql & iInstrumentType & ", "
        sSql = sSql & "'" & Replace(sInstrumentNumber, "'", "''") & "', "
        ' The instrument date and the recorded date go through parseTimeStamp with no
        ' Date.MinValue check, unlike the two dates in insertProperty.
        sSql = sSql & parseTimeStamp(dtInstrumentDate) & ", "
        sSql = sSql & parseTimeStamp(dtRecordedDate) & ", "
        sSql = sSql & iBookType & ", "
        ' Book and page numbers are String arguments and are quoted, so leading zeros or letters
        ' in them are written as given.
        sSql = sSql & "'" & Replace(sBookNumber, "'", "''") & "', "
        sSql = sSql & "'" & Replace(sPageNumber, "'", "''") & "', "
        sSql = sSql & "'" & Replace(sUserId, "'", "''") & "', "
        sSql = sSql & "'" & Replace(sEffStatus, "'", "''") & "', "
        sSql = sSql & parseTimeStamp(dtChangeTimeStamp) & ", "
        ' The property id is the last value and closes the list.
        sSql = sSql & lPropertyId & ")"

        logSQLStatement("test", Now, "insertRecordingInfo", sSql, 0, "")
        If moPersist.execBoolean(sSql, lErrNo, sErrDescr) Then
            insertRecordingInfo = True
        End If
    End Function

    ''' <summary>
    ''' Turns one array value into SQL text for insertProperty. The word NULL, in any case and with
    ''' surrounding spaces ignored, gives an unquoted NULL. Anything that parses as a decimal under
    ''' the invariant culture is written back in invariant form. Anything else is quoted with its
    ''' quotes doubled. For example, " null " gives NULL, "12.50" gives 12.50, "1e3" gives 1000
    ''' because NumberStyles.Float allows exponents, "1,000" gives '1,000' because thousands
    ''' separators are not allowed, and an empty string gives ''.
    ''' </summary>
    Private Function numericLiteral(ByVal sValue As String) As String
        Dim dValue As Decimal
        ' The Nothing test comes first so that Trim is never called on a missing value; Nothing
        ' then fails the parse and falls through to the quoted branch.
        If sValue IsNot Nothing AndAlso String.Equals(sValue.Trim(), "NULL", StringComparison.OrdinalIgnoreCase) Then
            Return "NULL"
        End If
        ' Parsing with InvariantCulture makes the period the decimal separator whatever the
        ' machine's culture, and formatting back with the same culture keeps a period in the
        ' statement text.
        If Decimal.TryParse(sValue, NumberStyles.Float, CultureInfo.InvariantCulture, dValue) Then
            Return dValue.ToString(CultureInfo.InvariantCulture)
        End If
        ' Values that are neither NULL nor numeric are kept as text, so a non-numeric entry
        ' reaches the column as a quoted string rather than being dropped.
        Return "'" & Replace(sValue, "'", "''") & "'"
    End Function
#End Region

End Class
