' Keeps one ownership share that ties a transfer-to record to a deeded owner and a party, and acts
' as a holder for sets of such shares. Every stored value is an MAttribute registered by name in
' mcolAttributes and read or written only through the default Item property. Rows come from
' goTranConnect.tran as a two-dimensional string array, and unPack turns each column into a child
' instance. persist saves the deeded owner first, then deletes, updates or inserts this row
' according to the misNew, misDeleted and mhasChanged flags. Locking goes through the Concurrent
' instance, and resetSavedValues restores the flags and timestamp that persist captured.
Imports Norrenia.MVPTax.MD
Imports Norrenia.MVPTax.MD.TR
Imports Norrenia.MVPTax.MD.CS
Imports Norrenia.MVPTax.MD.BR.BasBr
Imports Norrenia.MVPTax.MD.BR.BasErrorHandling
Imports Norrenia.MVPTax.MD.BR.BasItem


''' <summary>
''' The same class serves as one share record and, through colTransferToMultOwner, as the container
''' that unPack fills; the ProgId lets COM clients create it by name.
''' </summary>
<System.Runtime.InteropServices.ProgId("TransferToMultOwner_NET.TransferToMultOwner")> Public Class TransferToMultOwner
    Implements IDisposable
    ''' <summary>
    ''' Guards the inner Dispose so the child objects are disposed at most once.
    ''' </summary>
    Private _disposed As Boolean = False

    ''' <summary>
    ''' Each MAttribute below is created in initAttributes and registered in mcolAttributes under a
    ''' key name; the rest of the class reaches the values only through Item with those names, never
    ''' through these fields.
    ''' </summary>
    Private mtransferToMOId As MAttribute
    Private mmultipleOwnerID As MAttribute
    Private mentryMethod As MAttribute
    Private mpercOfOwnership As MAttribute
    Private mnumerator As MAttribute
    Private mdenominator As MAttribute
    Private mprimaryOwner As MAttribute
    Private mdisplayOrder As MAttribute
    Private mpartyId As MAttribute
    Private mdeededOwnerId As MAttribute
    Private muserId As MAttribute
    Private meffStatus As MAttribute
    Private mchangeTimeStamp As MAttribute
    Private mtransferToID As MAttribute
    Private mbHasChanged As MAttribute
    Private mbIsNew As MAttribute
    Private mbIsDeleted As MAttribute
    Private mbIsLoaded As MAttribute

    ''' <summary>
    ''' Snapshot taken at the start of persist and read back by resetSavedValues, so a cancelled
    ''' save can undo the timestamp that persist overwrites.
    ''' </summary>
    Private mbSaveIsNew As Boolean
    Private mbSaveIsDeleted As Boolean
    Private mbSaveHasChanged As Boolean
    Private mdtSaveChangeTimeStamp As Date
    ' The effective date as of the time the load was done based on the taxyear.
    Private mdtSaveBegEffDate As Date
    Private mlSaveBegTaxYear As Integer
    ''' <summary>
    ''' Passed to the tran calls and to getLock as the class name, and to validateError as the
    ''' source of an error.
    ''' </summary>
    Private Const msOBJECTNAME As String = "TransferToMultOwner"
    Private mtheDeededOwner As DeededOwner
    Private mtheParty As Party
    Private mtheTransferTo As TransferTo
    ''' <summary>
    ''' Filled by unPack with one child share per data column, keyed by mTransferToMOID, so loading
    ''' the same ids twice raises a duplicate-key error.
    ''' </summary>
    Private mcolTransferToMultOwner As Collection
    Private moErrorHandler As ErrorHandler
    Private mcolAttributes As Collection
    ''' <summary>
    ''' lockMe, releaseLock and cancelLock all call this instance, so release and cancel reach the
    ''' one that took the lock unless myConcurrent is replaced in between.
    ''' </summary>
    Private mmyConcurrent As Concurrent = New Concurrent

    ''' <summary>
    ''' Setting this does not update mtransfertoid; create copies transferToId into that item only
    ''' when the row is inserted.
    ''' </summary>
    Public Property theTransferTo() As TransferTo
        Get
            Return mtheTransferTo
        End Get
        Set(ByVal Value As TransferTo)
            mtheTransferTo = Value
        End Set
    End Property


    Public Property colTransferToMultOwner() As Collection
        Get
            Return mcolTransferToMultOwner
        End Get
        Set(ByVal Value As Collection)
            mcolTransferToMultOwner = Value
        End Set
    End Property

    ''' <summary>
    ''' Default property, so callers can write obj("mpartyId"); reads and writes pass through
    ''' getItem and letItem against mcolAttributes, keyed by the names given in initAttributes.
    ''' </summary>
    Default Public Property Item(ByVal sAttributeKey As String) As Object
        Get
            Return getItem(mcolAttributes, sAttributeKey)
        End Get
        Set(ByVal Value As Object)
            letItem(mcolAttributes, sAttributeKey, Value)
        End Set
    End Property

    Public Property theParty() As Party
        Get
            Return mtheParty
        End Get
        Set(ByVal Value As Party)
            ' Nothing is ignored, so this setter cannot clear the party; a real party also copies
            ' its partyId into mpartyId, which update sends.
            If Not Value Is Nothing Then
                mtheParty = Value
                Me.Item("mpartyId") = mtheParty.partyId
            End If
        End Set
    End Property

    Public Property theDeededOwner() As DeededOwner
        Get
            Return mtheDeededOwner
        End Get
        Set(ByVal Value As DeededOwner)
            ' Same rule as theParty: Nothing is ignored, so mtheDeededOwner stays set, and the id
            ' is copied into mdeededOwnerId.
            If Not Value Is Nothing Then
                mtheDeededOwner = Value
                Me.Item("mdeededOwnerId") = mtheDeededOwner.deededOwnerId
            End If
        End Set
    End Property
    Public Property myConcurrent() As Concurrent
        Get
            Return mmyConcurrent
        End Get
        Set(ByVal Value As Concurrent)
            mmyConcurrent = Value
        End Set
    End Property

   ''' <summary>
   ''' initAttributes must run before any Item call because Item works on mcolAttributes; the misNew
   ''' flag makes persist take the create branch for a fresh object.
   ''' </summary>
   Public Sub New()
        mtheDeededOwner = New DeededOwner
        mtheTransferTo = New TransferTo
        initAttributes()
        Me.Item("misNew") = True
        mcolTransferToMultOwner = New Collection
    End Sub


    ''' <summary>
    ''' The thirteen data attributes are registered with True as the fourth argument and the four
    ''' state flags with False.
    ''' </summary>
    Private Sub initAttributes()
        mtransferToMOId = New MAttribute
        mmultipleOwnerID = New MAttribute
        mentryMethod = New MAttribute
        mpercOfOwnership = New MAttribute
        mnumerator = New MAttribute
        mdenominator = New MAttribute
        mprimaryOwner = New MAttribute
        mdisplayOrder = New MAttribute
        mpartyId = New MAttribute
        meffStatus = New MAttribute
        mdeededOwnerId = New MAttribute
        muserId = New MAttribute
        mchangeTimeStamp = New MAttribute
        mtransferToID = New MAttribute
        mbHasChanged = New MAttribute
        mbIsNew = New MAttribute
        mbIsDeleted = New MAttribute
        mbIsLoaded = New MAttribute
        mcolAttributes = New Collection

        addAttribute(mtransferToMOId, "mTransferToMOID", 3, True, mcolAttributes)
        addAttribute(mmultipleOwnerID, "mmultipleOwnerId", 3, True, mcolAttributes)
        addAttribute(mentryMethod, "mentryMethod", 2, True, mcolAttributes)
        addAttribute(mpercOfOwnership, "mpercOfOwnership", 5, True, mcolAttributes)
        addAttribute(mnumerator, "mnumerator", 2, True, mcolAttributes)
        addAttribute(mdenominator, "mdenominator", 2, True, mcolAttributes)
        addAttribute(mprimaryOwner, "mprimaryOwner", 2, True, mcolAttributes)
        addAttribute(mdisplayOrder, "mdisplayOrder", 2, True, mcolAttributes)
        addAttribute(mpartyId, "mpartyId", 3, True, mcolAttributes)
        addAttribute(mdeededOwnerId, "mdeededOwnerId", 3, True, mcolAttributes)
        addAttribute(muserId, "muserId", 8, True, mcolAttributes)
        addAttribute(mchangeTimeStamp, "mchangeTimeStamp", 7, True, mcolAttributes)
        addAttribute(mtransferToID, "mtransfertoid", 3, True, mcolAttributes)
        addAttribute(mbHasChanged, "mhasChanged", 11, False, mcolAttributes)
        addAttribute(mbIsNew, "misNew", 11, False, mcolAttributes)
        addAttribute(mbIsDeleted, "misDeleted", 11, False, mcolAttributes)
        addAttribute(mbIsLoaded, "misLoaded", 11, False, mcolAttributes)
    End Sub

    ''' <summary>
    ''' Copies every registered attribute by name, including the state flags, so the misNew value
    ''' set by New is overwritten; Party and DeededOwner are reference types, so the copy shares the
    ''' same objects, while its TransferTo is the fresh one New made and its collection starts
    ''' empty.
    ''' </summary>
    Public Function clone(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As TransferToMultOwner
        On Error GoTo ErrorHandler
        Dim oOutForm As New TransferToMultOwner
        Dim i As Integer

        For i = 1 To mcolAttributes.Count
            oOutForm.Item(mcolAttributes.Item(i).attributeName) = mcolAttributes.Item(i).attributeValue
        Next i

        ' A Nothing party or deeded owner is skipped by the setters, so the clone keeps the ids
        ' already copied from the attributes.
        oOutForm.theParty = theParty
        oOutForm.theDeededOwner = theDeededOwner
        clone = oOutForm
        GoTo CleanUp
ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "clone", msOBJECTNAME)
CleanUp:
        ' release the object instance.
        oOutForm = Nothing
    End Function

    ''' <summary>
    ''' Compares the timestamp captured by persist with the one stored for mmultipleOwnerId at the
    ''' effective tax year; a mismatch returns True with lErrNo -100000, and a failed calendar or
    ''' tran call returns False.
    ''' </summary>
    Private Function checkForDirtyRead(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler
        Dim iEffTaxYear As Integer
        Dim sTimeStamp(,) As String

        checkForDirtyRead = False
        If goCalendar.effTaxYearByTaxYear(iTaxYear, iEffTaxYear, lErrNo, sErrDescr) Then
            If goTranConnect.tran.getTimeStampByClassName(msOBJECTNAME, Me.Item("mmultipleOwnerId"), iEffTaxYear, sTimeStamp, lErrNo, sErrDescr) Then
                ' sTimeStamp(0, 0) is the first cell of the result; VB converts it for the
                ' comparison with the Date, and a value it cannot convert goes to the error
                ' handler.
                If mdtSaveChangeTimeStamp <> sTimeStamp(0, 0) Then
                    checkForDirtyRead = True
                    lErrNo = -100000
                    sErrDescr = " The Data of this form is modified by another user. Click Ok to refresh the data."
                End If
            End If
        End If

        Exit Function
ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "checkForDirtyRead", msOBJECTNAME)
        Exit Function
    End Function

    ''' <summary>
    ''' Inserts this share as a new row under a random id that the store does not yet hold, after
    ''' copying the current transfer-to id into mtransfertoid.
    ''' </summary>
    Private Function create(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler
        Dim iEffTaxYear As Integer

        If Not goCalendar.obtainBegTaxYearCreate(iTaxYear, iEffTaxYear, lErrNo, sErrDescr) Then
            GoTo CleanUp
        End If
        Me.Item("mtransfertoid") = mtheTransferTo.transferToId
        Dim ro As New Random
        ' Random.Next gives a non-negative Int32 below Int32.MaxValue; the loop retries until
        ' countIdByClassName reports no row with that id.
        Do
            Me.Item("mTransferToMOID") = ro.Next
        Loop Until Me.isIdAvailable(lErrNo, sErrDescr) = True
        ' isIdAvailable also returns True when its own calls fail, so the loop ends on an error
        ' too; a nonzero lErrNo here stops the insert.
        If lErrNo <> 0 Then GoTo CleanUp
        ' The whole attribute collection is passed, so the values written are whatever is
        ' registered in mcolAttributes at this point.
        If goTranConnect.tran.insert(msOBJECTNAME, mcolAttributes, lErrNo, sErrDescr) Then
            create = True
        End If
        GoTo CleanUp
ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "create", msOBJECTNAME)
CleanUp:
        ro = Nothing
    End Function

    ''' <summary>
    ''' Loads every share of mtheTransferTo into this object's collection; a False result from the
    ''' tran call with lErrNo still 0 counts as success and leaves the collection unchanged.
    ''' </summary>
    Public Function getInfo(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler
        Dim sData(,) As String

        getInfo = False

        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then Exit Function
        If goTranConnect.tran.getAllTransferToMultipleOwner(mtheTransferTo.transferToId, sData, lErrNo, sErrDescr) Then
            If unPack(sData, lErrNo, sErrDescr) Then
                getInfo = True
            End If
        ElseIf lErrNo = 0 Then
            getInfo = True
        End If
        Exit Function
ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "getInfo", msOBJECTNAME)
        Exit Function
    End Function

    ''' <summary>
    ''' Returns False only when the count is above zero; it starts as True and keeps that value when
    ''' setContext, the count call or the conversion fails, so callers must check lErrNo.
    ''' </summary>
    Private Function isIdAvailable(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler
        Dim lCount As Integer
        Dim sDataArray(,) As String

        isIdAvailable = True

        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then
            Exit Function
        End If
        If goTranConnect.tran.countIdByClassName(msOBJECTNAME, Me.Item("mTransferToMOID"), sDataArray, lErrNo, sErrDescr) = False Then
            Exit Function
        End If
        ' The count arrives as text in the first cell and is converted implicitly; a non-numeric
        ' value raises an error that reaches the handler with the result still True.
        lCount = sDataArray(0, 0)
        If lCount > 0 Then
            isIdAvailable = False
            Exit Function
        Else
            isIdAvailable = True
        End If
        Exit Function
ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "isIdAvailable", msOBJECTNAME)
        Exit Function
    End Function

    ''' <summary>
    ''' Within this class mTransferToMOID is set only by create, unPack and clone, so lock a share
    ''' that was loaded or saved.
    ''' </summary>
    Public Function lockMe(ByVal iTaxYear As Integer, ByVal sMachineId As String, ByVal sLockingFunction As String, ByVal sUserID As String, ByRef sLockedUserId(,) As String, ByVal iLockType As Integer, ByRef iReturnLockType As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler
        ' The result is True only when the Concurrent lock call succeeds. Lock type and holder
        ' details come back through the ByRef arguments. The row is locked by its own id; it has no
        ' begin tax year, so the lock holds the tax year asked for.
        If mmyConcurrent.getLock(sMachineId, sUserID, msOBJECTNAME, Me.Item("mTransferToMOID"), iTaxYear, iTaxYear, iLockType, sLockingFunction, iReturnLockType, sLockedUserId, lErrNo, sErrDescr) = False Then
            lockMe = False
        Else
            lockMe = True
        End If
        Exit Function
ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "lockMe", msOBJECTNAME)
        Exit Function
    End Function

    ''' <summary>
    ''' The deeded owner is saved through oTranConnect, but this share's own writes use
    ''' goTranConnect. Branches by flags: misNew False and misDeleted True retires; misNew False,
    ''' misDeleted False and mhasChanged True updates; misNew True and misDeleted False creates.
    ''' With misNew True and misDeleted True, or misNew False with neither deleted nor changed,
    ''' nothing is written and the result is still True.
    ''' </summary>
    Public Function persist(ByRef oTranConnect As TranConnect, ByVal iTaxYear As Integer, ByVal dtBegEffDate As Date, ByVal sUserID As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler
        persist = False

        ' Captured before mchangeTimeStamp is replaced below, so resetSavedValues can put back the
        ' loaded timestamp after a cancel.
        mbSaveIsNew = Me.Item("misNew")
        mbSaveIsDeleted = Me.Item("misDeleted")
        mbSaveHasChanged = Me.Item("mhasChanged")
        mdtSaveChangeTimeStamp = Me.Item("mchangeTimeStamp")
        If goCalendar.findTaxYear(iTaxYear, lErrNo, sErrDescr) = False Then Exit Function

        ' The deeded owner is saved first so that its id, possibly new, is copied into
        ' mdeededOwnerId before this row is written; this replaces any id set by createNew.
        If Not mtheDeededOwner.Persist(oTranConnect, iTaxYear, dtBegEffDate, sUserID, lErrNo, sErrDescr) Then
            Exit Function
        End If
        Me.Item("mdeededOwnerId") = mtheDeededOwner.deededOwnerId

        If Me.Item("misDeleted") And Not Me.Item("misNew") Then
            ' Each branch stamps the row with the begin effective date passed in, not the clock
            ' time, and with the saving user.
            Me.Item("mchangeTimeStamp") = dtBegEffDate
            Me.Item("muserId") = sUserID
            If Not retire(lErrNo, sErrDescr) Then Exit Function
        ElseIf Not Me.Item("misNew") And Me.Item("mhasChanged") Then
            Me.Item("mchangeTimeStamp") = dtBegEffDate
            Me.Item("muserId") = sUserID
            If Not update(iTaxYear, lErrNo, sErrDescr) Then Exit Function
        ElseIf Me.Item("misNew") And Not Me.Item("misDeleted") Then
            Me.Item("mchangeTimeStamp") = dtBegEffDate
            Me.Item("muserId") = sUserID
            If Not create(iTaxYear, lErrNo, sErrDescr) Then Exit Function
        End If
        persist = True

        Exit Function
ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "persist", msOBJECTNAME)
    End Function

    'this function is used when user cancels and object needs to be reset to original values.
    Public Function resetSavedValues(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler
        resetSavedValues = False

        Me.Item("misNew") = mbSaveIsNew
        Me.Item("misDeleted") = mbSaveIsDeleted
        Me.Item("mhasChanged") = mbSaveHasChanged
        Me.Item("mchangeTimeStamp") = mdtSaveChangeTimeStamp
        resetSavedValues = True

        Exit Function
ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "resetSavedValues", msOBJECTNAME)
        Exit Function
    End Function


    ''' <summary>
    ''' Deletes by mTransferToMOID alone; no other attribute is sent.
    ''' </summary>
    Private Function retire(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler
        retire = False

        If goTranConnect.tran.deleteTransferToMultOwner(Me.Item("mTransferToMOID"), lErrNo, sErrDescr) = False Then
            Exit Function
        End If
        retire = True

        Exit Function
ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "retire", msOBJECTNAME)
        Exit Function
    End Function

    ''' <summary>
    ''' Each column of sData is one record and rows 0 to 12 are its fields in the order below, so
    ''' sData(12, 1) is the mmultipleOwnerId of the second record. Every record becomes a new
    ''' instance marked as loaded and unchanged, gets its deeded owner fetched at the current
    ''' timestamp, and is added to this object's collection.
    ''' </summary>
    Public Function unPack(ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler
        Dim i As Integer

        Dim oTransferToMOId As TransferToMultOwner
        Dim oDeededOwner As DeededOwner

        unPack = False

        ' An unassigned sData makes LBound raise, which is handled as an error with the result
        ' left False.
        For i = LBound(sData, 2) To UBound(sData, 2)
            oTransferToMOId = New TransferToMultOwner
            With oTransferToMOId
                .Item("mTransferToMOID") = sData(0, i)
                .Item("mentryMethod") = sData(1, i)
                .Item("mpercOfOwnership") = sData(2, i)
                .Item("mnumerator") = sData(3, i)
                .Item("mdenominator") = sData(4, i)
                .Item("mprimaryOwner") = sData(5, i)
                .Item("mdisplayOrder") = sData(6, i)
                .Item("mpartyId") = sData(7, i)
                .Item("mdeededOwnerId") = sData(8, i)
                .Item("muserId") = sData(9, i)
                .Item("mchangeTimeStamp") = sData(10, i)
                .Item("mtransfertoid") = sData(11, i)
                .Item("mmultipleOwnerId") = sData(12, i)
                .Item("misNew") = False
                .Item("misDeleted") = False
                .Item("mhasChanged") = False
            End With
            oDeededOwner = New DeededOwner
            oDeededOwner.deededOwnerId = oTransferToMOId.Item("mdeededOwnerId")
            ' A False result with lErrNo 0 still attaches the DeededOwner carrying only its id; a
            ' nonzero lErrNo stops here with the result False and keeps the records already added.
            If oDeededOwner.getInfo(goOSInfo.getCurrentTimeStamp, lErrNo, sErrDescr) = False Then
                If lErrNo <> 0 Then
                    GoTo CleanUp
                End If
            End If
            oTransferToMOId.theDeededOwner = oDeededOwner
            ' The key is mTransferToMOID, so a repeated id in sData or in an earlier load raises
            ' an error that goes to validateError.
            mcolTransferToMultOwner.Add(oTransferToMOId, oTransferToMOId.Item("mTransferToMOID"))
        Next i
        unPack = True
        GoTo CleanUp
ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "unPack", msOBJECTNAME)
CleanUp:
        oTransferToMOId = Nothing
        oDeededOwner = Nothing
    End Function

    ''' <summary>
    ''' Reads only the timestamp field of the first record into mchangeTimeStamp; the ByRef user,
    ''' status and timestamp arguments are left as passed.
    ''' </summary>
    Private Function unPackDates(ByRef sData(,) As String, ByRef sUserID As String, ByRef sEffStatus As String, ByRef dtChangeTimeStamp As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler
        unPackDates = False

        Me.Item("mchangeTimeStamp") = sData(10, 0)
        Exit Function
ErrorHandler:
        unPackDates = validateError(moErrorHandler, lErrNo, sErrDescr, "unPackDates", msOBJECTNAME)
        Exit Function
    End Function

    ''' <summary>
    ''' Sends every field of the row in one call; CStr and CDate convert muserId and
    ''' mchangeTimeStamp, and a value CDate cannot read raises an error caught by the handler.
    ''' </summary>
    Private Function update(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler
        update = False

        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        ' The deeded owner id comes from the attached object. The party and transfer-to ids are the
        ' mpartyId and mtransfertoid items, which theParty and create keep in step and unPack
        ' loads: New and unPack set no Party, and a share unPack loads holds a fresh TransferTo.
        If goTranConnect.tran.updateTransferToMultOwner(Me.Item("mTransferToMOID"), Me.Item("mentryMethod"), Me.Item("mpercOfOwnership"), Me.Item("mnumerator"), Me.Item("mdenominator"), Me.Item("mprimaryOwner"), Me.Item("mdisplayOrder"), Me.Item("mpartyId"), mtheDeededOwner.deededOwnerId, CStr(Me.Item("muserId")), CDate(Me.Item("mchangeTimeStamp")), Me.Item("mtransfertoid"), Me.Item("mmultipleOwnerId"), lErrNo, sErrDescr) = False Then
            Exit Function
        End If
        update = True
        Exit Function
ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "update", msOBJECTNAME)
        Exit Function
    End Function

    ''' <summary>
    ''' The result mirrors the Concurrent call; lErrNo and sErrDescr come back from it unchanged.
    ''' </summary>
    Public Function releaseLock(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler

        If mmyConcurrent.releaseLock(lErrNo, sErrDescr) = False Then
            releaseLock = False
        Else
            releaseLock = True
        End If
        Exit Function
ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "releaseLock", msOBJECTNAME)
        Exit Function
    End Function


    Public Sub init(ByRef oParent As Object, ByRef sInit As String)
    End Sub

    Public Function action(ByRef sActionId As String, Optional ByRef sActionData As String = "", Optional ByRef sActionObject As Object = Nothing) As String
    End Function

    Public Function storeInfo() As Boolean
    End Function


    ''' <summary>
    ''' Like releaseLock, the result and error details are those of the Concurrent call.
    ''' </summary>
    Public Function cancelLock(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler
        If mmyConcurrent.cancelLock(lErrNo, sErrDescr) = False Then
            cancelLock = False
        Else
            cancelLock = True
        End If
        Exit Function
ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "cancelLock", msOBJECTNAME)
        Exit Function
    End Function

    ''' <summary>
    ''' Parses tagged values from sMultipleOwner with getTagValue. A missing tag stops the load,
    ''' sets lErrNo to -1 and a message naming the tag in place of getTagValue's error, and keeps
    ''' the items already written. The tag mpercentOfOwnership feeds the item mpercOfOwnership.
    ''' misNew is not set here, so it keeps the True set by New.
    ''' </summary>
    Public Function createNew(ByVal sMultipleOwner As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler
        Dim sTagValue As String

        createNew = False
        If Not getTagValue(sMultipleOwner, "mentryMethod", sTagValue, lErrNo, sErrDescr) Then
            lErrNo = -1
            sErrDescr = "Missing mentryMethod value"
            Exit Function
        End If
        Me.Item("mentryMethod") = sTagValue
        If Not getTagValue(sMultipleOwner, "mpercentOfOwnership", sTagValue, lErrNo, sErrDescr) Then
            lErrNo = -1
            sErrDescr = "Missing mpercentOfOwnership value"
            Exit Function
        End If
        Me.Item("mpercOfOwnership") = sTagValue
        If Not getTagValue(sMultipleOwner, "mnumerator", sTagValue, lErrNo, sErrDescr) Then
            lErrNo = -1
            sErrDescr = "Missing mnumerator value"
            Exit Function
        End If
        Me.Item("mnumerator") = sTagValue
        If Not getTagValue(sMultipleOwner, "mdenominator", sTagValue, lErrNo, sErrDescr) Then
            lErrNo = -1
            sErrDescr = "Missing mdenominator value"
            Exit Function
        End If
        Me.Item("mdenominator") = sTagValue
        If Not getTagValue(sMultipleOwner, "mprimaryOwner", sTagValue, lErrNo, sErrDescr) Then
            lErrNo = -1
            sErrDescr = "Missing mprimaryOwner value"
            Exit Function
        End If
        Me.Item("mprimaryOwner") = sTagValue
        If Not getTagValue(sMultipleOwner, "mdisplayOrder", sTagValue, lErrNo, sErrDescr) Then
            lErrNo = -1
            sErrDescr = "Missing mdisplayOrder value"
            Exit Function
        End If
        Me.Item("mdisplayOrder") = sTagValue
        ' This tag must be present for the load to succeed; its value is read into sTagValue and
        ' then replaced by the mpartyId read.
        If Not getTagValue(sMultipleOwner, "mpropertyId", sTagValue, lErrNo, sErrDescr) Then
            lErrNo = -1
            sErrDescr = "Missing mpropertyId value"
            Exit Function
        End If
        If Not getTagValue(sMultipleOwner, "mpartyId", sTagValue, lErrNo, sErrDescr) Then
            lErrNo = -1
            sErrDescr = "Missing mpartyId value"
            Exit Function
        End If
        Me.Item("mpartyId") = sTagValue
        If Not getTagValue(sMultipleOwner, "mdeededOwnerId", sTagValue, lErrNo, sErrDescr) Then
            lErrNo = -1
            sErrDescr = "Missing mdeededOwnerId value"
            Exit Function
        End If
        Me.Item("mdeededOwnerId") = sTagValue
        createNew = True

        Exit Function
ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "createNew", msOBJECTNAME)
        Exit Function
    End Function


    ''' <summary>
    ''' Loads the shares for oTransferTo into the caller's collection rather than this object's.
    ''' Only the success of the effective tax year lookup is checked; its value is not used
    ''' afterwards. This object's mtransfertoid is set to the same transfer-to id.
    ''' </summary>
    Public Function getAllMultipleOwnerByTransferToID(ByRef oTransferTo As TransferTo, ByRef colMultipleOwner As Collection, ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler
        Dim i As Integer
        Dim iEffTaxYear As Integer
        Dim oMultipleOwner As TransferToMultOwner
        Dim oLoaded As TransferToMultOwner
        Dim oDeededOwner As DeededOwner
        Dim sData(,) As String
        getAllMultipleOwnerByTransferToID = False

        If goCalendar.effTaxYearByTaxYear(iTaxYear, iEffTaxYear, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then
            Exit Function
        End If
        Me.Item("mtransfertoid") = oTransferTo.transferToId
        If goTranConnect.tran.getAllTransferToMultipleOwner(oTransferTo.transferToId, sData, lErrNo, sErrDescr) = False Then
            Exit Function
        End If
        ' unPack makes one owner per column, in column order, in a fresh holder's collection.
        oLoaded = New TransferToMultOwner
        If Not oLoaded.unPack(sData, lErrNo, sErrDescr) Then
            ' A failed unPack is passed to validateError here, after unPack has already handled
            ' its own error.
            GoTo ErrorHandler
        End If
        ' Assumes sData starts at column 0 and that unPack added one share per column; the
        ' collection is 1-based, so UBound 2 gives shares at positions 1, 2 and 3.
        For i = 0 To UBound(sData, 2)
            oMultipleOwner = oLoaded.colTransferToMultOwner(i + 1)
            ' The deeded owner is fetched again and replaces the one unPack attached.
            oDeededOwner = New DeededOwner
            oDeededOwner.deededOwnerId = oMultipleOwner.Item("mdeededOwnerId")
            If oDeededOwner.getInfo(goOSInfo.getCurrentTimeStamp, lErrNo, sErrDescr) = False Then
                If lErrNo <> 0 Then
                    ' Leaving here keeps the shares already added to colMultipleOwner.
                    Exit Function
                End If
            End If
            oMultipleOwner.theDeededOwner = oDeededOwner
            oMultipleOwner.theTransferTo = oTransferTo
            ' Owners are keyed by mTransferToMOID, as unPack keys them: shares not yet tied to a
            ' multiple owner all hold mmultipleOwnerId 0. A duplicate key raises an error handled
            ' below.
            colMultipleOwner.Add(oMultipleOwner, oMultipleOwner.Item("mTransferToMOID"))
            oMultipleOwner = Nothing
        Next i
        getAllMultipleOwnerByTransferToID = True
        Exit Function
ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "getAllMultipleOwnerByTransferToID", msOBJECTNAME)
        Exit Function

    End Function
    ''' <summary>
    ''' Disposes the child objects, then tells the runtime no finalization is needed.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' Only the call with disposing True does anything.
    ''' </summary>
    Private Overloads Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not _disposed Then
                ' No check is needed: New creates this object and its setter ignores Nothing.
                mtheDeededOwner.Dispose()
                ' New sets no party, and unPack loads none, so there may be none to dispose.
                If mtheParty IsNot Nothing Then
                    mtheParty.Dispose()
                End If
            End If
            _disposed = True
        End If
    End Sub
End Class
