' Holds one permissive fee record as a keyed set of attribute values and writes it to storage as
' tax-year-versioned rows through the shared goTranConnect and goCalendar objects. Callers load
' records with getInfoByTransferParameterID, which unpacks each fetched row into a new instance
' held in colPermissiveFees, then edit values through item and call persist. persist snapshots the
' original flags, timestamp, begin date and begin tax year, stores the passed connection in
' goTranConnect, and picks create for new records or update for changed or deleted ones. update
' and retire first check that the stored timestamp still matches the snapshot. They then close the
' stored row one second and one tax year before the new version and insert that new version.
Option Strict Off
Option Explicit On

Imports Norrenia.MVPTax.MD.CS
Imports Norrenia.MVPTax.MD.TR
<System.Runtime.InteropServices.ProgId("PermissiveFee_NET.PermissiveFee"), System.Reflection.DefaultMember("item")> _
Public Class PermissiveFee

	'object name
	Private Const msOBJECTNAME As String = "PermissiveFee"

	'Attributes
	Private mPermissiveFeeID As MAttribute
	Private mBegTaxYear As MAttribute
	Private mEndTaxYear As MAttribute
	Private mBegEffDate As MAttribute
	Private mEndEffDate As MAttribute
	Private mminAmount As MAttribute
	Private mmaxAmount As MAttribute
	Private mpercent As MAttribute
	Private mfixedAmount As MAttribute
	Private mtransferParameterID As MAttribute
	Private muserID As MAttribute
	Private mchangeTimeStamp As MAttribute
	Private meffStatus As MAttribute
	Private mbhasChanged As MAttribute
	Private mbisNew As MAttribute
	Private mbisDeleted As MAttribute

	'for setting processid and method from class to class
	Private moErrorHandler As ErrorHandler


	'your theProperty for the class
	Private mcolPermissiveFees As New Collection

	''' <summary>
	''' Replaced by the caller's own TransferParameter object when getInfoByTransferParameterID
	''' builds child records, so all children of one load share that instance.
	''' </summary>
	Private mtheTransferParameter As New TransferParameter

	'collection of columns data
	Private mcolAttributes As Collection
	''' <summary>
	''' Snapshots taken at the start of persist: mdtSaveChangeTimeStamp is the baseline for
	''' checkForDirtyRead, and mdtSaveBegEffDate lets update name the stored row after mbegEffDate
	''' has been overwritten with the new begin date.
	''' </summary>
	Private mbSaveIsNew As Boolean
	Private mbSaveIsDeleted As Boolean
	Private mbSaveHasChanged As Boolean
	Private mdtSaveChangeTimeStamp As Date
	Private mdtSaveBegEffDate As Date
	Private mlSaveBegTaxYear As Integer

	Public Property theTransferParameter() As TransferParameter
		Get
			theTransferParameter = mtheTransferParameter
		End Get
		Set(ByVal Value As TransferParameter)
			mtheTransferParameter = Value
		End Set
	End Property

	''' <summary>
	''' Filled only by getInfoByTransferParameterID, keyed by each child's permissive fee ID.
	''' </summary>
	Public Property colPermissiveFees() As Collection
		Get
			colPermissiveFees = mcolPermissiveFees
		End Get
		Set(ByVal Value As Collection)
			mcolPermissiveFees = Value
		End Set
	End Property

	''' <summary>
	''' Every attribute read and write in this class goes through getItem and letItem on
	''' mcolAttributes, using the key strings registered in initAttributes.
	''' </summary>
	Public Property item(Optional ByVal sAttributeKey As String = "") As Object
		Get
			item = getItem(mcolAttributes, sAttributeKey)
		End Get
		Set(ByVal Value As Object)
			letItem(mcolAttributes, sAttributeKey, Value)
		End Set
	End Property

	Public Function clone(Optional ByRef lErrno As Integer = 0, Optional ByRef sErrdescr As String = "") As Boolean

		On Error GoTo bye
		clone = False

		Return True
