' Reads tax-system records by building SQL text with the caller's filter values written into it,
' then passing that text to moPersist. Most methods first log the statement through
' logSQLStatement with the label "test" and their own name. Results come back in one of two ways:
' execFillArray fills the 2-D string array sData and the error number and description by
' reference, or execFillDataTable fills a named DataTable. Year-based readers keep active rows
' (meffStatus 'A') whose tax-year range covers the given year, and the "FromFuture" readers look
' for the earliest begin year after it. Each public method returns the Boolean from its
' persistence call.
Imports Norrenia.MVPTax.MD.PS
Imports Norrenia.MVPTax

Partial Public Class Tran
	Inherits baseTran

	'****************************************************************

	Public Function getAllOfficeHolderByCountyParameterId(
			ByVal lCountyParameterId As Integer,
			ByVal lEffTaxYear As Integer,
			ByRef sData(,) As String,
			Optional ByRef lErrNo As Integer = 0,
			Optional ByRef sErrDescr As String = "") As Boolean

		Dim bIsSuccessful As Boolean
		Dim sSql As String

		' Only active rows whose inclusive tax-year range covers lEffTaxYear qualify; for 2020, a
		' row spanning 2018 to 2020 matches because BETWEEN includes both ends, while a row
		' starting in 2021 does not. No Order By is given, so the row order is whatever the
		' database returns.
		sSql = " Select "
		sSql = sSql & "mofficeHolderId, mbegTaxYear, mendTaxYear, mbegEffDate, mendEffDate, "
		sSql = sSql & "mofficePartyType, muserId, meffStatus, mchangeTimeStamp, mcountyParameterId, "
		sSql = sSql & "mpartyId"
		sSql = sSql & " From "
		sSql = sSql & "T_OfficeHolder"
		sSql = sSql & " Where "
		sSql = sSql & "(mcountyParameterId = " & lCountyParameterId & ")"
		sSql = sSql & " AND (meffStatus = 'A')"
		sSql = sSql & " AND ("
		sSql = sSql & lEffTaxYear & " BETWEEN mbegTaxYear AND mendTaxYear)"

		' The statement is logged under this method's name before it runs, with the fixed label
		' "test" and zero and empty error values.
		logSQLStatement("test", Now, "getAllOfficeHolderByCountyParameterId", sSql, 0, "")

		' sData, lErrNo and sErrDescr go to execFillArray by reference, and its Boolean is
		' returned unchanged, so a False here comes straight from the persistence layer.
		bIsSuccessful = moPersist.execFillArray(sSql, sData, , , , lErrNo, sErrDescr)
		getAllOfficeHolderByCountyParameterId = bIsSuccessful

	End Function

	''' <summary>
	''' Unlike the array-based readers, this one puts its result into dtTable as a table named
	''' "SearchCriteria"; the search type, active status and tax-year range choose the rows.
	''' </summary>
	Public Function getAllSearchCriteria(
				ByRef isearchType As Integer,
				ByVal lEffTaxYear As Integer,
				ByRef sData(,) As String,
				ByRef dtTable As System.Data.DataTable,
				Optional ByRef lErrNo As Integer = 0,
				Optional ByRef sErrDescr As String = "") As Boolean

		Dim bIsSuccessful As Boolean
		Dim sSql As String

		sSql = " Select "
		sSql = sSql & "msearchCriteriaId, mbegTaxYear, mendTaxYear, mbegEffDate, mendEffDate, msearchType, mcriteriaTable,mcriteriaName, mcriteriaDescription,mcriteriaType,mcriteriaLength, muserId, meffStatus, mchangeTimeStamp"
		sSql = sSql & " From "
		sSql = sSql & "T_SearchCriteria"
		sSql = sSql & " Where "
		' isearchType is passed ByRef but is only read here, where its value is written into the
		' filter as a number.
		sSql = sSql & "(msearchType  = " & isearchType & ")"
		sSql = sSql & " AND (meffStatus = 'A')"
		sSql = sSql & " AND ("
		sSql = sSql & lEffTaxYear & " BETWEEN mbegTaxYear AND mendTaxYear)"

		logSQLStatement("test", Now, "getAllSearchCriteria", sSql, 0, "")

		' execFillDataTable receives only the table name, the DataTable and the SQL, so its
		' outcome reaches the caller solely through the returned Boolean.
		bIsSuccessful = moPersist.execFillDataTable("SearchCriteria", dtTable, sSql)
		getAllSearchCriteria = bIsSuccessful

	End Function

	''' <summary>
	''' Reads the active T_SQLWhereUsed rows for one system type category in the given tax year into
	''' dtTable, under the table name "SQLWhereUsed".
	''' </summary>
	Public Function getAllSQLWhereUsed(
				ByVal iSysTypeCategoryId As Integer,
				ByVal lEffTaxYear As Integer,
				ByRef sData(,) As String,
				ByRef dtTable As System.Data.DataTable,
				Optional ByRef lErrNo As Integer = 0,
				Optional ByRef sErrDescr As String = "") As Boolean

		Dim bIsSuccessful As Boolean
		Dim sSql As String

		sSql = " Select "
		sSql = sSql & "mSQLWhereUsedId, mbegTaxYear, mendTaxYear, mbegEffDate, mendEffDate, mSQLTableName, mSQLColumnName, museDataType, muserId, meffStatus, mchangeTimeStamp, msysTypeCategoryId"
		sSql = sSql & " From "
		sSql = sSql & "T_SQLWhereUsed"
		sSql = sSql & " Where "
		sSql = sSql & "msysTypeCategoryId = "
		sSql = sSql & iSysTypeCategoryId & " AND "
		sSql = sSql & "meffStatus = 'A'"
		' Every condition is joined by AND, so the missing parentheses give the same filter as in
		' the other readers; no logSQLStatement call comes before this query.
		sSql = sSql & " AND " & lEffTaxYear & " BETWEEN mbegTaxYear AND mendTaxYear"

		bIsSuccessful = moPersist.execFillDataTable("SQLWhereUsed", dtTable, sSql)
		getAllSQLWhereUsed = bIsSuccessful
	End Function

	Public Function getAllSysTypeCategories(
				ByVal lEffTaxYear As Integer,
				ByRef sData(,) As String,
				Optional ByRef lErrNo As Integer = 0,
				Optional ByRef sErrDescr As String = "") As Boolean

		Dim bIsSuccessful As Boolean
		Dim sSql As String

		sSql = " Select "
		sSql = sSql & "msysTypeCategoryId, mbegTaxYear, mendTaxYear, mbegEffDate, mendEffDate, msysTypeCategory, mdescr, mrequired, muserid, meffStatus, mchangeTimeStamp "
		sSql = sSql & " From "
		sSql = sSql & "T_SysTypeCategory"
		sSql = sSql & " Where "
		sSql = sSql & "meffStatus = 'A'"
		sSql = sSql & " AND " & lEffTaxYear & " BETWEEN mbegTaxYear AND mendTaxYear"
		' Rows come back sorted by the msysTypeCategory value rather than by id.
		sSql = sSql & " Order By msysTypeCategory"

		logSQLStatement("test", Now, "getAllSysTypeCategories", sSql, 0, "")
		bIsSuccessful = moPersist.execFillArray(sSql, sData, , , , lErrNo, sErrDescr)

		getAllSysTypeCategories = bIsSuccessful
	End Function
	''
	' <summary>
	' Gets all flags records for a giving objectId and TaxYear
	' </summary>
	''
	Public Function getFlag(
				ByVal lObjectId As Integer,
				ByVal lEffTaxYear As Integer,
				ByRef sData(,) As String,
				Optional ByRef lErrNo As Integer = 0,
				Optional ByRef sErrDescr As String = "") As Boolean

		Dim bIsSuccessful As Boolean
		Dim sSql As String

		sSql = " Select "
		sSql = sSql & "mflagId, mbegTaxYear, mendTaxYear, mbegEffDate, mendEffDate, mobjectType, mobjectId, mflagType, mnote, mflagState, mflagOrigin, muserRemovable, muserId, meffStatus, mchangeTimeStamp"
		sSql = sSql & " From "
		sSql = sSql & "T_Flag"
		sSql = sSql & " Where "
		' Only mobjectId, active status and the year range filter the rows, so every flag on that
		' id in force for the year comes back, whatever its mflagType or mobjectType.
		sSql = sSql & "mobjectId = "
		sSql = sSql & lObjectId
		sSql = sSql & " AND (meffStatus = 'A')"
		sSql = sSql & " AND ("
		sSql = sSql & lEffTaxYear & " BETWEEN mbegTaxYear AND mendTaxYear)"

		logSQLStatement("test", Now, "getFlag", sSql, 0, "")
		bIsSuccessful = moPersist.execFillArray(sSql, sData, , , , lErrNo, sErrDescr)
		getFlag = bIsSuccessful

	End Function

	''' <summary>
	''' Maps a search label to the table-qualified column text it stands for. Labels starting with
	''' "Loc" point at T_Description, while the plain address labels point at T_Party, so "Loc City"
	''' and "City" read different tables.
	''' </summary>
	Private Function GetFieldNameForSearchClass(sFieldName As String) As String
		Select Case sFieldName
			Case "Property Number"
				Return "T_Property.mpropertyNumber"
			Case "Legal Description"
				Return "T_Description.mlegalDescription"
			Case "Loc Street No"
				Return "T_Description.mlocStrNo"
			Case "Loc Street Name"
				' This label and "Street Name" return three comma-separated columns (direction,
				' name, suffix), so for them the result is a column list rather than one column.
				Return "T_Description.mlocStrDir, T_Description.mlocStrName, T_Description.mlocStrSuffix"
			Case "Loc City"
				Return "T_Description.mlocCity"
			Case "Loc State"
				Return "T_Description.mlocState"
			Case "Loc Zipcode"
				Return "T_Description.mlocZipCode"
			Case "Deeded Owner"
				Return "T_DeededOwner.mname"
			' Two labels share one column here: both "Party Name" and "Name" give T_Party.mname.
			Case "Party Name", "Name"
				Return "T_Party.mname"
			Case "Lot"
				Return "T_DescrLot.mlot"
			Case "Subdivision"
				Return "T_Property.msubdivision"
			Case "Section"
				Return "T_Property.msec"
			Case "Township"
				Return "T_Property.mtownship"
			Case "Range"
				Return "T_Property.mrange"
			Case "Street No"
				Return "T_Party.mstreetNumber"
			Case "Street Name"
				Return "T_Party.mstreetDirection, T_Party.mstreetName, T_Party.mstreetSuffix"
			Case "City"
				Return "T_Party.mcity"
			Case "State"
				Return "T_Party.mstate"
			Case "Zipcode"
				Return "T_Party.mzipCode"
			Case "Country"
				Return "T_Party.mcountry"
			Case "Attention Line"
				Return "T_Party.mattentionLine"
			Case "State Charter No"
				Return "T_Property.mstateCharterNo"
			Case "Transfer Type"
				Return "T_TransferHistory.mtransferType"
			Case "Transfer Date"
				Return "T_TransferHistory.mtransferDate"
			Case "Instrument Date"
				Return "T_TransferHistory.minstrumentDate"
			Case "Instrument Type"
				Return "T_TransferHistory.minstrumentType"
		End Select
		' Any label not matched above falls through to String.Empty, so an empty result marks an
		' unknown label.
		Return String.Empty
	End Function


	'****************************************************************
	' ///////////////////////////////////////////////////////////////
	'   Class: Tran
	'   Public Methods:
	'       getPreferencebyUserProfileId
	'       getSystypeFromFuture
	'       getCountyParameterFromFuture
	'       getFlagFromFuture
	'         getTransferHistory
	'   Private Methods:
	'///////////////////////////////////////////////////////////////
	'****************************************************************

	''
	' <summary>
	' Gets a system preference for a UserProfile.
	' </summary>
	''
	Public Function getPreferenceByUserProfileId(ByVal lUserProfileId As Integer,
				ByRef sData(,) As String,
				Optional ByRef lErrNo As Integer = 0,
				Optional ByRef sErrDescr As String = "") As Boolean

		Dim bIsSuccessful As Boolean
		Dim sSql As String

		sSql = " Select "
		sSql = sSql & "mpreferenceId, mactivebarLayoutPath, mstartUpFunction, mkeepFormsVisible, mmaximizeForm, muserId, mchangeTimeStamp, mcustomerInfoId, muserProfileId, mcalendarId, mlogSQLQuery, mfindResultLimit"
		sSql = sSql & " From "
		sSql = sSql & "T_Preference"
		sSql = sSql & " Where "
		' No status or tax-year filter applies, so every T_Preference row for the profile is
		' returned.
		sSql = sSql & "(muserProfileId = " & lUserProfileId & ")"

		logSQLStatement("test", Now, "getPreferenceByUserProfileId", sSql, 0, "")
		bIsSuccessful = moPersist.execFillArray(sSql, sData, , , , lErrNo, sErrDescr)
		getPreferenceByUserProfileId = bIsSuccessful

	End Function
	''
	' <summary>
	' Gets a systype in the future.
	' </summary>
	''
	Public Function getSystypeFromFuture(ByVal lEffTaxYear As Integer,
				ByVal sTypeCode As String,
				ByVal iSysTypeCategoryId As Integer,
				ByRef sData(,) As String,
				Optional ByRef lErrNo As Integer = 0,
				Optional ByRef sErrDescr As String = "") As Boolean

		Dim bIsSuccessful As Boolean
		Dim sSql As String

		sSql = " Select "
		sSql = sSql & "mbegTaxyear, msystypeId"
		sSql = sSql & " From "
		sSql = sSql & "T_SysType"
		sSql = sSql & " Where "
		' Single quotes in sTypeCode are doubled so the value stays inside the SQL literal; for
		' example, O'B is written as 'O''B'.
		sSql = sSql & "mtypeCode = '" & Replace(sTypeCode, "'", "''") & "'"
		sSql = sSql & " AND meffStatus = 'A'"
		sSql = sSql & " AND "
		sSql = sSql & "msystypeCategoryId = " & iSysTypeCategoryId
		sSql = sSql & " AND "
		' The subquery takes the smallest begin year that is later than lEffTaxYear, among active
		' rows with the same code and category. With begin years 2019, 2022 and 2025 and
		' lEffTaxYear 2020, it yields 2022 and the outer query returns the rows beginning in 2022.
		' If there is no later row, the Min is NULL and nothing is returned.
		sSql = sSql & "mbegTaxYear IN "
		sSql = sSql & "( Select "
		sSql = sSql & "Min(mbegTaxyear) From "
		sSql = sSql & "T_SysType"
		sSql = sSql & " Where "
		sSql = sSql & "mtypeCode = '" & Replace(sTypeCode, "'", "''") & "'"
		sSql = sSql & " AND meffStatus = 'A'"
		sSql = sSql & " AND msystypeCategoryId = " & iSysTypeCategoryId
		sSql = sSql & " AND "
		sSql = sSql & "mbegTaxyear > "
		sSql = sSql & lEffTaxYear & ")"

		logSQLStatement("test", Now, "getSystypeFromFuture", sSql, 0, "")
		bIsSuccessful = moPersist.execFillArray(sSql, sData, , , , lErrNo, sErrDescr)
		getSystypeFromFuture = bIsSuccessful

	End Function
	''
	' <summary>
	' Gets a county parameter in the future.
	' </summary>
	''
	Public Function getCountyParameterFromFuture(ByVal lEffTaxYear As Integer,
				ByRef sData(,) As String,
				Optional ByRef lErrNo As Integer = 0,
				Optional ByRef sErrDescr As String = "") As Boolean

		Dim bIsSuccessful As Boolean
		Dim sSql As String

		sSql = " Select "
		sSql = sSql & "mbegTaxyear, mCountyParameterId"
		sSql = sSql & " From "
		sSql = sSql & "T_CountyParameter"
		sSql = sSql & " Where "
		sSql = sSql & "meffStatus = 'A'"
		sSql = sSql & " AND "
		' This uses the same next-begin-year rule as getSystypeFromFuture, but over all active
		' county parameter rows with no other key, so every active row that shares that earliest
		' later begin year comes back.
		sSql = sSql & "mbegTaxYear IN "
		sSql = sSql & "( Select "
		sSql = sSql & "Min(mbegTaxyear) From "
		sSql = sSql & "T_CountyParameter"
		sSql = sSql & " Where "
		sSql = sSql & "meffStatus = 'A'"
		sSql = sSql & " AND "
		sSql = sSql & "mbegTaxYear > "
		sSql = sSql & lEffTaxYear & ")"

		logSQLStatement("test", Now, "getCountyParameterFromFuture", sSql, 0, "")

		bIsSuccessful = moPersist.execFillArray(sSql, sData, , , , lErrNo, sErrDescr)
		getCountyParameterFromFuture = bIsSuccessful

	End Function

	''
	' <summary>
	' Gets a flag in the future.
	' </summary>
	''
	Public Function getFlagFromFuture(ByVal lEffTaxYear As Integer,
				ByVal iFlagType As Integer,
				ByVal lObjectId As Integer,
				ByRef sData(,) As String,
				Optional ByRef lErrNo As Integer = 0,
				Optional ByRef sErrDescr As String = "") As Boolean

		Dim bIsSuccessful As Boolean
		Dim sSql As String

		sSql = " Select "
		sSql = sSql & "mbegTaxyear, mflagId"
		sSql = sSql & " From "
		sSql = sSql & "T_Flag"
		sSql = sSql & " Where "
		' Flag type and object id appear in both the outer query and the subquery, so the earliest
		' later begin year is taken only among this object's flags of this type.
		sSql = sSql & "mflagtype = " & iFlagType
		sSql = sSql & " AND mobjectId = " & lObjectId
		sSql = sSql & " AND meffStatus = 'A'"
		sSql = sSql & " AND "
		sSql = sSql & "mbegTaxYear IN "
		sSql = sSql & "( Select "
		sSql = sSql & "Min(mbegTaxyear) From "
		sSql = sSql & "T_Flag"
		sSql = sSql & " Where "
		sSql = sSql & "mflagType = " & iFlagType
		sSql = sSql & " AND mobjectId = " & lObjectId
		sSql = sSql & " AND meffStatus = 'A'"
		sSql = sSql & " AND "
		sSql = sSql & "mbegTaxYear > "
		sSql = sSql & lEffTaxYear & ")"

		logSQLStatement("test", Now, "getFlagFromFuture", sSql, 0, "")

		bIsSuccessful = moPersist.execFillArray(sSql, sData, , , , lErrNo, sErrDescr)
		getFlagFromFuture = bIsSuccessful

	End Function
	''
	' <summary>
	' gets a transfer history given its TransferHistoryID.
	' </summary>
	''
	Public Function getTransferHistory(ByVal lTransferHistoryId As Integer,
				ByRef sData(,) As String,
				Optional ByRef lErrNo As Integer = 0,
				Optional ByRef sErrDescr As String = "") As Boolean

		Dim bIsSuccessful As Boolean
		Dim sSql As String

		sSql = " Select "
		' The select list fixes the order of the result's columns; inserting a name here shifts
		' the position of every column after it.
		sSql = sSql & "mtransferHistoryId, mtransferNumber, mtransferDate, mtransferType, minstrumentNumber, minstrumentType, minstrumentDate, mrecordedDate, mrecordedBookType, mrecordedBook, mrecordedPage, muserId, mchangeTimeStamp, "
		sSql = sSql & "msalesamount, "
		sSql = sSql & "massumedloanamount, "
		sSql = sSql & "mpersonalpropertyamount, "
		sSql = sSql & "mexemptcode, "
		sSql = sSql & "mbuildingsonland, "
		sSql = sSql & "mgift, "
		sSql = sSql & "mlandcontract, "
		sSql = sSql & "mleasedfee, "
		sSql = sSql & "mleasehold, "
		sSql = sSql & "mlifeestate, "
		sSql = sSql & "mmineralRightsReserved, "
		sSql = sSql & "mother, "
		sSql = sSql & "mpartInterestTransferred, "
		sSql = sSql & "mgrantorismortgagee, "
		sSql = sSql & "mgrantorisrelative, "
		sSql = sSql & "mtrade, "
		sSql = sSql & "msaleValid, "
		sSql = sSql & "msalesSource, "
		sSql = sSql & "mmultiPropertySale, "
		sSql = sSql & "mnumberOfPropertiesInSale, "
		sSql = sSql & "mfeeDate, "
		sSql = sSql & "mconveyanceNumber, "
		sSql = sSql & "mdeedNumber, "
		sSql = sSql & "mtransferFee, "
		sSql = sSql & "mconveyanceFee, "
		sSql = sSql & "mpermissiveFee, "
		sSql = sSql & "mamountPaid, "
		sSql = sSql & "mtransferStatus, "
		sSql = sSql & "mformIndex, "
		sSql = sSql & "mnumnewplatprops, "
		sSql = sSql & "mincPropertyNumber, "
		sSql = sSql & "mStartingPlatNumber, "
		sSql = sSql & "mlotDefault, "
		sSql = sSql & "msubDefault, "
		sSql = sSql & "mchgPropertyNumber, "
		sSql = sSql & "mtransferTaxYear, "
		sSql = sSql & "mreceiptNumber, "
		sSql = sSql & "mreceiptDetailID, "
		sSql = sSql & "mpropertyType, "
		sSql = sSql & "INITIALS, "
		sSql = sSql & "LIBER, "
		sSql = sSql & "FOLIO, "
		sSql = sSql & "SDATFILE, "
		sSql = sSql & "CHANGESHEETNUMBER, "
		sSql = sSql & "IMPROVEMENTVALUE, "
		sSql = sSql & "REFERANCENUMBER, "
		sSql = sSql & "CONDITIONSOFSALE, "
		sSql = sSql & "ARMSLENGTHSALE, "
		sSql = sSql & "CONVEYANCETYPE, "
		sSql = sSql & "TITLEHELDAS, "
		sSql = sSql & "GROUNDRENTONLY, "
		sSql = sSql & "CALCULATETAXUSING, "
		sSql = sSql & "CONSIDERATIONAMOUNT, "
		sSql = sSql & "BALANCEMORTGAGEAMOUNT, "
		sSql = sSql & "CONVEYANCECODE, "
		sSql = sSql & "PAYMENTTYPE, "
		sSql = sSql & "COMPUTEDTAX, "
		sSql = sSql & "OVERRIDETAXAMOUNT, "
		sSql = sSql & "MGROUNDRENTAMOUNT, "
		sSql = sSql & "MCONVEYANCECODEOVERRIDE"
		sSql = sSql & " From "
		sSql = sSql & "T_TransferHistory"
		sSql = sSql & " Where "
		' The single id is the only filter, with no status or tax-year condition.
		sSql = sSql & "mtransferHistoryId = " & lTransferHistoryId

		logSQLStatement("test", Now, "getTransferHistory", sSql, 0, "")
		bIsSuccessful = moPersist.execFillArray(sSql, sData, , , , lErrNo, sErrDescr)
		getTransferHistory = bIsSuccessful

	End Function

	Public Function getTransferHistoryIdByPropertyId(ByVal lPropertyId As Integer,
				ByRef sData(,) As String,
				Optional ByRef lErrNo As Integer = 0,
				Optional ByRef sErrDescr As String = "") As Boolean

		Dim bIsSuccessful As Boolean
		Dim sSql As String

		' Distinct applies to the id and timestamp pair, so a history appears once for each
		' distinct T_TransferTo change timestamp on the property; history 7 with TransferTo rows
		' stamped at two different times gives two rows.
		sSql = " Select Distinct "
		sSql = sSql & "T_TransferHistory.mtransferHistoryId, "
		sSql = sSql & "T_TransferTo.mchangeTimeStamp"
		sSql = sSql & " From "
		sSql = sSql & "(T_TransferHistory JOIN T_TransferTo ON T_TransferHistory"
		sSql = sSql & ".mtransferHistoryId = T_TransferTo.mtransferHistoryId)"
		sSql = sSql & " Where "
		sSql = sSql & "T_TransferTo.mpropertyId = " & lPropertyId
		' Descending order puts the history of the most recently changed TransferTo row first.
		sSql = sSql & " Order By T_TransferTo.mchangeTimeStamp DESC "

		logSQLStatement("test", Now, "getTransferHistoryIdByPropertyId", sSql, 0, "")
		bIsSuccessful = moPersist.execFillArray(sSql, sData, , , , lErrNo, sErrDescr)
		getTransferHistoryIdByPropertyId = bIsSuccessful

	End Function

	Public Function getTransferHistoryIdByPropertyIdFrom(ByVal lPropertyId As Integer,
				ByRef sData(,) As String,
				Optional ByRef lErrNo As Integer = 0,
				Optional ByRef sErrDescr As String = "") As Boolean

		Dim bIsSuccessful As Boolean
		Dim sSql As String

		' Returns the id and transfer type of histories linked to the property through
		' T_TransferFrom, limited to its latest-stamped rows.
		sSql = " Select Distinct "
		sSql = sSql & "T_TransferHistory.mtransferHistoryId, T_TransferHistory.mtransferType"
		sSql = sSql & " From "
		sSql = sSql & "(T_TransferHistory JOIN T_TransferFrom ON T_TransferHistory"
		sSql = sSql & ".mtransferHistoryId = T_TransferFrom.mtransferHistoryId)"
		sSql = sSql & " Where "
		sSql = sSql & "T_TransferFrom.mpropertyId = " & lPropertyId & " AND "
		' The Max is taken over this property's TransferFrom rows. Only its TransferFrom
		' rows stamped with that latest timestamp qualify.
		sSql = sSql & "T_TransferFrom.mchangetimestamp = ( Select Max"
		sSql = sSql & "(TF2.mchangetimestamp) From T_TransferFrom TF2"
		sSql = sSql & " Where TF2.mpropertyId = " & lPropertyId
		' When several histories share that latest timestamp, they come back in ascending id
		' order; a property with no TransferFrom rows makes the Max NULL, so nothing is returned.
		sSql = sSql & ") Order By T_TransferHistory.mtransferHistoryId"

		logSQLStatement("test", Now, "getTransferHistoryIdByPropertyId", sSql, 0, "")
		bIsSuccessful = moPersist.execFillArray(sSql, sData, , , , lErrNo, sErrDescr)
		getTransferHistoryIdByPropertyIdFrom = bIsSuccessful

	End Function

	Public Function getTransferHistoryIdByTransferToId(ByVal lTransferToID As Integer,
				ByRef sData(,) As String,
				Optional ByRef lErrNo As Integer = 0,
				Optional ByRef sErrDescr As String = "") As Boolean

		Dim bIsSuccessful As Boolean
		Dim sSql As String

		' Distinct collapses duplicate ids from the join, so each history id linked to the
		' TransferTo id appears once, in ascending order.
		sSql = " Select Distinct "
		sSql = sSql & "T_TransferHistory.mtransferHistoryId"
		sSql = sSql & " From "
		sSql = sSql & "(T_TransferHistory JOIN T_TransferTo ON T_TransferHistory"
		sSql = sSql & ".mtransferHistoryId = T_TransferTo.mtransferHistoryId)"
		sSql = sSql & " Where "
		sSql = sSql & "(T_TransferTo.mtransferToId = " & lTransferToID & ")"
		sSql = sSql & " Order By T_TransferHistory.mtransferHistoryId"

		logSQLStatement("test", Now, "getTransferHistoryIdByTransferToId", sSql, 0, "")
		bIsSuccessful = moPersist.execFillArray(sSql, sData, , , , lErrNo, sErrDescr)
		getTransferHistoryIdByTransferToId = bIsSuccessful

	End Function


	''' <summary>
	''' Reads one classification group by id, and keeps it only if it is active and its tax-year
	''' range includes lEffTaxYear.
	''' </summary>
	Public Function getClassificationGroup(ByVal lClassificationGroupId As Integer,
				ByVal lEffTaxYear As Integer,
				ByRef sData(,) As String,
				Optional ByRef lErrNo As Integer = 0,
				Optional ByRef sErrDescr As String = "") As Boolean

		Dim bIsSuccessful As Boolean
		Dim sSql As String

		sSql = " Select "
		sSql = sSql & "mClassificationGroupId, mbegTaxYear, mendTaxYear, mbegEffDate, mendEffDate, muserId, meffStatus, mchangeTimeStamp, mclassificationGroupCode, mdescr, mbehavioralAttribute, msubType"
		sSql = sSql & " From "
		sSql = sSql & "T_ClassificationGroup"
		sSql = sSql & " Where "
		sSql = sSql & "mClassificationGroupId = " & lClassificationGroupId & " AND "
		sSql = sSql & "(meffStatus = 'A')"
		sSql = sSql & " AND ("
		sSql = sSql & lEffTaxYear & " BETWEEN mbegTaxYear AND mendTaxYear)"

		logSQLStatement("test", Now, "getClassificationGroup", sSql, 0, "")
		bIsSuccessful = moPersist.execFillArray(sSql, sData, , , , lErrNo, sErrDescr)
		getClassificationGroup = bIsSuccessful

	End Function

End Class
