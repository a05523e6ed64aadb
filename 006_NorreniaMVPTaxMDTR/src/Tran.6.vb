' Builds SQL text and runs it through the shared moPersist object to fetch effective-dated rows
' for properties, lots, recordings, parties, office holders, notes and tax details. Each query
' method builds its statement by string concatenation. Most of them filter on an active status
' flag and on a tax year or effective date that falls between a row's begin and end bounds. The
' finished text is logged with logSQLStatement and then handed either to execFillArray, which
' fills the caller's two-dimensional string array, or to execFillDataTable, which fills a caller's
' DataTable. Rows and error details go back through ByRef parameters, and the Boolean return tells
' only whether the fetch call succeeded.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Math
Imports Norrenia.MVPTax.MD.PS

Partial Public Class Tran
    Inherits baseTran

#Region "Property calls"

    ''' <summary>
    ''' Fetches the active lot-description row with the given id whose tax year range contains
    ''' lEffTaxYear. BETWEEN is inclusive, so a row spanning 2019 to 2021 matches for 2019, 2020 and
    ''' 2021. Rows land in sData, and any error number and text come back in lErrNo and sErrDescr.
    ''' </summary>
    Public Function getDescrLot(ByVal lDescrLotId As Integer, ByRef lEffTaxYear As Integer, ByRef sData(,) As String _
			, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim bSuccess As Boolean = False
        Dim sSQL As String

        sSQL = " Select "
        sSQL &= "mdescrLotId, mbegTaxYear, mendTaxYear, mbegEffDate, mendEffDate, mlot, msublot, muserId, meffStatus, mchangeTimeStamp, mpropertyId"
        sSQL &= " From "
        sSQL &= "T_DescrLot"
        sSQL &= " Where "
        sSQL &= "(mdescrLotId  = " & lDescrLotId & ")"
        sSQL &= " AND (meffStatus = 'A')"
        sSQL &= " AND ("
        ' The numeric year is concatenated directly as a literal, so the clause reads, for
        ' example, "2020 BETWEEN mbegTaxYear AND mendTaxYear".
        sSQL &= lEffTaxYear & " BETWEEN mbegTaxYear AND mendTaxYear)"

        ' Every method here logs the finished statement before running it, so the log holds
        ' exactly the text sent to the database.
        Call logSQLStatement("test", Now, "getDescrLot", sSQL, 0, "")
        bSuccess = moPersist.execFillArray(sSQL, sData, Integer.MaxValue, False, False, lErrNo, sErrDescr)

        ' The function result is assigned only on success; otherwise Visual Basic returns the
        ' Boolean default, False.
        If (bSuccess = True) Then
            getDescrLot = True
        End If
    End Function

    ''' <summary>
    ''' Looks up the active T_Property row by property number for one tax year, including lot size,
    ''' and follows the same array path as getDescrLot.
    ''' </summary>
    Public Function getProperty(ByRef sPropertyNumber As String, ByRef lEffTaxYear As Integer, ByRef sData(,) As String _
			, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim bSuccess As Boolean = False
        Dim sSQL As String

        sSQL = " Select "
        sSQL &= "mpropertyId, mbegTaxYear, mendTaxYear, mbegEffDate, mendEffDate, mpropertyType, mpropertyNumber, mpropertyNum1, mpropertyNum2, mroutingNumber, mmapNumber, mpoliticalTownship, muserId, meffStatus, mchangeTimeStamp, mdeededOwnerId, mCAMAID, mMANUFID"
        sSQL &= ", mlotsize"
        sSQL &= " From "
        sSQL &= "T_Property"
        sSQL &= " Where "
        ' Single quotes in the property number are doubled before the value is quoted, so an input
        ' of 12'A appears in the SQL as '12''A'.
        sSQL &= "(mpropertyNumber  = '" & Replace(sPropertyNumber, "'", "''") & "')"
        sSQL &= " AND (meffStatus = 'A')"
        sSQL &= " AND ("
        sSQL &= lEffTaxYear & " BETWEEN mbegTaxYear AND mendTaxYear)"

        Call logSQLStatement("test", Now, "getProperty", sSQL, 0, "")
        bSuccess = moPersist.execFillArray(sSQL, sData, Integer.MaxValue, False, False, lErrNo, sErrDescr)

        If (bSuccess = True) Then
            getProperty = True
        End If
    End Function

    ''' <summary>
    ''' Reads one wide row from a property view that carries the property columns plus deeded-owner
    ''' (mDO...) and description (mD...) columns. iPropType chooses the view, and sReactivate
    ''' chooses whether active or inactive property rows are matched.
    ''' </summary>
    Function getRealProperty(ByRef sPropertyNumber As String, ByRef lEffTaxYear As Integer, ByRef dtEffdate As Date, ByRef sData(,) As String _
			, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "", Optional ByVal sReactivate As String = "", Optional ByVal iPropType As Integer = 0) As Boolean
        Dim bSuccess As Boolean = False
        Dim sSQL As String

        sSQL = " Select "
        sSQL &= "mpropertyId, mbegTaxYear, mendTaxYear, mbegEffDate, "
        sSQL &= "mendEffDate, mpropertyType, mpropertyNumber, "
        sSQL &= "mpropertyNum1, mpropertyNum2, mroutingNumber, mmapNumber, mpoliticalTownship, "
        sSQL &= "muserId, meffStatus, mchangeTimeStamp, mdeededOwnerId, mcamaId, mmanufId,mparcelType,  "
        sSQL &= "mDOBegEffDate, mDOEndEffDate, mDOBegTaxYear, mDOEndTaxYear, mname, mDOUserId, "
        sSQL &= "mDOEffStatus, mDOChangeTimeStamp, mDDescriptionId, mDBegTaxYear, mDEndTaxYear, "
        sSQL &= "mDBegEffDate, mDEndEffDate, mlegalDescription, mlocStrDir, mlocStrNo, mlocStrName, "
        sSQL &= "mlocStrSuffix, mlocCity, mlocState, mlocZipCode, mlocDescription, mDUserId, "
        sSQL &= "mDEffStatus, mDChangeTimeStamp, "
        sSQL &= "mlocStrno2, mlocStrPreType, mlocStrSuffixDir, mcountry, msecondaryAddress, "
        sSQL &= "mrealType, macres, mqtrQtrSec, mqtrSec, msec, mtownship, mrange, msubdivision, "
        sSQL &= "msubSection, mblock, mplat, "
        sSQL &= "mpropertyClass, mzoningCode, museCode, mnumberHouseholds, "
        sSQL &= "mneighborhood, "
        sSQL &= "mcensusTract, "
        sSQL &= "mfrontFootage, "
        sSQL &= "mnewConstruction, "
        sSQL &= "mwatershed, "
        sSQL &= "mdeedVolume, "
        sSQL &= "mdeedPage, "
        sSQL &= "mplatBook, "
        sSQL &= "mplatPage, "
        sSQL &= "mmapBook, "
        sSQL &= "mmapPage, "
        sSQL &= "mpenRemitApplNumber, "
        sSQL &= "mexemptApplNumber, "
        sSQL &= "mauditorCode, "
        sSQL &= "mtreasurerCode, mclassExtension, msuspend"
        sSQL &= ", mbusinesstypecode, mlotsize,MGROUNDRENTFLAG,MGROUNDRENTAMOUNT,MDELFLAG"
        sSQL &= " From "
        ' The value 801 reads the personal-property view and 802 the utility view. Any other
        ' value, including the default 0, falls back to the real-property view.
        Select Case iPropType
            Case 801
                sSQL &= "PersonalProperty_V"
            Case 802
                sSQL &= "UtilityProperty_V"
            Case Else
                sSQL &= "RealProperty_V"
        End Select

        sSQL &= " Where "
        sSQL &= "(mpropertyNumber  = '" & Replace(sPropertyNumber, "'", "''") & "')"
        ' Only the exact value "R" switches the match to inactive property rows. Any other value,
        ' including the default, keeps the active-only filter.
        If sReactivate = "R" Then
            sSQL &= " AND (meffStatus = 'I')"
        Else
            sSQL &= " AND (meffStatus = 'A')"
        End If
        sSQL &= " AND ("
        sSQL &= lEffTaxYear & " BETWEEN mbegTaxYear AND mendTaxYear)"
        ' The owner and description parts must also be active and cover the same tax year as the
        ' property. If the description's range ended the year before lEffTaxYear, no row comes
        ' back even though the property itself matches.
        sSQL &= " AND (mDOEffStatus = 'A')"
        sSQL &= " AND (mDEffStatus = 'A')"
        sSQL &= " AND ("
        sSQL &= lEffTaxYear & " BETWEEN mDBegTaxYear AND mDEndTaxYear)"
        sSQL &= " AND ("
        sSQL &= lEffTaxYear & " BETWEEN mDOBegTaxYear AND mDOEndTaxYear)"


        '*****
        '***** should not modify the current date because the data will no longer
        '***** be accurate.  just return what was effective on the date passed in.
        '*****
        Call logSQLStatement("test", Now, "getRealProperty", sSQL, 0, "")
        bSuccess = moPersist.execFillArray(sSQL, sData, Integer.MaxValue, False, False, lErrNo, sErrDescr)

        If (bSuccess = True) Then
            getRealProperty = True
        End If
    End Function

    ''' <summary>
    ''' Runs a caller-supplied SQL statement unchanged and returns a new DataTable named sTableName.
    ''' It returns Nothing when the fill fails, so callers must check for Nothing before using the
    ''' result.
    ''' </summary>
    Function getDataTable(ByVal sTableName As String, ByVal sSqlString As String) As DataTable

		Dim sSQL = sSqlString
		Dim dt As New DataTable 'data table

		Call logSQLStatement("test", Now, "getDataTable", sSQL, 0, "")
		If moPersist.execFillDataTable(sTableName, dt, sSqlString, Nothing) Then
			getDataTable = dt
		Else
			getDataTable = Nothing
		End If

	End Function

    ''' <summary>
    ''' Fetches one active recording row by id for a tax year into sData. The year test comes before
    ''' the status test here, which does not change which rows match.
    ''' </summary>
    Function getRecordingInfo(ByVal lRecordingInfoId As Integer, ByVal lEffTaxYear As Integer _
        , ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim bSuccess As Boolean = False
        Dim sSQL As String

        sSQL = " Select "
        sSQL &= "mrecordingInfoId, mbegTaxYear, mendTaxYear, mbegEffDate, mendEffDate, "
        sSQL &= "minstrumentType, minstrumentNumber, minstrumentDate, mrecordedDate, "
        sSQL &= "mbookType, mbookNumber, mpageNumber, "
        sSQL &= "muserId, meffStatus, mchangeTimeStamp, mpropertyId "
        sSQL &= " From "
        sSQL &= "T_RecordingInfo"
        sSQL &= " Where "
        sSQL &= "(mrecordingInfoId  = " & lRecordingInfoId & ") AND "
        sSQL &= "(" & lEffTaxYear & " BETWEEN mbegTaxYear AND mendTaxYear)"
        sSQL &= " AND (meffStatus = 'A')"

        Call logSQLStatement("test", Now, "getRecordingInfo", sSQL, 0, "")
        bSuccess = moPersist.execFillArray(sSQL, sData, Integer.MaxValue, False, False, lErrNo, sErrDescr)

        If (bSuccess = True) Then
            getRecordingInfo = True
        End If
    End Function

	''' <summary>
	''' Performs the same lookup as getProperty but selects msubType instead of mlotsize.
	''' </summary>
	Public Function getPropertyByPropertyNumber(ByRef sPropertyNumber As String, ByRef lEffTaxYear As Integer, ByRef sData(,) As String _
			, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

		Dim bSuccess As Boolean = False
		Dim sSQL As String

		sSQL = " Select "
        sSQL &= "mpropertyId, mbegTaxYear, mendTaxYear, mbegEffDate, mendEffDate, mpropertyType, mpropertyNumber, mpropertyNum1, mpropertyNum2, mroutingNumber, mmapNumber, mpoliticalTownship, muserId, meffStatus, mchangeTimeStamp, mdeededOwnerId, mCAMAID, mMANUFID, msubType"
        sSQL &= " From "
		sSQL &= "T_Property"
		sSQL &= " Where "
		sSQL &= "(mpropertyNumber  = '" & Replace(sPropertyNumber, "'", "''") & "')"
		sSQL &= " AND (meffStatus = 'A')"
		sSQL &= " AND ("
		sSQL &= lEffTaxYear & " BETWEEN mbegTaxYear AND mendTaxYear)"

		Call logSQLStatement("test", Now, "getPropertyByPropertyNumber", sSQL, 0, "")
		bSuccess = moPersist.execFillArray(sSQL, sData, Integer.MaxValue, False, False, lErrNo, sErrDescr)

		If (bSuccess = True) Then
			getPropertyByPropertyNumber = True
		End If
	End Function

	''' <summary>
	''' Looks up the property number from the id. Unlike most lookups in this class, it has no
	''' meffStatus filter, so rows of any status whose year range covers lEffTaxYear are returned.
	''' </summary>
	Public Function getPropertyNumberByPropertyId(ByVal lPropertyId As Integer, ByVal lEffTaxYear As Integer, ByRef sData(,) _
			As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

		Dim bSuccess As Boolean = False
		Dim sSQL As String

		sSQL = " Select "
		sSQL &= "mpropertyNumber"
		sSQL &= " From "
		sSQL &= "T_Property"
		sSQL &= " Where "
		sSQL &= "(mpropertyId = " & lPropertyId & ")"
		sSQL &= " AND (" & lEffTaxYear & " BETWEEN mbegTaxYear AND mendTaxYear)"

		Call logSQLStatement("test", Now, "getPropertyNumberByPropertyId", sSQL, 0, "")
		bSuccess = moPersist.execFillArray(sSQL, sData, Integer.MaxValue, False, False, lErrNo, sErrDescr)

		If (bSuccess = True) Then
			getPropertyNumberByPropertyId = True
		End If
	End Function

	''' <summary>
	''' Looks up the id from the property number. It likewise has no status filter, so inactive
	''' versions that cover the year are returned alongside active ones.
	''' </summary>
	Public Function getPropertyIdByPropertyNumber(ByVal sPropertyNumber As String, ByVal lEffTaxYear As Integer, ByRef sData(,) _
			As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

		Dim bSuccess As Boolean = False
		Dim sSQL As String

		sSQL = " Select "
		sSQL &= "mpropertyId"
		sSQL &= " From "
		sSQL &= "T_Property"
		sSQL &= " Where "
		sSQL &= "(mpropertyNumber = '" & Replace(sPropertyNumber, "'", "''") & "')"
		sSQL &= " AND (" & lEffTaxYear & " BETWEEN mbegTaxYear AND mendTaxYear)"

		Call logSQLStatement("test", Now, "getPropertyIdByPropertyNumber", sSQL, 0, "")
		bSuccess = moPersist.execFillArray(sSQL, sData, Integer.MaxValue, False, False, lErrNo, sErrDescr)

		If (bSuccess = True) Then
			getPropertyIdByPropertyNumber = True
		End If
	End Function


	''' <summary>
	''' Returns the id, the two number parts and the type of the property. The added active-status
	''' filter is what sets it apart from getPropertyIdByPropertyNumber.
	''' </summary>
	Public Function getPropertyInfoByPropertyNumber(ByVal sPropertyNumber As String, ByVal lEffTaxYear As Integer, ByRef sData(,) _
			As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

		Dim bSuccess As Boolean = False
		Dim sSQL As String

		sSQL = " Select "
		sSQL &= "mpropertyId, mpropertynum1, mpropertynum2, mpropertytype"
		sSQL &= " From "
		sSQL &= "T_Property"
		sSQL &= " Where "
		sSQL &= "(mpropertyNumber = '" & Replace(sPropertyNumber, "'", "''") & "')"
		sSQL &= " AND (" & lEffTaxYear & " BETWEEN mbegTaxYear AND mendTaxYear)"
		sSQL &= " AND mEffStatus = 'A'"

		Call logSQLStatement("test", Now, "getPropertyInfoByPropertyNumber", sSQL, 0, "")
		bSuccess = moPersist.execFillArray(sSQL, sData, Integer.MaxValue, False, False, lErrNo, sErrDescr)

		If (bSuccess = True) Then
			getPropertyInfoByPropertyNumber = True
		End If

	End Function

#End Region

#Region "Party Calls"
	''' <summary>
	''' Reads the active party row in effect on dtEffdate into dtTable, under the table name
	''' "Party".
	''' </summary>
	Function getParty(ByVal lPartyID As Integer, ByVal dtEffdate As Date _
			, ByRef sData(,) As String _
			, ByRef dtTable As DataTable _
			, Optional ByRef lErrNo As Integer = 0 _
			, Optional ByRef sErrDescr As String = "") As Boolean

		Dim bSuccess As Boolean = False
		Dim sSQL As String

        sSQL = " Select "
        sSQL &= "mpartyId, mbegEffDate, mendEffDate, mbegTaxYear, mendTaxYear, mname, mfirstName, "
        sSQL &= "mmiddleInitial, mlastName, mnameSuffix, mphone, moptPhone, "
        sSQL &= "moptPhoneType, msocSecNumber, mgovEmployee, mbankruptcy, "
        sSQL &= "mbusiness, mstreetName, mstreetNumber, mstreetDirection, "
        sSQL &= "mstreetSuffix, mcity, mstate, mzipCode, mcountry, mattentionLine, "
        sSQL &= "memailAddress, msoundexId, muserId, meffStatus, mchangeTimeStamp, "
        sSQL &= "mstreetSuffixDirection, mSecondaryAddress, mreasonforChangeId, mreasonForChangeDescr,"
        sSQL &= "MMAILADDRESS1, MMAILADDRESS2, MMAILADDRESS3, MMAILADDRESS4,MADDRESSTYPE,MHOUSEFRACTION,"
        sSQL &= "MSHOUSEFRACTION,MSPANHOUSENUM,MUNIT,MSPOUSESOCSECNUMBER, mphonetype,"
        sSQL &= "MOWNER1, MOWNER2, MOWNER3, MCONT1, MCONT2, "
        sSQL &= "MZIP_CKDIG, MZIP_PLUS2, MBADCHECK"
        sSQL &= " From "
        sSQL &= "T_Party"
        sSQL &= " Where "
        sSQL &= "(mpartyId  = " & lPartyID & ")"
        sSQL &= " AND (meffStatus = 'A')"
        sSQL &= " AND ("
        ' Party rows are dated by effective date rather than tax year. Parser.parseTimeStamp turns
        ' dtEffdate into the text that is compared against mbegEffDate and mendEffDate.
        sSQL &= Norrenia.MVPTax.MD.PS.Parser.parseTimeStamp(dtEffdate)
        sSQL &= " BETWEEN mbegEffDate AND mendEffDate)"

        Call logSQLStatement("test", Now, "getParty", sSQL, 0, "")
        If (moPersist.execFillDataTable("Party", dtTable, sSQL, Nothing) = True) Then
            getParty = True
        End If
    End Function

    ''' <summary>
    ''' Finds the parties linked to a property through T_PartyProperty, keeping only links with
    ''' party type 650 or 640 that are active for the tax year. It then keeps only those parties
    ''' whose own row is active on dtEffdate.
    ''' </summary>
    Function getPartyByPropertyId(ByVal lPropertyId As Integer, ByVal dtEffdate As Date, ByVal lEffTaxYear As String _
            , ByRef sData(,) As String _
            , ByRef dtTable As DataTable _
            , Optional ByRef lErrNo As Integer = 0 _
            , Optional ByRef sErrDescr As String = "") As Boolean

        Dim bSuccess As Boolean = False
        Dim sSQL As String
        Dim lTaxYear As Long

        ' The tax year arrives as text. If it is not a whole number, for example "20A1", the
        ' function exits before any query, returns False and leaves dtTable as it was.
        If Not Long.TryParse(lEffTaxYear, lTaxYear) Then
            Exit Function
        End If

        sSQL = " Select "
        sSQL &= "mpartyId, mbegEffDate, mendEffDate, mbegTaxYear, mendTaxYear, mname, mfirstName, "
        sSQL &= "mmiddleInitial, mlastName, mnameSuffix, mphone, moptPhone, "
        sSQL &= "moptPhoneType, msocSecNumber, mgovEmployee, mbankruptcy, "
        sSQL &= "mbusiness, mstreetName, mstreetNumber, mstreetDirection, "
        sSQL &= "mstreetSuffix, mcity, mstate, mzipCode, mcountry, mattentionLine, "
        sSQL &= "memailAddress, msoundexId, muserId, meffStatus, mchangeTimeStamp, "
        sSQL &= "mstreetSuffixDirection, mSecondaryAddress, mreasonforChangeId, mreasonForChangeDescr,"
        sSQL &= "MMAILADDRESS1, MMAILADDRESS2, MMAILADDRESS3, MMAILADDRESS4,MADDRESSTYPE,MHOUSEFRACTION,"
        sSQL &= "MSHOUSEFRACTION,MSPANHOUSENUM,MUNIT,MSPOUSESOCSECNUMBER, mphonetype,"
		sSQL &= "MOWNER1, MOWNER2, MOWNER3, MCONT1, MCONT2, MZIP_CKDIG, MZIP_PLUS2, MBADCHECK"
		sSQL &= " From "
		sSQL &= "T_Party"
		sSQL &= " Where "
        ' Tracing the brackets with id 7 and year 2021 gives "IN ( Select ... Where (mPropertyId =
        ' 7 AND (mPartyType = 650 OR mPartyType = 640) AND meffStatus = 'A' AND 2021 BETWEEN
        ' mbegTaxYear AND mendTaxYear))". The last two closing brackets end the "(mPropertyId"
        ' group and the IN list.
        sSQL &= "mpartyId  IN ("
        sSQL &= " Select mPartyId From T_PartyProperty"
		sSQL &= " Where "
		sSQL &= "(mPropertyId  = " & lPropertyId
        sSQL &= " AND (mPartyType = " & 650
        sSQL &= " OR mPartyType = " & 640 & ")"
        sSQL &= " AND meffStatus = 'A' AND "
        sSQL &= lTaxYear & " BETWEEN mbegTaxYear AND mendTaxYear))"
        ' This status test and the following date test apply to T_Party in the outer query, not to
        ' the link rows filtered inside the IN list.
        sSQL &= " AND (meffStatus = 'A')"
        sSQL &= " AND ("
        sSQL &= Norrenia.MVPTax.MD.PS.Parser.parseTimeStamp(dtEffdate)
        sSQL &= " BETWEEN mbegEffDate AND mendEffDate)"

        ' The statement is logged under the label "getParty", so log entries from this method and
        ' from getParty carry the same name.
        Call logSQLStatement("test", Now, "getParty", sSQL, 0, "")
        If (moPersist.execFillDataTable("Party", dtTable, sSQL, Nothing) = True) Then
            getPartyByPropertyId = True
        End If
    End Function

	''' <summary>
	''' Returns every active party ever linked to the property through an active link, with no tax
	''' year or date filter. Each row also carries the link's party type.
	''' </summary>
	Function getPartyHistoryByPropertyID(ByVal lPropertyID As Integer _
			, ByRef sData(,) As String _
			, ByRef dtTable As DataTable _
			, Optional ByRef lErrNo As Integer = 0 _
			, Optional ByRef sErrDescr As String = "") As Boolean

		Dim bSuccess As Boolean = False
		Dim sSQL As String

        ' The outer Select Distinct collapses rows that match on every selected value. For
        ' example, the same party linked twice with the same party type yields one row.
        sSQL = " Select Distinct * From ("
        sSQL &= " Select "
        sSQL &= "T_Party.mpartyId, T_Party.mbegEffDate, T_Party.mendEffDate, T_Party.mbegTaxYear, T_Party.mendTaxYear, T_Party.mname, T_Party.mfirstName, "
        sSQL &= "T_Party.mmiddleInitial, T_Party.mlastName, T_Party.mnameSuffix, T_Party.mphone, T_Party.moptPhone, "
        sSQL &= "T_Party.moptPhoneType, T_Party.msocSecNumber, T_Party.mgovEmployee, T_Party.mbankruptcy, "
        sSQL &= "T_Party.mbusiness, T_Party.mstreetName, T_Party.mstreetNumber, T_Party.mstreetDirection, "
        sSQL &= "T_Party.mstreetSuffix, T_Party.mcity, T_Party.mstate, T_Party.mzipCode, T_Party.mcountry, T_Party.mattentionLine, "
        sSQL &= "T_Party.memailAddress, T_Party.msoundexId, T_Party.muserId, T_Party.meffStatus, T_Party.mchangeTimeStamp, "
        sSQL &= "T_Party.mstreetSuffixDirection, T_Party.mSecondaryAddress, T_Party.mreasonforChangeId, T_Party.mreasonForChangeDescr,"
        sSQL &= "T_Party.MMAILADDRESS1, T_Party.MMAILADDRESS2, T_Party.MMAILADDRESS3, T_Party.MMAILADDRESS4,T_Party.MADDRESSTYPE,T_Party.MHOUSEFRACTION,"
        sSQL &= "T_Party.MSHOUSEFRACTION,T_Party.MSPANHOUSENUM,T_Party.MUNIT,T_Party.MSPOUSESOCSECNUMBER, T_Party.mphonetype, T_PartyProperty.mpartytype, "
        ' Five constant single-space columns are added so that the resulting DataTable already has
        ' PartyTypeCode, streetsuffix, state, rowref and streetDirection columns.
        sSQL &= "' ' as PartyTypeCode, ' ' as streetsuffix, ' ' as state, ' ' as rowref, ' ' as streetDirection"
        sSQL &= " From "
        sSQL &= "T_Party, T_PartyProperty"
        sSQL &= " Where "
        sSQL &= "(T_PartyProperty.MPROPERTYID = " & lPropertyID & ")"
        sSQL &= " and T_Party.mpartyid = T_PartyProperty.mpartyid and T_Party.MEFFSTATUS = 'A' "
        sSQL &= " and T_PartyProperty.MEFFSTATUS = 'A' "
        ' to_number and substr are Oracle functions, so this statement depends on an Oracle back
        ' end. Rows are ordered by a value derived from the link's begin tax year, then by party
        ' type, then by the link's change time.
        sSQL &= " Order By T_PartyProperty.MBEGTAXYEAR - to_number(substr(t_partyProperty.mbegtaxyear,5)), T_PartyProperty.MPARTYTYPE, t_partyProperty.mchangetimestamp "
        sSQL &= ")"

        Call logSQLStatement("test", Now, "getPartyHistoryByPropertyID", sSQL, 0, "")
        If (moPersist.execFillDataTable("PartyHistory", dtTable, sSQL, Nothing) = True) Then
            getPartyHistoryByPropertyID = True
        End If

    End Function
#End Region

	''' <summary>
	''' Fetches the active office-holder row by id for a tax year into sData. The row includes the
	''' party id and county parameter id it points to.
	''' </summary>
	Function getOfficeHolderByOfficeHolderId(ByVal lOfficeHolderId As Integer, ByVal lEffTaxYear As Integer _
			, ByRef sData(,) As String _
			, Optional ByRef lErrNo As Integer = 0 _
			, Optional ByRef sErrDescr As String = "") As Boolean

		Dim bSuccess As Boolean = False
		Dim sSQL As String

		sSQL = " Select "
		sSQL &= "mofficeHolderId, mbegTaxYear, mendTaxYear, mbegEffDate, mendEffDate, "
		sSQL &= "mofficePartyType, muserId, meffStatus, mchangeTimeStamp, mcountyParameterId, "
		sSQL &= "mpartyId"
		sSQL &= " From "
		sSQL &= "T_OfficeHolder"
		sSQL &= " Where "
		sSQL &= "(mofficeHolderId = " & lOfficeHolderId & ")"
		sSQL &= " AND (meffStatus = 'A')"
		sSQL &= " AND ("
		sSQL &= lEffTaxYear & " BETWEEN mbegTaxYear AND mendTaxYear)"

		Call logSQLStatement("test", Now, "getOfficeHolderByOfficeHolderId", sSQL, 0, "")
		bSuccess = moPersist.execFillArray(sSQL, sData, Integer.MaxValue, False, False, lErrNo, sErrDescr)

		If (bSuccess = True) Then
			getOfficeHolderByOfficeHolderId = True
		End If

	End Function

    ''' <summary>
    ''' Reads the active notes attached to one object id and object type that are in effect on
    ''' dtEffdate. They go into dtTable under "Note", newest first by creation time.
    ''' </summary>
    Function getNoteByObjectId(ByVal lObjectId As Integer, ByVal lObjectType As String, ByVal dtEffdate As Date _
            , ByRef sData(,) As String, ByRef dtTable As DataTable _
            , Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim bSuccess As Boolean = False
        Dim sSQL As String

        ' An empty object type is replaced by a single space before quoting, so the query then
        ' matches rows whose mObjectType is ' '.
        lObjectType = IIf(lObjectType = "", " ", lObjectType).ToString

        sSQL = " Select "
		sSQL &= "mnoteId, mbegEffDate, mendEffDate, mobjectType, "
		sSQL &= "mobjectId, mtaxyear, mnoteText, mkeyWord1, msoundex1, "
		sSQL &= "mkeyWord2, msoundex2, mkeyWord3, msoundex3, "
		sSQL &= "mprivacy, mcreateTimeStamp, muserId, meffStatus, "
		sSQL &= "mchangeTimeStamp"
		sSQL &= " From "
		sSQL &= "T_Note"
		sSQL &= " Where "
		sSQL &= "(mobjectId  = " & lObjectId & ")"
        ' The object type is quote-escaped the same way as the property numbers, while the numeric
        ' object id is concatenated without quotes.
        sSQL &= " AND (mObjectType = '" & Replace(lObjectType, "'", "''") & "')"
        sSQL &= " AND (meffStatus = 'A')"
		sSQL &= " AND ("
        sSQL &= Parser.parseTimeStamp(dtEffdate)
        sSQL &= " BETWEEN mbegEffDate AND mendEffDate)"
		sSQL &= " Order By mcreateTimeStamp DESC "

		Call logSQLStatement("test", Now, "getNoteByObjectId", sSQL, 0, "")
		If (moPersist.execFillDataTable("Note", dtTable, sSQL, Nothing) = True) Then
			getNoteByObjectId = True
		End If
	End Function

    ''' <summary>
    ''' Loads every column of the active tax-detail rows for a property that are in effect on
    ''' dtEffDate into dttable under "TaxDetail". The log label is "getTaxDetail" rather than the
    ''' method's name.
    ''' </summary>
    Function getTaxDetailByPropertyId(ByVal lPropertyId As Integer, ByVal dtEffDate As Date, ByRef dttable As DataTable _
           , Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim bSuccess As Boolean = False
        Dim sSQL As String

        sSQL = " Select "
        sSQL &= " * "
        sSQL &= " From "
        sSQL &= "T_TaxDetail"
        sSQL &= " Where "
        sSQL &= "(mpropertyId  = " & lPropertyId & ")"
        sSQL &= " AND (meffStatus = 'A')"
        ' Unlike the other date filters, this condition is not wrapped in brackets. It still binds
        ' correctly because it is joined only by AND.
        sSQL &= " AND " & Parser.parseTimeStamp(dtEffDate) & " between mbegeffdate and mendeffdate"

        Call logSQLStatement("test", Now, "getTaxDetail", sSQL, 0, "")
        If (moPersist.execFillDataTable("TaxDetail", dttable, sSQL, Nothing) = True) Then
            getTaxDetailByPropertyId = True
        End If
    End Function

End Class