bye:
		validateError(moErrorHandler, lErrno, sErrdescr, "clone", msOBJECTNAME)

	End Function

	''' <summary>
	''' Gives the record open-ended end values, a begin tax year from the calendar and an unused
	''' random ID, then inserts it; reached only from persist, which has already set goTranConnect.
	''' </summary>
	Private Function create(ByVal iTaxYear As Integer, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrdescr As String = "") As Boolean

		On Error GoTo bye
		create = False
		Dim r As Random
		Dim iBegTaxYear As Integer

		' Obtain the begTaxYear
		If goCalendar.obtainBegTaxYearCreate(iTaxYear, iBegTaxYear, lErrno, sErrdescr) = False Then GoTo cleanUp

		' New rows start active with far-future end date and end tax year; update and retire later
		' close a stored row through updtEndDateByClassName.
		Me.Item("meffStatus") = "A"
		Me.Item("mendEffDate") = #12/31/9999#
		Me.Item("mbegTaxYear") = iBegTaxYear
		Me.Item("mendTaxYear") = 999999999

		' r.Next returns a non-negative Integer; the loop redraws until no stored row has that ID.
		' isIdAvailable returns True when it fails, so a failure also ends the loop and leaves
		' lErrno set.
		r = New Random
		Do
			'randomly generate
			Me.Item("mpermissiveFeeID") = r.Next
		Loop Until Me.isIdAvailable(lErrno, sErrdescr)
		' Stops the insert when the loop ended because isIdAvailable failed rather than because a
		' free ID was found.
		If lErrno <> 0 Then GoTo cleanUp

		If goTranConnect.tran.insert(msOBJECTNAME, mcolAttributes, lErrno, sErrdescr) = False Then GoTo cleanUp
		create = True
		GoTo cleanUp
bye:
		validateError(moErrorHandler, lErrno, sErrdescr, "create", msOBJECTNAME)
cleanUp:
		r = Nothing

	End Function

	''' <summary>
	''' Maps the requested tax year to its effective tax year, fetches every row for the transfer
	''' parameter's mTransParamID, and appends one new PermissiveFee per row to this instance's
	''' colPermissiveFees.
	''' </summary>
	Public Function getInfoByTransferParameterID(ByRef oTransferParameter As TransferParameter, _
			ByVal iTaxYear As Integer, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrdescr As String = "") As Boolean
		On Error GoTo bye

		getInfoByTransferParameterID = False

		Dim iCurrentTaxYear As Integer
		Dim iIndex As Integer
		Dim sData(,) As String
		Dim oPermissiveFee As PermissiveFee

		If goCalendar.effTaxYearByTaxYear(iTaxYear, iCurrentTaxYear, lErrno, sErrdescr) = False Then Exit Function

		' Build a connection
		If goTranConnect.setContext(False, lErrno, sErrdescr) = False Then Exit Function

		' sData is indexed as (column, row), so the loop walks dimension 2.
		If goTranConnect.tran.getAllPermissiveFeeByTransferParameterID(iCurrentTaxYear, oTransferParameter.Item("mTransParamID"), sData, lErrno, sErrdescr) Then
			If myUBound(sData, 2) <> -1 Then
				For iIndex = LBound(sData, 2) To UBound(sData, 2)
					oPermissiveFee = New PermissiveFee
					oPermissiveFee.theTransferParameter = oTransferParameter
					' A row that fails to unpack is skipped and the remaining rows are still
					' loaded.
					If unPack(oPermissiveFee, sData, iIndex, lErrno, sErrdescr) = True Then
						' Collection.Add raises an error on a duplicate key, which jumps to bye
						' and makes the function return False.
						mcolPermissiveFees.Add(oPermissiveFee, oPermissiveFee.Item("mpermissiveFeeID"))
					End If
					oPermissiveFee = Nothing
				Next
			End If
		End If

		Return True
bye:
		validateError(moErrorHandler, lErrno, sErrdescr, "getInfo", msOBJECTNAME)

	End Function

	''' <summary>
	''' Closes the stored row and inserts an inactive copy beginning at the new begin tax year. With
	''' a new begin tax year of 5, the closed row ends at tax year 4.
	''' </summary>
	Public Function retire(ByVal iTaxYear As Integer, ByRef lErrno As Integer, Optional ByRef sErrdescr As String = "") As Boolean
		On Error GoTo bye
		Dim iBegTaxYear As Integer
		retire = False

		'Get the new begin tax year.
		If goCalendar.obtainBegTaxYearUpdate(Me.Item("mbegTaxYear"), iTaxYear, iBegTaxYear, lErrno, sErrdescr) = False Then Exit Function
		If checkForDirtyRead(iTaxYear, lErrno, sErrdescr) = True Then Exit Function

		'if not mark the transferParameter as deleted.
		Me.Item("mendEffDate") = DateAdd(DateInterval.Second, -1, CDate(Me.Item("mbegEffDate")))
		' The stored row is identified by ID, current begin tax year and mbegEffDate; its end tax
		' year becomes iBegTaxYear - 1 and its end date one second before mbegEffDate.
		If goTranConnect.tran.updtEndDateByClassName(msOBJECTNAME, Me.Item("mpermissiveFeeID"), Me.Item("mbegTaxYear"), iBegTaxYear - 1, Me.Item("mbegEffDate"), Me.Item("mendEffDate"), lErrno, sErrdescr, "TaxYear") = False Then Exit Function

		' Set only after the old row is closed, because the close call above needs the old begin
		' tax year.
		Me.Item("mbegTaxYear") = iBegTaxYear
		Me.Item("meffStatus") = "I"
		If goTranConnect.tran.insert(msOBJECTNAME, mcolAttributes, lErrno, sErrdescr) = False Then Exit Function
		Return True
bye:
		validateError(moErrorHandler, lErrno, sErrdescr, "retire", msOBJECTNAME)

	End Function

	Public Function storeInfo(Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

		On Error GoTo bye

		storeInfo = False

		Return True
bye:
		validateError(moErrorHandler, lErrno, sErrDescr, "storeInfo", msOBJECTNAME)

	End Function

	''' <summary>
	''' Copies one fetched row into oPermissiveFee by fixed column position: 0 to 8 hold ID, tax
	''' years, effective dates, amounts, percent and fixed amount, 9 the transfer parameter ID, 10
	''' user, 11 status, 12 change timestamp.
	''' </summary>
	Private Function unPack(ByRef oPermissiveFee As PermissiveFee, _
	ByRef sData(,) As String, ByRef lIndex As Integer, _
	Optional ByRef lErrno As Integer = 0, Optional ByRef sErrdescr As String = "") As Boolean
		On Error GoTo bye

		unPack = False
		With oPermissiveFee
			.Item("mpermissiveFeeID") = sData(0, lIndex)
			.Item("mbegTaxYear") = sData(1, lIndex)
			.Item("mendTaxYear") = sData(2, lIndex)
			.Item("mbegEffDate") = sData(3, lIndex)
			.Item("mendEffDate") = sData(4, lIndex)
			.Item("mminAmount") = sData(5, lIndex)
			.Item("mmaxAmount") = sData(6, lIndex)
			.Item("mpercent") = sData(7, lIndex)
			.Item("mFixedAmount") = sData(8, lIndex)
			.Item("muserId") = sData(10, lIndex)
			.Item("meffStatus") = sData(11, lIndex)
			.Item("mchangeTimeStamp") = sData(12, lIndex)
			.Item("mTransParamID") = sData(9, lIndex)
			' Loaded rows count as stored, so persist sends them to update instead of create.
			.Item("misNew") = False
		End With

		Return True
