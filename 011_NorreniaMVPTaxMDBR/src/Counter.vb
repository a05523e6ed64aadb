' Represents one stored counter record and hands out next values from it, either in memory or
' through the data layer; the record holds an id, system type, current value, mask, tax-year and
' effective-date range, user, status and change stamp. getInfo and getNextCounterValue load a row
' through goTranConnect.tran and unPack, and unPack clears the isNew and hasChanged flags; the
' property setters set hasChanged again whenever a value differs. persist reads those flags to
' choose create, update or retire. update and retire first compare the stored change stamp with
' the one snapshotted at the start of persist. Most methods report failure by returning False with
' lErrNo and sErrDescr filled, and lock calls go through the Concurrent object each instance owns.
Imports Norrenia.MVPTax.MD.CS
Imports Norrenia.MVPTax.MD.TR
<System.Runtime.InteropServices.ProgId("Counter_NET.Counter")> Public Class Counter


    ''' <summary>
    ''' Key of the record; create assigns it a random value that has no existing row for this class
    ''' name.
    ''' </summary>
    Private mcounterId As Integer
    Private msysType As Integer
    ''' <summary>
    ''' Current counter value handed out and advanced by the getNext methods.
    ''' </summary>
    Private mcounter As Integer
    Private mmask As String
    Private mbegTaxYear As Integer
    Private mendTaxYear As Integer
    Private mBegEffDate As Date
    Private mEndEffDate As Date
    Private muserId As String
    Private meffStatus As String
    Private mchangeTimeStamp As Date
    ''' <summary>
    ''' These three flags decide which branch persist takes.
    ''' </summary>
    Private mbHasChanged As Boolean
    Private mbIsNew As Boolean
    Private mbIsDeleted As Boolean
    ''' <summary>
    ''' Snapshot taken at the start of persist; msaveChangeTimeStamp is the stamp that
    ''' checkForDirtyRead compares against the stored row.
    ''' </summary>
    Private msaveIsNew As Boolean
    Private msaveIsDeleted As Boolean
    Private msaveHasChanged As Boolean
    Private msaveChangeTimeStamp As Date
    Private msaveBegEffDate As Date
    Private Const msOBJECTNAME As String = "Counter"
    Private moErrorHandler As ErrorHandler
    ''' <summary>
    ''' Each Counter owns its own Concurrent, so releaseLock and cancelLock act on the lock that
    ''' this instance took in lockMe.
    ''' </summary>
    Dim mmyConcurrent As New Concurrent

    Public Sub New()
        MyBase.New()
        ' A fresh object counts as new, so persist will create it unless it is marked deleted
        ' first.
        mbIsNew = True
    End Sub

    ''' <summary>
    ''' Returns True only when the stored row's change stamp differs from msaveChangeTimeStamp, and
    ''' then sets lErrNo to -100000 with a message. It returns False both when the stamps match and
    ''' when any lookup fails, so callers must also test lErrNo.
    ''' </summary>
    Private Function checkForDirtyRead(ByVal iTaxYear As Integer, ByRef sUserID As String, ByRef sEffStatus As String, ByRef dtChangeTimeStamp As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = vbNullString) As Boolean
        Dim iEffTaxYear As Integer
        Dim sData(,) As String
        On Error GoTo ErrorHandler
        ' this checks whether the data has changed since we read it.
        checkForDirtyRead = False
        ' The requested tax year is mapped to its effective tax year before reading, the same way
        ' getInfo does.
        If Not goCalendar.effTaxYearByTaxYear(iTaxYear, iEffTaxYear, lErrNo, sErrDescr) Then
            Exit Function
        End If
        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function
        If Not goTranConnect.tran.getCounter(sData, iEffTaxYear, counterId, lErrNo, sErrDescr) Then Exit Function
        If Not unPackDates(sData, sUserID, sEffStatus, dtChangeTimeStamp, lErrNo, sErrDescr) Then Exit Function
        ' msaveChangeTimeStamp was captured before persist overwrote mchangeTimeStamp with the new
        ' effective date, so this compares the stamp that was read with the one stored now.
        If msaveChangeTimeStamp <> dtChangeTimeStamp Then
            checkForDirtyRead = True
            lErrNo = -100000
            sErrDescr = " The Data of this form is modified by another user. Click Ok to refresh the data."
        End If
        Exit Function

ErrorHandler:
        ' When validateError returns 1 the failing statement is retried by Resume; otherwise the
        ' function returns False.
        If (validateError(moErrorHandler, lErrNo, sErrDescr, "checkForDirtyRead", msOBJECTNAME) = 1) Then
            Resume
        Else
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Pulls only the user id, status and change stamp from the result: columns 8 to 10 of the same
    ''' field layout that unPack reads.
    ''' </summary>
    Private Function unPackDates(ByRef sData(,) As String, ByRef sUserID As String, ByRef sEffStatus As String, ByRef dtChangeTimeStamp As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = vbNullString) As Boolean
        On Error GoTo ErrorHandler
        Dim i As Integer
        unPackDates = False
        'pack the data in the array
        For i = LBound(sData, 2) To UBound(sData, 2)
            ' A second returned row is routed to the handler, so the dirty-read check works
            ' against a single row only.
            If i > 0 Then
                GoTo ErrorHandler
            End If
            sUserID = sData(8, i)
            sEffStatus = sData(9, i)
            ' CDate parses the stored text; text that cannot be parsed raises and goes to the
            ' handler.
            dtChangeTimeStamp = CDate(sData(10, i))
        Next i
        unPackDates = True
        Exit Function

ErrorHandler:
        If (validateError(moErrorHandler, lErrNo, sErrDescr, "unPackDates", msOBJECTNAME) = 1) Then
            Resume
        Else
            Exit Function
        End If
    End Function
    '+++ VB/Rig Skip +++
    Public Function persist(ByRef oTranConnect As TranConnect, ByVal iTaxYear As Integer _
                        , ByVal dtEffDate As Date, ByVal sUserID As String _
                        , Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = vbNullString) As Boolean


        '------------------------------------------------------------------------------------------------
        ' Procedure:    persist
        '
        '                 Persists Itself.  An Object May Then Decide
        '                 That It Does Not Need Persistence.  Can Also
        '                 Hold A Variety Of Options So A Caller May Dictate
        '                 The Scope Of Persistence. (For Example Persist
        '                 Myself, And All My Children.)
        '------------------------------------------------------------------------------------------------
        On Error GoTo ErrorHandler
        persist = False
        'store variables-for use in the finally block; finally block is executed even after the return statement
        msaveIsNew = isNew
        ' Flags and stamps are copied before any branch changes them; checkForDirtyRead later
        ' relies on msaveChangeTimeStamp holding the stamp from before the save.
        msaveIsDeleted = isDeleted
        msaveHasChanged = hasChanged
        msaveChangeTimeStamp = changeTimeStamp
        msaveBegEffDate = begEffDate
        ' goTranConnect is not a member of this class, so the connection assigned here is the one
        ' that create, update, retire and later reads use.
        goTranConnect = oTranConnect                       'assignment of the passed-in param to the local obj
        ' A deleted record that was already saved gets its stamp fields set here and is then
        ' retired.
        If (mbIsDeleted And Not mbIsNew) Then
            ' Fields are set directly rather than through the properties, so hasChanged and
            ' isDeleted are not altered here.
            mBegEffDate = dtEffDate
            mchangeTimeStamp = dtEffDate
            muserId = sUserID
            If Not retire(iTaxYear, lErrNo, sErrDescr) Then Exit Function
        ElseIf (mbHasChanged And Not mbIsNew) Then
            mBegEffDate = dtEffDate
            mchangeTimeStamp = dtEffDate
            muserId = sUserID
            If Not update(iTaxYear, lErrNo, sErrDescr) Then Exit Function
        ElseIf mbIsNew And Not mbIsDeleted Then
            mBegEffDate = dtEffDate
            mchangeTimeStamp = dtEffDate
            muserId = sUserID
            If Not create(iTaxYear, lErrNo, sErrDescr) Then Exit Function
        End If
        persist = True
        Exit Function
' The handler reports through validateError; both outcomes leave persist returning False.
ErrorHandler:
        Dim iReturnCode As Integer
        iReturnCode = validateError(moErrorHandler, lErrNo, sErrDescr, _
                                   "persist", msOBJECTNAME)
        If iReturnCode = 911 Then
        Else
            Exit Function
        End If
    End Function
    '--- VB/Rig End ---
    Private Function create(Optional ByRef iTaxYear As Integer = 0, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = vbNullString) As Boolean
        Dim isetBegTaxYear As Integer
        Dim oRandom As System.Random
        On Error GoTo ErrorHandler
        create = False
        'Validity Checking
        If Not iTaxYear > 0 Then
            'validation has not been done on this business object. The assumption is that this popped in from a different data source.
            'create the validity field values.
            'Counter as of date not stored
            effStatus = String.Empty
            endEffDate = #12/30/1899#
            begEffDate = #12/30/1899#
            changeTimeStamp = #12/30/1899#
            begTaxYear = 0
            endTaxYear = 0
        Else
            ' With a tax year the row opens at the begin tax year the calendar returns and stays
            ' open-ended: status A, end date 12/31/9999 and end tax year 999999999. begEffDate and
            ' changeTimeStamp keep the values persist set.
            If Not goCalendar.obtainBegTaxYearCreate(iTaxYear, isetBegTaxYear, lErrNo, sErrDescr) Then GoTo ErrorHandler
            effStatus = "A"
            endEffDate = #12/31/9999#
            begTaxYear = isetBegTaxYear
            endTaxYear = 999999999
        End If
        'get next available id (random number)
        oRandom = New System.Random
        ' Random non-negative ids are drawn until isIdAvailable finds no row with that id.
        ' isIdAvailable also returns True when its lookup fails, which ends the loop, so the
        ' lErrNo check that follows catches that case.
        Do
            mcounterId = oRandom.Next
        Loop Until isIdAvailable(lErrNo, sErrDescr)
        'check for errors
        If Not lErrNo = 0 Then GoTo ErrorHandler
        'insert
        If Not goTranConnect.tran.insertCounter(counterId, sysType, counter, mask, begTaxYear, endTaxYear, effStatus, begEffDate, endEffDate, userId, changeTimeStamp, lErrNo, sErrDescr) Then GoTo ErrorHandler
        create = True
        Exit Function
ErrorHandler:
        If (validateError(moErrorHandler, lErrNo, sErrDescr, "create", msOBJECTNAME)) = 1 Then
        Else
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Ends the current row and inserts an inactive ("I") row for the same id, starting at the new
    ''' begin tax year. A dirty-read check comes first.
    ''' </summary>
    Private Function retire(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = vbNullString) As Boolean
        Dim dtsaveChangeTimeStamp As Date
        Dim dtsaveBegEffDate As Date
        Dim sUserID As String
        Dim sEffStatus As String
        Dim isetBegTaxYear As Integer
        On Error GoTo ErrorHandler
        retire = False
        ' obtainBegTaxYearUpdate derives the new begin tax year from the record's current
        ' begTaxYear and the requested year.
        If Not goCalendar.obtainBegTaxYearUpdate(begTaxYear, iTaxYear, isetBegTaxYear, lErrNo, sErrDescr) Then Exit Function
        'Check for dirty read
        If checkForDirtyRead(iTaxYear, sUserID, sEffStatus, dtsaveChangeTimeStamp, lErrNo, sErrDescr) Then
            Exit Function
        End If
        ' checkForDirtyRead also returns False when it fails, so the error number is tested
        ' separately.
        If Not lErrNo = 0 Then Exit Function
        'end the old time
        dtsaveBegEffDate = DateAdd(Microsoft.VisualBasic.DateInterval.Second, -1, begEffDate)
        ' The row is identified by mbegTaxYear, so this call must run while mbegTaxYear still
        ' holds the old begin year, before it is reassigned below.
        If Not goTranConnect.tran.updtCounterEndDate(mcounterId, mbegTaxYear, isetBegTaxYear - 1, dtsaveBegEffDate, lErrNo, sErrDescr) Then Exit Function
        'begin a new inactive record
        begTaxYear = isetBegTaxYear
        effStatus = "I"
        ' The insert reads the member fields, which now hold the new begin tax year and status I.
        If Not goTranConnect.tran.insertCounter(mcounterId, msysType, mcounter, mmask, mbegTaxYear, mendTaxYear, _
                meffStatus, mBegEffDate, mEndEffDate, muserId, mchangeTimeStamp, lErrNo, sErrDescr) Then Exit Function
        retire = True
        Exit Function
' There is no Resume here; retire reports the error and returns False.
ErrorHandler:
        Dim iReturnCode As Integer
        iReturnCode = validateError(moErrorHandler, lErrNo, sErrDescr, _
                                   "retire", msOBJECTNAME)
    End Function
    ''' <summary>
    ''' Takes one of two paths: a versioned update when both the record's begin tax year and the
    ''' requested year are positive, and otherwise an in-place rewrite of the row.
    ''' </summary>
    Private Function update(ByVal iTaxYear As Object, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = vbNullString) As Boolean
        Dim dtsaveChangeTimeStamp As Date
        Dim dtsaveBegEffDate As Date
        Dim sUserID As String
        Dim sEffStatus As String
        Dim isetBegTaxYear As Integer
        On Error GoTo ErrorHandler
        update = False
        'if the old begtaxyear is greater than 0 then set up a new beg year
        If begTaxYear > 0 And iTaxYear > 0 Then
            'now gen a time/date
            If Not goCalendar.obtainBegTaxYearUpdate(begTaxYear, iTaxYear, isetBegTaxYear, lErrNo, sErrDescr) Then GoTo ErrorHandler
            'Check for dirty read
            If checkForDirtyRead(iTaxYear, sUserID, sEffStatus, dtsaveChangeTimeStamp, lErrNo, sErrDescr) Then
                Exit Function
            End If
            If Not lErrNo = 0 Then Exit Function
            'end the old time
            dtsaveBegEffDate = DateAdd(Microsoft.VisualBasic.DateInterval.Second, -1, begEffDate)
            ' The old row is closed at the year before the new begin year and one second before
            ' begEffDate, while mbegTaxYear still holds the old begin year.
            If Not goTranConnect.tran.updtCounterEndDate(mcounterId, mbegTaxYear, isetBegTaxYear - 1, dtsaveBegEffDate, lErrNo, sErrDescr) Then GoTo ErrorHandler
            'begin a new record for the state
            begTaxYear = isetBegTaxYear
            effStatus = "A"
            ' The new row takes every member field, including the user and stamps that persist
            ' set.
            If Not goTranConnect.tran.insertCounter(mcounterId, msysType, mcounter, mmask, mbegTaxYear, mendTaxYear, _
                    meffStatus, mBegEffDate, mEndEffDate, muserId, mchangeTimeStamp, lErrNo, sErrDescr) Then GoTo ErrorHandler
        Else
            ' The in-place path writes only sysType, counter and mask; the dates, status, tax
            ' years and user are not sent.
            If Not goTranConnect.tran.updateCounter(mcounterId, msysType, mcounter, mmask, lErrNo, sErrDescr) Then GoTo ErrorHandler
        End If
        update = True
        Exit Function
ErrorHandler:
        If (validateError(moErrorHandler, lErrNo, sErrDescr, "update", msOBJECTNAME) = 1) Then
            Resume
        Else
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Passes the object name, counterId, begTaxYear, the requested year and the lock type to
    ''' getLock. iReturnLockType and sLockedUserId are handed on by reference.
    ''' </summary>
    Public Function lockMe(ByVal iTaxYear As Integer _
                 , ByVal sMachineId As String, ByVal sLockingFunction As String _
                 , ByVal sUserID As String _
                 , ByRef sLockedUserId(,) As String _
                 , ByVal iLockType As Integer, ByRef iReturnLockType As Integer _
                 , Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = vbNullString) As Boolean
        On Error GoTo ErrorHandler
        lockMe = False
        If Not mmyConcurrent.getLock(sMachineId, sUserID, msOBJECTNAME, counterId, begTaxYear, iTaxYear, iLockType, sLockingFunction, iReturnLockType, sLockedUserId, lErrNo, sErrDescr) Then Exit Function
        lockMe = True
        Exit Function
ErrorHandler:
        If (validateError(moErrorHandler, lErrNo, sErrDescr, "lockMe", msOBJECTNAME)) = 1 Then
        Else
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' No key is passed, so this works through the same Concurrent instance that lockMe used on
    ''' this object.
    ''' </summary>
    Public Function releaseLock(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = vbNullString) As Boolean
        On Error GoTo ErrorHandler
        If Not mmyConcurrent.releaseLock(lErrNo, sErrDescr) Then Exit Function
        releaseLock = True
        Exit Function
ErrorHandler:
        If (validateError(moErrorHandler, lErrNo, sErrDescr, "releaseLock", msOBJECTNAME)) = 1 Then
        Else
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Like releaseLock, this relies on the Concurrent instance held by this object rather than on
    ''' any key.
    ''' </summary>
    Public Function cancelLock(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = vbNullString) As Boolean
        On Error GoTo ErrorHandler
        If Not mmyConcurrent.cancelLock(lErrNo, sErrDescr) Then Exit Function
        cancelLock = True
        Exit Function
ErrorHandler:
        If (validateError(moErrorHandler, lErrNo, sErrDescr, "cancelLock", msOBJECTNAME)) = 1 Then
        Else
            Exit Function
        End If
    End Function
    '+++ VB/Rig Skip +++
    Public Function getInfo(Optional ByVal iTaxYear As Integer = 0, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = vbNullString) As Boolean
        Dim iEffTaxYear As Integer
        Dim sData(,) As String
        On Error GoTo ErrorHandler
        getInfo = False
        If iTaxYear > 0 Then
            If Not goCalendar.effTaxYearByTaxYear(iTaxYear, iEffTaxYear, lErrNo, sErrDescr) Then Exit Function
        Else
            iEffTaxYear = 0
        End If
        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function
        If Not goTranConnect.tran.getCounter(sData, iEffTaxYear, mcounterId, lErrNo, sErrDescr) Then Exit Function
        ' A failed unPack falls through and returns False with the error filled in by the handler.
        If unPack(Me, sData, 0, lErrNo, sErrDescr) Then getInfo = True : Exit Function
        getInfo = False
        Exit Function
ErrorHandler:
        Dim iReturnCode As Integer
        iReturnCode = validateError(moErrorHandler, lErrNo, sErrDescr, _
                                   "getInfo", msOBJECTNAME)
        If iReturnCode = 911 Then
            Exit Function
        Else
            Exit Function
        End If
    End Function
    '--- VB/Rig End ---

    '+++ VB/Rig Skip +++
    <Obsolete("This Method Eventually Calls Down Into Persist, Which Still Makes ADODB Calls.  So I'm marking it dead", False)> _
Public Function getNextCounterValue(ByRef lValue As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = vbNullString) As Boolean
        Dim iEffTaxYear As Integer
        Dim sData(,) As String
        On Error GoTo ErrorHandler
        getNextCounterValue = False
        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function
        Select Case counterId
            Case 1, 5, 6, 7, 8
                'Obtain current counter value from stored procedure
                'and new instances of counter objects conforming to new standards
                If Not goTranConnect.tran.getCounterNextValueSP(msysType, sData, lErrNo, sErrDescr) Then Exit Function
                ' iEffTaxYear is never assigned, so it is 0 and the first returned row is
                ' unpacked.
                If unPack(Me, sData, iEffTaxYear, lErrNo, sErrDescr) Then
                    getNextCounterValue = True
                    ' lValue is set only when unPack succeeds; otherwise the function returns
                    ' False.
                    lValue = mcounter
                End If
            Case Else
                getNextCounterValue = True
                ' For example, a counter of 41 returns 41 and leaves the counter at 42.
                lValue = counter
                counter = counter + 1
        End Select
        Exit Function
ErrorHandler:
        If (validateError(moErrorHandler, lErrNo, sErrDescr, "getNextCounterValue", msOBJECTNAME) = 1) Then
            Exit Function
        Else
            Exit Function
        End If

    End Function
    '--- VB/Rig End ---
    '+++ VB/Rig Skip +++
    Public Function getNextCounterValueMasked(ByRef sValue As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = vbNullString) As Boolean
        On Error GoTo ErrorHandler
        getNextCounterValueMasked = False
        Dim oMask As New Masker
        Select Case counterId
            'Counters should be masked and used by adjustment for employer
            'Both are set for DL  2444, 2
            'and CID. No other states use these counters
            Case 2, 3
                Dim schECKGrid As String(,)
                'the passed Business object is assumed not masked and we are assuming that this object is the vehical that
                'creates a new set of masked values for other bo's
                'ie -- name appeal and taxmails masks are created by cid number made by this bus obj.
                If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function
                ' Each pass masks the current counter, looks the masked value up (countCENumbers
                ' for id 3, countAANumbers for id 2) and advances the counter until a value has no
                ' matches. A failed lookup exits only when it set lErrNo; with lErrNo at 0 the
                ' grid is still checked.
                Do
                    sValue = CStr(counter)
                    sValue = oMask.assignNewMaskNumber(mask, CInt(sValue))
                    ' The grid is cleared on each pass so a previous result is not reused.
                    schECKGrid = Nothing
                    If counterId = 3 Then
                        If Not goTranConnect.tran.countCENumbers(schECKGrid, sValue, lErrNo, sErrDescr) _
                           Then
                            If Not lErrNo = 0 Then
                                Exit Function
                            End If
                        End If
                    Else
                        If Not goTranConnect.tran.countAANumbers(schECKGrid, sValue, lErrNo, sErrDescr) _
                        Then
                            If Not lErrNo = 0 Then
                                Exit Function
                            End If
                        End If
                    End If
                    ' A myUBound of -1 on the second dimension is taken as no matching rows. The
                    ' function's return variable doubles as the loop flag.
                    If myUBound(schECKGrid, 2) = -1 Then
                        getNextCounterValueMasked = True
                    Else
                        counter = counter + 1
                    End If
                Loop Until getNextCounterValueMasked
                ' Moves past the value just returned. For example, a counter of 10 with 10 already
                ' used and 11 free returns the mask of 11 and leaves the counter at 12.
                counter = counter + 1
            Case Else
                ' Other ids mask the counter with maskString and increment it, with no lookup.
                sValue = oMask.maskString(mask, CStr(counter), True)
                counter = counter + 1
        End Select
        getNextCounterValueMasked = True

        Exit Function
ErrorHandler:
        If (validateError(moErrorHandler, lErrNo, sErrDescr, "getNextCounterValueMasked", msOBJECTNAME) = 1) Then
            Exit Function
        Else
            Exit Function
        End If
    End Function
    '--- VB/Rig End ---

    Private Function unPack(ByRef oCounter As Counter, ByRef sData(,) As String, ByRef lIndex As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = vbNullString) As Boolean
        On Error GoTo ErrorHandler
        unPack = False
        'pack the data in the array
        With oCounter
            .counterId = sData(0, lIndex)
            .sysType = CShort(sData(1, lIndex))
            .counter = sData(2, lIndex)
            .mask = sData(3, lIndex)
            ' A result with only four fields leaves the validity fields as they were.
            If myUBound(sData, 1) > 3 Then
                .begTaxYear = sData(4, lIndex)
                .endTaxYear = sData(5, lIndex)
                .begEffDate = sData(6, lIndex)
                .endEffDate = sData(7, lIndex)
                .userId = sData(8, lIndex)
                .effStatus = sData(9, lIndex)
                .changeTimeStamp = sData(10, lIndex)
            End If
            ' The flags are reset last because each property assignment above can set hasChanged.
            .isNew = False
            .hasChanged = False
        End With
        unPack = True
        Exit Function
ErrorHandler:
        If validateError(moErrorHandler, lErrNo, sErrDescr, "unpack", msOBJECTNAME) = 1 Then
            Exit Function
        Else
            Exit Function
        End If
    End Function

    ''' <summary>
    ''' The result starts as True, so a failed context or count call returns True with lErrNo set,
    ''' and the caller must check lErrNo. Otherwise it is True only when the count in the first cell
    ''' is zero.
    ''' </summary>
    Private Function isIdAvailable(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = vbNullString) As Boolean
        Dim sData(,) As String
        On Error GoTo ErrorHandler
        isIdAvailable = True
        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function
        If Not goTranConnect.tran.countIdByClassName(msOBJECTNAME, mcounterId, sData, lErrNo, sErrDescr) Then Exit Function
        If CInt(sData(0, 0)) > 0 Then
            isIdAvailable = False
        Else
            isIdAvailable = True
        End If
        Exit Function
