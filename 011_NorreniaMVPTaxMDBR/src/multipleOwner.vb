' Holds one share of ownership of a real property as a keyed collection of attribute values, loads
' it from the transaction layer and writes it back as rows that carry dates and tax-year ranges.
' Reads go through getInfo or getAllMultipleOwnerByProperty, which set query attributes, fetch a
' string grid and hand each row to unPack. Saves go through persist, which snapshots state, saves
' the linked deeded owner first, then picks create or update from the new, deleted and changed
' flags. update closes the current row one second before the new effective date and inserts the
' new row, after a timestamp check against the snapshot. resetSavedValues restores that snapshot
' after a failed save, and lockMe, releaseLock and cancelLock pass locking to the Concurrent
' object.
Option Explicit On

Imports Norrenia.MVPTax.MD.TR
Imports Norrenia.MVPTax.MD.CS

Public Class MultipleOwner
    Implements IDisposable
    
    ''' <summary>
    ''' Guards Dispose so that a second call does nothing.
    ''' </summary>
    Private _disposed As Boolean = False

    ''' <summary>
    ''' Each attribute is both a typed field and an entry in mcolAttributes, and code reads and
    ''' writes it through Item with the key given in initAttributes. Some keys differ from the field
    ''' names, such as mmultipleOwnerId and mpercentOfOwnership.
    ''' </summary>
    Private mmultipleOwnershipId As MAttribute
    Private mbegTaxYear As MAttribute
    Private mendTaxYear As MAttribute
    Private mbegEffDate As MAttribute
    Private mendEffDate As MAttribute
    Private mentryMethod As MAttribute
    Private mpercentageOfOwnership As MAttribute
    Private mnumerator As MAttribute
    Private mdenominator As MAttribute
    Private mprimaryOwner As MAttribute
    Private mdisplayOrder As MAttribute
    Private mpartyId As MAttribute
    Private mpropertyId As MAttribute
    Private mdeededOwnerId As MAttribute
    Private muserId As MAttribute
    Private meffStatus As MAttribute
    Private mchangeTimeStamp As MAttribute
    Private mbHasChanged As MAttribute
    Private mbIsNew As MAttribute
    Private mbIsDeleted As MAttribute
    Private mbIsLoaded As MAttribute

    ''' <summary>
    ''' Snapshot taken at the start of persist. update uses the saved begin date and timestamp to
    ''' find and check the row being closed, and resetSavedValues writes all six back after a failed
    ''' save.
    ''' </summary>
    Private mbSaveIsNew As Boolean
    Private mbSaveIsDeleted As Boolean
    Private mbSaveHasChanged As Boolean
    Private mdtSaveChangeTimeStamp As Date
    Private mdtSaveBegEffDate As Date
    Private mlSaveBegTaxYear As Integer

    Const msOBJECTNAME As String = "MultipleOwner"

    ''' <summary>
    ''' Linked objects whose setters also copy the linked id into the matching attribute. The deeded
    ''' owner starts as a new instance and its setter ignores Nothing, so persist and Dispose use it
    ''' without a null check.
    ''' </summary>
    Private mtheProperty As RealProperty
    Private mtheDeededOwner As New DeededOwner
    Private mtheParty As Party

    Private moErrorHandler As ErrorHandler

    Private mcolAttributes As Collection

    ''' <summary>
    ''' Connection used by create, update and checkForDirtyRead. persist replaces it with the
    ''' caller's connection, so those writes go through the connection the caller passed.
    ''' </summary>
    Private moTranConnect As New TranConnect

    ''' <summary>
    ''' Lock holder used by lockMe, releaseLock and cancelLock.
    ''' </summary>
    Private mmyConcurrent As New Concurrent

    ''' <summary>
    ''' A new object is marked new so that persist creates it rather than updating it. unPack clears
    ''' the flag for rows that were loaded.
    ''' </summary>
    Sub New()
        initAttributes()
        Me.Item("misNew") = True
    End Sub

    Private Sub initAttributes()
        mmultipleOwnershipId = New MAttribute
        mbegTaxYear = New MAttribute
        mendTaxYear = New MAttribute
        mbegEffDate = New MAttribute
        mendEffDate = New MAttribute
        mentryMethod = New MAttribute
        mpercentageOfOwnership = New MAttribute
        mnumerator = New MAttribute
        mdenominator = New MAttribute
        mprimaryOwner = New MAttribute
        mdisplayOrder = New MAttribute
        mpartyId = New MAttribute
        mpropertyId = New MAttribute
        mdeededOwnerId = New MAttribute
        muserId = New MAttribute
        meffStatus = New MAttribute
        mchangeTimeStamp = New MAttribute
        mbHasChanged = New MAttribute
        mbIsNew = New MAttribute
        mbIsDeleted = New MAttribute
        mbIsLoaded = New MAttribute
        mcolAttributes = New Collection
        ' The order of these calls fixes the collection order used by clone, getMultipleOwnerAsXML
        ' and insert. It also matches the column order unPack reads, with the property id before
        ' the party id. The four flag attributes are registered with False where the stored fields
        ' use True.
        With Me
            addAttribute(.mmultipleOwnershipId, "mmultipleOwnerId", 3, True, mcolAttributes)
            addAttribute(.mbegTaxYear, "mbegTaxYear", 3, True, mcolAttributes)
            addAttribute(.mendTaxYear, "mendTaxYear", 3, True, mcolAttributes)
            addAttribute(.mbegEffDate, "mbegEffDate", 7, True, mcolAttributes)
            addAttribute(.mendEffDate, "mendEffDate", 7, True, mcolAttributes)
            addAttribute(.mentryMethod, "mentryMethod", 2, True, mcolAttributes)
            addAttribute(.mpercentageOfOwnership, "mpercentOfOwnership", 5, True, mcolAttributes)
            addAttribute(.mnumerator, "mnumerator", 2, True, mcolAttributes)
            addAttribute(.mdenominator, "mdenominator", 2, True, mcolAttributes)
            addAttribute(.mprimaryOwner, "mprimaryOwner", 2, True, mcolAttributes)
            addAttribute(.mdisplayOrder, "mdisplayOrder", 2, True, mcolAttributes)
            addAttribute(.mpropertyId, "mpropertyId", 3, True, mcolAttributes)
            addAttribute(.mpartyId, "mpartyId", 3, True, mcolAttributes)
            addAttribute(.mdeededOwnerId, "mdeededOwnerId", 3, True, mcolAttributes)
            addAttribute(.muserId, "muserId", 8, True, mcolAttributes)
            addAttribute(.meffStatus, "meffStatus", 8, True, mcolAttributes)
            addAttribute(.mchangeTimeStamp, "mchangeTimeStamp", 7, True, mcolAttributes)
            addAttribute(.mbHasChanged, "mhasChanged", 11, False, mcolAttributes)
            addAttribute(.mbIsNew, "misNew", 11, False, mcolAttributes)
            addAttribute(.mbIsDeleted, "misDeleted", 11, False, mcolAttributes)
            addAttribute(.mbIsLoaded, "misLoaded", 11, False, mcolAttributes)
        End With
    End Sub
    ''' <summary>
    ''' Returns a new object carrying this one's attribute values and links. The attribute loop runs
    ''' over keys, so it needs no change when attributes are added in initAttributes.
    ''' </summary>
    Public Function clone(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As MultipleOwner
        Const sPROCEDURE_NAME As String = "clone"
        On Error GoTo ErrorHandler

        Dim moMultipleOwner As MultipleOwner
        moMultipleOwner = New MultipleOwner
        ' Copies every attribute by key, the four flags included, so the copy keeps the source's
        ' new, deleted and changed state.
        For lIndex As Integer = 1 To mcolAttributes.Count
            moMultipleOwner.Item(mcolAttributes(lIndex).attributeName) = _
                mcolAttributes(lIndex).attributeValue
        Next
        ' The linked objects are shared, not copied, so the clone holds the same DeededOwner
        ' instance as the source. Each setter rewrites the id attribute from the linked object. A
        ' source link that is Nothing leaves the clone's link unset, because the setters ignore
        ' Nothing.
        moMultipleOwner.theProperty = Me.theProperty
        moMultipleOwner.theParty = Me.theParty
        moMultipleOwner.theDeededOwner = Me.theDeededOwner
        clone = moMultipleOwner
        moMultipleOwner = Nothing
        Exit Function
' On any error clone returns Nothing, and validateError receives the procedure and object names
' with the caller's error variables. Every method here follows this pattern, and the others leave
' their result at False.
ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, sPROCEDURE_NAME, msOBJECTNAME)
        moMultipleOwner = Nothing
    End Function
    ''' <summary>
    ''' Returns True only when the stored row's timestamp differs from the one captured by persist.
    ''' It returns False both when the row is unchanged and when a lookup fails.
    ''' </summary>
    Private Function checkForDirtyRead(ByVal iTaxYear As Integer, _
            Optional ByRef lErrNo As Integer = 0, _
            Optional ByRef sErrDescr As String = "") As Boolean
        Const sPROCEDURE_NAME As String = "checkForDirtyRead"
        On Error GoTo ErrorHandler
        Dim iEffTaxYear As Integer
        Dim sData(,) As String
        checkForDirtyRead = False
        ' A calendar or lookup failure returns False with lErrNo set, which is why update also
        ' tests lErrNo.
        If Not goCalendar.effTaxYearByTaxYear(iTaxYear, iEffTaxYear, lErrNo, sErrDescr) Then
            Exit Function
        End If
        If Not moTranConnect.tran.getTimeStampByClassName(msOBJECTNAME, _
                        Me.Item("mmultipleOwnerId"), iEffTaxYear, _
                        sData, lErrNo, sErrDescr) Then
            Exit Function
        End If
        ' The snapshot is the timestamp the object had when it was loaded or last saved. Any
        ' difference means another save happened in between, and the fixed code -100000 goes back
        ' to the caller with its message.
        If mdtSaveChangeTimeStamp <> CDate(sData(0, 0)) Then
            checkForDirtyRead = True
            lErrNo = -100000
            sErrDescr = " The Data of this form is modified by another user. Click Ok to refresh the data."
        End If
        Exit Function
ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, sPROCEDURE_NAME, msOBJECTNAME)
    End Function

    ''' <summary>
    ''' Writes this object as a brand-new row under a freshly chosen id.
    ''' </summary>
    Private Function create(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Const sPROCEDURE_NAME As String = "create"
        On Error GoTo ErrorHandler

        Dim lEffTaxYear As Integer
        Dim oRandom As Random

        ' Runs only when the calendar supplies a begin tax year for creation; otherwise it returns
        ' False with the calendar's error.
        If goCalendar.obtainBegTaxYearCreate(iTaxYear, lEffTaxYear, lErrNo, sErrDescr) Then
            Me.Item("meffStatus") = "A"
            ' A new row is active and open-ended, using the fixed far-end date and tax year.
            Me.Item("mendEffDate") = #12/31/9999#
            Me.Item("mbegTaxYear") = lEffTaxYear
            Me.Item("mendTaxYear") = 999999999
            oRandom = New Random
            moTranConnect.setContext(False)
            ' Draws random non-negative ids until one is not in use. isIdAvailable returns True
            ' when its lookup fails, so the loop also stops on error. The lErrNo test below then
            ' keeps the insert from running with an unchecked id.
            Do
                Me.Item("mmultipleOwnerId") = oRandom.Next
            Loop Until isIdAvailable(lErrNo, sErrDescr)
            If lErrNo = 0 Then
                ' The insert takes the whole attribute collection, so every attribute must be
                ' filled before this point, including the begin date, timestamp and user that
                ' persist sets.
                If moTranConnect.tran.insert(Me.msOBJECTNAME, mcolAttributes, lErrNo, sErrDescr) Then
                    create = True
                End If
            End If
        End If
        oRandom = Nothing
        Exit Function
ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, sPROCEDURE_NAME, msOBJECTNAME)
        oRandom = Nothing
    End Function

    ''' <summary>
    ''' Loads one row into this object for the effective tax year of iTaxYear, then loads its deeded
    ''' owner by the unpacked id.
    ''' </summary>
    Public Function getInfo(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Const sPROCEDURE_NAME As String = "getInfo"
        On Error GoTo ErrorHandler

        Dim lNextIndex As Integer
        Dim lEffTaxYear As Integer
        Dim sData(,) As String

        getInfo = False
        If Not goCalendar.effTaxYearByTaxYear(iTaxYear, lEffTaxYear, lErrNo, sErrDescr) Then
            Exit Function
        End If
        If Not BasBr.goTranConnect.setContext(False, lErrNo, sErrDescr) Then
            Exit Function
        End If
        ' The current timestamp and effective tax year are placed in the attributes before the
        ' collection is passed to the query.
        Me.Item("mbegEffDate") = BasBr.goOSInfo.getCurrentTimeStamp
        Me.Item("mbegTaxYear") = lEffTaxYear
        If Not BasBr.goTranConnect.tran.getMultipleOwner(msOBJECTNAME, mcolAttributes, sData, lErrNo, sErrDescr) Then
            Exit Function
        End If
        ' Only the first row is unpacked, since lNextIndex stays 0.
        If Me.unPack(Me, sData, lNextIndex, lErrNo, sErrDescr) Then
            Me.mtheDeededOwner.deededOwnerId = Me.Item("mdeededOwnerId")
            ' A deeded-owner lookup that returns False without an error code still counts as
            ' success here.
            If Not Me.mtheDeededOwner.getInfo(BasBr.goOSInfo.getCurrentTimeStamp, lErrNo, sErrDescr) Then
                If lErrNo <> 0 Then Exit Function
            End If
            getInfo = True
        End If
        Exit Function
ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, sPROCEDURE_NAME, msOBJECTNAME)
    End Function

    ''' <summary>
    ''' Reports whether the current mmultipleOwnerId is unused. It starts True, so any failed call
    ''' or error leaves it True with lErrNo set.
    ''' </summary>
    Private Function isIdAvailable(Optional ByRef lErrNo As Integer = 0, _
            Optional ByRef sErrDescr As String = "") As Boolean

        Const sPROCEDURE_NAME As String = "isIdAvailable"
        On Error GoTo ErrorHandler

        Dim lols As Integer
        Dim sData(,) As String
        isIdAvailable = True

        If Not BasBr.goTranConnect.setContext(False, lErrNo, sErrDescr) Then
            Exit Function
        End If
        If Not BasBr.goTranConnect.tran.countIdByClassName(msOBJECTNAME, CInt(Me.Item("mmultipleOwnerId")), sData, lErrNo, sErrDescr) Then
            Exit Function
        End If
        ' The first cell of the result holds the count of rows using the candidate id, and any
        ' count above zero means the id is taken.
        lols = CInt(sData(0, 0))
        If lols > 0 Then
            isIdAvailable = False
            Exit Function
        End If

        Exit Function
ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, sPROCEDURE_NAME, msOBJECTNAME)
    End Function

    ''' <summary>
    ''' The lock is requested with the object name, property id and begin tax year, not this row's
    ''' own id. The result is True only when getLock succeeds.
    ''' </summary>
    Public Function lockMe(ByVal iTaxYear As Integer, _
            ByVal sMachineId As String, _
            ByVal sLockingFunction As String, _
            ByVal sUserId As String, _
            ByRef sLockedUserId(,) As String, _
            ByVal iLockType As Integer, _
            ByRef iReturnLockType As Integer, _
            Optional ByRef lErrNo As Integer = 0, _
            Optional ByRef sErrDescr As String = "") As Boolean

        Const sPROCEDURE_NAME As String = "lockMe"
        On Error GoTo ErrorHandler

        If Not mmyConcurrent.getLock(sMachineId, _
                    sUserId, _
                    msOBJECTNAME, _
                    Me.Item("mpropertyId"), _
                    Me.Item("mbegTaxYear"), _
                    CInt(iTaxYear), iLockType, _
                    sLockingFunction, _
                    iReturnLockType, _
                    sLockedUserId, _
                    lErrNo, sErrDescr) Then
            Exit Function
        End If
        lockMe = True

        Exit Function
ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, sPROCEDURE_NAME, msOBJECTNAME)

    End Function

    ''' <summary>
    ''' Saves the deeded owner and then this row on the caller's connection, choosing retire, update
    ''' or create from the flags.
    ''' </summary>
    Public Function persist(ByRef oTranConnect As TranConnect, _
            ByVal iTaxYear As Integer, _
            ByVal dtBegEffDate As Date, _
            ByVal sUserId As String, _
            Optional ByRef lErrNo As Integer = 0, _
            Optional ByRef sErrDescr As String = "" _
            ) As Boolean

        Const sPROCEDURE_NAME As String = "persist"
        On Error GoTo ErrorHandler

        persist = False
        ' The snapshot is taken before anything changes. update can then still see the prior begin
        ' date and timestamp, and resetSavedValues can undo the edits below if the caller's save
        ' fails.
        mbSaveIsNew = Me.Item("misNew")
        mbSaveIsDeleted = Me.Item("misDeleted")
        mbSaveHasChanged = Me.Item("mhasChanged")
        mdtSaveChangeTimeStamp = Me.Item("mchangeTimeStamp")
        mdtSaveBegEffDate = Me.Item("mbegEffDate")
        mlSaveBegTaxYear = Me.Item("mbegTaxYear")

        If Not goCalendar.findTaxYear(iTaxYear, lErrNo, sErrDescr) Then
            Exit Function
        End If

        ' An unset date means now, so the deeded owner and this row are stamped with the same
        ' moment.
        If dtBegEffDate = Date.MinValue Then
            dtBegEffDate = goOSInfo.getCurrentTimeStamp
        End If

        ' The deeded owner is saved first because its id, which may be new, is copied into this
        ' row before the row is written.
        If Not mtheDeededOwner.Persist(oTranConnect, iTaxYear, dtBegEffDate, sUserId, lErrNo, sErrDescr) Then
            Exit Function
        End If
        Me.Item("mdeededOwnerId") = mtheDeededOwner.deededOwnerId

        moTranConnect = oTranConnect

        ' A deleted row that is not new is closed and rewritten as inactive. A changed row that is
        ' not new gets an active replacement, and a new row that is not deleted is created. A row
        ' that is both new and deleted, or unchanged, writes nothing and still returns True.
        If Me.Item("misDeleted") And Not Me.Item("misNew") Then
            'Retire deleted items.
            Me.Item("mbegEffDate") = dtBegEffDate
            ' The begin date and change timestamp are set to the same moment, and that timestamp
            ' is what the next dirty-read check compares against.
            Me.Item("mchangeTimeStamp") = dtBegEffDate
            Me.Item("muserId") = sUserId
            Me.Item("meffStatus") = "I"
            If Not update(iTaxYear, lErrNo, sErrDescr) Then
                Exit Function
            End If
        ElseIf Not Me.Item("misNew") And Me.Item("mhasChanged") Then
            'Update items.
            Me.Item("mbegEffDate") = dtBegEffDate
            Me.Item("mchangeTimeStamp") = dtBegEffDate
            Me.Item("muserId") = sUserId
            Me.Item("meffStatus") = "A"
            If Not update(iTaxYear, lErrNo, sErrDescr) Then
                Exit Function
            End If
        ElseIf Me.Item("misNew") And Not Me.Item("misDeleted") Then
            'Create new items.
            Me.Item("mbegEffDate") = dtBegEffDate
            Me.Item("mchangeTimeStamp") = dtBegEffDate
            Me.Item("muserId") = sUserId
            If Not create(iTaxYear, lErrNo, sErrDescr) Then
                Exit Function
            End If
        End If

        persist = True

        Exit Function
ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, sPROCEDURE_NAME, msOBJECTNAME)
    End Function

    ''' <summary>
    ''' Undoes the attribute changes persist made, using the snapshot it took. Before persist has
    ''' run, the snapshot fields hold their defaults.
    ''' </summary>
    Public Function resetSavedValues(Optional ByRef lErrNo As Integer = 0, _
            Optional ByRef sErrDescr As String = "") As Boolean

        Const sPROCEDURE_NAME As String = "resetSavedValues"
        On Error GoTo ErrorHandler

        resetSavedValues = False
        Me.Item("misNew") = mbSaveIsNew
        Me.Item("misDeleted") = mbSaveIsDeleted
        Me.Item("mhasChanged") = mbSaveHasChanged
        Me.Item("mchangeTimeStamp") = mdtSaveChangeTimeStamp
        Me.Item("mbegEffDate") = mdtSaveBegEffDate
        Me.Item("mbegTaxYear") = mlSaveBegTaxYear
        resetSavedValues = True

        Exit Function
ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, sPROCEDURE_NAME, msOBJECTNAME)
    End Function

    Private Function retire(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

    End Function

    ''' <summary>
    ''' Copies one column of the grid, chosen by lIndex, into the given object. Indexes 0 to 16 in
    ''' the first dimension follow the attribute order in initAttributes. It clears the new, deleted
    ''' and changed flags, so persist treats a loaded object as existing and unchanged.
    ''' </summary>
    Private Function unPack(ByRef oMultipleOwner As MultipleOwner, _
            ByRef sData(,) As String, _
            ByRef lIndex As Integer, _
            Optional ByRef lErrNo As Integer = 0, _
            Optional ByRef sErrDescr As String = "") As Boolean

        Const sPROCEDURE_NAME As String = "unpack"
        On Error GoTo ErrorHandler

        unPack = False
        With oMultipleOwner
            .Item("mmultipleOwnerId") = sData(0, lIndex)
            .Item("mbegTaxYear") = sData(1, lIndex)
            .Item("mendTaxYear") = sData(2, lIndex)
            .Item("mbegEffDate") = sData(3, lIndex)
            .Item("mendEffDate") = sData(4, lIndex)
            .Item("mentryMethod") = sData(5, lIndex)
            .Item("mpercentOfOwnership") = sData(6, lIndex)
            .Item("mnumerator") = sData(7, lIndex)
            .Item("mdenominator") = sData(8, lIndex)
            .Item("mprimaryOwner") = sData(9, lIndex)
            .Item("mdisplayOrder") = sData(10, lIndex)
            .Item("mpropertyId") = sData(11, lIndex)
            .Item("mpartyId") = sData(12, lIndex)
            .Item("mdeededOwnerId") = sData(13, lIndex)
            .Item("muserId") = sData(14, lIndex)
            .Item("meffStatus") = sData(15, lIndex)
            .Item("mchangeTimeStamp") = sData(16, lIndex)
            .Item("misNew") = False
            .Item("misDeleted") = False
            .Item("mhasChanged") = False
        End With
        unPack = True

        Exit Function
ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, sPROCEDURE_NAME, msOBJECTNAME)

    End Function
    Private Function unPackDates(ByRef sData(,) As String, _
            ByRef sUserId As String, _
            ByRef sEffStatus As String, _
            ByRef dtChangeTimeStamp As Date, _
            Optional ByRef lErrNo As Integer = 0, _
            Optional ByRef sErrDescr As String = "") As Boolean

    End Function

    ''' <summary>
    ''' Closes the current row and inserts a replacement starting in the tax year the calendar
    ''' chooses.
    ''' </summary>
    Private Function update(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Const sPROCEDURE_NAME As String = "update"
        On Error GoTo ErrorHandler

        Dim lTaxYear As Integer
        Dim dtEndEffDate As Date

        update = False
        ' The calendar gives the tax year the new row starts in, and the old row's end tax year
        ' becomes one before it. For example, a new start of N closes the old row at N - 1.
        If Not goCalendar.obtainBegTaxYearUpdate(Me.Item("mbegTaxYear"), iTaxYear, lTaxYear, lErrNo, sErrDescr) Then
            Exit Function
        End If
        If Not moTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function
        ' Stops before any write if the stored row changed since it was read, or if the check
        ' itself failed.
        If checkForDirtyRead(iTaxYear, lErrNo, sErrDescr) Or lErrNo <> 0 Then
            Exit Function
        End If

        ' The old row ends one second before the new begin date, so the two date ranges meet
        ' without overlapping. For example, a new row beginning at 10:00:00 closes the old one at
        ' 09:59:59.
        dtEndEffDate = DateAdd(DateInterval.Second, -1, CDate(Me.Item("mbegEffDate")))
        ' The old row is found by its id, its begin tax year and the begin date saved before
        ' persist changed it.
        If moTranConnect.tran.updtEndDateByClassName(Me.msOBJECTNAME, _
                Me.Item("mmultipleOwnerId"), Me.Item("mbegTaxYear"), (lTaxYear - 1), _
                mdtSaveBegEffDate, dtEndEffDate, lErrNo, sErrDescr, "TaxYear") Then

            ' The begin tax year moves forward, and the full attribute set goes in as a new row,
            ' only after the old row is closed. If the close fails, nothing is inserted.
            Me.Item("mbegTaxYear") = lTaxYear
            If moTranConnect.tran.insert(Me.msOBJECTNAME, mcolAttributes, lErrNo, sErrDescr) Then
                update = True
            End If
        End If
        Exit Function
ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, sPROCEDURE_NAME, msOBJECTNAME)
    End Function
    ''' <summary>
    ''' Hands the release to the Concurrent object that took the lock in lockMe.
    ''' </summary>
    Public Function releaseLock(Optional ByRef lErrNo As Integer = 0, _
            Optional ByRef sErrDescr As String = "") As Boolean

        Const sPROCEDURE_NAME As String = "releaseLock"
        On Error GoTo ErrorHandler

        If Not mmyConcurrent.releaseLock(lErrNo, sErrDescr) Then
            Exit Function
        End If
        releaseLock = True

        Exit Function
ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, sPROCEDURE_NAME, msOBJECTNAME)
    End Function

    Public Sub init(ByRef oParent As Object, ByRef sInit As String)

    End Sub

    ''' <summary>
    ''' All attribute access goes through the keyed collection, and the key must be one of the names
    ''' registered in initAttributes.
    ''' </summary>
    Public Property item(Optional ByVal sAttributeKey As String = "") As Object
        Get
            item = getItem(mcolAttributes, sAttributeKey)
        End Get
        Set(ByVal vData As Object)
            letItem(mcolAttributes, sAttributeKey, vData)
        End Set
    End Property

    ''' <summary>
    ''' Setting a property also copies its id into mpropertyId. Nothing is ignored and leaves the
    ''' old link and id in place.
    ''' </summary>
    Public Property theProperty() As RealProperty
        Get
            theProperty = mtheProperty
        End Get
        Set(ByVal oData As RealProperty)
            If Not oData Is Nothing Then
                mtheProperty = oData
                Me.Item("mpropertyId") = mtheProperty.propertyId
            End If
        End Set
    End Property

    Public Property theParty() As Party
        Get
            theParty = mtheParty
        End Get
        Set(ByVal oData As Party)
            If Not oData Is Nothing Then
                mtheParty = oData
                Me.Item("mpartyId") = mtheParty.partyId
            End If
        End Set
    End Property

    Public Property theDeededOwner() As DeededOwner
        Get
            theDeededOwner = mtheDeededOwner
        End Get
        Set(ByVal oData As DeededOwner)
            If Not oData Is Nothing Then
                mtheDeededOwner = oData
                Me.Item("mdeededOwnerId") = mtheDeededOwner.deededOwnerId
            End If
        End Set
    End Property

    ''' <summary>
    ''' lockMe, releaseLock and cancelLock all use this object, so replacing it after lockMe sends
    ''' any later release or cancel to the new object.
    ''' </summary>
    Public Property myConcurrent() As Concurrent
        Get
            myConcurrent = mmyConcurrent
        End Get
        Set(ByVal oData As Concurrent)
            mmyConcurrent = oData
        End Set
    End Property

    Public Function action(ByRef sActionId As String, Optional ByRef sActionData As String = "", Optional ByRef sActionObject As Object = Nothing) As String

    End Function

    Public Function storeInfo() As Boolean

    End Function

    ''' <summary>
    ''' Passes cancellation of the lock to the Concurrent object and returns True only if that
    ''' succeeds.
    ''' </summary>
    Public Function cancelLock(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Const sPROCEDURE_NAME As String = "cancelLock"
        On Error GoTo ErrorHandler

        If Not mmyConcurrent.cancelLock(lErrNo, sErrDescr) Then
            Exit Function
        End If
        cancelLock = True

        Exit Function
ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, sPROCEDURE_NAME, msOBJECTNAME)
    End Function

    ''' <summary>
    ''' Fills the user-entered attributes from a tagged string, reading nine tags in order. The
    ''' first missing tag stops the method with lErrNo -1 and a message naming that tag, and the
    ''' tags read before it stay stored. Dates and flags are not touched, so a freshly constructed
    ''' object stays new.
    ''' </summary>
    Public Function createNew(ByVal sMultipleOwner As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Const sPROCEDURE_NAME As String = "createNew"
        Dim sField As String
        On Error GoTo ErrorHandler

        createNew = False
        If Not getTagValue(sMultipleOwner, "mentryMethod", sField, lErrNo, sErrDescr) Then
            lErrNo = -1
            sErrDescr = "Missing mentryMethod value"
            Exit Function
        Else
            Me.Item("mentryMethod") = sField
        End If
        If Not getTagValue(sMultipleOwner, "mpercentOfOwnership", sField, lErrNo, sErrDescr) Then
            lErrNo = -1
            sErrDescr = "Missing mpercentOfOwnership value"
            Exit Function
        Else
            Me.Item("mpercentOfOwnership") = sField
        End If
        If Not getTagValue(sMultipleOwner, "mnumerator", sField, lErrNo, sErrDescr) Then
            lErrNo = -1
            sErrDescr = "Missing mnumerator value"
            Exit Function
        Else
            Me.Item("mnumerator") = sField
        End If
        If Not getTagValue(sMultipleOwner, "mdenominator", sField, lErrNo, sErrDescr) Then
            lErrNo = -1
            sErrDescr = "Missing mdenominator value"
            Exit Function
        Else
            Me.Item("mdenominator") = sField
        End If
        If Not getTagValue(sMultipleOwner, "mprimaryOwner", sField, lErrNo, sErrDescr) Then
            lErrNo = -1
            sErrDescr = "Missing mprimaryOwner value"
            Exit Function
        Else
            Me.Item("mprimaryOwner") = sField
        End If
        If Not getTagValue(sMultipleOwner, "mdisplayOrder", sField, lErrNo, sErrDescr) Then
            lErrNo = -1
            sErrDescr = "Missing mdisplayOrder value"
            Exit Function
        Else
            Me.Item("mdisplayOrder") = sField
        End If
        If Not getTagValue(sMultipleOwner, "mpropertyId", sField, lErrNo, sErrDescr) Then
            lErrNo = -1
            sErrDescr = "Missing mpropertyId value"
            Exit Function
        Else
            Me.Item("mpropertyId") = sField
        End If
        If Not getTagValue(sMultipleOwner, "mpartyId", sField, lErrNo, sErrDescr) Then
            lErrNo = -1
            sErrDescr = "Missing mpartyId value"
            Exit Function
        Else
            Me.Item("mpartyId") = sField
        End If
        If Not getTagValue(sMultipleOwner, "mdeededOwnerId", sField, lErrNo, sErrDescr) Then
            lErrNo = -1
            sErrDescr = "Missing mdeededOwnerId value"
            Exit Function
        Else
            Me.Item("mdeededOwnerId") = sField
        End If
        createNew = True

        Exit Function
ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, sPROCEDURE_NAME, msOBJECTNAME)

    End Function

    ''' <summary>
    ''' Loads every ownership row for a property, building one new object per grid column. This
    ''' instance's begin date, begin tax year and property id are overwritten as query inputs. Each
    ''' object gets its deeded owner loaded and linked, plus the given property, and is added to
    ''' colMultipleOwner keyed by its id.
    ''' </summary>
    Public Function getAllMultipleOwnerByProperty(ByRef oProperty As RealProperty, ByRef colMultipleOwner As Collection, _
            ByVal iTaxYear As Integer, _
            Optional ByRef lErrNo As Integer = 0, _
            Optional ByRef sErrDescr As String = "") As Boolean

        Const sPROCEDURE_NAME As String = "getAllMultipleOwnerByProperty"
        On Error GoTo ErrorHandler

        Dim lEffTaxYear As Integer
        Dim sData(,) As String
        Dim moMultipleOwner As MultipleOwner
        Dim moDeededOwner As DeededOwner

        getAllMultipleOwnerByProperty = False
        If Not goCalendar.effTaxYearByTaxYear(iTaxYear, lEffTaxYear, lErrNo, sErrDescr) Then
            Exit Function
        End If
        If Not BasBr.goTranConnect.setContext(False, lErrNo, sErrDescr) Then
            Exit Function
        End If
        Me.Item("mbegEffDate") = BasBr.goOSInfo.getCurrentTimeStamp
        Me.Item("mbegTaxYear") = lEffTaxYear
        Me.Item("mpropertyId") = oProperty.propertyId
        If Not BasBr.goTranConnect.tran.getAllMultipleOwnerByPropertyId(msOBJECTNAME, mcolAttributes, sData, lErrNo, sErrDescr) Then
            Exit Function
        End If
        ' Rows run along the second dimension, from 0 to its upper bound.
        For lRowIndex As Integer = 0 To UBound(sData, 2)
            moMultipleOwner = New MultipleOwner
            If Not Me.unPack(moMultipleOwner, sData, lRowIndex, lErrNo, sErrDescr) Then
                GoTo ErrorHandler
            End If
            moDeededOwner = New DeededOwner
            moDeededOwner.deededOwnerId = moMultipleOwner.Item("mdeededOwnerId")
            ' As in getInfo, a False result with no error code keeps going.
            If Not moDeededOwner.getInfo(BasBr.goOSInfo.getCurrentTimeStamp, lErrNo, sErrDescr) Then
                If lErrNo <> 0 Then Exit Function
            End If
            moMultipleOwner.theProperty = oProperty
            moMultipleOwner.theDeededOwner = moDeededOwner
            ' A key already in the collection raises an error handled below, and the objects added
            ' before it stay in the collection.
            colMultipleOwner.Add(moMultipleOwner, moMultipleOwner.Item("mmultipleOwnerId"))
            moMultipleOwner = Nothing
        Next
        getAllMultipleOwnerByProperty = True

        Exit Function
ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, sPROCEDURE_NAME, msOBJECTNAME)
    End Function

    ''' <summary>
    ''' Builds a flat XML string with one element per attribute, in collection order and flags
    ''' included. The tag names are the attribute keys, the same names createNew reads. The result
    ''' is a Boolean held in an Object. For example, an object whose id is 5 starts with
    ''' &lt;MultipleOwner&gt;&lt;mmultipleOwnerId&gt;5&lt;/mmultipleOwnerId&gt;.
    ''' </summary>
    Public Function getMultipleOwnerAsXML(ByRef sXML As String, _
            Optional ByRef lErrNo As Integer = 0, _
            Optional ByRef sErrDescr As String = "") As Object

        Const sPROCEDURE_NAME As String = "getMultipleOwnerAsXML"
        On Error GoTo ErrorHandler

        getMultipleOwnerAsXML = False
        sXML = "<MultipleOwner>"
        For lIndex As Integer = 1 To mcolAttributes.Count
            sXML = sXML & "<" & mcolAttributes(lIndex).attributeName & ">" & mcolAttributes(lIndex).attributeValue & "</" & mcolAttributes(lIndex).attributeName & ">"
        Next
        sXML = sXML & "</MultipleOwner>"
        getMultipleOwnerAsXML = True

        Exit Function
ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, sPROCEDURE_NAME, msOBJECTNAME)
    End Function

    ''' <summary>
    ''' Disposes the linked objects and skips finalization for this instance.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Disposes the deeded owner and, if set, the party; the linked property is not disposed. After
    ''' the first call, the flag makes later calls do nothing.
    ''' </summary>
    Private Overloads Sub Dispose(ByVal Disposing As Boolean)
        If Not Me._disposed Then
            If Disposing Then
                Me.mtheDeededOwner.Dispose()
                If Me.mtheParty IsNot Nothing Then
                    Me.mtheParty.Dispose()
                End If
            End If
            Me._disposed = True
        End If
    End Sub
End Class