bye:
		validateError(moErrorHandler, lErrno, sErrdescr, "unpack", msOBJECTNAME)


	End Function

	''' <summary>
	''' Closes the stored version and inserts the current values as the next version. If mbegEffDate
	''' is 10:00:00, the stored row ends at 09:59:59 and at tax year iNewBegTaxYear - 1.
	''' </summary>
	Private Function update(ByVal iTaxYear As Integer, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrdescr As String = "") As Boolean
		On Error GoTo bye
		Dim iNewBegTaxYear As Integer
		Dim dtEndEffDate As Date

		update = False
		' get newBegTaxYear
		If goCalendar.obtainBegTaxYearUpdate(Me.Item("mbegTaxYear"), iTaxYear, iNewBegTaxYear, lErrno, sErrdescr) = False Then Exit Function

		'set Conetxt
		If goTranConnect.setContext(False, lErrno, sErrdescr) = False Then Exit Function
		If checkForDirtyRead(iTaxYear, lErrno, sErrdescr) = True Then Exit Function
		' mbegEffDate already holds the new begin date set by persist, so the old row ends one
		' second before the new version starts.
		dtEndEffDate = DateAdd(DateInterval.Second, -1, CDate(Me.Item("mbegEffDate")))

		' The insert runs only if closing the old row succeeded, and mbegTaxYear changes only
		' after the close call has used the old value.
		If goTranConnect.tran.updtEndDateByClassName(msOBJECTNAME, Me.Item("mpermissiveFeeID"), Me.Item("mbegTaxYear"), iNewBegTaxYear - 1, mdtSaveBegEffDate, dtEndEffDate, lErrno, sErrdescr, "TaxYear") Then
			Me.Item("mbegTaxYear") = iNewBegTaxYear
			If goTranConnect.tran.insert(msOBJECTNAME, mcolAttributes, lErrno, sErrdescr) = True Then
				Return True
			End If
		End If
		Exit Function

