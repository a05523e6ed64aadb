Option Strict Off
Option Explicit On
Imports Norrenia.MVPTax.MD.CS

''' <summary>
''' Business object for one transfer reconfiguration flag. Updating or retiring a saved flag closes
''' its current effective row and inserts a new row with the same id, so one id can have several
''' rows, told apart by begin tax year.
''' </summary>
<System.Runtime.InteropServices.ProgId("TransReconfigFlag_NET.TransReconfigFlag")> Public Class TransReconfigFlag
	'************************************* *************************************
	'TYPE                    : Class Module
	'CLASS NAME              : TransReconfigFlag.cls
	'FILE NAME               : TransReconfigFlag.cls
	'NAME                    :
	'DESCRIPTION             : TransReconfigFlag business rules Component
	'COMPONENTS             : N/A
	'REQUIREMENTS/REFERENCES: Basic Business Rules Component
	'
	'PROCEDURE DIVISION     : N/A
	'
	'MODIFICATION HISTORY    :
	'************************************* *************************************
	'   DATE      *  M.R.#   * NAME * DESCRIPTION                             *
	' 08/31/2003  *          *      * Initialize                              *
	'************************************* *************************************
	
	'BUSINESS PROCESS/ENHANCEMENT LOG
	'************************************* *************************************
	'   DATE      *  REF#    * NAME * DESCRIPTION                             *
	' N/A
	'************************************* *************************************


	'add column for trans table
	Const msOBJECTNAME As String = "TransReconfigFlag"

	Private mlTransReconfigFlagId As MAttribute
	Private mlBegTaxYear As MAttribute
	Private mlEndTaxYear As MAttribute
	Private mdtBegEffDate As MAttribute
	Private mdtEndEffDAte As MAttribute
    Private miValue As MAttribute
	Private miTransactionType As MAttribute

	Private msUserId As MAttribute 'holds the userId data
	Private msEffStatus As MAttribute 'holds the effStatus data
	Private mdtChangeTimeStamp As MAttribute 'holds the changeTimeStamp data
	Private mlTransferParameterId As MAttribute

	'flag to indicate whether this object has been updated or not.
	Private mbhasChanged As MAttribute 'misDirty
	Private mbisNew As MAttribute 'misnew
	Private mbisDeleted As MAttribute 'misDeleted
	Private mbIsLoaded As MAttribute 'misLoaded

	Private mcolAttributes As Collection 'holds the collection of all the attributes of this class

	'hold the value after persist. back to the object for future use.
	Private mbSaveIsNew As Boolean 'hold the value of isNew after persist
	Private mbSaveIsDeleted As Boolean 'holds the value of isDeleted after persist
	Private mbSaveHasChanged As Boolean 'hold the value of HasChanged after persist
	Private mdtSaveChangeTimeStamp As Date 'holds the value of ChangeTimeStamp afetr persist
	Private mdtSaveBegEffDate As Date 'holds the value of BegDate after persist
	Private mlSaveBegTaxYear As Integer 'hold the value of begTaxYEar after persist

	Private moErrorHandler As ErrorHandler

	'data members
	Private moTranConnect As TranConnect
	Private moTransferParameter As TransferParameter
    Private mcolTransReconfigFlag As Collection

    Public Property colTransReconfigFlag() As Collection
        Get
            colTransReconfigFlag = mcolTransReconfigFlag
        End Get
        Set(ByVal Value As Collection)
            mcolTransReconfigFlag = Value
        End Set
    End Property

	Public Property theTransferParameter() As TransferParameter
		Get
			theTransferParameter = moTransferParameter
		End Get
		Set(ByVal Value As TransferParameter)
			moTransferParameter = Value
		End Set
	End Property
	' added attribute to this class
	Public Default Property item(ByVal sAttributeKey As String) As Object
		Get
			item = basItem.getItem(mcolAttributes, sAttributeKey)
		End Get
		Set(ByVal Value As Object)
			basItem.letItem(mcolAttributes, sAttributeKey, Value)
		End Set
	End Property

	'************************************* *************************************
	'NAME                    :  create ()
	'TYPE                    : private method
	'DESCRIPTION             : create a TransReconfigFlag record
	'PARAMETERS              : iTaxYear as integer
	' RETURN                 : boolean
	' REQUIREMENT/REFERENCES :  some test cases
	'PROCEDURE DIVISION     :
	'MODIFICATION HISTORY   :
	'LOG                    : N/A
	'************************************* *************************************
	'   DATE      *  M.R.#   * NAME * DESCRIPTION                             *
	'06/02/2003   *          *      * Initialize                              *
	'************************************* *************************************
	'BUSINESS PROCESS/ENHANCEMENT LOG
	'************************************* *************************************
	'   DATE      *  REF#    * NAME * DESCRIPTION                             *
	'N/A
	'************************************* *************************************
	Private Function create(ByVal iTaxYear As Integer, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrdescr As String = "") As Boolean

		Dim lNew As Integer 'hold the new effective year
		Dim sData(,) As String 'used to retrieve the data
		Dim oRandom As System.Random

		Try

			'obtain the new effective year and update the future record's begtaxyear to new effective year
			If Not goCalendar.obtainBegTaxYearCreate(iTaxYear, lNew, lErrno, sErrdescr) Then
				Return False
			End If

			'populate the column in curr Table eff Year record
			Me.item("meffStatus") = "A"
			Me.item("mbegTaxYear") = lNew

			'check for future records
			If checkForFutureRecord(iTaxYear, sData, lErrno, sErrdescr) Then

				'derive the tax year of the future record to obtain the new effective year
				If Not goCalendar.obtainBegTaxYearCreate(CShort(CInt(sData(1, 0)) / 100000), lNew, lErrno, sErrdescr) Then
					Return False
				End If

				'populate the column
				Me.item("mendTaxYear") = lNew - 1
				Me.item("mendEffDate") = #12/31/9999#
			Else
				' checkForFutureRecord also returns False on failure. A set error number means the
				' lookup failed rather than found nothing, so no open-ended row is written in that
				' case.
				If lErrno <> 0 Then
					Return False
				End If

				Me.item("mendEffDate") = #12/31/9999#
				' With no future row, the new row is open-ended in both tax year and date.
				Me.item("mendTaxYear") = 999999999
			End If


			'randomly generate the unique id
			'validate if the unique id is available
			oRandom = New System.Random
			' Random.Next yields a non-negative value below Int32.MaxValue. The loop ends as soon
			' as isIdAvailable returns True.
			Do
				Me.item("mTransReconfigFlagId") = oRandom.Next
			Loop Until isIdAvailable(lErrno, sErrdescr)

			'insert the record
            If moTranConnect.tran.insert(msOBJECTNAME, mcolAttributes, lErrno, sErrdescr) Then
                Return True
            End If

		Catch ex As Exception
			basErrorHandling.validateError(moErrorHandler, lErrno, sErrdescr, "create", msOBJECTNAME)
		End Try

		Return False
	End Function


	'************************************* *************************************
	'NAME                    : checkForFutureRecord()
	'TYPE                    : private method
	'DESCRIPTION             : check for future record
	'PARAMETERS              :
	' RETURN                 : boolean
	' REQUIREMENT/REFERENCES :  some test cases
	'PROCEDURE DIVISION     :
	'MODIFICATION HISTORY   :
	'LOG                    : N/A
	'************************************* *************************************
	'   DATE      *  M.R.#   * NAME * DESCRIPTION                             *
	'06/02/2003   *          *      * Initialize                              *
	'************************************* *************************************
	'BUSINESS PROCESS/ENHANCEMENT LOG
	'************************************* *************************************
	'   DATE      *  REF#    * NAME * DESCRIPTION                             *
	'N/A
	'************************************* *************************************
	Private Function checkForFutureRecord(ByVal iTaxYear As Integer, ByRef sData(,) As String, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrdescr As String = "") As Boolean

		Dim lFutureTaxYear As Integer

		Try
			'compute the future tax year for this tax year in just created
			If goCalendar.obtainBegTaxYearCreate(iTaxYear + 1, lFutureTaxYear, lErrno, sErrdescr) Then

				'check for future record
				Return moTranConnect.tran.getAllTRFFromFuture(Me.item("mTransParamId"), lFutureTaxYear, sData, lErrno, sErrdescr)

			End If

		Catch ex As Exception
			basErrorHandling.validateError(moErrorHandler, lErrno, sErrdescr, "checkForFutureRecord", msOBJECTNAME)
		End Try

		Return False
	End Function


	'************************************* *************************************
	'NAME                    : isIdAvailable()
	'TYPE                    : Private method
	'DESCRIPTION             : check the unique id is available or not
	'PARAMETERS              :
	' RETURN                 : Boolean
	' REQUIREMENT/REFERENCES :  some test cases
	'PROCEDURE DIVISION     :
	'MODIFICATION HISTORY   :
	'LOG                    : N/A
	'************************************* *************************************
	'   DATE      *  M.R.#   * NAME * DESCRIPTION                             *
	'06/02/2003   *          *      * Initialize                              *
	'************************************* *************************************
	'BUSINESS PROCESS/ENHANCEMENT LOG
	'************************************* *************************************
	'   DATE      *  REF#    * NAME * DESCRIPTION                             *
	'N/A
	'************************************* *************************************
    Private Function isIdAvailable(Optional ByRef lErrno As Integer = 0, Optional ByRef sErrdescr As String = "") As Boolean

        Dim sData(,) As String 'holds the data

        Try
            If goTranConnect.setContext(False, lErrno, sErrdescr) Then
                If goTranConnect.tran.countIdByClassName(msOBJECTNAME, Me.item("mTransReconfigFlagId"), sData, lErrno, sErrdescr) Then

                    ' False is returned only when the count query succeeds and reports at least
                    ' one row with this id. Every other outcome, including a failed query or an
                    ' exception, ends in True.
                    If CInt(sData(0, 0)) > 0 Then
                        Return False
                    End If
                End If
            End If

        Catch ex As Exception
            basErrorHandling.validateError(moErrorHandler, lErrno, sErrdescr, "isIdAvailable", msOBJECTNAME)
        End Try

        Return True
    End Function
	'************************************* *************************************
	'NAME                    : retire ()
	'TYPE                    : private method
	'DESCRIPTION             : retire a record
	'PARAMETERS              : iTaxYear as integer
	' RETURN                 : boolean
	' REQUIREMENT/REFERENCES :  some test cases
	'PROCEDURE DIVISION     :
	'MODIFICATION HISTORY   :
	'LOG                    : N/A
	'************************************* *************************************
	'   DATE      *  M.R.#   * NAME * DESCRIPTION                             *
	'06/02/2003   *          *      * Initialize                              *
	'************************************* *************************************
	'BUSINESS PROCESS/ENHANCEMENT LOG
	'************************************* *************************************
	'   DATE      *  REF#    * NAME * DESCRIPTION                             *
	'N/A
	'************************************* *************************************
	Private Function retire(ByVal iTaxYear As Integer, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrdescr As String = "") As Boolean

		Dim lNew As Integer 'hold the newly obtain eff year

		Try

			'obtain the new effective year and update the future record's begtaxyear to new effective year
            If Not goCalendar.obtainBegTaxYearUpdate(Me.item("mbegTaxYear"), iTaxYear, lNew, lErrno, sErrdescr) Then
                Return False
            End If

            'check for dirty read
            If Me.checkForDirtyRead(iTaxYear, lErrno, sErrdescr) Then
                Return False
            End If

            ' By now persist has set mbegEffDate to the new effective date, so the old row is
            ' closed one second earlier. A new row starting at 00:00:00 leaves the old one ending
            ' at 23:59:59 the day before, with no gap or overlap.
            Me.item("mendEffDate") = DateAdd(Microsoft.VisualBasic.DateInterval.Second, -1, Me.item("mbegEffDate"))
            ' The old row is found by its current begin tax year, so this call has to run before
            ' mbegTaxYear is overwritten with lNew below. It ends the old row at tax year lNew -
            ' 1.
            If Not moTranConnect.tran.updtEndDateByClassName(msOBJECTNAME, Me.item("mTransReconfigFlagId"), Me.item("mbegTaxYear"), lNew - 1, Me.item("mbegEffDate"), Me.item("mendEffDate"), lErrno, sErrdescr, "TaxYear") Then
                Return False
            End If

            'populate the column in curr Table eff Year record
			Me.item("mbegTaxYear") = lNew
			Me.item("meffStatus") = "I"

			'insert the record
            If moTranConnect.tran.insert(msOBJECTNAME, mcolAttributes, lErrno, sErrdescr) Then
                Return True
            End If

		Catch ex As Exception
			basErrorHandling.validateError(moErrorHandler, lErrno, sErrdescr, "retire", msOBJECTNAME)
		End Try

		Return False
	End Function
	' checks if the date is changed by another user
    Private Function checkForDirtyRead(ByRef iTaxYear As Integer, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrdescr As String = "") As Boolean

        Dim lNew As Integer 'hold the effective taxYear of the effBegDate
        Dim sData(,) As String 'hold the array of retrieved data

        Try
            'get the effective taxYear of current effBeg Date
            If goCalendar.effTaxYearByTaxYear(iTaxYear, lNew, lErrno, sErrdescr) Then

                'get the timestamp  of current effbeg Date
                If moTranConnect.tran.getTimeStampByClassName(msOBJECTNAME, Me.item("mTransReconfigFlagId"), lNew, sData, lErrno, sErrdescr) Then

                    ' The string from the query is converted to Date for this comparison. Any
                    ' difference, even one second, counts as an edit by another user, and the
                    ' caller stops before writing anything.
                    If mdtSaveChangeTimeStamp <> sData(0, 0) Then

                        lErrno = -100000
                        sErrdescr = " The Data of this form is modified by another user. Click Ok to refresh the data."
                        Return True
                    End If
                    Return False

                End If

            End If

        Catch ex As Exception
            basErrorHandling.validateError(moErrorHandler, lErrno, sErrdescr, "checkForDirtyRead", msOBJECTNAME)
        End Try

        ' Reached when the calendar or timestamp lookup fails or throws, so callers see True
        ' and stop before writing.
        Return True
    End Function
	Public Function pack(ByRef oTRF As TransReconfigFlag, ByRef sData(,) As String, ByVal Index As Integer, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrdescr As String = "") As Boolean

		Try
			' An array with the same row layout is kept and grown to column Index, so packing
			' several rows in turn keeps them all. Any other content of sData is replaced.
			If sData Is Nothing OrElse UBound(sData, 1) <> 10 Then
				ReDim sData(10, Index)
			ElseIf UBound(sData, 2) < Index Then
				ReDim Preserve sData(10, Index)
			End If
			With oTRF

				' Row layout shared with unPack: 0 id, 1 begin tax year, 2 end tax year, 3 begin
				' date, 4 end date, 5 value, 6 transaction type, 7 status, 8 user, 9 change
				' timestamp, 10 transfer parameter id. Rows 7 and 8 are written out of order
				' below.
				sData(0, Index) = CStr(.item("mTransReconfigFlagId"))
				sData(1, Index) = CStr(.item("mbegTaxYear"))
				sData(2, Index) = CStr(.item("mendTaxYear"))
				sData(3, Index) = .item("mbegEffDate")
                sData(4, Index) = .item("mendEffDate")
                sData(5, Index) = .item("mValue")
                sData(6, Index) = .item("mTransactionType")
				sData(8, Index) = .item("muserId")
				sData(7, Index) = .item("meffStatus")
				sData(9, Index) = .item("mchangeTimeStamp")
				sData(10, Index) = .item("mTransParamId")
			End With

			Return True

		Catch ex As Exception
			' On an exception the function falls through and returns False.
			basErrorHandling.validateError(moErrorHandler, lErrno, sErrdescr, "Pack", msOBJECTNAME)
		End Try

	End Function
	'************************************* *************************************
	'NAME                    :  persist()
	'TYPE                    : public method
	'DESCRIPTION             :  persist called from wizard component.
	'PARAMETERS              : N/A
	' RETURN                 : boolean
	' REQUIREMENT/REFERENCES :  business rules test cases
	'PROCEDURE DIVISION     :
	'MODIFICATION HISTORY   :
	'LOG                    : N/A
	'************************************* *************************************
	'   DATE      *  M.R.#   * NAME * DESCRIPTION                             *
	' 01/26/2000  *          *      * Initialize                              *
	'************************************* *************************************
	'BUSINESS PROCESS/ENHANCEMENT LOG
	'************************************* *************************************
	'   DATE      *  REF#    * NAME * DESCRIPTION                             *
	'************************************* *************************************
	'06/02/2003              *
	'Created
    Public Function persist(ByRef oTranConnect As TranConnect, ByVal iTaxYear As Integer, ByVal dtEffDate As Date, ByVal sUserId As String, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrdescr As String = "") As Boolean

        Try
            'hold the value before persist. for ass and rie operation only
            mbSaveIsNew = Me.item("misNew")
            mbSaveIsDeleted = Me.item("misDeleted")
            mbSaveHasChanged = Me.item("mhasChanged")
            ' This copy must be taken before the branches below overwrite mchangeTimeStamp with
            ' dtEffDate, because checkForDirtyRead compares the stored row against this saved
            ' value, not against the current item.
            mdtSaveChangeTimeStamp = Me.item("mchangeTimeStamp")
            mdtSaveBegEffDate = Me.item("mbegEffDate")

            'set current calendar with requested tax year
            If Not goCalendar.findTaxYear(iTaxYear, lErrno, sErrdescr) Then
                Return False
            End If

            'persist through Tran component
            moTranConnect = oTranConnect

            'check the condition to retire or update or create 
            If Me.item("misDeleted") And Not Me.item("misNew") Then

                Me.item("mbegEffDate") = dtEffDate
                ' The stored change timestamp becomes the effective date passed in, and later
                ' dirty-read checks compare against it.
                Me.item("mchangeTimeStamp") = dtEffDate
                Me.item("muserId") = sUserId

                'retire the record
                If Not retire(iTaxYear, lErrno, sErrdescr) Then
                    Return False
                End If

            ElseIf Not Me.item("misNew") And Me.item("mhasChanged") Then

                Me.item("mbegEffDate") = dtEffDate
                Me.item("mchangeTimeStamp") = dtEffDate
                Me.item("muserId") = sUserId

                'update the record
                If Not update(iTaxYear, lErrno, sErrdescr) Then
                    Return False
                End If

            ElseIf Me.item("misNew") And Not Me.item("misDeleted") Then

                Me.item("mbegEffDate") = dtEffDate
                Me.item("mchangeTimeStamp") = dtEffDate
                Me.item("muserId") = sUserId

                'create the record
                If Not create(iTaxYear, lErrno, sErrdescr) Then
                    Return False
                End If

            End If

            'set the misNew and mhasChanged value
            Me.item("misNew") = False
            Me.item("mhasChanged") = False
            Return True

        Catch ex As Exception
            basErrorHandling.validateError(moErrorHandler, lErrno, sErrdescr, "persist", msOBJECTNAME)
        End Try

    End Function
	Public Function getInfoByTransferParameterID(ByRef oTransferParameter As TransferParameter, ByVal iTaxYear As Integer, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrdescr As String = "") As Boolean

		Dim lEffTaxYear As Integer
        Dim sData(,) As String 'holds the data
        Dim lIndex As Integer
        Dim oTempTransReconfigFlag As TransReconfigFlag

        Try
            If Not goCalendar.effTaxYearByTaxYear(iTaxYear, lEffTaxYear, lErrno, sErrdescr) Then
                Return False
            End If

            ' A False result here still leads to Return True, and any error is left in lErrno.
            If goTranConnect.tran.getAllTRFByTransferParameterId(lEffTaxYear, oTransferParameter.Item("mTransParamID"), sData, lErrno, sErrdescr) Then

                If myUBound(sData, 2) <> -1 Then
                    For lIndex = LBound(sData, 2) To UBound(sData, 2)
                        oTempTransReconfigFlag = New TransReconfigFlag
                        oTempTransReconfigFlag.theTransferParameter = oTransferParameter
                        ' A row that fails to unpack is skipped without stopping the loop.
                        If unPack(oTempTransReconfigFlag, sData, lIndex, lErrno, sErrdescr) Then
                            ' The collection is keyed by transaction type, and a Collection throws
                            ' on a duplicate key. A second flag with the same type ends the load
                            ' in the catch and returns False. So does a repeat call on this
                            ' object, because the collection is never cleared.
                            mcolTransReconfigFlag.Add(oTempTransReconfigFlag, oTempTransReconfigFlag.item("mTransactionType"))
                        End If
                        oTempTransReconfigFlag = Nothing
                    Next
                End If
            End If
            Return True
        Catch ex As Exception
            basErrorHandling.validateError(moErrorHandler, lErrno, sErrdescr, "getInfoByTransferParameterId", msOBJECTNAME)
        End Try
    End Function

	Public Function unPack(ByRef oTRF As TransReconfigFlag, ByRef sData(,) As String, ByVal Index As Integer, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrdescr As String = "") As Boolean

		Try
			With oTRF
				.item("mTransReconfigFlagId") = sData(0, Index)
				.item("mbegTaxYear") = sData(1, Index)
				.item("mendTaxYear") = sData(2, Index)
                .item("mbegEffDate") = sData(3, Index)
                .item("mendEffDate") = sData(4, Index)
                .item("mValue") = sData(5, Index)
                .item("mTransactionType") = sData(6, Index)
				.item("muserId") = sData(8, Index)
				.item("meffStatus") = sData(7, Index)
				.item("mchangeTimeStamp") = sData(9, Index)
                .item("mTransParamId") = sData(10, Index)

            End With

            Return True

		Catch ex As Exception
			basErrorHandling.validateError(moErrorHandler, lErrno, sErrdescr, "unPack", msOBJECTNAME)
		End Try

	End Function
	'************************************* *************************************
	'NAME                    : update ()
	'TYPE                    : private method
	'DESCRIPTION             : update a record
	'PARAMETERS              : iTaxYear as integer
	' RETURN                 : boolean
	' REQUIREMENT/REFERENCES :  some test cases
	'PROCEDURE DIVISION     :
	'MODIFICATION HISTORY   :
	'LOG                    : N/A
	'************************************* *************************************
	'   DATE      *  M.R.#   * NAME * DESCRIPTION                             *
	'06/02/2003   *          *      * Initialize                              *
	'************************************* *************************************
	'BUSINESS PROCESS/ENHANCEMENT LOG
	'************************************* *************************************
	'   DATE      *  REF#    * NAME * DESCRIPTION                             *
	'N/A
	'************************************* *************************************
	Private Function update(ByVal iTaxYear As Integer, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrdescr As String = "") As Boolean

		Dim lNew As Integer 'to hold the new effective year

        Try
            'obtain the new effective year and update the future record's begtaxyear to new effective year
            If Not goCalendar.obtainBegTaxYearUpdate(Me.item("mbegTaxYear"), iTaxYear, lNew, lErrno, sErrdescr) Then
                Return False
            End If

            'check for dirty read
            If Me.checkForDirtyRead(iTaxYear, lErrno, sErrdescr) Then
                Return False
            End If

            ' This is the same one-second close as in retire. The old row is ended at tax year
            ' lNew - 1, found by its current begin tax year, before mbegTaxYear changes.
            Me.item("mendEffDate") = DateAdd(Microsoft.VisualBasic.DateInterval.Second, -1, Me.item("mbegEffDate"))
            If Not moTranConnect.tran.updtEndDateByClassName(msOBJECTNAME, Me.item("mTransReconfigFlagId"), Me.item("mbegTaxYear"), lNew - 1, Me.item("mbegEffDate"), Me.item("mendEffDate"), lErrno, sErrdescr, "TaxYear") Then
                Return False
            End If

            'populate the column in curr Table eff Year record
			Me.item("mbegTaxYear") = lNew
			' An update inserts a new active row with the same id from year lNew on, rather than
			' changing the old row in place.
			Me.item("meffStatus") = "A"

			'insert the record
            update = moTranConnect.tran.insert(msOBJECTNAME, mcolAttributes, lErrno, sErrdescr)

		Catch ex As Exception
			basErrorHandling.validateError(moErrorHandler, lErrno, sErrdescr, "update", msOBJECTNAME)
		End Try

	End Function

	Public Sub New()

		mlTransReconfigFlagId = New MAttribute
		mlBegTaxYear = New MAttribute
		mlEndTaxYear = New MAttribute
		mdtBegEffDate = New MAttribute
		mdtEndEffDAte = New MAttribute
		Me.miValue = New MAttribute
		Me.miTransactionType = New MAttribute
		msUserId = New MAttribute
		msEffStatus = New MAttribute
		mdtChangeTimeStamp = New MAttribute
		mlTransferParameterId = New MAttribute

		mbhasChanged = New MAttribute
		mbisNew = New MAttribute
		mbisDeleted = New MAttribute
		mbIsLoaded = New MAttribute

		mcolAttributes = New Collection


		' The key strings registered here are the names used by item(), pack and unPack, and the
		' collection handed to insert. A renamed key must change in all of them.
		addAttribute(mlTransReconfigFlagId, "mTransReconfigFlagId", 3, True, mcolAttributes)
		addAttribute(mlBegTaxYear, "mbegTaxYear", 3, True, mcolAttributes)
		addAttribute(mlEndTaxYear, "mendTaxYear", 3, True, mcolAttributes)
		addAttribute(mdtBegEffDate, "mbegEffDate", 7, True, mcolAttributes)
		addAttribute(mdtEndEffDAte, "mendEffDate", 7, True, mcolAttributes)
		addAttribute(Me.miValue, "mValue", 2, True, mcolAttributes)
        addAttribute(Me.miTransactionType, "mTransactionType", 2, True, mcolAttributes)
		addAttribute(msUserId, "muserId", 8, True, mcolAttributes)
		addAttribute(msEffStatus, "meffStatus", 8, True, mcolAttributes)
		addAttribute(mdtChangeTimeStamp, "mchangeTimeStamp", 7, True, mcolAttributes)
		addAttribute(mlTransferParameterId, "mTransParamId", 3, True, mcolAttributes)

		addAttribute(mbhasChanged, "mhasChanged", 11, False, mcolAttributes)
		addAttribute(mbisNew, "misNew", 11, False, mcolAttributes)
		addAttribute(mbisDeleted, "misDeleted", 11, False, mcolAttributes)
		addAttribute(mbIsLoaded, "misLoaded", 11, False, mcolAttributes)

		moTransferParameter = New TransferParameter

        ' Filled by getInfoByTransferParameterID and never cleared in this class.
        mcolTransReconfigFlag = New Collection

	End Sub
End Class