ErrorHandler:
        If validateError(moErrorHandler, lErrNo, sErrDescr, "isIdAvailable", msOBJECTNAME) = 1 Then
        Else
            Exit Function
        End If
    End Function

    ''' <summary>
    ''' Sets the fields directly, so hasChanged stays as it was. counterId is left alone because
    ''' create assigns it. The result is True, returned as Object.
    ''' </summary>
    Public Function createNew(ByRef iSysType As Integer, ByRef lCounter As Integer, ByRef sMask As String)

        msysType = iSysType
        mcounter = lCounter
        mmask = sMask
        mbIsNew = True
        createNew = True
    End Function

    ''' <summary>
    ''' Like every value property below, the setter sets hasChanged only when the value differs, so
    ''' assigning the same value again leaves the object unchanged.
    ''' </summary>
    Public Property counterId() As Integer
        Get
            counterId = mcounterId
        End Get
        Set(ByVal Value As Integer)
            If Value <> mcounterId Then
                hasChanged = True
            End If
            mcounterId = Value
        End Set
    End Property
    Public Property sysType() As Integer
        Get
            sysType = msysType
        End Get
        Set(ByVal Value As Integer)
            If Value <> msysType Then
                hasChanged = True
            End If
            msysType = Value
        End Set
    End Property
    Public Property counter() As Integer
        Get
            counter = mcounter
        End Get
        Set(ByVal Value As Integer)
            If Value <> mcounter Then
                hasChanged = True
            End If
            mcounter = Value
        End Set
    End Property
    Public Property mask() As String
        Get
            mask = mmask
        End Get
        Set(ByVal Value As String)
            If Value <> mmask Then
                hasChanged = True
            End If
            mmask = Value
        End Set
    End Property

    Public Property begEffDate() As Date
        Get
            begEffDate = mBegEffDate
        End Get
        Set(ByVal Value As Date)
            If Value <> mBegEffDate Then
                hasChanged = True
            End If
            mBegEffDate = Value
        End Set
    End Property
    Public Property endEffDate() As Date
        Get
            endEffDate = mEndEffDate
        End Get
        Set(ByVal Value As Date)
            If Value <> mEndEffDate Then
                hasChanged = True
            End If
            mEndEffDate = Value
        End Set
    End Property
    Public Property userId() As String
        Get
            userId = muserId
        End Get
        Set(ByVal Value As String)
            If Value <> muserId Then
                hasChanged = True
            End If
            muserId = Value
        End Set
    End Property
    Public Property changeTimeStamp() As Date
        Get
            changeTimeStamp = mchangeTimeStamp
        End Get
        Set(ByVal Value As Date)
            If Value <> mchangeTimeStamp Then
                hasChanged = True
            End If
            mchangeTimeStamp = Value
        End Set
    End Property
    Public Property begTaxYear() As Integer
        Get
            begTaxYear = mbegTaxYear
        End Get
        Set(ByVal Value As Integer)
            If Value <> mbegTaxYear Then
                hasChanged = True
            End If
            mbegTaxYear = Value
        End Set
    End Property
    Public Property endTaxYear() As Integer
        Get
            endTaxYear = mendTaxYear
        End Get
        Set(ByVal Value As Integer)
            If Value <> mendTaxYear Then
                hasChanged = True
            End If
            mendTaxYear = Value
        End Set
    End Property
    Public Property effStatus() As String
        Get
            effStatus = meffStatus
        End Get
        Set(ByVal Value As String)
            If Value <> meffStatus Then
                hasChanged = True
            End If
            meffStatus = Value
        End Set
    End Property
    ''' <summary>
    ''' Plain flag with no side effects; unPack clears it and createNew sets it.
    ''' </summary>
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
    ''' <summary>
    ''' Setting this to True clears isDeleted, so any property change made after marking a record
    ''' deleted turns the retire into an update in persist. Setting it to False leaves isDeleted
    ''' alone.
    ''' </summary>
    Public Property hasChanged() As Boolean
        Get
            hasChanged = mbHasChanged
        End Get
        Set(ByVal Value As Boolean)
            If Value = True Then
                isDeleted = False
            End If
            mbHasChanged = Value
        End Set
    End Property
    ''' <summary>
    ''' Forces sysType 2444 and id 8, which sends getNextCounterValue down the stored-procedure
    ''' path. The returned number is then prefixed with the mask loaded from that row, by plain
    ''' concatenation rather than Masker. Returns True on success; on failure the Object result is
    ''' left as Nothing.
    ''' </summary>
    Public Function getNextRefundDocumentNum(ByRef sNum As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = vbNullString) As Object
        Dim lNum As Integer
        On Error GoTo ErrorHandler

        sysType = 2444
        counterId = 8
        If Not getNextCounterValue(lNum, lErrNo, sErrDescr) Then Exit Function
        ' mask is read after getNextCounterValue has unpacked the stored row, so it holds the
        ' stored mask rather than any earlier value.
        sNum = mask & CStr(lNum)
        Return True
ErrorHandler:
        If (validateError(moErrorHandler, lErrNo, sErrDescr, "getNextRefundDcumentNum", msOBJECTNAME) = 1) Then
            Exit Function
        Else
            Exit Function
        End If
    End Function
End Class
