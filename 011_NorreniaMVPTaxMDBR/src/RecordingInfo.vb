' Holds one recording-information row for a real property and saves it to storage as
' effective-dated versions through a TranConnect. Setters of the recorded fields cut strings to
' length and set hasChanged only when the value really differs, and setting hasChanged to True
' clears isDeleted. persist snapshots flags and dates, then picks retire, update or create from
' the isNew, isDeleted and hasChanged flags; resetSavedValues can restore that snapshot
' afterwards. update and retire first run checkForDirtyRead against the timestamp persist saved,
' then close the stored row and insert a new one. getInfo and getAllInfo load rows through unPack
' from a two-dimensional string array indexed as (column, row).
Imports Norrenia.MVPTax.MD.CS
<System.Runtime.InteropServices.ProgId("RecordingInfo_NET.RecordingInfo")> _
Public Class RecordingInfo

#Region " Properties: "

    ''' <summary>
    ''' Key of the stored row; create fills it with a random unused number, and getAllInfo uses it
    ''' as the collection key.
    ''' </summary>
    Private mrecordingInfoId As Integer
    Private mbegEffDate As Date
    Private mendEffDate As Date
    Private minstrumentType As Integer
    Private minstrumentNumber As String
    Private minstrumentDate As Date
    Private mrecordedDate As Date
    Private mbookType As Integer
    Private mbookNumber As String
    Private mpageNumber As String
    Private msChangeSheetNumber As String
    Private mSDAT As Char
    Private muserId As String
    Private meffStatus As String
    Private mchangeTimeStamp As Date
    ''' <summary>
    ''' Dirty flag raised by the setters of the recorded fields; persist uses it to decide whether
    ''' an existing row is rewritten.
    ''' </summary>
    Private mbHasChanged As Boolean
    Private mbIsNew As Boolean
    Private mbIsDeleted As Boolean

    Private mbegTaxYear As Integer
    Private mendTaxYear As Integer
    Private mtheProperty As RealProperty
    ''' <summary>
    ''' Filled only by getAllInfo, one loaded RecordingInfo per row, keyed by the id as a string.
    ''' </summary>
    Private mcolRecordingInfo As Collection

    ''' <summary>
    ''' Snapshot taken at the start of persist and restored by resetSavedValues, covering the flags
    ''' and the values persist and its helpers overwrite.
    ''' </summary>
    Private mbSaveIsNew As Boolean
    Private mbSaveIsDeleted As Boolean
    Private mbSaveHasChanged As Boolean
    ''' <summary>
    ''' Also the reference value for checkForDirtyRead, so the stored row must still carry this
    ''' timestamp for a save to go ahead.
    ''' </summary>
    Private mdtSaveChangeTimeStamp As Date
    Private mdtSaveBegEffDate As Date
    Private mlSaveBegTaxYear As Integer

    ''' <summary>
    ''' Assigned only in persist; create, update, retire and checkForDirtyRead write through it, so
    ''' they depend on persist having run first.
    ''' </summary>
    Private moTranConnect As TranConnect

    Private moErrorHandler As ErrorHandler
    Private Const msOBJECTNAME As String = "RecordingInfo"
#End Region

    Public Sub New()

        ' A fresh object is saved through create unless unPack or a caller clears this flag.
        isNew = True
    End Sub

    Public Property colRecordingInfo() As Collection
        Get

            colRecordingInfo = mcolRecordingInfo
        End Get
        Set(ByVal Value As Collection)

            mcolRecordingInfo = Value
        End Set
    End Property
    Public Property theProperty() As RealProperty
        Get

            theProperty = mtheProperty
        End Get
        Set(ByVal Value As RealProperty)

            mtheProperty = Value
        End Set
    End Property
    Public Property ChangeSheetNumber() As String
        Get

            ChangeSheetNumber = msChangeSheetNumber
        End Get
        Set(ByVal Value As String)

            msChangeSheetNumber = Value
        End Set
    End Property

    Public Property SDAT() As Char
        Get

            SDAT = mSDAT
        End Get
        Set(ByVal Value As Char)

            mSDAT = Value
        End Set
    End Property
    Public Property endTaxYear() As Integer
        Get

            endTaxYear = mendTaxYear
        End Get
        Set(ByVal Value As Integer)

            mendTaxYear = Value
        End Set
    End Property
    Public Property begTaxYear() As Integer
        Get

            begTaxYear = mbegTaxYear
        End Get
        Set(ByVal Value As Integer)

            mbegTaxYear = Value
        End Set
    End Property
    ''' <summary>
    ''' Setting True also clears isDeleted, so editing any recorded field cancels a pending delete;
    ''' setting False leaves isDeleted as it was.
    ''' </summary>
    Public Property hasChanged() As Boolean
        Get

            hasChanged = mbHasChanged
        End Get
        Set(ByVal Value As Boolean)

            mbHasChanged = Value
            If mbHasChanged Then

                isDeleted = False
            End If
        End Set
    End Property
    Public Property isNew() As Boolean
        Get

            isNew = mbIsNew
        End Get
        Set(ByVal Value As Boolean)

            mbIsNew = Value
        End Set
    End Property
    Public Property isDeleted() As Boolean
        Get

            isDeleted = mbIsDeleted
        End Get
        Set(ByVal Value As Boolean)

            mbIsDeleted = Value
        End Set
    End Property
    Public Property changeTimeStamp() As Date

        Get

            changeTimeStamp = mchangeTimeStamp
        End Get
        Set(ByVal Value As Date)

            mchangeTimeStamp = Value
        End Set
    End Property

    Public Property effStatus() As String

        Get

            effStatus = meffStatus
        End Get
        Set(ByVal Value As String)

            meffStatus = Value
        End Set
    End Property

    Public Property userId() As String

        Get

            userId = muserId
        End Get
        Set(ByVal Value As String)

            muserId = Value
        End Set
    End Property
    ''' <summary>
    ''' Longer values are cut to their first six characters before comparing, e.g. "1234567" is
    ''' stored as "123456", and assigning it again does not mark the object changed.
    ''' </summary>
    Public Property pageNumber() As String

        Get

            pageNumber = mpageNumber
        End Get
        Set(ByVal Value As String)

            If (Len(Value) > 6) Then

                Value = Mid(Value, 1, 6)
            End If

            If (Value <> mpageNumber) Then

                hasChanged = True
                mpageNumber = Value
            End If
        End Set
    End Property
    Public Property bookNumber() As String

        Get

            bookNumber = mbookNumber
        End Get
        Set(ByVal Value As String)

            ' Same six-character cut as pageNumber, done before the comparison so only a real
            ' difference sets hasChanged.
            If (Len(Value) > 6) Then

                Value = Mid(Value, 1, 6)
            End If

            If (Value <> mbookNumber) Then

                hasChanged = True
                mbookNumber = Value
            End If
        End Set
    End Property
    Public Property bookType() As Integer

        Get

            bookType = mbookType
        End Get
        Set(ByVal Value As Integer)

            ' hasChanged is raised only when the number differs from the stored one.
            If (Value <> mbookType) Then

                hasChanged = True
                mbookType = Value
            End If
        End Set
    End Property
    Public Property recordedDate() As Date

        Get

            recordedDate = mrecordedDate
        End Get
        Set(ByVal Value As Date)

            If (Value <> mrecordedDate) Then

                hasChanged = True
                mrecordedDate = Value
            End If
        End Set
    End Property
    Public Property instrumentDate() As Date

        Get

            instrumentDate = minstrumentDate
        End Get
        Set(ByVal Value As Date)

            If (Value <> minstrumentDate) Then

                hasChanged = True
                minstrumentDate = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Cut to ten characters before the comparison, so "ABCDEFGHIJK" is stored as "ABCDEFGHIJ".
    ''' </summary>
    Public Property instrumentNumber() As String

        Get

            instrumentNumber = minstrumentNumber
        End Get
        Set(ByVal Value As String)

            If (Len(Value) > 10) Then

                Value = Mid(Value, 1, 10)
            End If

            If (Value <> minstrumentNumber) Then

                hasChanged = True
                minstrumentNumber = Value
            End If
        End Set
    End Property
    Public Property instrumentType() As Integer

        Get

            instrumentType = minstrumentType
        End Get
        Set(ByVal Value As Integer)

            If (Value <> minstrumentType) Then

                hasChanged = True
                minstrumentType = Value
            End If
        End Set
    End Property
    Public Property endEffDate() As Date

        Get

            endEffDate = mendEffDate
        End Get
        Set(ByVal Value As Date)

            mendEffDate = Value
        End Set
    End Property
    ''' <summary>
    ''' The date, tax-year, status, user and timestamp setters do not touch hasChanged, so persist
    ''' can set them without marking the object dirty.
    ''' </summary>
    Public Property begEffDate() As Date

        Get

            begEffDate = mbegEffDate
        End Get
        Set(ByVal Value As Date)

            mbegEffDate = Value
        End Set
    End Property
    ''' <summary>
    ''' Unlike the other key fields this setter marks the object changed, so each id drawn in create
    ''' also raises hasChanged.
    ''' </summary>
    Public Property recordingInfoId() As Integer

        Get

            recordingInfoId = mrecordingInfoId
        End Get
        Set(ByVal Value As Integer)

            If (Value <> mrecordingInfoId) Then

                hasChanged = True
                mrecordingInfoId = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns True to mean the save must stop; it returns False only when the stored row unpacks
    ''' and its timestamp matches the one saved by persist.
    ''' </summary>
    Private Function checkForDirtyRead(ByVal iTaxYear As Integer, ByRef sUserId As String, ByRef sEffStatus As String, ByRef dtChangeTimeStamp As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim sData(,) As String
        Dim iBegTaxYear As Integer

        On Error GoTo Err_Renamed

        ' Starts as True so a failed calendar lookup, a failed read or an unpack failure all count
        ' as a conflict.
        checkForDirtyRead = True

        If Not goCalendar.effTaxYearByTaxYear(iTaxYear, iBegTaxYear, lErrNo, sErrDescr) Then GoTo Exit_Function
        ' Reads the row with this id for the effective begin tax year resolved from iTaxYear,
        ' using the connection persist supplied.
        If Not moTranConnect.tran.getRecordingInfo(mrecordingInfoId, iBegTaxYear, sData, lErrNo, sErrDescr) Then GoTo Exit_Function
        If Me.unPackDates(sData, sUserId, sEffStatus, dtChangeTimeStamp, lErrNo, sErrDescr) Then

            checkForDirtyRead = False

            ' E.g. persist saved 10:00:00 but the stored row now says 10:05:00, meaning another
            ' save happened in between; the caller gets error -100000 and the message.
            If mdtSaveChangeTimeStamp <> dtChangeTimeStamp Then

                checkForDirtyRead = True
                lErrNo = -100000
                sErrDescr = " The Data of this form is modified by another user. Click Ok to refresh the data."
            End If
        End If


Exit_Function:
        Exit Function

Err_Renamed:
        ' Errors are passed to validateError to fill lErrNo and sErrDescr. The function's return
        ' stays True.
        If (Not validateError(moErrorHandler, lErrNo, sErrDescr, "checkForDirtyRead", msOBJECTNAME)) Then

        End If

        GoTo Exit_Function

    End Function
    ''' <summary>
    ''' Builds the copy through the public setters; because the field setters raise hasChanged, the
    ''' flags are assigned last to overwrite that.
    ''' </summary>
    Public Function clone(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As RecordingInfo

        On Error GoTo Err_Renamed

        Dim sClone As New RecordingInfo

        With sClone

            .begEffDate = begEffDate
            .begTaxYear = begTaxYear
            .bookNumber = bookNumber
            .bookType = bookType
            .changeTimeStamp = changeTimeStamp
            .effStatus = effStatus
            .endEffDate = endEffDate
            .endTaxYear = endTaxYear
            .instrumentDate = instrumentDate
            .instrumentNumber = instrumentNumber
            .instrumentType = instrumentType
            .pageNumber = pageNumber
            .recordedDate = recordedDate
            .recordingInfoId = recordingInfoId
            .theProperty = theProperty
            .userId = userId
            ' hasChanged must come before isDeleted, since setting hasChanged to True would
            ' otherwise clear an isDeleted already copied.
            .hasChanged = hasChanged
            .isDeleted = isDeleted
            .isNew = isNew
        End With

        clone = sClone


Exit_Function:
        sClone = Nothing
        Exit Function

Err_Renamed:
        If (Not validateError(moErrorHandler, lErrNo, sErrDescr, "clone", msOBJECTNAME)) Then

        End If

        GoTo Exit_Function
    End Function
    ' $Description This function will get the begTaxYear and create the new row with the begTaxYear
    '          and set the endTaxyear to 999999999 and begEffDate and endEffDate
    Private Function create(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo Err_Renamed

        Dim iBegTaxYear As Integer

        ' The begin tax year for a new row comes from the calendar for the requested year; failure
        ' ends with create False.
        If Not goCalendar.obtainBegTaxYearCreate(iTaxYear, iBegTaxYear, lErrNo, sErrDescr) Then GoTo Exit_Function

        ' Status, end date and tax years are fixed here, while begEffDate, changeTimeStamp and
        ' userId were already set by persist.
        effStatus = "A"
        endEffDate = #12/31/9999#
        begTaxYear = iBegTaxYear ' This value should come from the Calendar operator via obtainBegTaxYearCreate function call above
        endTaxYear = 999999999

        Dim oRandom As New System.Random

        ' Cleared so an error left over from an earlier call cannot end the loop below.
        lErrNo = 0
        ' Draws non-negative random integers until isIdAvailable finds no stored row with that id;
        ' a failed lookup sets lErrNo and leaves the loop with create False.
        Do
            recordingInfoId = oRandom.Next
            If isIdAvailable(lErrNo, sErrDescr) Then Exit Do
            If lErrNo <> 0 Then GoTo Exit_Function
        Loop

        ' Writes the member fields as they stand now, including the id just chosen, and needs
        ' theProperty to be set for its propertyId.
        If (Not moTranConnect.tran.insertRecordingInfo(mrecordingInfoId, mbegTaxYear, mendTaxYear, mbegEffDate, mendEffDate, minstrumentType, minstrumentNumber, minstrumentDate, mrecordedDate, mbookType, mbookNumber, mpageNumber, muserId, meffStatus, mchangeTimeStamp, mtheProperty.propertyId, lErrNo, sErrDescr)) Then GoTo Exit_Function

        create = True

Exit_Function:
        oRandom = Nothing
        Exit Function

Err_Renamed:
        If (Not validateError(moErrorHandler, lErrNo, sErrDescr, "create", msOBJECTNAME)) Then

        End If

        GoTo Exit_Function

    End Function
    Public Function getAllInfo(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim sData(,) As String
        Dim oRecordingInfo As RecordingInfo
        Dim iBegTaxYear As Integer
        Dim i As Integer

        On Error GoTo Err_Renamed

        getAllInfo = False

        If Not goCalendar.effTaxYearByTaxYear(iTaxYear, iBegTaxYear, lErrNo, sErrDescr) Then GoTo Exit_Function
        ' Uses the shared goTranConnect rather than the connection persist stores, so loading does
        ' not need a prior persist.
        goTranConnect.setContext(False)

        ' The old collection is replaced before the fetch, so after a failure it may be empty or
        ' hold only the rows unpacked so far.
        mcolRecordingInfo = New Collection
        ' When the fetch returns False the loop is skipped but the function still returns True
        ' with an empty collection.
        If (BasBr.goTranConnect.tran.getAllRecordingInfo(mtheProperty.propertyId, iBegTaxYear, sData, lErrNo, sErrDescr)) Then

            ' The second dimension counts rows, so each i is one stored version of a recording
            ' row.
            For i = LBound(sData, 2) To UBound(sData, 2)

                oRecordingInfo = New RecordingInfo
                If (Not unPack(oRecordingInfo, sData, i, lErrNo, sErrDescr)) Then GoTo Exit_Function

                ' Collection.Add raises an error on a duplicate key, which goes to the handler and
                ' leaves getAllInfo False.
                Me.mcolRecordingInfo.Add(oRecordingInfo, CStr(oRecordingInfo.recordingInfoId))
            Next
        End If

        getAllInfo = True

Exit_Function:
        oRecordingInfo = Nothing
        Exit Function

Err_Renamed:
        If (Not validateError(moErrorHandler, lErrNo, sErrDescr, "getAllInfo", msOBJECTNAME)) Then

        End If

        GoTo Exit_Function
    End Function
    ''' <summary>
    ''' Reloads this object by its current recordingInfoId, so the id must be set before calling;
    ''' unPack marks it clean.
    ''' </summary>
    Public Function getInfo(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim sData(,) As String
        Dim iBegTaxYear As Integer
        Dim iIndex As Integer

        On Error GoTo Err_Renamed

        getInfo = False

        ' Exit Function here returns the False set above, since no cleanup is needed.
        If Not goCalendar.effTaxYearByTaxYear(iTaxYear, iBegTaxYear, lErrNo, sErrDescr) Then Exit Function
        goTranConnect.setContext(False)

        If Not BasBr.goTranConnect.tran.getRecordingInfo(mrecordingInfoId, iBegTaxYear, sData, lErrNo, sErrDescr) Then Exit Function

        iIndex = 0
        ' Only row 0 is read, even when the fetch returns more rows.
        If unPack(Me, sData, iIndex, lErrNo, sErrDescr) Then

            Return True
        Else

            Return False
        End If
    Err_Renamed:

        If (Not validateError(moErrorHandler, lErrNo, sErrDescr, "getInfo", msOBJECTNAME)) Then

        End If

        Exit Function
    End Function

    ' $Description This function will check if the key is unique or not.
    ' $Return True  The key is unique.
    '         False The key is not unique.
    Private Function isIdAvailable(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim sData(,) As String
        Dim lCount As Integer

        On Error GoTo Err_Renamed

        isIdAvailable = False

        If (Not goTranConnect.setContext(False, lErrNo, sErrDescr)) Then GoTo Exit_Function

        ' The count query is keyed on the id that create has just assigned.
        If Not goTranConnect.tran.countRecordingInfoId(mrecordingInfoId, sData, lErrNo, sErrDescr) Then Exit Function

        ' The first cell holds the number of rows already using this id; zero means the id can be
        ' used.
        lCount = sData(0, 0)
        If lCount > 0 Then

            Return False
        End If

        Return True


Exit_Function:
        Exit Function

Err_Renamed:
        If (Not validateError(moErrorHandler, lErrNo, sErrDescr, "isIdAvailable", msOBJECTNAME)) Then

        End If

        GoTo Exit_Function
    End Function
    ''' <summary>
    ''' Saves pending work on this object inside the caller's transaction connection, stamping
    ''' dtEffDate and sUserId on whatever row is written.
    ''' </summary>
    Public Function persist(ByRef oTranConnect As TranConnect, ByVal iTaxYear As Integer, ByVal dtEffDate As Date, ByVal sUserId As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo Err_Renamed


        persist = False

        ' Snapshot before anything changes, so a caller whose transaction fails can call
        ' resetSavedValues to roll this object back.
        mbSaveIsNew = isNew
        mbSaveIsDeleted = isDeleted
        mbSaveHasChanged = hasChanged

        mdtSaveChangeTimeStamp = changeTimeStamp
        mdtSaveBegEffDate = begEffDate
        mlSaveBegTaxYear = begTaxYear

        moTranConnect = oTranConnect
        ' Branch order matters: a deleted existing row is retired, a changed existing row is
        ' updated, a new row not deleted is created; a new deleted row or an unchanged existing
        ' one writes nothing yet still returns True.
        If isDeleted And Not isNew Then

            begEffDate = dtEffDate
            changeTimeStamp = dtEffDate
            userId = sUserId

            If (Not retire(iTaxYear, lErrNo, sErrDescr)) Then

                GoTo Exit_Function
            End If
        ElseIf Not isNew And hasChanged Then

            begEffDate = dtEffDate
            changeTimeStamp = dtEffDate
            userId = sUserId

            If (Not update(iTaxYear, lErrNo, sErrDescr)) Then

                GoTo Exit_Function
            End If
        ElseIf isNew And Not isDeleted Then

            begEffDate = dtEffDate
            changeTimeStamp = dtEffDate
            userId = sUserId

            If (Not create(iTaxYear, lErrNo, sErrDescr)) Then

                GoTo Exit_Function
            End If
        End If

        ' Flags are cleared only after a successful branch; on failure they keep their values and
        ' the dates stay at dtEffDate until resetSavedValues runs.
        persist = True

        isNew = False
        isDeleted = False
        ' Cleared last, and setting it False does not touch isDeleted, which was already cleared.
        hasChanged = False

Exit_Function:
        Exit Function

Err_Renamed:
        If (Not validateError(moErrorHandler, lErrNo, sErrDescr, "persist", msOBJECTNAME)) Then

        End If

        GoTo Exit_Function
    End Function
    Public Function resetSavedValues(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo Err_Renamed

        resetSavedValues = False


        isNew = mbSaveIsNew
        ' hasChanged is restored before isDeleted because restoring hasChanged as True clears
        ' isDeleted, which the next line then sets back.
        hasChanged = mbSaveHasChanged
        isDeleted = mbSaveIsDeleted

        changeTimeStamp = mdtSaveChangeTimeStamp
        begEffDate = mdtSaveBegEffDate
        ' userId and effStatus are not part of the snapshot and keep whatever persist or its
        ' helpers wrote.
        begTaxYear = mlSaveBegTaxYear

        resetSavedValues = True

Exit_Function:
        Exit Function


Err_Renamed:
        If (Not validateError(moErrorHandler, lErrNo, sErrDescr, "resetSavedValues", msOBJECTNAME)) Then

        End If

        GoTo Exit_Function
    End Function
    Private Function retire(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo Err_Renamed

        Dim iBegTaxYear As Integer
        Dim dtEndDate As Date
        Dim sUserId As String
        Dim sEffStatus As String
        Dim dtChangeTimeStamp As Date

        retire = False

        ' Gets the begin tax year for the new version from the row's current begTaxYear and the
        ' requested year.
        If Not goCalendar.obtainBegTaxYearUpdate(Me.begTaxYear, iTaxYear, iBegTaxYear, lErrNo, sErrDescr) Then GoTo Exit_Function
        ' Any conflict or lookup failure from the dirty read stops here with retire False and
        ' nothing written.
        If Me.checkForDirtyRead(iTaxYear, sUserId, sEffStatus, dtChangeTimeStamp, lErrNo, sErrDescr) Then GoTo Exit_Function

        ' The old version ends one second before the new begEffDate, e.g. a new start of 10:00:00
        ' closes the old row at 09:59:59.
        dtEndDate = DateAdd(DateInterval.Second, -1, begEffDate)
        ' Closes the stored row found by id and old begTaxYear; its end tax year becomes one less
        ' than the new begin year, e.g. new year 5 gives 4.
        If (moTranConnect.tran.updtRecordingInfoEndDate(mrecordingInfoId, mbegTaxYear, iBegTaxYear - 1, mbegEffDate, dtEndDate, lErrNo, sErrDescr)) Then
            ' The inserted version carries status "I" and the new begin year, keeping the object's
            ' end tax year and end date.
            begTaxYear = iBegTaxYear
            effStatus = "I"
            If (moTranConnect.tran.insertRecordingInfo(mrecordingInfoId, mbegTaxYear, mendTaxYear, mbegEffDate, mendEffDate, minstrumentType, minstrumentNumber, minstrumentDate, mrecordedDate, mbookType, mbookNumber, mpageNumber, muserId, meffStatus, mchangeTimeStamp, mtheProperty.propertyId, lErrNo, sErrDescr)) Then

                retire = True
            End If
        End If


Exit_Function:
        Exit Function


Err_Renamed:
        If (Not validateError(moErrorHandler, lErrNo, sErrDescr, "retire", msOBJECTNAME)) Then

        End If

        GoTo Exit_Function
    End Function
    ''' <summary>
    ''' Column layout of sData: 0 id, 1 begTaxYear, 2 endTaxYear, 3 begEffDate, 4 endEffDate, 5
    ''' instrumentType, 6 instrumentNumber, 7 instrumentDate, 8 recordedDate, 9 bookType, 10
    ''' bookNumber, 11 pageNumber, 12 userId, 13 effStatus, 14 changeTimeStamp.
    ''' </summary>
    Private Function unPack(ByRef oRecordingInfo As RecordingInfo, ByRef sData(,) As String, ByRef iIndex As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo Err_Renamed

        unPack = False

        With oRecordingInfo

            ' String cells are converted by implicit conversion, so a cell that cannot become a
            ' date or number raises an error and unPack returns False.
            .begEffDate = sData(3, iIndex)
            .begTaxYear = sData(1, iIndex)
            .bookNumber = sData(10, iIndex)
            .bookType = CShort(sData(9, iIndex))
            .changeTimeStamp = sData(14, iIndex)
            .effStatus = sData(13, iIndex)
            .endEffDate = sData(4, iIndex)
            .endTaxYear = sData(2, iIndex)
            .instrumentDate = sData(7, iIndex)
            .instrumentNumber = sData(6, iIndex)
            .instrumentType = CShort(sData(5, iIndex))
            .pageNumber = sData(11, iIndex)
            .recordedDate = sData(8, iIndex)
            .recordingInfoId = sData(0, iIndex)
            ' Each loaded row gets this object's theProperty, not a value from sData.
            .theProperty = theProperty
            .userId = sData(12, iIndex)
            ' The flags are set last because the field setters above raise hasChanged; this leaves
            ' the loaded object clean and not new.
            .isDeleted = False
            .isNew = False
            .hasChanged = False

        End With

        unPack = True


Exit_Function:
        Exit Function

Err_Renamed:
        If (Not validateError(moErrorHandler, lErrNo, sErrDescr, "unpack", msOBJECTNAME)) Then

        End If

        GoTo Exit_Function
    End Function
    Private Function unPackDates(ByRef sData(,) As String, ByRef sUserId As String, ByRef sEffStatus As String, ByRef dtChangeTimeStamp As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo Err_Renamed

        Dim i As Integer

        unPackDates = False
        ' Expects at most one row; any row with index above 0 is sent to the error handler, so
        ' unPackDates returns False.
        For i = LBound(sData, 2) To UBound(sData, 2)
            If (i > 0) Then

                GoTo Err_Renamed
            End If

            ' Only the user, status and timestamp columns are read, using the same column numbers
            ' as unPack.
            sUserId = sData(12, i)
            sEffStatus = sData(13, i)
            dtChangeTimeStamp = sData(14, i)

        Next


        unPackDates = True
        Exit Function


Err_Renamed:
        If (Not validateError(moErrorHandler, lErrNo, sErrDescr, "unPackDates", msOBJECTNAME)) Then

        End If

        Exit Function
    End Function
    ''' <summary>
    ''' Same steps as retire, except the inserted version gets status "A".
    ''' </summary>
    Private Function update(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean


        On Error GoTo Err_Renamed

        Dim iBegTaxYear As Integer
        Dim dtEndDate As Date
        Dim sUserId As String
        Dim sEffStatus As String
        Dim dtChangeTimeStamp As Date
        update = False

        '********Gets the New Beg Tax year which needs to be updated for the child tables.

        If Not goCalendar.obtainBegTaxYearUpdate(Me.begTaxYear, iTaxYear, iBegTaxYear, lErrNo, sErrDescr) Then GoTo Exit_Function

        '********Do Dirty READ

        If Me.checkForDirtyRead(iTaxYear, sUserId, sEffStatus, dtChangeTimeStamp, lErrNo, sErrDescr) Then GoTo Exit_Function

        '********Endeffdate = newBeginEffDate - 1sec

        dtEndDate = DateAdd(DateInterval.Second, -1, begEffDate)

        '********Updates the endEffDate in the recording Info tbl.
        If (moTranConnect.tran.updtRecordingInfoEndDate(mrecordingInfoId, mbegTaxYear, iBegTaxYear - 1, mbegEffDate, dtEndDate, lErrNo, sErrDescr)) Then

            ' begTaxYear moves to the new begin year only after the old row has been closed, so
            ' the close still uses the old year as its key.
            begTaxYear = iBegTaxYear
            effStatus = "A"

            '********If update of the end datetime of the row is successful..
            '********Insert a new row with the changes in the recording Info tbl.
            If (moTranConnect.tran.insertRecordingInfo(mrecordingInfoId, mbegTaxYear, mendTaxYear, mbegEffDate, mendEffDate, minstrumentType, minstrumentNumber, minstrumentDate, mrecordedDate, mbookType, mbookNumber, mpageNumber, muserId, meffStatus, mchangeTimeStamp, mtheProperty.propertyId, lErrNo, sErrDescr)) Then

                update = True
            End If
        End If


Exit_Function:
        Exit Function

Err_Renamed:
        If (Not validateError(moErrorHandler, lErrNo, sErrDescr, "update", msOBJECTNAME)) Then

        End If

        GoTo Exit_Function
    End Function
End Class