bye:
		validateError(moErrorHandler, lErrno, sErrdescr, "update", msOBJECTNAME)
	End Function

	''' <summary>
	''' Entry point for saving: the caller's flags decide between update, create or doing nothing,
	''' and every write stamps the new begin date, change timestamp and user.
	''' </summary>
	Public Function persist(ByRef oTranConnect As TranConnect, ByVal iTaxYear As Integer, ByVal dtBegEffDate As Date, ByVal sUserId As String, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrdescr As String = "") As Boolean
		' We need to save our contents
		' So our values later in this method
		On Error GoTo bye

		persist = False

		' These snapshots must be taken before any attribute is overwritten below;
		' checkForDirtyRead and update read them later.
		mbSaveIsNew = Item("misNew")
		mbSaveIsDeleted = Item("misDeleted")
		mbSaveHasChanged = Item("mhasChanged")
		mdtSaveChangeTimeStamp = Me.Item("mchangeTimeStamp")
		mdtSaveBegEffDate = Me.Item("mbegEffDate")
		mlSaveBegTaxYear = Me.Item("mbegTaxYear")

		If goCalendar.findTaxYear(iTaxYear, lErrno, sErrdescr) = False Then Exit Function

		If IsDate(dtBegEffDate) = False Then
			dtBegEffDate = goOSInfo.getCurrentTimeStamp(0, "")
		End If

		' create, update, isIdAvailable and checkForDirtyRead all use goTranConnect, so it must be
		' set before any of them run.
		goTranConnect = oTranConnect

		' Branch order matters: a deleted stored record is versioned as inactive ("I"), a changed
		' stored record as active ("A"), and a new undeleted record is created. A record both new
		' and deleted, or stored and unchanged, writes nothing and still returns True.
		If Me.Item("misDeleted") And Not Me.Item("misNew") Then
			Me.Item("mbegEffDate") = dtBegEffDate
			Me.Item("mchangeTimeStamp") = dtBegEffDate
			Me.Item("muserId") = sUserId
			Me.Item("meffStatus") = "I"
			If Me.update(iTaxYear, lErrno, sErrdescr) = False Then Exit Function
		ElseIf Not Me.Item("misNew") And Me.Item("mhasChanged") Then
			Me.Item("mbegEffDate") = dtBegEffDate
			Me.Item("mchangeTimeStamp") = dtBegEffDate
			Me.Item("muserId") = sUserId
			Me.Item("meffStatus") = "A"
			If Me.update(iTaxYear, lErrno, sErrdescr) = False Then Exit Function
		ElseIf Me.Item("misNew") And Not Me.Item("misDeleted") Then
			Me.Item("mbegEffDate") = dtBegEffDate
			Me.Item("mchangeTimeStamp") = dtBegEffDate
			Me.Item("muserId") = sUserId
			If Me.create(iTaxYear, lErrno, sErrdescr) = False Then Exit Function
		End If


		Return True
bye:
		validateError(moErrorHandler, lErrno, sErrdescr, "persist", msOBJECTNAME)
	End Function

	''' <summary>
	''' Returns False only when the count query succeeds and finds at least one row with the current
	''' permissive fee ID.
	''' </summary>
	Private Function isIdAvailable(Optional ByRef lErrno As Integer = 0, Optional ByRef sErrdescr As String = "") As Boolean
		On Error GoTo bye

		' Preset to True so that an early exit on a failed context or query returns True.
		isIdAvailable = True
		Dim iCount As Integer
		Dim sData(,) As String

		If goTranConnect.setContext(False, lErrno, sErrdescr) = False Then Exit Function

		If goTranConnect.tran.countIdByClassName(msOBJECTNAME, Me.Item("mpermissiveFeeID"), sData, lErrno, sErrdescr) = False Then Exit Function
		' The count arrives as text in the first cell and is converted to Integer on assignment.
		iCount = sData(0, 0)

		If iCount > 0 Then
			Return False
		End If
		Return True
