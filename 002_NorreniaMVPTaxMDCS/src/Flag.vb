' Represents one flag on an object (object type and id) with tax-year and effective-date ranges,
' and also acts as a container whose collection holds an object's flags keyed by flag type.
' getInfo loads every flag of the current objectId for the effective tax year through the shared
' transaction connection and unpacks each row into a new Flag. Callers change children through
' storeFlag or the setters, or mark them with removeFlag, and then call persist on each child.
' persist picks create, update or retire from the IsNew, IsDeleted and HasChanged state. Update
' and retire keep history: they check the stored change stamp, end-date the current row and insert
' a new version, and resetSavedValues puts back the state persist saved when a save must be
' undone.
Option Strict Off
Option Explicit On
Imports Norrenia.MVPTax.MD.PS
Imports Norrenia.MVPTax.MD.TR
Public Class Flag
	'-----------------------------------------------------------------------------
	Private mflagId As Integer
	Private mbegTaxYear As Integer
	Private mendTaxYear As Integer
	Private mbegEffDate As Date
	Private mendEffDate As Date
	Private mobjectType As String
	Private mobjectId As Integer
	Private mflagType As Integer
	Private mnote As String
	Private mflagState As Integer
	Private mflagOrigin As Integer
	Private muserRemovable As Integer
	Private muserId As String
	Private meffStatus As String
	Private mchangeTimeStamp As Date
	''' <summary>
	''' Only read and written through Duration; storeFlag does not set it and clone does not copy
	''' it.
	''' </summary>
	Private miDuration As Integer

	''' <summary>
	''' Row state that drives persist: new rows are created, changed existing rows are versioned,
	''' and deleted existing rows are retired.
	''' </summary>
	Private mbHasChanged As Boolean
	Private mbIsNew As Boolean
	Private mbIsDeleted As Boolean
	Private mbIsLoaded As Boolean

	''' <summary>
	''' Snapshot taken at the start of persist so resetSavedValues can restore it;
	''' mdtSaveChangeTimeStamp is also the stamp checkForDirtyRead compares with the stored row.
	''' </summary>
	Private mbSaveIsNew As Boolean
	Private mbSaveIsDeleted As Boolean
	Private mbSaveHasChanged As Boolean
	Private mdtSaveChangeTimeStamp As Date
	Private mdtSaveBegEffDate As Date
	Private mlSaveBegTaxYear As Integer

	Private moTranConnect As TranConnect
	Private moErrorHandler As ErrorHandler

	''' <summary>
	''' Child flags filled by getInfo, keyed by flag type as a string, so the collection can hold
	''' only one flag per type.
	''' </summary>
	Private mcolFlag As Collection

	Private Const msOBJECTNAME As String = "Flag"

	Public Sub New()
		IsNew = True
		mcolFlag = New Collection
	End Sub

    Property colFlag() As Collection
        Get
            colFlag = mcolFlag
        End Get
        Set(ByVal Value As Collection)
            mcolFlag = Value
        End Set
    End Property

	Property Duration() As Integer
		Get
			Duration = miDuration
		End Get
		Set(ByVal Value As Integer)
			miDuration = Value
		End Set
	End Property

	Property isLoaded() As Boolean
		Get
			isLoaded = mbIsLoaded
		End Get
		Set(ByVal Value As Boolean)
			mbIsLoaded = Value
		End Set
	End Property

	Property IsDeleted() As Boolean
		Get
			IsDeleted = mbIsDeleted
		End Get
		Set(ByVal Value As Boolean)
			mbIsDeleted = Value
		End Set
	End Property

	Property IsNew() As Boolean
		Get
			IsNew = mbIsNew
		End Get
		Set(ByVal Value As Boolean)
			mbIsNew = Value
		End Set
	End Property

	Property HasChanged() As Boolean
		Get
			HasChanged = mbHasChanged
		End Get
		Set(ByVal vNewValue As Boolean)
			' Marking a flag changed also un-deletes it, so an edit after removeFlag turns a
			' retire into an update; clearing the flag leaves IsDeleted as it is.
			If vNewValue Then
				IsDeleted = False
			End If
			mbHasChanged = vNewValue
		End Set
	End Property

	Property changeTimeStamp() As Date
		Get
			changeTimeStamp = mchangeTimeStamp
		End Get
		Set(ByVal Value As Date)
			mchangeTimeStamp = Value
		End Set
	End Property

	Property effStatus() As String
		Get
			effStatus = meffStatus
		End Get
		Set(ByVal Value As String)
			meffStatus = Value
		End Set
	End Property

	Property userId() As String
		Get
			userId = muserId
		End Get
		Set(ByVal Value As String)
			muserId = Value
		End Set
	End Property

	Property userRemovable() As Integer
		Get
			userRemovable = muserRemovable
		End Get
		Set(ByVal Value As Integer)
			' Unlike Note, flagType, objectId and objectType, these three setters write
			' mbHasChanged directly and so never clear IsDeleted.
			If muserRemovable <> Value Then
				mbHasChanged = True
			End If
			muserRemovable = Value
		End Set
	End Property

	Property flagOrigin() As Integer
		Get
			flagOrigin = mflagOrigin
		End Get
		Set(ByVal Value As Integer)
			If mflagOrigin <> Value Then
				mbHasChanged = True
			End If
			mflagOrigin = Value
		End Set
	End Property

	Property flagState() As Integer
		Get
			flagState = mflagState
		End Get
		Set(ByVal Value As Integer)
			If mflagState <> Value Then
				mbHasChanged = True
			End If
			mflagState = Value
		End Set
	End Property

	Property Note() As String
		Get
			Note = mnote
		End Get
		Set(ByVal Value As String)
			' Text longer than 255 characters is cut to its first 255 before the change test, so
			' assigning the same long text again does not mark the flag changed.
			If Len(Value) > 255 Then
				Value = Mid(Value, 1, 255)
			End If
			If Value <> mnote Then
				HasChanged = True
			End If
			mnote = Value
		End Set
	End Property

	Property flagType() As Integer
		Get
			flagType = mflagType
		End Get
		Set(ByVal Value As Integer)
			If Value <> mflagType Then
				HasChanged = True
			End If
			mflagType = Value
		End Set
	End Property

	Property objectId() As Integer
		Get
			objectId = mobjectId
		End Get
		Set(ByVal Value As Integer)
			If Value <> mobjectId Then
				HasChanged = True
			End If
			mobjectId = Value
		End Set
	End Property

	Property objectType() As String
		Get
			objectType = mobjectType
		End Get
		Set(ByVal Value As String)
			If Len(Value) > 255 Then
				Value = Mid(Value, 1, 255)
			End If
			If Value <> mobjectType Then
				HasChanged = True
			End If

			mobjectType = Value
		End Set
	End Property

	Property endEffDate() As Date
		Get
			endEffDate = mendEffDate
		End Get
		Set(ByVal Value As Date)
			mendEffDate = Value
		End Set
	End Property

	Property begEffDate() As Date
		Get
			begEffDate = mbegEffDate
		End Get
		Set(ByVal Value As Date)
			mbegEffDate = Value
		End Set
	End Property

	Property endTaxYear() As Integer
		Get
			endTaxYear = mendTaxYear
		End Get
		Set(ByVal Value As Integer)
			mendTaxYear = Value
		End Set
	End Property

	Property begTaxYear() As Integer
		Get
			begTaxYear = mbegTaxYear
		End Get
		Set(ByVal Value As Integer)
			mbegTaxYear = Value
		End Set
	End Property

	Property flagId() As Integer
		Get
			flagId = mflagId
		End Get
		Set(ByVal Value As Integer)
			mflagId = Value
		End Set
	End Property

    ''' <summary>
    ''' Builds a separate Flag with the same field values and state; the copy starts with its own
    ''' empty collection.
    ''' </summary>
    Public Function clone(Optional ByRef lErrNo As Integer = 0, _
               Optional ByRef sErrDescr As String = "") As Flag
        On Error GoTo ErrorHandler

        Dim oFlag As New Flag

        With oFlag
            .flagId = flagId
            .begTaxYear = begTaxYear
            .endTaxYear = endTaxYear
            .begEffDate = begEffDate
            .endEffDate = endEffDate
            .objectType = objectType
            .objectId = objectId
            .flagType = flagType
            .Note = Note
            .flagState = flagState
            .flagOrigin = flagOrigin
            .userRemovable = userRemovable
            .userId = userId
            .effStatus = effStatus
            .changeTimeStamp = changeTimeStamp

            ' The setters above can mark the copy changed, so the source's state is copied last;
            ' HasChanged comes before IsDeleted because setting HasChanged to True would clear a
            ' copied deletion.
            .HasChanged = HasChanged
            .IsDeleted = IsDeleted
            .isLoaded = isLoaded
            .IsNew = IsNew

        End With

        clone = oFlag

