' Keeps one effective-dated link between a role and a security attribute, with its access level,
' and saves it as dated versions rather than editing rows in place. A caller loads it with getInfo
' or fills the properties, sets IsNew, HasChanged or bIsDeleted, and calls persist. persist
' snapshots the flags, stamp and begin date, then calls create, update or retire. update and
' retire recheck the stored stamp, close the loaded version and insert a new one under the same
' id. After a failed save, resetSavedValues restores the snapshot so persist can run again.
Option Strict Off
Option Explicit On
Imports Norrenia.MVPTax.MD.TR
Public Class RoleAttribute
    '********************************************************************************
    ' Property Variables
    '********************************************************************************

    Dim mroleAttributeId As Integer
    Dim maccessLevel As Integer
    Dim mbegEffDate As Date
    Dim mendEffDate As Date
    Dim muserId As String
    Dim meffStatus As String
    Dim mchangeTimeStamp As Date

    ' Effective dating fields
    ' These are ALWAYS needed
    Dim mbHasChanged As Boolean
    Dim mbIsNew As Boolean
    Dim mbIsDeleted As Boolean
    ''' <summary>
    ''' mbIsLoaded is touched only through bIsLoaded; the load and save code here leaves it alone.
    ''' </summary>
    Dim mbIsLoaded As Boolean
    ' These are only needed if we are effective dating by time
    Dim mbSaveIsNew As Boolean
    Dim mbSaveIsDeleted As Boolean
    Dim mbSaveHasChanged As Boolean
    ''' <summary>
    ''' These hold the values as they stood before persist overwrote them. checkForDirtyRead
    ''' compares against the saved stamp, update and retire find the old version by the saved begin
    ''' date, and resetSavedValues copies all of them back.
    ''' </summary>
    Dim mdtSaveChangeTimeStamp As Date
    Dim mdtSaveBegEffDate As Date

    ''' <summary>
    ''' This name is passed to validateError so that errors are tagged with this class.
    ''' </summary>
    Private Const msOBJECTNAME As String = "RoleAttribute"

    Public theValue As Collection
    Public theAttribute As Collection
    ''' <summary>
    ''' The role and the security attribute this record links; create and update write their ids.
    ''' </summary>
    Public Property theRole() As Role
        Get
            theRole = mtheRole
        End Get
        Set(ByVal Value As Role)
            mtheRole = Value
        End Set
    End Property
    Public Property theSecAttribute() As SecAttribute
        Get
            theSecAttribute = mtheSecAttribute
        End Get
        Set(ByVal Value As SecAttribute)
            mtheSecAttribute = Value
        End Set
    End Property

    '********************************************************************************
    ' Internal Variables
    '********************************************************************************
    Private moTranConnect As TranConnect
    Private moErrorHandler As ErrorHandler

    ''' <summary>
    ''' Filled by the caller, or for the role by unPack. create, update and retire read RoleId and
    ''' secAttributeId from these, so both must be set before persist writes anything.
    ''' </summary>
    Private mtheRole As Role
    Private mtheSecAttribute As SecAttribute

    '********************************************************************************
    ' Make sure the data has not changed since it was read.
    ' 
    Private Function checkForDirtyRead(ByRef dtBegEffDate As Date,
                                        ByRef sUserId As String, ByRef sEffStatus As String, _
                                        ByRef dtChangeTimeStamp As Date, _
                                         Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim sData As String(,)

        On Error GoTo checkForDirtyRead_Error

        checkForDirtyRead = False

        ' Rereads the stored row for this id and begin date. A True result means another user
        ' changed the row or it could not be reread, not success, and callers must stop on True.
        If Not moTranConnect.tran.getRoleAttribute(mroleAttributeId, dtBegEffDate, sData, lErrno, sErrDescr) Then
            checkForDirtyRead = True
            Exit Function
        End If

        If unPackDates(sData, sUserId, sEffStatus, dtChangeTimeStamp, lErrno, sErrDescr) Then
            ' Ok we were able to get a row back so now
            ' did someone change the row while we were working on it?
            If CDate(mdtSaveChangeTimeStamp) <> CDate(dtChangeTimeStamp) Then
                checkForDirtyRead = True
                lErrno = -100000
                sErrDescr = " The Data of this form is modified by another user. Click Ok to refresh the data."
            End If
        End If
        Exit Function

checkForDirtyRead_Error:
        validateError(moErrorHandler, lErrno, sErrDescr, "checkForDirtyRead", msOBJECTNAME)

    End Function

    Public Function clone(Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As RoleAttribute

        clone = Nothing

    End Function
    ' Call into the DA layer to insert the row.
    Private Function create(ByVal dtBegEffDate As Date, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim oRandom As Random

        On Error GoTo create_Error

        create = False

        ' New rows start active, and the far-future end date leaves the version open-ended.
        Me.effStatus = "A"
        Me.endEffDate = #12/31/9999#

        ' Random.Next gives a non-negative value below Integer.MaxValue. A value is redrawn until
        ' isIdAvailable reports that no row already has it.
        oRandom = New Random

        Do
            Me.roleAttributeId = oRandom.Next
        Loop While Me.isIdAvailable(lErrno, sErrDescr) = False

        ' Writes the property values as persist set them; the begin date comes from mbegEffDate,
        ' which persist has already set to the save date.
        If moTranConnect.tran.insertRoleAttribute(mroleAttributeId, maccessLevel, mbegEffDate, mendEffDate, muserId,
                                                  meffStatus, mchangeTimeStamp, mtheRole.RoleId, mtheSecAttribute.secAttributeId, lErrno, sErrDescr) = False _
                                                  Then GoTo create_Exit

        create = True

        GoTo create_Exit

create_Error:

        validateError(moErrorHandler, lErrno, sErrDescr, "create", msOBJECTNAME)

create_Exit:
        oRandom = Nothing

    End Function
    Public Function getInfo(ByVal dtDate As Date, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' Loads the version of roleAttributeId in effect on dtDate.
        Dim sData As String(,)
        On Error GoTo getInfo_Error
        ' This uses the global connection and does not set moTranConnect, so a later persist still
        ' needs its own connection. roleAttributeId must be set before the call.
        If goTranconnect.setContext(False, lErrno, sErrDescr) = False Then Exit Function
        If goTranconnect.tran.getRoleAttribute(mroleAttributeId, dtDate, sData, lErrno, sErrDescr) = False Then Exit Function
        ' The result is unPack's, so a load succeeds only if every column converts.
        Return unPack(sData, lErrno, sErrDescr)
getInfo_Error:
        validateError(moErrorHandler, lErrno, sErrDescr, "getInfo", msOBJECTNAME)
    End Function
    Private Function isIdAvailable(Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim sData As String(,)
        Dim lCount As Integer

        On Error GoTo isIdAvailable_Error

        ' The result starts True, so a failed setContext, a failed countRoleAttribute or a raised
        ' error all count the id as free, which ends the loop in create.
        isIdAvailable = True

        If goTranconnect.setContext(False, lErrno, sErrDescr) = False Then Exit Function

        If goTranconnect.tran.countRoleAttribute(mroleAttributeId, sData, lErrno, sErrDescr) = False Then Exit Function

        ' The count arrives as text in the first cell of the result.
        lCount = CInt(sData(0, 0))
        If lCount > 0 Then isIdAvailable = False

        Exit Function

isIdAvailable_Error:
        validateError(moErrorHandler, lErrno, sErrDescr, "isIdAvailable", msOBJECTNAME)

    End Function
    Public Function lockMe(ByVal dtBegEffDate As Date, ByVal sMachineId As String, _
                        ByVal sLockingFunction As String, _
                        ByVal sUserId As String, _
                        ByRef sLockedUserId() As String, _
                        ByVal iLockType As Integer, _
                        ByRef iReturnLockType As Integer, _
                        Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean


    End Function
    Public Function persist(ByRef oTranConnect As TranConnect, ByVal dtBegEffDate As Date, ByVal sUserId As String, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' As SecApplication.persist: dtBegEffDate is the save date, which begins the new version.
        On Error GoTo persist_Error
        ' The snapshot is taken before any field changes. checkForDirtyRead, the old-version
        ' lookup in update and retire, and resetSavedValues all rely on it.
        mbSaveIsNew = IsNew
        mbSaveIsDeleted = bIsDeleted
        mbSaveHasChanged = HasChanged
        mdtSaveChangeTimeStamp = changeTimeStamp
        mdtSaveBegEffDate = begEffDate
        ' Kept for create, update and retire, which make their calls through this connection
        ' rather than the global one.
        moTranConnect = oTranConnect
        ' An existing row marked deleted is closed, and an inactive version is added. A new row
        ' that is also deleted matches no branch, so nothing is written.
        If bIsDeleted And Not IsNew Then
            changeTimeStamp = dtBegEffDate
            userId = sUserId
            If Not retire(dtBegEffDate, lErrno, sErrDescr) Then Exit Function
        ElseIf Not IsNew And HasChanged Then
            ' An existing changed row gets a new version that begins at the save date.
            begEffDate = dtBegEffDate
            changeTimeStamp = dtBegEffDate
            userId = sUserId
            ' update checks and closes the loaded version, found by its begin date.
            If Not update(mdtSaveBegEffDate, lErrno, sErrDescr) Then Exit Function
        ElseIf IsNew And Not bIsDeleted Then
            ' A new row is created beginning at the save date, stamped and attributed to sUserId.
            begEffDate = dtBegEffDate
            changeTimeStamp = dtBegEffDate
            userId = sUserId
            If Not create(begEffDate, lErrno, sErrDescr) Then Exit Function
        End If
        ' Control reaches here only when the chosen write succeeded or no write was needed, as for
        ' an unchanged loaded row. Every early exit returns False and leaves the flags untouched
        ' for resetSavedValues.
        IsNew = False
        bIsDeleted = False
        HasChanged = False
        Return True
persist_Error:
        validateError(moErrorHandler, lErrno, sErrDescr, "persist", msOBJECTNAME)
    End Function

    Public Function resetSavedValues(Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' Reverses what persist changed in the flags, stamp and begin date after a failed save.
        ' userId and effStatus are not restored.
        IsNew = mbSaveIsNew
        bIsDeleted = mbSaveIsDeleted
        HasChanged = mbSaveHasChanged
        changeTimeStamp = mdtSaveChangeTimeStamp
        begEffDate = mdtSaveBegEffDate
        Return True
    End Function

    Private Function retire(ByVal dtBegEffDate As Date, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' As update, but the new version, beginning at dtBegEffDate, is written inactive.
        Dim dtChangeTimeStamp As Date
        Dim sEffStatus As String
        Dim sUserid As String
        On Error GoTo retire_Error
        ' The new version's begin date is set here, because the delete branch of persist does not
        ' set it.
        begEffDate = dtBegEffDate
        ' The check runs against the version as loaded, found by its saved begin date.
        If checkForDirtyRead(mdtSaveBegEffDate, sUserid, sEffStatus, dtChangeTimeStamp, lErrno, sErrDescr) = True Then Exit Function
        ' Example: for a save at midnight, the old version is closed at 23:59:59 on the day
        ' before, so the two versions do not share that second.
        If moTranConnect.tran.updtRoleAttributeEndDate(mroleAttributeId, mdtSaveBegEffDate, DateAdd(DateInterval.Second, -1, begEffDate), lErrno, sErrDescr) = False Then Exit Function
        Me.effStatus = "I"
        ' Inserts the inactive version under the same id, so the history holds the closed active
        ' version followed by the retirement.
        Return moTranConnect.tran.insertRoleAttribute(mroleAttributeId, maccessLevel, mbegEffDate, mendEffDate, muserId,
                                                      meffStatus, mchangeTimeStamp, mtheRole.RoleId, mtheSecAttribute.secAttributeId, lErrno, sErrDescr)
retire_Error:
        validateError(moErrorHandler, lErrno, sErrDescr, "retire", msOBJECTNAME)
    End Function
    Private Function unPack(ByRef sData(,) As String, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' Row 0 in getRoleAttribute's order: id, access level, begin, end, user, status, stamp, role.
        On Error GoTo unPack_Error
        ' sData is indexed column first and row second, and only row 0 is read.
        roleAttributeId = CInt(sData(0, 0))
        accessLevel = CInt(sData(1, 0))
        begEffDate = CDate(sData(2, 0))
        endEffDate = CDate(sData(3, 0))
        userId = sData(4, 0)
        effStatus = sData(5, 0)
        changeTimeStamp = CDate(sData(6, 0))
        ' Only the role id is filled here; theSecAttribute is left as it was.
        If mtheRole Is Nothing Then mtheRole = New Role
        mtheRole.RoleId = CInt(sData(7, 0))
        ' A freshly loaded object is clean, so persist writes nothing until the caller sets a
        ' flag.
        IsNew = False
        bIsDeleted = False
        HasChanged = False
        Return True
unPack_Error:
        validateError(moErrorHandler, lErrno, sErrDescr, "unPack", msOBJECTNAME)
    End Function

    Private Function unPackDates(ByRef sData(,) As String, ByRef sUserId As String, ByRef sEffStatus As String, ByRef dtChangeTimeStamp As Date, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' Only row 0 is read: columns 4, 5 and 6 of getRoleAttribute hold user, status and stamp.
        On Error GoTo unPackDates_Error
        sUserId = sData(4, 0)
        sEffStatus = sData(5, 0)
        dtChangeTimeStamp = CDate(sData(6, 0))
        Return True
unPackDates_Error:
        validateError(moErrorHandler, lErrno, sErrDescr, "unPackDates", msOBJECTNAME)
    End Function

    ' Call into the data layer to store
    ' the values into db.
    Private Function update(ByVal dtBegEffDate As Date, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim dtChangeTimeStamp As Date
        Dim sEffStatus As String
        Dim sUserid As String
        Dim dtNewEndDate As Date

        On Error GoTo update_Error

        update = False

        ' Check for dirty read.
        If (checkForDirtyRead(dtBegEffDate, sUserid, sEffStatus, dtChangeTimeStamp, lErrno, sErrDescr) = True) Then Exit Function

        ' This uses the new begin date persist set, so the old version, found by dtBegEffDate,
        ' ends one second before the new one starts.
        dtNewEndDate = DateAdd(DateInterval.Second, -1, CDate(begEffDate))

        ' Cannot assume that if user changed beg Eff date, endeffdate of the old record needs to be changed too.
        If (moTranConnect.tran.updtRoleAttributeEndDate(mroleAttributeId, dtBegEffDate, dtNewEndDate, lErrno, sErrDescr) = False) Then Exit Function

        ' Unlike retire, the new version stays active.
        Me.effStatus = "A"

        ' The new version keeps the end date of the loaded row, so it is open-ended only if the
        ' loaded version was.
        If (moTranConnect.tran.insertRoleAttribute(mroleAttributeId, maccessLevel, mbegEffDate, mendEffDate, muserId,
                                                   meffStatus, mchangeTimeStamp, mtheRole.RoleId, mtheSecAttribute.secAttributeId, lErrno, sErrDescr) = True) Then

            update = True

        End If

        Exit Function

update_Error:

        validateError(moErrorHandler, lErrno, sErrDescr, "update", msOBJECTNAME)

    End Function
    Public Function releaseLock(Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

    End Function

    Public Property bIsLoaded() As Boolean
        Get
            bIsLoaded = mbIsLoaded
        End Get
        Set(ByVal Value As Boolean)
            mbIsLoaded = Value
        End Set
    End Property
    Public Property bIsDeleted() As Boolean
        Get
            bIsDeleted = mbIsDeleted
        End Get
        Set(ByVal Value As Boolean)
            mbIsDeleted = Value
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
    Public Property HasChanged() As Boolean
        Get
            HasChanged = mbHasChanged
        End Get
        Set(ByVal Value As Boolean)
            mbHasChanged = Value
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



    Public Property endEffDate() As Date
        Get
            endEffDate = mendEffDate
        End Get
        Set(ByVal Value As Date)
            mendEffDate = Value
        End Set
    End Property

    Public Property begEffDate() As Date
        Get
            begEffDate = mbegEffDate
        End Get
        Set(ByVal Value As Date)
            mbegEffDate = Value
        End Set
    End Property

    Public Property accessLevel() As Integer
        Get
            accessLevel = maccessLevel
        End Get
        Set(ByVal Value As Integer)
            maccessLevel = Value
        End Set
    End Property

    Public Property roleAttributeId() As Integer
        Get
            roleAttributeId = mroleAttributeId
        End Get
        Set(ByVal Value As Integer)
            mroleAttributeId = Value
        End Set
    End Property


End Class