bye:
		validateError(moErrorHandler, lErrno, sErrdescr, "isIdAvailable", msOBJECTNAME)
	End Function

	''' <summary>
	''' Compares the stored change timestamp for the effective tax year with mdtSaveChangeTimeStamp,
	''' the value captured by the most recent persist call.
	''' </summary>
	Private Function checkForDirtyRead(ByVal iTaxYear As Integer, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrdescr As String = "") As Boolean

		On Error GoTo bye
		checkForDirtyRead = False
		Dim iCurrentTaxYear As Integer
		Dim sData(,) As String

		' A failed lookup also counts as True so callers stop before writing.
		If goCalendar.effTaxYearByTaxYear(iTaxYear, iCurrentTaxYear, lErrno, sErrdescr) = False Then Return True
		If goTranConnect.tran.getTimeStampByClassName(msOBJECTNAME, Me.Item("mpermissiveFeeID"), iCurrentTaxYear, sData, lErrno, sErrdescr) = False Then Return True
		' True means another save has changed the stored timestamp since this record was read,
		' or the stored timestamp could not be read.
		' Callers stop on True and report lErrno -100000 so the form can refresh.
		If mdtSaveChangeTimeStamp <> CDate(sData(0, 0)) Then
			checkForDirtyRead = True
			lErrno = -100000
			sErrdescr = " The Data of this form is modified by another user. Click Ok to refresh the data."
		End If
		Return checkForDirtyRead
bye:
		validateError(moErrorHandler, lErrno, sErrdescr, "checkForDirtyRead", msOBJECTNAME)


	End Function

	''' <summary>
	''' A fresh instance counts as new until unPack marks it as loaded from storage.
	''' </summary>
	Public Sub New()
		initAttributes()
		Item("misNew") = True
	End Sub

	'---------------------------------------------------------------------------------------
	' Procedure : initAttributes
	' DateTime  : 11/15/2004 10:26
	' Purpose   : initialize the collection
	'
	'---------------------------------------------------------------------------------------
	'
	Public Sub initAttributes()

		mPermissiveFeeID = New MAttribute
		mBegTaxYear = New MAttribute
		mEndTaxYear = New MAttribute
		mBegEffDate = New MAttribute
		mEndEffDate = New MAttribute
		mminAmount = New MAttribute
		mmaxAmount = New MAttribute
		mpercent = New MAttribute
		mfixedAmount = New MAttribute
		muserID = New MAttribute
		mchangeTimeStamp = New MAttribute
		meffStatus = New MAttribute
		mbhasChanged = New MAttribute
		mbisNew = New MAttribute
		mbisDeleted = New MAttribute
		mtransferParameterID = New MAttribute

		' Replaces the whole collection, so calling initAttributes again discards all current
		' values.
		mcolAttributes = New Collection

		' The key strings registered here are the ones every Item call in this class must use.
		addAttribute(mPermissiveFeeID, "mpermissiveFeeID", 3, True, mcolAttributes)
		addAttribute(mBegTaxYear, "mbegTaxYear", 3, True, mcolAttributes)
		addAttribute(mEndTaxYear, "mendTaxYear", 3, True, mcolAttributes)
		addAttribute(mBegEffDate, "mbegEffDate", 7, True, mcolAttributes)
		addAttribute(mEndEffDate, "mendEffDate", 7, True, mcolAttributes)
		addAttribute(mminAmount, "mminAmount", 3, True, mcolAttributes)
		addAttribute(mmaxAmount, "mmaxAmount", 3, True, mcolAttributes)
		addAttribute(mpercent, "mpercent", 14, True, mcolAttributes)
		addAttribute(mfixedAmount, "mFixedAmount", 14, True, mcolAttributes)
		addAttribute(muserID, "muserId", 8, True, mcolAttributes)
		addAttribute(mchangeTimeStamp, "mchangeTimeStamp", 7, True, mcolAttributes)
		addAttribute(meffStatus, "meffStatus", 8, True, mcolAttributes)
		' unPack reads the transfer parameter by this key.
		addAttribute(mtransferParameterID, "mTransParamID", 3, True, mcolAttributes)
		addAttribute(mbhasChanged, "mhasChanged", 11, False, mcolAttributes)
		addAttribute(mbisNew, "misNew", 11, False, mcolAttributes)
		addAttribute(mbisDeleted, "misDeleted", 11, False, mcolAttributes)

	End Sub

End Class