ResumeLabel:
        ' Only the local reference is released; the function result already holds the copy.
        oFlag = Nothing
        Exit Function

ErrorHandler:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "clone", msOBJECTNAME)
        GoTo ResumeLabel
    End Function

    ''' <summary>
    ''' Reloads the collection with every flag of the objectId already set on this instance, for the
    ''' effective tax year derived from iTaxYear. A read that returns False with lErrNo still 0
    ''' counts as no flags and yields True with an empty collection.
    ''' </summary>
    Public Function getInfo(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler

        Dim sData(,) As String
        Dim i As Integer
        Dim iEffTaxYear As Integer

        getInfo = False
        Call freeCollection(mcolFlag)

        If Not goCalendar.effTaxYearByTaxYear(iTaxYear, iEffTaxYear, lErrNo, sErrDescr) Then
            Exit Function
        End If

        ' The shared connection's context is set before its transaction object is used.
        If Not goTranconnect.setContext(False, lErrNo, sErrDescr) Then
            Exit Function
        End If

        If goTranconnect.tran.getFlag(mobjectId, iEffTaxYear, sData, lErrNo, sErrDescr) Then
            Dim oFlag As Flag
            For i = LBound(sData, 2) To UBound(sData, 2)
                oFlag = New Flag
                If Not unPack(oFlag, sData, i, lErrNo, sErrDescr) Then
                    Exit Function
                End If
                ' A second row with the same flag type makes Collection.Add raise on the duplicate
                ' key, which ends in the error handler with False and a partly filled collection.
                mcolFlag.Add(oFlag, CStr(oFlag.flagType))
            Next

        ElseIf lErrNo <> 0 Then
            Exit Function
        End If

        Return True

ErrorHandler:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "getInfo", msOBJECTNAME)
        Exit Function
    End Function

	''' <summary>
	''' Stamps the new effective date and user, then creates, versions or retires the row. A flag
	''' that is both new and deleted writes nothing and still returns True. On failure it returns
	''' False with IsNew and HasChanged untouched, and resetSavedValues can restore the stamp and
	''' begin date.
	''' </summary>
	Public Function persist(ByRef oTranConnect As TranConnect, _
                        ByVal iTaxYear As Integer, _
                        ByVal dtEffDate As Date, _
                        ByVal sUserId As String, _
                        Optional ByRef lErrNo As Integer = 0, _
                        Optional ByRef sErrDescr As String = "") As Boolean
		'-----------------------------------------
		' update changes to the database
		'-----------------------------------------

		On Error GoTo ErrorHandler

		persist = False

		'-----------------------------------------
		' save properties before change
		'-----------------------------------------
        mbSaveIsNew = IsNew
        mbSaveIsDeleted = IsDeleted
        mbSaveHasChanged = HasChanged
        ' The stamp is saved before changeTimeStamp is overwritten below, because
        ' checkForDirtyRead must compare the stored row with the stamp that was loaded, not the
        ' new one.
        mdtSaveChangeTimeStamp = changeTimeStamp
        mdtSaveBegEffDate = begEffDate

		If Not IsDate(dtEffDate) Then
            dtEffDate = goOSInfo.getCurrentTimeStamp()
        End If
        moTranConnect = oTranConnect
		' Deletion takes precedence: an existing flag that is deleted is retired even if it was
		' also changed.
		If IsDeleted And Not IsNew Then
            begEffDate = dtEffDate
            changeTimeStamp = dtEffDate
            userId = sUserId
            If Not retire(iTaxYear, lErrNo, sErrDescr) Then
				Exit Function
			End If
        ElseIf Not IsNew And HasChanged Then
            begEffDate = dtEffDate
            changeTimeStamp = dtEffDate
            userId = sUserId
            If Not update(iTaxYear, lErrNo, sErrDescr) Then
				Exit Function
			End If
        ElseIf IsNew And Not IsDeleted Then
            begEffDate = dtEffDate
            changeTimeStamp = dtEffDate
            userId = sUserId
            If Not create(iTaxYear, lErrNo, sErrDescr) Then
				Exit Function
			End If
		End If

		persist = True

		' After a retire IsDeleted stays True; only IsNew and HasChanged are cleared.
		IsNew = False
		HasChanged = False

ResumeLabel:
		Exit Function

ErrorHandler:
		Call validateError(moErrorHandler, lErrNo, sErrDescr, "persist", msOBJECTNAME)
		Exit Function
	End Function

	''' <summary>
	''' Restores the state flags, change stamp and begin effective date saved by the last persist;
	''' userId, begTaxYear, effStatus and the other fields a save may change keep their current
	''' values.
	''' </summary>
	Public Function resetSavedValues(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		'-----------------------------------------
		' restore saved values to current values
		'-----------------------------------------
		On Error GoTo ErrorHandler

        resetSavedValues = False

        IsNew = mbSaveIsNew
        ' HasChanged is restored before IsDeleted because restoring it as True would clear
        ' IsDeleted.
        HasChanged = mbSaveHasChanged
        IsDeleted = mbSaveIsDeleted
        changeTimeStamp = mdtSaveChangeTimeStamp
        begEffDate = mdtSaveBegEffDate

		resetSavedValues = True

ResumeLabel:
		Exit Function

ErrorHandler:
		Call validateError(moErrorHandler, lErrNo, sErrDescr, "resetSavedValues", msOBJECTNAME)
		Exit Function
	End Function

    ''' <summary>
    ''' Only marks the child with that flag type as deleted; it is retired when that child is
    ''' persisted. Returns False with no error details when there is no collection, and goes through
    ''' the error handler when no child has that type.
    ''' </summary>
    Public Function removeFlag(ByVal iFlagType As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler

        Dim oFlag As Flag
        If mcolFlag Is Nothing Then
            Exit Function
        End If

        oFlag = mcolFlag.Item(CStr(iFlagType))
        oFlag.IsDeleted = True

        Return True

ErrorHandler:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "removeFlag", msOBJECTNAME)
        Exit Function

    End Function

    ''' <summary>
    ''' Writes the given values onto this instance and un-deletes it; each setter marks the flag
    ''' changed only where its value differs.
    ''' </summary>
    Public Function storeFlag(ByVal iTaxYear As Integer, _
                                ByVal iFlagType As Integer, _
                                ByVal sNote As String, _
                                Optional ByRef iDuration As Integer = 0, _
                                Optional ByRef iFlagOrigin As Integer = 0, _
                                Optional ByRef iUserRemovable As Integer = 0, _
                                Optional ByRef iFlagState As Integer = 0, _
                                Optional ByRef lErrNo As Integer = 0, _
                                Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler

        flagType = iFlagType
        Note = sNote
        flagOrigin = iFlagOrigin
        userRemovable = iUserRemovable
        flagState = iFlagState
        IsDeleted = False

        Return True

ErrorHandler:
        If validateError(moErrorHandler, lErrNo, sErrDescr, "storeFlag", msOBJECTNAME) = 911 Then
            'do nothing
        End If
        Exit Function
    End Function

	''' <summary>
	''' Returns False only when the stored row reads back with the loaded stamp. On a conflict
	''' lErrNo is -100000 and sErrDescr holds the message for the user; a failed read also returns
	''' True, so the save stops.
	''' </summary>
	Private Function checkForDirtyRead(ByRef iTaxYear As Integer, ByRef sUserId As String, ByRef sEffStatus As String, ByRef dtChangeTimeStamp As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler

        Dim sData(,) As String
        Dim iEffTaxYear As Integer

		checkForDirtyRead = True

        If Not goCalendar.effTaxYearByTaxYear(iTaxYear, iEffTaxYear, lErrNo, sErrDescr) Then
			Exit Function
		End If

        If Not goTranconnect.tran.getFlag(mobjectId, iEffTaxYear, sData, lErrNo, sErrDescr) Then
			Exit Function
		End If

		' If no returned row has this flagId, the outputs keep the caller's values, so
		' dtChangeTimeStamp stays the default Date and counts as a conflict unless the saved stamp
		' is also the default.
		If unPackDates(sData, sUserId, sEffStatus, dtChangeTimeStamp, lErrNo, sErrDescr) Then
            ' A stored stamp that differs from the one loaded before persist re-stamped the flag
            ' means the row was written since this instance read it.
            If mdtSaveChangeTimeStamp <> dtChangeTimeStamp Then
                checkForDirtyRead = True
                lErrNo = -100000
                sErrDescr = " The Data of this form is modified by another user. Click Ok to refresh the data."
            Else
                checkForDirtyRead = False
            End If
		End If

ResumeLabel:
        Exit Function

ErrorHandler:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "checkForDirtyRead", msOBJECTNAME)
        Exit Function
    End Function

	''' <summary>
	''' Asks the database how many rows use mflagId, with the count in the first result cell. On a
	''' failed call it returns True with lErrNo set, which ends the loop in create, where the lErrNo
	''' test catches it.
	''' </summary>
	Private Function isIdAvailable(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler

        Dim sData(,) As String
        Dim iCount As Integer

        isIdAvailable = True
        If Not goTranconnect.setContext(False, lErrNo, sErrDescr) Then
            Exit Function
        End If

        If Not goTranconnect.tran.countFlagId(mflagId, sData, lErrNo, sErrDescr) Then
            Exit Function
        End If

        ' A first cell that CInt cannot convert raises, and the handler exits with the earlier
        ' True.
        iCount = CInt(sData(0, 0))

        If iCount > 0 Then
            isIdAvailable = False
        End If

ResumeLabel:
        Exit Function

ErrorHandler:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "isIdAvailable", msOBJECTNAME)
        Exit Function
    End Function

	''' <summary>
	''' Fills the version fields for a new flag, draws an unused random flagId and inserts the row
	''' as active with an open end effective date.
	''' </summary>
	Private Function create(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		' Create a new record
		On Error GoTo ErrorHandler

        Dim iEffTaxYear As Integer
        Dim iBegTaxYear As Integer
        Dim sData(,) As String
		Dim oRandom As Random

        create = False

        If Not goCalendar.obtainBegTaxYearCreate(iTaxYear, iBegTaxYear, lErrNo, sErrDescr) Then
            GoTo ResumeLabel
        End If

        If Not goCalendar.effTaxYearByTaxYear(iTaxYear, iEffTaxYear, lErrNo, sErrDescr) Then
            GoTo ResumeLabel
        End If

		effStatus = "A"
		endEffDate = #12/31/9999#
		begTaxYear = iBegTaxYear

		' A later row for the same flag type and object limits this one: if that row begins at tax
		' year 15, the new row ends at 14; if there is none, the end year stays open as 999999999.
		If moTranConnect.tran.getFlagFromFuture(iEffTaxYear, mflagType, mobjectId, sData, lErrNo, sErrDescr) Then

			endTaxYear = CInt(sData(0, 0)) - 1
		Else
			endTaxYear = 999999999
		End If

		' Random.Next gives a non-negative Integer, and ids are drawn until the count for one
		' comes back as zero.
		oRandom = New Random
		Do
			flagId = oRandom.Next()
		Loop While Not isIdAvailable(lErrNo, sErrDescr)

		' isIdAvailable also returns True when the lookup fails, so only the error number shows
		' whether the id was really checked.
		If lErrNo <> 0 Then
			GoTo ResumeLabel
		End If

        If Not moTranConnect.tran.insertFlag(mflagId, mbegTaxYear, mendTaxYear, mbegEffDate, mendEffDate, mobjectType, mobjectId, mflagType, mnote, mflagState, mflagOrigin, muserRemovable, muserId, meffStatus, mchangeTimeStamp, lErrNo, sErrDescr) Then
            GoTo ResumeLabel
        End If

        create = True

ResumeLabel:
        oRandom = Nothing
        Exit Function

ErrorHandler:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "create", msOBJECTNAME)
        GoTo ResumeLabel
    End Function

	Private Function retire(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		On Error GoTo ErrorHandler

        Dim xEndEffDate As Date
        Dim dtChangeTimeStamp As Date
        Dim iBegTaxYear As Integer
        Dim sEffStatus As String
        Dim sUserId As String
        retire = False

        If Not goCalendar.obtainBegTaxYearUpdate(mbegTaxYear, iTaxYear, iBegTaxYear, lErrNo, sErrDescr) Then
            Exit Function
        End If

        If Not checkForDirtyRead(iTaxYear, sUserId, sEffStatus, dtChangeTimeStamp, lErrNo, sErrDescr) Then
            ' The old row ends one second before the new version starts, which persist set to the
            ' effective date: a begEffDate of 10:00:00 gives 09:59:59.
            xEndEffDate = DateAdd(Microsoft.VisualBasic.DateInterval.Second, -1, begEffDate)

			' mbegTaxYear still holds the old begin year here, and the old row's end year is one
			' before the new begin year: a new begin of 12 closes the old row at 11.
			If moTranConnect.tran.updtFlagEndDate(mflagId, mbegTaxYear, iBegTaxYear - 1, mbegEffDate, xEndEffDate, lErrNo, sErrDescr) Then
                ' The begin year and status change only after the end-dating succeeds, so the
                ' inserted row carries the new values.
                begTaxYear = iBegTaxYear
                effStatus = "I"

                If moTranConnect.tran.insertFlag(mflagId, mbegTaxYear, mendTaxYear, mbegEffDate, mendEffDate, mobjectType, mobjectId, mflagType, mnote, mflagState, mflagOrigin, muserRemovable, muserId, meffStatus, mchangeTimeStamp, lErrNo, sErrDescr) Then
                    retire = True
                End If
            End If
        End If

        On Error GoTo 0

        Exit Function

ErrorHandler:
		Call validateError(moErrorHandler, lErrNo, sErrDescr, "retire", msOBJECTNAME)
        Exit Function
    End Function

	''' <summary>
	''' Copies result columns 0 to 14 of row iIndex into oFlag and relies on implicit conversions
	''' under Option Strict Off; a value that does not convert raises and returns False.
	''' </summary>
	Private Function unPack(ByRef oFlag As Flag, ByRef sData(,) As String, ByRef iIndex As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler

        unPack = False

        With oFlag
            .flagId = sData(0, iIndex)                  ' flagId As Integer
            .begTaxYear = sData(1, iIndex)              ' begTaxYear As Integer
            .endTaxYear = sData(2, iIndex)              ' endTaxYear As Integer
            .begEffDate = sData(3, iIndex)              ' begEffDate As Date
            .endEffDate = sData(4, iIndex)              ' endEffDate Date
            .objectType = sData(5, iIndex)              ' objectType As String
            .objectId = sData(6, iIndex)                ' objectId As Integer
            .flagType = CShort(sData(7, iIndex))        ' flagType As Integer
            .Note = sData(8, iIndex)                    ' note As String
            .flagState = CShort(sData(9, iIndex))       ' flagState As Integer
            .flagOrigin = CShort(sData(10, iIndex))     ' flagOrigin As Integer
            .userRemovable = CShort(sData(11, iIndex))  ' userRemovable As Integer
            .userId = sData(12, iIndex)                 ' userId As String
            .effStatus = sData(13, iIndex)              ' effStatus As string
            .changeTimeStamp = sData(14, iIndex)        ' changeTimeStamp As Date
            ' The setters above mark the flag changed, so the loaded state is set last.
            .IsNew = False
            .IsDeleted = False
            .HasChanged = False
        End With

        Return True

ErrorHandler:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "unPack", msOBJECTNAME)
        Exit Function
    End Function

	''' <summary>
	''' Reads user, status and change stamp from the row whose first column equals mflagId; if
	''' several rows match the last one wins, and if none match the outputs are left unchanged.
	''' </summary>
	Private Function unPackDates(ByRef sData(,) As String, ByRef sUserId As String, ByRef sEffStatus As String, ByRef dtChangeTimeStamp As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		On Error GoTo ErrorHandler
		Dim i As Integer

		unPackDates = False

		For i = LBound(sData, 2) To UBound(sData, 2)
			' getFlag returns every flag of the object; the row of this flag gives the values.
			If CInt(sData(0, i)) = mflagId Then
            sUserId = sData(12, i)
            sEffStatus = sData(13, i)
            dtChangeTimeStamp = sData(14, i)
			End If
		Next

		unPackDates = True

ResumeLabel:
		Exit Function

ErrorHandler:
		Call validateError(moErrorHandler, lErrNo, sErrDescr, "unPackDates", msOBJECTNAME)
		Exit Function
	End Function

	''' <summary>
	''' Uses the same versioning as retire, but the new row stays active with effStatus A and
	''' carries the edited values.
	''' </summary>
	Private Function update(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		' Update an existing record
		On Error GoTo ErrorHandler

        Dim xEndEffDate As Date
        Dim iBegTaxYear As Integer
        Dim sEffStatus As String
        Dim sUserId As String
        Dim dtChangeTimeStamp As Date
        update = False

        ' The new version's begin tax year comes from the calendar, using the current begin year
        ' and the target tax year.
        If Not goCalendar.obtainBegTaxYearUpdate(begTaxYear, iTaxYear, iBegTaxYear, lErrNo, sErrDescr) Then
            Exit Function
        End If

        If Not checkForDirtyRead(iTaxYear, sUserId, sEffStatus, dtChangeTimeStamp, lErrNo, sErrDescr) Then

            xEndEffDate = DateAdd(Microsoft.VisualBasic.DateInterval.Second, -1, begEffDate)
			If moTranConnect.tran.updtFlagEndDate(mflagId, mbegTaxYear, iBegTaxYear - 1, mbegEffDate, xEndEffDate, lErrNo, sErrDescr) Then

                begTaxYear = iBegTaxYear
                effStatus = "A"

                If moTranConnect.tran.insertFlag(mflagId, mbegTaxYear, mendTaxYear, mbegEffDate, mendEffDate, mobjectType, mobjectId, mflagType, mnote, mflagState, mflagOrigin, muserRemovable, muserId, meffStatus, mchangeTimeStamp, lErrNo, sErrDescr) Then
                    update = True
                End If
            End If
        End If

		On Error GoTo 0

		Exit Function

ErrorHandler:
		Call validateError(moErrorHandler, lErrNo, sErrDescr, "update", msOBJECTNAME)
		Exit Function
	End Function

End Class
