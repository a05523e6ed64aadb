' Models one stored prior-password row for a user profile, and can also load every row of a
' profile into a keyed collection. The data setters mark the object changed only when the value
' really differs. persist snapshots the flags and dates, then either retires or creates a row
' through the TranConnect it is given. resetSavedValues puts that snapshot back. Loading uses the
' global goTranconnect instead, and unPack maps result columns 0 to 6 onto a new object. Every
' routine routes runtime errors through validateError, which may end the process with
' Environment.Exit.
Imports Norrenia.FX.CS
Public Class PriorPassword
    Private mpriorPasswordId As Integer
    Private mpriorPassword As String
    Private mbegEffDate As Date
    Private mendEffDate As Date
    Private muserId As String
    Private meffStatus As String
    Private mchangeTimeStamp As Date
    ''' <summary>
    ''' State flags that persist reads to choose between retiring a row, creating one, or doing
    ''' nothing.
    ''' </summary>
    Private mbHasChanged As Boolean
    Private mbIsNew As Boolean
    Private mbIsDeleted As Boolean
    Private mbIsLoaded As Boolean
    ''' <summary>
    ''' Snapshot written at the start of persist and read back by resetSavedValues;
    ''' mdtSaveChangeTimeStamp is also what checkForDirtyRead compares the stored row against.
    ''' </summary>
    Private mbSaveIsNew As Boolean
    Private mbSaveIsDeleted As Boolean
    Private mbSaveHasChanged As Boolean
    Private mdtSaveChangeTimeStamp As Date
    Private mdtSaveBegEffDate As Date
    ''' <summary>
    ''' Passed to validateError together with each routine's own name, so reported errors identify
    ''' this class.
    ''' </summary>
    Private Const msOBJECTNAME As String = "PriorPassword"

    Private dtSaveChangeTimeStamp As Date

    ''' <summary>
    ''' Assigned only in persist; checkForDirtyRead, create and retire read through it, so they can
    ''' run only after persist has set it.
    ''' </summary>
    Private moTranConnect As TranConnect
    Private moErrorHandler As ErrorHandler

    ''' <summary>
    ''' Its UserProfileId is written with each inserted row; each instance starts with its own
    ''' UserProfile from New until one is assigned.
    ''' </summary>
    Private mtheUserProfile As UserProfile

    Public Property theUserProfile As UserProfile
        Get
            theUserProfile = mtheUserProfile
        End Get
        Set(value As UserProfile)
            mtheUserProfile = value
        End Set
    End Property

    ''' <summary>
    ''' Filled by getAllInfoByUserProfileId, keyed by the row id as a string.
    ''' </summary>
    Private mcolPriorPasswords As Collection
    Public Property colPriorPasswords As Collection
        Get
            colPriorPasswords = mcolPriorPasswords
        End Get
        Set(value As Collection)
            mcolPriorPasswords = value
        End Set
    End Property


    Public Property IsNew() As Boolean
        Get
            IsNew = mbIsNew
        End Get
        Set(ByVal Value As Boolean)
            mbIsNew = Value
        End Set
    End Property

    Public Property IsDeleted() As Boolean
        Get
            IsDeleted = mbIsDeleted
        End Get
        Set(ByVal Value As Boolean)
            mbIsDeleted = Value
        End Set
    End Property

    Public Property HasChanged() As Boolean
        Get
            HasChanged = mbHasChanged
        End Get
        Set(ByVal Value As Boolean)
            mbHasChanged = Value
            ' Any data setter that changes a value ends here, so editing an object after marking
            ' it deleted cancels the mark; assigning False leaves IsDeleted as it is.
            If mbHasChanged Then
                IsDeleted = False
            End If
        End Set
    End Property

    Public Property bIsLoaded() As Boolean
        Get
            bIsLoaded = mbIsLoaded
        End Get
        Set(ByVal value As Boolean)
            mbIsLoaded = value
        End Set
    End Property

    ''' <summary>
    ''' Shares mbIsDeleted with IsDeleted, as bIsNew shares mbIsNew with IsNew.
    ''' </summary>
    Public Property bIsDeleted() As Boolean
        Get
            bIsDeleted = mbIsDeleted
        End Get
        Set(ByVal value As Boolean)
            mbIsDeleted = value
        End Set
    End Property

    Public Property bIsNew() As Boolean
        Get
            bIsNew = mbIsNew
        End Get
        Set(ByVal value As Boolean)
            mbIsNew = value
        End Set
    End Property

    ''' <summary>
    ''' Writes the same field as HasChanged but never clears IsDeleted.
    ''' </summary>
    Public Property bHasChanged() As Boolean
        Get
            bHasChanged = mbHasChanged
        End Get
        Set(ByVal value As Boolean)
            mbHasChanged = value
        End Set
    End Property
    Public Property changeTimeStamp() As Date
        Get
            changeTimeStamp = mchangeTimeStamp
        End Get
        Set(ByVal value As Date)
            ' The compare-first pattern here and in the setters below means assigning an equal
            ' value does not mark the object changed.
            If value <> mchangeTimeStamp Then
                mchangeTimeStamp = value
                Me.HasChanged = True
            End If
        End Set
    End Property
    Public Property effStatus() As String
        Get
            effStatus = meffStatus
        End Get
        Set(ByVal value As String)
            If value <> meffStatus Then
                meffStatus = value
                Me.HasChanged = True
            End If
        End Set
    End Property
    Public Property userId() As String
        Get
            userId = muserId
        End Get
        Set(ByVal value As String)
            If value <> muserId Then
                muserId = value
                Me.HasChanged = True
            End If
        End Set
    End Property
    Public Property endEffDate() As Date
        Get
            endEffDate = mendEffDate
        End Get
        Set(ByVal value As Date)
            If value <> mendEffDate Then
                mendEffDate = value
                Me.HasChanged = True
            End If
        End Set
    End Property
    Public Property begEffDate() As Date
        Get
            begEffDate = mbegEffDate
        End Get
        Set(ByVal value As Date)
            If value <> mbegEffDate Then
                mbegEffDate = value
                Me.HasChanged = True
            End If
        End Set
    End Property
    Public Property priorPassword() As String
        Get
            priorPassword = mpriorPassword
        End Get
        Set(ByVal value As String)
            If value <> mpriorPassword Then
                mpriorPassword = value
                Me.HasChanged = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unlike the data setters, this one does not touch HasChanged, so the id search in create does
    ''' not flag the object.
    ''' </summary>
    Public Property priorPasswordId() As Integer
        Get
            priorPasswordId = mpriorPasswordId
        End Get
        Set(ByVal Value As Integer)
            mpriorPasswordId = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns True when the stored row's changeTimeStamp differs from the one saved by
    ''' persist, and then sets lErrno to -100000. It reads through moTranConnect, so persist
    ''' must set that first. A failed read or conversion also returns True, leaving lErrno and
    ''' sErrDescr as the data layer set them.
    ''' </summary>
    Private Function checkForDirtyRead(ByRef sUserId As String, ByRef sEffStatus As String, ByRef dtChangeTimeStamp As Date, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Const sPROCEDURE_NAME As String = "checkForDirtyRead"
        On Error GoTo PROC_ERR

        Dim vData(,) As String
        checkForDirtyRead = True

        If Me.moTranConnect.tran.getPriorPassword(mpriorPasswordId, vData, lErrno, sErrDescr) = False Then Exit Function
        ' Only columns 4 to 6 of the first returned row are read here.
        If unPackDates(vData, sUserId, sEffStatus, dtChangeTimeStamp, lErrno, sErrDescr) Then
            ' persist saves the timestamp before it overwrites changeTimeStamp, so this compares
            ' the stored row with the value the object was loaded with.
            If mdtSaveChangeTimeStamp <> dtChangeTimeStamp Then
                checkForDirtyRead = True
                lErrno = -100000
                sErrDescr = " The Data of this form is modified by another user. Click Ok to refresh the data."
            Else
                checkForDirtyRead = False
            End If
        End If
PROC_EXIT:
        Exit Function

PROC_ERR:
        ' When validateError returns cERR_PROCEED, Environment.Exit stops the whole application at once.
        ' Otherwise the function returns False through PROC_EXIT.
        If validateError(Me.moErrorHandler, lErrno, sErrDescr, sPROCEDURE_NAME, msOBJECTNAME) = cERR_PROCEED Then Environment.Exit(0)
        Resume PROC_EXIT
    End Function
    Public Function clone(Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As PriorPassword

    End Function
    Private Function create(Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Const sPROCEDURE_NAME As String = "create"
        On Error GoTo PROC_ERR
        Dim oRandom As New Random
        create = False
        ' A created row starts active and open-ended, with the far-future end date.
        effStatus = "A"
        endEffDate = #12/31/9999#
        ' Draws random non-negative Int32 ids and stops once isIdAvailable reports no existing row
        ' with that id.
        Do
            priorPasswordId = oRandom.Next()
        Loop Until isIdAvailable(lErrno, sErrDescr)

        ' The begin date, timestamp and user written here were set by persist just before this
        ' call.
        If Me.moTranConnect.tran.insertPriorPassword(mpriorPasswordId, mpriorPassword, mbegEffDate, mendEffDate, muserId, meffStatus, mchangeTimeStamp, Me.mtheUserProfile.UserProfileId, lErrno, sErrDescr) = False Then
            GoTo PROC_EXIT
        End If
        create = True
PROC_EXIT:
        oRandom = Nothing
        Exit Function
PROC_ERR:
        If validateError(Me.moErrorHandler, lErrno, sErrDescr, sPROCEDURE_NAME, msOBJECTNAME) = cERR_PROCEED Then Environment.Exit(0)
        Resume PROC_EXIT
    End Function

    Public Function getInfo(ByVal dtDate As Date, _
                            Optional ByRef lErrno As Integer = 0, _
                            Optional ByRef sErrDescr As String = "") As Boolean
    End Function
    Private Function isIdAvailable(Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Const sPROCEDURE_NAME As String = "isIdAvailable"
        On Error GoTo PROC_ERR
        Dim vData(,) As String
        Dim iCount As Integer
        isIdAvailable = True ' default to true to increase chance of finding available Id
        ' Uses the global goTranconnect, not moTranConnect, so the check does not depend on
        ' persist's connection.
        If goTranconnect.setContext(False, lErrno, sErrDescr) = False Then Exit Function
        If goTranconnect.tran.countPriorPassword(Me.mpriorPasswordId, vData, lErrno, sErrDescr) = False Then Exit Function
        ' The count arrives as text in the first cell; CInt throws on non-numeric text, which
        ' lands in PROC_ERR.
        iCount = CInt(vData(0, 0))
        If iCount > 0 Then
            Return False
        End If
PROC_EXIT:
        Exit Function
PROC_ERR:
        If validateError(Me.moErrorHandler, lErrno, sErrDescr, sPROCEDURE_NAME, msOBJECTNAME) = cERR_PROCEED Then Environment.Exit(0)
        Resume PROC_EXIT
    End Function
    Public Function lockMe(ByVal dtBegEffDate As Date, _
                           ByVal sMachineId As String, _
                           ByVal sLockingFunction As String, _
                           ByVal sUserId As String, _
                           ByRef sLockedUserId() As String, _
                           ByVal iLockType As Integer, _
                           ByRef iReturnLockType As Integer, _
                           Optional ByRef lErrno As Integer = 0, _
                           Optional ByRef sErrDescr As String = "") As Boolean

    End Function

    ''' <summary>
    ''' dtEffDate is text. It becomes the begin date through CDate and the timestamp through
    ''' implicit conversion, so both hold the same instant.
    ''' </summary>
    Public Function persist(ByRef oTranConnect As TranConnect, _
                            ByVal iTaxYear As Integer, _
                            ByVal dtEffDate As String, _
                            ByVal sUserId As String, _
                            Optional ByRef lErrno As Integer = 0, _
                            Optional ByRef sErrDescr As String = "") As Boolean

        Const sPROCEDURE_NAME As String = "persist"
        On Error GoTo PROC_ERR

        persist = False

        'Set the save flags
        mbSaveIsNew = IsNew
        mbSaveIsDeleted = IsDeleted
        mbSaveHasChanged = HasChanged
        ' Captured before the branches below overwrite it; checkForDirtyRead relies on that old
        ' value.
        mdtSaveChangeTimeStamp = changeTimeStamp
        mdtSaveBegEffDate = begEffDate

        'Set the transaction structure 
        moTranConnect = oTranConnect

        ' Logic is to retire the row if it is Deleted and !IsNew.  Create if !Deleted and IsNew
        ' Logic is not to do anything if Deleted and IsNew or neither is set.
        If IsDeleted And Not IsNew Then
            ' The branch is chosen before this setter runs, so clearing IsDeleted through
            ' HasChanged here does not redirect the call to create.
            begEffDate = CDate(dtEffDate)
            changeTimeStamp = dtEffDate
            userId = sUserId
            If Not retire(lErrno, sErrDescr) Then Exit Function
        ElseIf IsNew And Not IsDeleted Then
            begEffDate = CDate(dtEffDate)
            changeTimeStamp = dtEffDate
            userId = sUserId
            If Not create(lErrno, sErrDescr) Then Exit Function
        End If

        ' Flags are cleared only after the chosen branch succeeds. An early exit leaves the
        ' setters' side effects in place, for resetSavedValues to undo.
        persist = True
        IsNew = False
        IsDeleted = False
        HasChanged = False
PROC_EXIT:
        Exit Function
PROC_ERR:
        If validateError(Me.moErrorHandler, lErrno, sErrDescr, sPROCEDURE_NAME, msOBJECTNAME) = cERR_PROCEED Then Environment.Exit(0)
        Resume PROC_EXIT
    End Function


    Public Function resetSavedValues(Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' Puts back what persist saved, after a failed save of the transaction.
        ' The date setters mark the object changed, so the flags are restored after them.
        changeTimeStamp = mdtSaveChangeTimeStamp
        begEffDate = mdtSaveBegEffDate
        IsNew = mbSaveIsNew
        ' HasChanged is restored before IsDeleted because setting HasChanged to True clears
        ' IsDeleted; setting IsDeleted last keeps the saved value.
        HasChanged = mbSaveHasChanged
        IsDeleted = mbSaveIsDeleted
        Return True
    End Function

    Private Function retire(Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Const sPROCEDURE_NAME As String = "update"
        On Error GoTo PROC_ERR
        Dim dtNewEndDate As Date
        Dim dtChangeTimeStamp As Date
        Dim sUserId As String
        Dim sEffStatus As String
        retire = False
        ' Check dirtyRead
        If checkForDirtyRead(sUserId, sEffStatus, dtChangeTimeStamp, lErrno, sErrDescr) Then
            Exit Function
        End If
        ' If not available then we have to do a retirement/create
        dtNewEndDate = DateAdd(Microsoft.VisualBasic.DateInterval.Second, -1, Me.begEffDate)

        ' Closes the current row first, then inserts its successor under the same id, keeping the
        ' password and carrying the new begin date, user and timestamp.
        If Me.moTranConnect.tran.updtPriorPasswordEndDate(Me.mpriorPasswordId, dtNewEndDate, lErrno, sErrDescr) Then
            ' Set through the property so that meffStatus, which the insert reads directly, holds
            ' I.
            effStatus = "I"
            ' Now create a new ano row
            If Me.moTranConnect.tran.insertPriorPassword(Me.mpriorPasswordId, Me.mpriorPassword, Me.mbegEffDate, Me.mendEffDate, Me.muserId, Me.meffStatus, Me.mchangeTimeStamp, Me.mtheUserProfile.UserProfileId, lErrno, sErrDescr) Then
                retire = True
            End If
        End If
PROC_EXIT:
        Exit Function
PROC_ERR:
        If validateError(Me.moErrorHandler, lErrno, sErrDescr, sPROCEDURE_NAME, msOBJECTNAME) = cERR_PROCEED Then Environment.Exit(0)
        Resume PROC_EXIT
    End Function

    ''' <summary>
    ''' Reads through goTranconnect, so it can run before persist has set moTranConnect.
    ''' </summary>
    Public Function getAllInfoByUserProfileId(ByVal lUserProfileId As Integer, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Const sPROCEDURE_NAME As String = "getAllInfoByPaymentId"
        On Error GoTo PROC_ERR
        Dim vData(,) As String
        Dim oTemp As PriorPassword
        getAllInfoByUserProfileId = False

        If goTranconnect.setContext(False, lErrno, sErrDescr) = False Then GoTo PROC_EXIT

        freeCollection(mcolPriorPasswords)

        If goTranconnect.tran.getAllPriorPasswords(lUserProfileId, vData, lErrno, sErrDescr) = False Then
            GoTo PROC_EXIT
        End If
        ' Rows run along the second dimension of vData. A row that fails to unpack is left out and
        ' the loop goes on.
        For iCount As Integer = LBound(vData, 2) To UBound(vData, 2)
            oTemp = New PriorPassword
            ' Each loaded row shares this object's profile, so rows it later inserts carry the
            ' same UserProfileId.
            oTemp.theUserProfile = Me.mtheUserProfile
            If unPack(oTemp, vData, iCount, lErrno, sErrDescr) Then
                ' Collection.Add throws on a duplicate key; that jumps to PROC_ERR and the load
                ' returns False.
                mcolPriorPasswords.Add(oTemp, CStr(oTemp.priorPasswordId))
            End If
        Next

        getAllInfoByUserProfileId = True

PROC_EXIT:
        oTemp = Nothing
        Exit Function

PROC_ERR:
        If validateError(Me.moErrorHandler, lErrno, sErrDescr, sPROCEDURE_NAME, msOBJECTNAME) = 911 Then
        Else
        End If
        Resume PROC_EXIT

    End Function

    ''Access Routines

    Private Function unPack(ByRef oPriorPassword As PriorPassword, ByRef sData(,) As String, ByRef iIndex As Integer, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Const sPROCEDURE_NAME As String = "unPack"
        On Error GoTo PROC_ERR
        unPack = False
        ' Column order is id, password, begin date, end date, user, status, timestamp. Values
        ' convert implicitly, so bad text throws to PROC_ERR and unPack returns False.
        With oPriorPassword
            .priorPasswordId = sData(0, iIndex)
            .priorPassword = sData(1, iIndex)
            .begEffDate = sData(2, iIndex)
            .endEffDate = sData(3, iIndex)
            .userId = sData(4, iIndex)
            .effStatus = sData(5, iIndex)
            .changeTimeStamp = sData(6, iIndex)
            ' The setters above marked the object changed; these resets make a loaded object look
            ' unedited and already stored, so persist leaves it alone.
            .HasChanged = False
            .IsNew = False
            .IsDeleted = False
        End With
        Return True
PROC_EXIT:
        Exit Function
PROC_ERR:
        If validateError(Me.moErrorHandler, lErrno, sErrDescr, sPROCEDURE_NAME, msOBJECTNAME) = cERR_PROCEED Then Environment.Exit(0)
        Resume PROC_EXIT
    End Function
    Private Function unPackDates(ByRef sData(,) As String, ByRef sUserId As String, ByRef sEffStatus As String, ByRef dtChangeTimeStamp As Date, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Const sPROCEDURE_NAME As String = "unPackDates"
        On Error GoTo PROC_ERR
        Dim iCount As Integer ' row index
        unPackDates = False
        ' Only the row at index 0 is taken; any later row ends the loop at once.
        For iCount = LBound(sData, 2) To UBound(sData, 2)
            If iCount > 0 Then Exit For ' should have only one row
            sUserId = sData(4, iCount)
            sEffStatus = sData(5, iCount)
            ' Implicit conversion from text; a value that is not a date throws to PROC_ERR, and
            ' the function returns False.
            dtChangeTimeStamp = sData(6, iCount)
        Next
        Return True
PROC_EXIT:
        Exit Function

PROC_ERR:
        If validateError(Me.moErrorHandler, lErrno, sErrDescr, sPROCEDURE_NAME, msOBJECTNAME) = cERR_PROCEED Then Environment.Exit(0)
        Resume PROC_EXIT
    End Function

    Private Function update(Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Const sPROCEDURE_NAME As String = "update"
        On Error GoTo PROC_ERR
        Dim dtNewEndDate As Date
        Dim dtChangeTimeStamp As Date
        Dim sUserId As String
        Dim sEffStatus As String
        update = False
        ' Check dirtyRead
        If checkForDirtyRead(sUserId, sEffStatus, dtChangeTimeStamp, lErrno, sErrDescr) Then
            GoTo PROC_EXIT
        End If
        ' If not available then we have to do a retirement/create
        dtNewEndDate = DateAdd(Microsoft.VisualBasic.DateInterval.Second, -1, Me.begEffDate)

        If Me.moTranConnect.tran.updtPriorPasswordEndDate(Me.mpriorPasswordId, dtNewEndDate, lErrno, sErrDescr) Then
            effStatus = "A"
            ' Now create a new ano row
            If Me.moTranConnect.tran.insertPriorPassword(Me.mpriorPasswordId, Me.mpriorPassword, Me.mbegEffDate, Me.mendEffDate, Me.muserId, Me.meffStatus, Me.mchangeTimeStamp, Me.mtheUserProfile.UserProfileId, lErrno, sErrDescr) Then
                update = True
            End If
        End If
PROC_EXIT:
        Exit Function
PROC_ERR:
        If validateError(Me.moErrorHandler, lErrno, sErrDescr, sPROCEDURE_NAME, msOBJECTNAME) = cERR_PROCEED Then Environment.Exit(0)
        Resume PROC_EXIT
    End Function
    Public Function releaseLock(Optional ByRef lErrno As Integer = 0, _
                                Optional ByRef sErrDescr As String = "") As Boolean
    End Function

    ''' <summary>
    ''' A fresh object counts as new, so persist creates a row for it unless it was marked deleted
    ''' first.
    ''' </summary>
    Public Sub New()
        mtheUserProfile = New UserProfile
        ' Starts empty so getAllInfoByUserProfileId has a collection to fill.
        mcolPriorPasswords = New Collection
        IsNew = True
    End Sub
End Class
