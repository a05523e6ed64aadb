' Reads property tax reference data for the Tran class: property descriptions, lots, party links,
' tax calendars with their components and component types, and transfer history rows. Every method
' follows the same path. It concatenates a SELECT statement from its arguments and passes the text
' to TransactionLog.logSQLStatement. It then runs the statement through the shared moPersist
' object, either into the caller's two-dimensional string array sData or into a named DataTable.
' The Boolean result reports only whether that persistence call succeeded. The methods share no
' state beyond moPersist and need no particular call order.
Option Strict Off
Option Explicit On

Imports Norrenia.MVPTax.MD
Imports Norrenia.MVPTax.MD.PS
Imports System

Partial Public Class Tran
    Inherits baseTran

	''' <summary>
	''' getDescription returns the active description rows of one property whose tax-year span
	''' covers lEffTaxYear, loaded into dtTable as a table named "Note". Only the DataTable path
	''' runs, so sData is left untouched. lErrNo and sErrDescr are not passed on either, so they
	''' keep whatever the caller supplied.
	''' </summary>
	Public Function getDescription(ByVal lPropertyId As Integer, ByVal lEffTaxYear As Integer, ByRef sData(,) As String, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

		' Assigning the function name sets the return value early; it stays False unless the fill
		' below succeeds.
		getDescription = False
		
		Dim sSql As String
		
		' Each fragment starts or ends with a space (" Select ", " From ", " Where ") so the
		' concatenated keywords never run into column or table names.
		sSql = " Select "
        sSql = sSql & "mdescriptionId, mbegTaxYear, mendTaxYear, mbegEffDate, mendEffDate, mlegalDescription, mlocStrDir, mlocStrNo, mlocStrName, "
        sSql = sSql & "mlocStrSuffix, mlocCity, mlocState, mlocZipCode, mlocDescription, muserId, meffStatus, mchangeTimeStamp, mpropertyId, mlocStrNo2, mlocStrPreType, mlocStrSuffixDir, mcountry, msecondaryAddress"
		sSql = sSql & " From "
		sSql = sSql & "T_Description"
		sSql = sSql & " Where "
		' The id is concatenated as a bare number; for example lPropertyId 1234 yields
		' "(mpropertyId  = 1234)".
		sSql = sSql & "(mpropertyId  = " & lPropertyId & ")"
		' Limits rows to status 'A'; the same filter appears in almost every query here.
		sSql = sSql & " AND (meffStatus = 'A')"
		sSql = sSql & " AND ("
		' The tax-year range is inclusive at both ends. lEffTaxYear 2010 matches a row spanning
		' 2008 to 2010 and one spanning 2010 to 2015, but not one ending in 2009.
		sSql = sSql & lEffTaxYear & " BETWEEN mbegTaxYear AND mendTaxYear)"
		' The statement is logged before it runs, so it is recorded even when the fill fails;
		' every method here uses the same "test" label and Now timestamp.
		TransactionLog.logSQLStatement("test", Now, "getDescription", sSql)
		
		If moPersist.execFillDataTable("Note", dtTable, sSql) Then
			getDescription = True
		End If
		
	End Function

	''' <summary>
	''' getCalendarCountByTaxYear counts active calendar rows for one tax year whose effective
	''' window contains dtEffdate, and the single count lands in sData. No explicit False assignment
	''' comes before the fill, but a Boolean function result defaults to False, so a failed fill
	''' still returns False.
	''' </summary>
	Public Function getCalendarCountByTaxYear(ByVal iTaxYear As Integer, ByVal dtEffdate As Date, ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		
		Dim sSql As String
		
		sSql = " Select "
		sSql = sSql & "Count(mtaxYear)"
		sSql = sSql & " From "
		sSql = sSql & "T_Calendar"
		sSql = sSql & " Where "
		sSql = sSql & "(mtaxYear = " & iTaxYear & ")"
		sSql = sSql & " AND (meffStatus = 'A')"
		sSql = sSql & " AND ("
		' Parser.parseTimeStamp turns the Date into the literal placed in the SQL, and BETWEEN
		' makes both mbegEffDate and mendEffDate inclusive bounds.
		sSql = sSql & Parser.parseTimeStamp(dtEffdate)
		sSql = sSql & " BETWEEN mbegEffDate AND mendEffDate)"
		TransactionLog.logSQLStatement("test", Now, "getCalendarCountByTaxYear", sSql)

        ' Unlike the DataTable fills, execFillArray receives lErrNo and sErrDescr ByRef, so the
        ' caller sees any error number and text it reports.
        If moPersist.execFillArray(sSql, sData, Integer.MaxValue, False, False, lErrNo, sErrDescr) Then
				getCalendarCountByTaxYear = True
		End If
		
	End Function

	''' <summary>
	''' getCalendar fetches the full active calendar rows for a tax year effective on dtEffdate,
	''' loaded into sData. The WHERE clause filters only on iTaxYear, active status and the date, so
	''' matching rows come back regardless of property type.
	''' </summary>
	Public Function getCalendar(ByVal lPropertyType As Long, ByVal iTaxYear As Integer, ByRef dtEffdate As Date, ByRef sData(,) As String, ByVal dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		
        getCalendar = False
        Dim sSql As String

        sSql = " Select "
        sSql = sSql & "mcalendarId, mbegEffDate, mendEffDate, mtaxYear, mdescr, mdescrShort, mopenStatus, muserId, meffStatus, mchangeTimeStamp"
        sSql = sSql & " From "
        sSql = sSql & "T_Calendar"
        sSql = sSql & " Where "
        sSql = sSql & "(mtaxYear = " & iTaxYear & ")"
        sSql = sSql & " AND (meffStatus = 'A')"
        sSql = sSql & " AND ("
        sSql = sSql & Parser.parseTimeStamp(dtEffdate)
        sSql = sSql & " BETWEEN mbegEffDate AND mendEffDate)"
        TransactionLog.logSQLStatement("test", Now, "getCalendar", sSql)

        If moPersist.execFillArray(sSql, sData, Integer.MaxValue, False, False, lErrNo, sErrDescr) Then
            getCalendar = True
        End If

    End Function

	''' <summary>
	''' getCalendarByCalendarId looks up one calendar by id, but only if it is active and dtEffdate
	''' falls inside its effective window. A known id whose window does not contain the date yields
	''' no row.
	''' </summary>
	Public Function getCalendarByCalendarId(ByVal lCalendarId As Integer, ByVal dtEffdate As Date, ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		
		getCalendarByCalendarId = False
		
		Dim sSql As String
		
		sSql = " Select "
		sSql = sSql & "mcalendarId, mbegEffDate, mendEffDate, mtaxYear, mdescr, mdescrShort, mopenStatus, muserId, meffStatus, mchangeTimeStamp"
		sSql = sSql & " From "
		sSql = sSql & "T_Calendar"
		sSql = sSql & " Where "
		sSql = sSql & "(mcalendarId = " & lCalendarId & ")"
		sSql = sSql & " AND (meffStatus = 'A')"
		sSql = sSql & " AND ("
		sSql = sSql & Parser.parseTimeStamp(dtEffdate)
		sSql = sSql & " BETWEEN mbegEffDate AND mendEffDate)"
		TransactionLog.logSQLStatement("test", Now, "getCalendarByCalendarId", sSql)

        If moPersist.execFillArray(sSql, sData, Integer.MaxValue, False, False, lErrNo, sErrDescr) Then
            getCalendarByCalendarId = True
        End If

    End Function

	''' <summary>
	''' getCalendarComponent applies the same pattern to a single calendar component by id,
	''' effective-dated on dtEffdate. The returned columns include the component's own
	''' mbegDate/mendDate span and its calendar and type ids.
	''' </summary>
	Public Function getCalendarComponent(ByVal lCalendarComponentId As Integer, ByRef dtEffdate As Date, ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		
		getCalendarComponent = False
		
        Dim sSql As String

        sSql = " Select "
        sSql = sSql & "mcalendarComponentId, mbegEffDate, mendEffDate, mdescr, mbegDate, mendDate, muserId, meffStatus, mchangeTimeStamp, mcalendarId, mcalendarComponentTypeId"
        sSql = sSql & " From "
        sSql = sSql & "T_CalendarComponent"
        sSql = sSql & " Where "
        sSql = sSql & "(mcalendarComponentId = " & lCalendarComponentId & ")"
        sSql = sSql & " AND (meffStatus = 'A')"
        sSql = sSql & " AND ("
        sSql = sSql & Parser.parseTimeStamp(dtEffdate)
        sSql = sSql & " BETWEEN mbegEffDate AND mendEffDate)"
        TransactionLog.logSQLStatement("test", Now, "getCalendarComponent", sSql)

        If moPersist.execFillArray(sSql, sData, Integer.MaxValue, False, False, lErrNo, sErrDescr) Then
            getCalendarComponent = True
        End If

    End Function

    ''' <summary>
    ''' getAllCalendarTaxYears lists every active calendar for one property type effective on
    ''' dtEffdate, newest tax year first. The same statement is executed twice, once into sData and
    ''' once into dtTable as "CalendarItems", so callers can use either form.
    ''' </summary>
    Public Function getAllCalendarTaxYears(ByVal lPropertyType As Long, ByVal dtEffdate As Date, ByRef sData(,) As String, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        getAllCalendarTaxYears = False
        Dim sSql As String
        '1/29/08 Fix for TRS-8365
        sSql = " Select "
        sSql = sSql & "mcalendarId, mbegEffDate, mendEffDate, mtaxYear, mdescr, mdescrShort, "
        sSql = sSql & "mopenStatus, muserId, meffStatus, mchangeTimeStamp,mpropertyType"
        sSql = sSql & " From "
        sSql = sSql & "T_Calendar"
        sSql = sSql & " Where "
        ' Status and property type share one parenthesised clause, and lPropertyType is
        ' concatenated as a bare number.
        sSql = sSql & "(meffStatus = 'A' and mpropertyType = " & lPropertyType & ")"
        sSql = sSql & " AND ("
        sSql = sSql & Parser.parseTimeStamp(dtEffdate)
        sSql = sSql & " BETWEEN mbegEffDate AND mendEffDate)"
        ' DESC ordering puts the latest tax year in the first row, for example 2011, 2010, 2009 in
        ' that order.
        sSql = sSql & " Order By mtaxYear DESC "
        TransactionLog.logSQLStatement("test", Now, "getAllCalendarTaxYears", sSql)

        ' The array fill runs first and alone receives lErrNo and sErrDescr, so those outputs
        ' describe only this call.
        If moPersist.execFillArray(sSql, sData, Integer.MaxValue, False, False, lErrNo, sErrDescr) Then
            getAllCalendarTaxYears = True
        End If

        ' Either fill succeeding sets the result to True, so True does not guarantee that both
        ' sData and dtTable were filled.
        If moPersist.execFillDataTable("CalendarItems", dtTable, sSql) Then
            getAllCalendarTaxYears = True
        End If

    End Function


	''' <summary>
	''' getALLCalendarComponents returns every active component of one calendar effective on
	''' dtEffdate, into sData only. Unlike getCalendarComponents, it carries no type description.
	''' </summary>
	Public Function getALLCalendarComponents(ByVal lCalendarId As Integer, ByRef dtEffdate As Date, ByRef sData(,) As String, ByVal dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		
		getALLCalendarComponents = False
		
		Dim sSql As String
		
		sSql = " Select "
		sSql = sSql & "mcalendarComponentId, mbegEffDate, mendEffDate, mdescr, mbegDate, mendDate, muserId, meffStatus, mchangeTimeStamp, mcalendarId, mcalendarComponentTypeId"
		sSql = sSql & " From "
		sSql = sSql & "T_CalendarComponent"
		sSql = sSql & " Where "
		sSql = sSql & "(mcalendarId = " & lCalendarId & ")"
		sSql = sSql & " AND (meffStatus = 'A')"
		sSql = sSql & " AND ("
		sSql = sSql & Parser.parseTimeStamp(dtEffdate)
		sSql = sSql & " BETWEEN mbegEffDate AND mendEffDate)"
		TransactionLog.logSQLStatement("test", Now, "getALLCalendarComponents", sSql)
		
        If moPersist.execFillArray(sSql, sData, Integer.MaxValue, False, False, lErrNo, sErrDescr) Then
            getALLCalendarComponents = True
        End If

    End Function

	''' <summary>
	''' getCalendarComponents returns the active components of one calendar with their type
	''' description, into dtTable as "CalendarComponentItems". Only the DataTable path runs, so
	''' sData, lErrNo and sErrDescr are left as the caller passed them.
	''' </summary>
	Public Function getCalendarComponents(ByVal lCalendarId As Integer, ByVal dtEffdate As Date, ByRef sData(,) As String, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		
        getCalendarComponents = False
        Dim sSql As String

        sSql = " SELECT T_CalendarComponent.mcalendarComponentId,T_CalendarComponent.mbegEffDate, T_CalendarComponent.mendEffDate, T_CalendarComponent.mdescr, T_CalendarComponent.mbegDate, T_CalendarComponent.mendDate, T_CalendarComponent.muserId, "
        ' The inner join adds the type's mdescr as componentdesc. It also drops any component
        ' whose type id has no matching T_CalendarComponentType row.
        sSql = sSql & " T_CalendarComponent.meffStatus, T_CalendarComponent.mchangeTimeStamp, T_CalendarComponent.mcalendarId, T_CalendarComponent.mcalendarComponentTypeId, T_CalendarComponentType.mdescr as componentdesc FROM T_CalendarComponent INNER JOIN " & _
                "T_CalendarComponentType ON T_CalendarComponent.mcalendarComponentTypeId = T_CalendarComponentType.mcalendarComponentTypeId"
        sSql = sSql & " Where "
        ' Columns are qualified with table names because both joined tables carry mdescr,
        ' meffStatus and effective dates. Only the component's status and dates are filtered; the
        ' joined type row is used whatever its own status.
        sSql = sSql & "(T_CalendarComponent.mcalendarId = " & lCalendarId & ")"
        sSql = sSql & " AND (T_CalendarComponent.meffStatus = 'A')"
        sSql = sSql & " AND ("
        sSql = sSql & Parser.parseTimeStamp(dtEffdate)
        sSql = sSql & " BETWEEN T_CalendarComponent.mbegEffDate AND T_CalendarComponent.mendEffDate)"

        TransactionLog.logSQLStatement("test", Now, "getCalendarComponents", sSql)

        If moPersist.execFillDataTable("CalendarComponentItems", dtTable, sSql) Then
            getCalendarComponents = True
        End If

    End Function

	''' <summary>
	''' getCalendarComponentByComponentType finds components of a given type that are in force on
	''' dtEffDate, limited to calendars of lPropertyType. A row qualifies only when three date
	''' windows all contain dtEffDate and both the component and its calendar are active.
	''' </summary>
	Public Function getCalendarComponentByComponentType(ByVal lPropertyType As Long, ByVal lCalendarComponentTypeId As Long, ByVal dtEffDate As Date, ByVal dtCurrEffDate As Date, ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		
        getCalendarComponentByComponentType = False

        Dim sSql As String

        sSql = " Select "
        sSql = sSql & "mcalendarComponentId, A.mbegEffDate, A.mendEffDate, A.mdescr, mbegDate, mendDate, A.muserId, A.meffStatus, A.mchangeTimeStamp, A.mcalendarId, mcalendarComponentTypeId"
        sSql = sSql & " From "
        ' Parser.parseAlias() supplies the text placed between each table name and its alias. A
        ' and B must stay in step with the qualified column names in the select list and the WHERE
        ' clause.
        sSql = sSql & "T_CalendarComponent " & Parser.parseAlias() & " A join T_Calendar " & Parser.parseAlias() & " B on A.mcalendarId = B.mcalendarId "
        sSql = sSql & " Where "
        sSql = sSql & "(mcalendarComponentTypeId = " & lCalendarComponentTypeId & ")"
        sSql = sSql & " AND (A.meffStatus = 'A')"
        sSql = sSql & " AND ("
        ' The first check requires dtEffDate to lie within the component's own mbegDate..mendDate
        ' span, not just its record dates. A component whose span has ended is excluded even while
        ' its record is still effective.
        sSql = sSql & Parser.parseTimeStamp(dtEffDate)
        sSql = sSql & " BETWEEN mbegDate AND mendDate)"
        sSql = sSql & " AND ("
        ' The second check is the component record's effective window, as in the other component
        ' queries.
        sSql = sSql & Parser.parseTimeStamp(dtEffDate)
        sSql = sSql & " BETWEEN A.mbegEffDate AND A.mendEffDate)"
        ' The calendar must also be active and effective on the same date, so a component under an
        ' expired or inactive calendar is excluded.
        sSql = sSql & " and B.meffStatus = 'A'"
        sSql = sSql & "  AND ("
        sSql = sSql & Parser.parseTimeStamp(dtEffDate)
        sSql = sSql & " BETWEEN B.mbegEffDate AND B.mendEffDate)"
        ' The property type is matched on the calendar, so if no calendar of that type qualifies,
        ' nothing is returned.
        sSql = sSql & " and B.mpropertyType = " & lPropertyType


        TransactionLog.logSQLStatement("test", Now, "getCalendarComponentByComponentType", sSql)

        If moPersist.execFillArray(sSql, sData, Integer.MaxValue, False, False, lErrNo, sErrDescr) Then
            getCalendarComponentByComponentType = True
        End If

    End Function

	''' <summary>
	''' getCalendarComponentTypeByTypeId returns one component type by id if it is active on
	''' dtEffdate; mdateRangeType is among its columns.
	''' </summary>
	Public Function getCalendarComponentTypeByTypeId(ByVal lTypeId As Integer, ByRef dtEffdate As Date, ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		
		getCalendarComponentTypeByTypeId = False
		
		Dim sSql As String
		
		sSql = " Select "
		sSql = sSql & "mcalendarComponentTypeId, mbegEffDate, mendEffDate, mdescr, mdateRangeType, muserId, meffStatus, mchangeTimeStamp"
		sSql = sSql & " From "
		sSql = sSql & "T_CalendarComponentType"
		sSql = sSql & " Where "
		sSql = sSql & "(mcalendarComponentTypeId = " & lTypeId & ")"
		sSql = sSql & " AND (meffStatus = 'A')"
		sSql = sSql & " AND ("
		sSql = sSql & Parser.parseTimeStamp(dtEffdate)
		sSql = sSql & " BETWEEN mbegEffDate AND mendEffDate)"
		TransactionLog.logSQLStatement("test", Now, "getCalendarComponentTypeByTypeId", sSql)

        If moPersist.execFillArray(sSql, sData, Integer.MaxValue, False, False, lErrNo, sErrDescr) Then
            getCalendarComponentTypeByTypeId = True
        End If

    End Function

	''' <summary>
	''' getAllCalendarComponentTypes returns every active component type effective on dtEffdate. It
	''' has no ORDER BY, so row order is whatever the database yields.
	''' </summary>
	Public Function getAllCalendarComponentTypes(ByVal dtEffdate As Date, ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        getAllCalendarComponentTypes = False

        Dim sSql As String

        sSql = " Select "
        sSql = sSql & "mcalendarComponentTypeId, mbegEffDate, mendEffDate, mdescr, mdateRangeType, muserId, meffStatus, mchangeTimeStamp"
        sSql = sSql & " From "
        sSql = sSql & "T_CalendarComponentType"
        sSql = sSql & " Where "
        sSql = sSql & "(meffStatus = 'A')"
        sSql = sSql & " AND ("
        sSql = sSql & Parser.parseTimeStamp(dtEffdate)
        sSql = sSql & " BETWEEN mbegEffDate AND mendEffDate)"
        TransactionLog.logSQLStatement("test", Now, "getAllCalendarComponentTypes", sSql)

        If moPersist.execFillArray(sSql, sData, Integer.MaxValue, False, False, lErrNo, sErrDescr) Then
            getAllCalendarComponentTypes = True
        End If

    End Function


	''' <summary>
	''' getPartyProperty returns the active party-to-property links of one property whose tax-year
	''' span covers lEffTaxYear, into dtTable named "PartyProperty". This path does not touch sData
	''' or the error outputs.
	''' </summary>
	Public Function getPartyProperty(ByVal lPropertyId As Integer, ByVal lEffTaxYear As Integer, ByRef sData(,) As String, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		
		getPartyProperty = False
		
		Dim sSql As String
		
		sSql = " Select "
		sSql = sSql & "mpartyPropertyId, mbegTaxYear, mendTaxYear, mbegEffDate, mendEffDate, mpartyType, muserId, "
		sSql = sSql & "meffStatus, mchangeTimeStamp, mypartyPropertyId, mpropertyId, mpartyId"
		sSql = sSql & " From "
		sSql = sSql & "T_PartyProperty"
		sSql = sSql & " Where "
		sSql = sSql & "(mpropertyId  = " & lPropertyId & ")"
		sSql = sSql & " AND (meffStatus = 'A')"
		sSql = sSql & " AND ("
		sSql = sSql & lEffTaxYear & " BETWEEN mbegTaxYear AND mendTaxYear)"
		TransactionLog.logSQLStatement("test", Now, "getPartyProperty", sSql)
		
		If moPersist.execFillDataTable("PartyProperty", dtTable, sSql) Then
			getPartyProperty = True
		End If
		
	End Function

	''' <summary>
	''' getPropertyIdByPartyIdFromPartyProperty is a reverse lookup that returns only mpropertyId
	''' for each active link of a party effective on dtEffdate. A party linked to several properties
	''' yields several rows, and repeats are not collapsed because there is no DISTINCT.
	''' </summary>
	Public Function getPropertyIdByPartyIdFromPartyProperty(ByVal lPartyID As Integer, ByVal dtEffdate As Date, ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		
		getPropertyIdByPartyIdFromPartyProperty = False
		
		Dim sSql As String
				
		sSql = " Select "
		sSql = sSql & "mpropertyId"
		sSql = sSql & " From "
		sSql = sSql & "T_PartyProperty"
		sSql = sSql & " Where "
		sSql = sSql & "(mpartyId = " & lPartyID & ")"
		sSql = sSql & " AND (meffStatus = 'A')"
		sSql = sSql & " AND ("
		sSql = sSql & Parser.parseTimeStamp(dtEffdate)
		sSql = sSql & " BETWEEN mbegEffDate AND mendEffDate)"
	    TransactionLog.logSQLStatement("test", Now, "getPropertyIdByPartyIdFromPartyProperty", sSql)

        If moPersist.execFillArray(sSql, sData, Integer.MaxValue, False, False, lErrNo, sErrDescr) Then
            getPropertyIdByPartyIdFromPartyProperty = True
        End If

    End Function


	''' <summary>
	''' getAllDescrLot returns the active lot rows of a property for a tax year, sorted by lot.
	''' lEffTaxYear is declared ByRef but is only read here.
	''' </summary>
	Public Function getAllDescrLot(ByVal lPropertyId As Integer, ByRef lEffTaxYear As Integer, ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		
		getAllDescrLot = False
		
		Dim sSql As String
		
		sSql = " Select "
		sSql = sSql & "mdescrLotId, mbegTaxYear, mendTaxYear, mbegEffDate, mendEffDate, mlot, msublot, muserId, meffStatus, mchangeTimeStamp, mpropertyId"
		sSql = sSql & " From "
		sSql = sSql & "T_DescrLot"
		sSql = sSql & " Where "
		sSql = sSql & "(mpropertyId  = " & lPropertyId & ")"
		sSql = sSql & " AND (meffStatus = 'A')"
		sSql = sSql & " AND ("
		sSql = sSql & lEffTaxYear & " BETWEEN mbegTaxYear AND mendTaxYear)"
		' Ordering is on mlot alone, so rows sharing a lot have no defined order among their
		' sublots.
		sSql = sSql & " Order By mlot"
		TransactionLog.logSQLStatement("test", Now, "getAllDescrLot", sSql)
		
        If moPersist.execFillArray(sSql, sData, Integer.MaxValue, False, False, lErrNo, sErrDescr) Then
            getAllDescrLot = True
        End If

    End Function

	''' <summary>
	''' getAllTransferFrom returns every T_TransferFrom row for a transfer history id. Unlike the
	''' property and calendar lookups, it has no status or effective-date filter, so all rows of the
	''' transfer come back.
	''' </summary>
	Public Function getAllTransferFrom(ByVal lTransferHistoryId As Integer, ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		
		getAllTransferFrom = False
		
		Dim sSql As String
		
		sSql = " Select "
		sSql = sSql & "mtransferFromId, mpropertyType, mpropertyNumber, mdeededOwner, mmapNumber, muserId, mchangeTimeStamp, mpropertyId, mtransferHistoryId, mtaxSetId, mtransferStatus,mward,msection "
		sSql = sSql & " From "
		sSql = sSql & "T_TransferFrom"
		sSql = sSql & " Where "
		sSql = sSql & "(mtransferHistoryId  = " & lTransferHistoryId & ")"
		TransactionLog.logSQLStatement("test", Now, "getAllTransferFrom", sSql)

        If moPersist.execFillArray(sSql, sData, Integer.MaxValue, False, False, lErrNo, sErrDescr) Then
            getAllTransferFrom = True
        End If

    End Function

	''' <summary>
	''' getAllTransferToLot uses the same unfiltered pattern, keyed by the transfer-to id, and
	''' returns lot, sublot and mdescrLotId for each row.
	''' </summary>
	Public Function getAllTransferToLot(ByVal lTransferToID As Integer, ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		
		getAllTransferToLot = False
		
		Dim sSql As String
		
		sSql = " Select "
		sSql = sSql & "mtransferToLotId, mlot, msubLot, muserId, mchangeTimeStamp, mtransferToId, mdescrLotId"
		sSql = sSql & " From "
		sSql = sSql & "T_TransferToLot"
		sSql = sSql & " Where "
		sSql = sSql & "(mtransferToId  = " & lTransferToID & ")"
		TransactionLog.logSQLStatement("test", Now, "getAllTransferToLot", sSql)
		
        If moPersist.execFillArray(sSql, sData, Integer.MaxValue, False, False, lErrNo, sErrDescr) Then
            getAllTransferToLot = True
        End If

    End Function

	''' <summary>
	''' getAllTransferTo returns the full transfer-to rows for a transfer history id, unfiltered by
	''' status or date. The rows include values, legal description, owner name and address, location
	''' fields, ward and section.
	''' </summary>
	Public Function getAllTransferTo(ByVal lTransferHistoryId As Integer, ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		
		getAllTransferTo = False
		
		Dim sSql As String
		
        sSql = " Select "
        sSql = sSql & "mtransferToId, mretired, mpropertyType, mpropertyNumber, mmapNumber, mdeededOwner, mlandValue, "
        sSql = sSql & "mimprovementValue, mlegalDescription, macres, mqtrQtrSec, mqtrSec, msec, mtownship, mrange, msubdivision, "
        sSql = sSql & "msubSection, mblock, mplat, mname, mfirstName, mmiddleInitial, mlastName, mnameSuffix, mbusiness, mstreetName, "
        sSql = sSql & "mstreetNumber, mstreetDirection, mstreetSuffix, mcity, mstate, mzipCode, mcountry, mattentionLine, muserId, mchangeTimeStamp, mpropertyId, mrecordingInfoId, mtransferHistoryId, mtaxSetId, "
        sSql = sSql & "mownerOccupied, mtransferStatus, mdeededOwnerID, mlocStrNo, mlocStrDir, mlocStrName, mlocStrSuffix, mlocCity, mlocState, mlocZipCode, mlocDescription,mlocStrSuffixDir,msecondaryAddress, moldPropertyNumber, mpropertyClass, minstrumentType,mgroundrentamount,mward,msection "
        sSql = sSql & " From "
        sSql = sSql & "T_TransferTo"
        sSql = sSql & " Where "
        sSql = sSql & "(mtransferHistoryId  = " & lTransferHistoryId & ")"
        TransactionLog.logSQLStatement("test", Now, "getAllTransferTo", sSql)
		
        If moPersist.execFillArray(sSql, sData, Integer.MaxValue, False, False, lErrNo, sErrDescr) Then
            getAllTransferTo = True
        End If
    End Function


    ''' <summary>
    ''' getTransferToProperty returns only mpropertyNumber for each transfer-to row in a transfer
    ''' history, one row per T_TransferTo record.
    ''' </summary>
    Public Function getTransferToProperty(ByVal lTransferHistoryId As Integer, ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        getTransferToProperty = False

        Dim sSql As String

        sSql = " Select "
        sSql = sSql & "mpropertyNumber"
        sSql = sSql & " From "
        sSql = sSql & "T_TransferTo"
        sSql = sSql & " Where "
        sSql = sSql & "(mtransferHistoryId  = " & lTransferHistoryId & ")"
        ' The log label here is "getAllTransferToProperty", which differs from the method name, so
        ' log searches must use that label.
        TransactionLog.logSQLStatement("test", Now, "getAllTransferToProperty", sSql)

        If moPersist.execFillArray(sSql, sData, Integer.MaxValue, False, False, lErrNo, sErrDescr) Then
            getTransferToProperty = True
        End If

    End Function

End Class
