Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
''' <summary>
''' One effective-dated application record. The same secApplicationId can appear on several dated
''' rows, because update closes the current row and inserts a new one under that id. Fields map to
''' the columns passed to insertSecApplication.
''' </summary>
Public Class SecApplication
    '38DataMember: Secapplicationid
    Private msecApplicationId As Integer
    '38DataMember: Name
    Private mname As String
    '38DataMember: Dbuserid
    Private mdbUserId As String
    '38DataMember: Dsn
    Private mdsn As String
    '38DataMember: Description
    Private mdescription As String
    '38DataMember: Begeffdate
    Private mbegEffDate As Date
    '38DataMember: Endeffdate
    Private mendEffDate As Date
    '38DataMember: Userid
    Private muserId As String
    '38DataMember: Effstatus
    Private meffStatus As String
    '38DataMember: Changetimestamp
    Private mchangeTimeStamp As Date

    ''' <summary>
    ''' Together these flags choose the persist branch. Deleted and not new retires, changed and not
    ''' new updates, and new and not deleted creates. New and deleted writes nothing.
    ''' </summary>
    Private mbHasChanged As Boolean
    Private mbIsNew As Boolean
    Private mbIsDeleted As Boolean
    Private mbIsLoaded As Boolean
    ' True while isIdAvailable has not read a count for the current id
    Private mbIdCheckFailed As Boolean
    'These 3 variables are used to restore settings after a failure of a save
    Private mbSaveIsNew As Boolean
    Private mbSaveIsDeleted As Boolean
    Private mbSaveHasChanged As Boolean

    ' TPS#:  Variable for Dirty-Read Checking
    Private mdtSaveChangeTimeStamp As Date
    Private mdtSaveBegEffDate As Date

    ' TPS#:  Name of this class
    Private Const msOBJECTNAME As String = "SecApplication"

    ' TPS#:  Error Handler Object for this module
    Private moErrorHandler As ErrorHandler

    ''' <summary>
    ''' These collections are never created in this class, so they stay Nothing until a caller
    ''' assigns them.
    ''' </summary>
    Public theSecAttribute As Collection
    '38Collection: Role

    Public theAppFunction As Collection
    '38Collection: Function

    ' TPS#:  Reference to the transaction database object
    Private moTranConnect As TranConnect

    ''' <summary>
    ''' checkForDirtyRead
    ''' </summary>
    ''' <param name="dtBegEffDate">Effective Date</param>
    ''' <param name="sUserId">Returns User Id</param>
    ''' <param name="sEffStatus">Returns Effective Status</param>
    ''' <param name="dtChangeTimeStamp">Returns ChangeTimeStamp</param>
    ''' <param name="lErrNo">Returns Error Number</param>
    ''' <param name="sErrDescr">Returns Error Description</param>
    ''' <returns>Success/Failure</returns>
    ''' <remarks>This function receives an Effective Date, the SecApplication's UserId, 
    ''' EffStatus, and Change Time Stamp values and queries the database for the current 
    ''' BegEffDate.  It then compares the ChangeTimeStamp value to the one that was originally 
    ''' retrieved.  This determines if the data has be altered since the User originally selected
    ''' this row.
    ''' </remarks>
    ''' <example>blnSuccess = checkForDirtyRead(dtBegEffDate,sUserId,sEffStatus,dtChangeTimeStamp)</example>
    Private Function checkForDirtyRead(ByRef dtBegEffDate As Date, _
                                       ByRef sUserId As String, _
                                       ByRef sEffStatus As String, _
                                       ByRef dtChangeTimeStamp As Date, _
                                       Optional ByRef lErrNo As Integer = 0, _
                                       Optional ByRef sErrDescr As String = "") As Boolean
        ' Returns False only when the stored row reads back with the change stamp captured by
        ' persist. A different stamp, or a row that cannot be read back, returns True.
        On Error GoTo errorHandler
        Dim bDirtyData As Boolean = True
        Dim sData(,) As String

        ' The row is fetched by id and the date passed in, the save date, so the stamp compared is
        ' the one on the version in effect now.
        If Not moTranConnect.tran.getSecApplication(msecApplicationId, dtBegEffDate, sData, lErrNo, sErrDescr) Then
            Return bDirtyData
        End If

        If Not (unPackDates(sData, sUserId, sEffStatus, dtChangeTimeStamp, lErrNo, sErrDescr)) Then
            Return bDirtyData
        End If
        ' The comparison must be against the stamp captured at the start of persist, before
        ' persist overwrote changeTimeStamp with the save date. Capturing it after that overwrite
        ' would flag every update as dirty.
        If mdtSaveChangeTimeStamp <> dtChangeTimeStamp Then 'dirty data
            bDirtyData = True
            ' -100000 is the error number callers get for a dirty read. Returning True makes
            ' update stop before it writes anything.
            lErrNo = -100000
            sErrDescr = " The Data of this form is modified by another user. Click Ok to refresh the data."
        Else
            bDirtyData = False
        End If

        checkForDirtyRead = bDirtyData
Cleanup:
        Exit Function

errorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "checkForDirtyRead", msOBJECTNAME)
        GoTo Cleanup
    End Function

    ''' <summary>
    ''' Obsolete with the error flag set, so any call to clone fails to compile.
    ''' </summary>
    <Obsolete("I Don't Actually Return Anything", True)> _
    Public Function clone(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As SecApplication
    End Function

    ''' <summary>
    ''' create
    ''' </summary>
    ''' <param name="dtBegEffDate">Effective Date</param>
    ''' <param name="lErrNo">Returns Error Number</param>
    ''' <param name="sErrDescr">Returns Error Description</param>
    ''' <returns>Success/Failure</returns>
    ''' <remarks>This function creates a new SecApplication Object with the passed Effective Date.</remarks>
    ''' <example>create()</example>
    Private Function create(ByVal dtBegEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo errorHandler
        Dim bCreated As Boolean = False
        ' A new row is always written active and open-ended. Nothing here closes it; only a later
        ' update or retire can.
        effStatus = "A"
        endEffDate = #12/31/9999#
        ' Random seeded from the clock can repeat sequences across objects created close together.
        ' The availability check below keeps any repeat from reaching the insert.
        Dim rndGen As New Random

        Do
            ' Next returns a non-negative Int32 below Int32.MaxValue, so ids fall in 0 to
            ' 2147483646.
            secApplicationId = rndGen.Next
        Loop Until isIdAvailable(lErrNo, sErrDescr) Or mbIdCheckFailed
        If mbIdCheckFailed Then GoTo Cleanup

        ' The insert reads the begin date from the field, not the parameter. persist set
        ' mbegEffDate to the same date just before calling create.
        If Not (moTranConnect.tran.insertSecApplication(msecApplicationId, mname, mdbUserId, mdsn, mdescription, mbegEffDate, mendEffDate, muserId, meffStatus, mchangeTimeStamp, lErrNo, sErrDescr)) Then
            GoTo Cleanup
        End If
        bCreated = True
Cleanup:
        rndGen = Nothing
        create = bCreated
        Exit Function

errorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "create", msOBJECTNAME)
        GoTo Cleanup
    End Function

    ''' <summary>
    ''' getInfo
    ''' </summary>
    ''' <param name="dtDate">Date Search Date</param>
    ''' <param name="lErrNo">Returns Error Number</param>
    ''' <param name="sErrDescr">Returns Error Description</param>
    ''' <returns>Success/Failure</returns>
    ''' <example>getInfo()</example>
    Public Function getInfo(ByVal dtDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' Loads the version of secApplicationId in effect on dtDate.
        On Error GoTo errorHandler
        Dim sData(,) As String
        If goTranconnect.setContext(False, lErrNo, sErrDescr) = False Then Exit Function
        If Not (goTranconnect.tran.getSecApplication(msecApplicationId, dtDate, sData, lErrNo, sErrDescr)) Then Exit Function
        Return unPack(Me, sData, 0, lErrNo, sErrDescr)
errorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "getInfo", msOBJECTNAME)
    End Function

    ''' <summary>
    ''' isIdAvailable
    ''' </summary>
    ''' <param name="lErrNo">Returns Error Number</param>
    ''' <param name="sErrDescr">Returns Error Description</param>
    ''' <returns>Availability</returns>
    ''' <remarks>This method takes the randomly generated id stored in SecApplicationId and 
    ''' it is used as the primary key and searches the database to determine if the SecApplicationId is 
    ''' already used. </remarks>
    ''' <example>blnAvailable=isIdAvailable()</example>
    Private Function isIdAvailable(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' Returns False when any row already uses the current id. create keeps drawing ids until
        ' this returns True, and stops when the check could not be completed.
        On Error GoTo errorHandler
        Dim bIdAvailable As Boolean = True
        mbIdCheckFailed = True
        Dim sData(,) As String
        Dim iCount As Integer

        'set the database connection to the transConnect associated with this object
        If goTranconnect.setContext(False, lErrNo, sErrDescr) = False Then GoTo Cleanup

        ' Update reuses the id on every new dated row, so the count covers all versions of an id,
        ' not just the current one.
        If Not (goTranconnect.tran.countSecApplication(msecApplicationId, sData, lErrNo, sErrDescr)) Then
            GoTo Cleanup
        End If

        ' The count arrives as text in the first cell of the result array.
        iCount = CInt(sData(0, 0))
        mbIdCheckFailed = False
        If iCount > 0 Then
            isIdAvailable = False
            Exit Function
        End If

Cleanup:
        isIdAvailable = bIdAvailable
        Exit Function

errorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "isIdAvailable", msOBJECTNAME)
        GoTo Cleanup
    End Function


    ''' <summary>
    ''' lockMe
    ''' </summary>
    ''' <param name="dtBegEffDate">Effective Date</param>
    ''' <param name="sMachineId">Locking Object's Machine Id</param>
    ''' <param name="sLockingFunction">Locking Function of Locking Object</param>
    ''' <param name="sUserId">UserId of Current User</param>
    ''' <param name="iLockType">Lock Type</param>
    ''' <param name="iReturnLockType">Returns Lock Type</param>
    ''' <param name="lErrNo">Returns Error Number</param>
    ''' <param name="sErrDescr">Returns Error Description</param>
    ''' <returns>Success/Failure</returns>
    ''' <example>Call lockMe</example>
    Public Function lockMe(ByVal dtBegEffDate As Date, ByVal sMachineId As String, ByVal sLockingFunction As String, _
                           ByVal sUserId As String, ByRef sLockedUserId() As String, ByVal iLockType As Integer, _
                           ByRef iReturnLockType As Integer, Optional ByRef lErrNo As Integer = 0, _
                           Optional ByRef sErrDescr As String = "") As Boolean
    End Function

    ''' <summary>
    ''' persist
    ''' </summary>
    ''' <param name="oTranConnect">TranConnect Connection</param>
    ''' <param name="dtEffDate">Effective Date</param>
    ''' <param name="sUserId">UserId of Current User</param>
    ''' <param name="lErrNo">Returns Error Number</param>
    ''' <param name="sErrDescr">Returns Error Description</param>
    ''' <returns>Success/Failure</returns>
    ''' <remarks>This function acts as a Save function to write the new object to the database</remarks>
    ''' <example>persist(oTran,mdteffDate,sUserId)</example>
    Public Function persist(ByRef oTranConnect As TranConnect, ByVal dtEffDate As Date, ByVal sUserId As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' A record that is neither new, changed nor deleted, or is both new and deleted, is not
        ' written. Both cases still return True and clear the flags.
        On Error GoTo errorHandler
        Dim oRole As Role
        Dim bPersisted As Boolean = False

        ' The flags are captured before anything changes, so the pre-save state survives a failed
        ' save. persist does not restore them itself.
        mbSaveIsNew = IsNew
        mbSaveIsDeleted = IsDeleted
        mbSaveHasChanged = HasChanged
        ' This must stay ahead of the changeTimeStamp assignments below, because checkForDirtyRead
        ' compares the database stamp with this saved value.
        mdtSaveChangeTimeStamp = changeTimeStamp
        mdtSaveBegEffDate = begEffDate

        ' create, update and checkForDirtyRead all work through this connection, so it must be set
        ' before any branch runs.
        moTranConnect = oTranConnect

        ' Deleted is tested first, so a record that is both deleted and changed is retired, not
        ' updated.
        If IsDeleted And Not IsNew Then
            changeTimeStamp = dtEffDate
            userId = sUserId

            If Not retire(dtEffDate, lErrNo, sErrDescr) Then GoTo Cleanup
        ElseIf Not IsNew And HasChanged Then
            changeTimeStamp = dtEffDate
            userId = sUserId

            If Not update(dtEffDate, lErrNo, sErrDescr) Then GoTo Cleanup

        ElseIf IsNew And Not IsDeleted Then

            ' A new record begins on the save date, and its change stamp equals its begin date.
            begEffDate = dtEffDate
            changeTimeStamp = dtEffDate
            userId = sUserId

            If Not create(begEffDate, lErrNo, sErrDescr) Then GoTo Cleanup
        End If
        ' The flags are cleared only after the write succeeded. On failure the jump to Cleanup
        ' skips this, so a retry takes the same branch.
        bPersisted = True
        IsNew = False
        IsDeleted = False
        HasChanged = False
Cleanup:
        oRole = Nothing
        persist = bPersisted
        Exit Function

errorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "persist", msOBJECTNAME)
        GoTo Cleanup
    End Function

    ''' <summary>
    ''' resetSavedValues
    ''' </summary>
    ''' <param name="lErrNo">Returns Error Number</param>
    ''' <param name="sErrDescr">Returns Error Description</param>
    ''' <returns>Success/Failure</returns>
    ''' <example>blnSuccess=resetSavedValue()</example>
    Public Function resetSavedValues(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        IsNew = mbSaveIsNew
        IsDeleted = mbSaveIsDeleted
        HasChanged = mbSaveHasChanged
        changeTimeStamp = mdtSaveChangeTimeStamp
        begEffDate = mdtSaveBegEffDate
        Return True
    End Function

    ''' <summary>
    ''' retire
    ''' </summary>
    ''' <param name="dtBegEffDate">Effective Date</param>
    ''' <param name="lErrNo">Returns Error Number</param>
    ''' <param name="sErrDescr">Returns Error Description</param>
    ''' <returns>Success/Failure</returns>
    ''' <example>Call retire</example>
    Private Function retire(ByVal dtBegEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' As update, but the new version is written inactive.
        On Error GoTo errorHandler
        Dim sUserId As String
        Dim sEffStatus As String
        Dim dtChangeTimeStamp As Date
        begEffDate = dtBegEffDate
        If checkForDirtyRead(begEffDate, sUserId, sEffStatus, dtChangeTimeStamp, lErrNo, sErrDescr) Then
            Exit Function
        End If
        If moTranConnect.tran.updtSecApplicationEndDate(msecApplicationId, mdtSaveBegEffDate, DateAdd(DateInterval.Second, -1, begEffDate), lErrNo, sErrDescr) Then
            effStatus = "I"
            If moTranConnect.tran.insertSecApplication(msecApplicationId, mname, mdbUserId, mdsn, mdescription, mbegEffDate, mendEffDate, muserId, meffStatus, mchangeTimeStamp, lErrNo, sErrDescr) Then
                Return True
            End If
        End If
        Exit Function
errorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "retire", msOBJECTNAME)
    End Function

    ''' <summary>
    ''' unPack
    ''' </summary>
    ''' <param name="oSecApplication"></param>
    ''' <param name="sData"></param>
    ''' <param name="iIndex"></param>
    ''' <param name="lErrNo">Returns Error Number</param>
    ''' <param name="sErrDescr">Returns Error Description</param>
    ''' <returns>Success/Failure</returns>
    ''' <example>Call unPack</example>
    Private Function unPack(ByRef oSecApplication As SecApplication, ByRef sData(,) As String, ByVal iIndex As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' sData is indexed column first, row second, and iIndex selects the row. Columns 0 to 9
        ' are read in the same order as the insertSecApplication arguments. An error before Return
        ' True makes the function return False.
        On Error GoTo errorHandler

        With oSecApplication
            .secApplicationId = CInt(sData(0, iIndex))
            .name = sData(1, iIndex)
            .dbUserId = sData(2, iIndex)
            .dsn = sData(3, iIndex)
            .description = sData(4, iIndex)
            .begEffDate = CDate(sData(5, iIndex))
            .endEffDate = CDate(sData(6, iIndex))
            .userId = sData(7, iIndex)
            .effStatus = sData(8, iIndex)
            .changeTimeStamp = CDate(sData(9, iIndex))
            ' A freshly loaded record starts clean, so persisting it straight after loading writes
            ' nothing.
            .IsNew = False
            .IsDeleted = False
            .HasChanged = False
        End With
        Return True

errorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "unpack", msOBJECTNAME)
    End Function

    ''' <summary>
    ''' unPackDates
    ''' </summary>
    ''' <param name="sData">Data Array</param>
    ''' <param name="sUserId">Returns User Id</param>
    ''' <param name="sEffStatus">Returns EffStatus</param>
    ''' <param name="dtChangeTimeStamp">Returns ChangeTimeStamp</param>
    ''' <param name="lErrNo">Returns Error Number</param>
    ''' <param name="sErrDescr">Returns Error Description</param>
    ''' <returns>Success/Failure</returns>
    ''' <example>blnSuccess=unPackDates()</example>
    Private Function unPackDates(ByRef sData(,) As String, ByRef sUserId As String, ByRef sEffStatus As String, ByRef dtChangeTimeStamp As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' Only row 0 is read: columns 7, 8 and 9 of getSecApplication hold user, status and stamp.
        On Error GoTo errorHandler
        sUserId = sData(7, 0)
        sEffStatus = sData(8, 0)
        dtChangeTimeStamp = CDate(sData(9, 0))
        Return True
errorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "unPackDates", msOBJECTNAME)
    End Function

    ''' <summary>
    ''' update
    ''' </summary>
    ''' <param name="dtBegEffDate">Effective Date</param>
    ''' <param name="lErrNo">Returns Error Number</param>
    ''' <param name="sErrDescr">Returns Error Description</param>
    ''' <returns>Success/Failure</returns>
    ''' <remarks>This method updates the SecApplication File.  It first checks for Dirty Data.
    ''' If the data is modified by another user since the current user last loaded the Object,
    ''' Dirty Data Error is send.  It updates the EndEffDate for the current row in the database 
    ''' and creates a new SecApplication row in the database.</remarks>
    ''' <example>Call update </example>
    Private Function update(ByVal dtBegEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo errorHandler
        Dim sUserId As String
        Dim sEffStatus As String
        Dim dtChangeTimeStamp As Date
        Dim dtPrevEndEffDate As Date
        ' A True result means another user changed the row since it was loaded, or it could not
        ' be read back. update then returns False without writing.
        ' The new version begins at the save date. The version in effect then is the one checked,
        ' and the loaded version, found by its own begin date, is the one closed.
        begEffDate = dtBegEffDate
        If checkForDirtyRead(begEffDate, sUserId, sEffStatus, dtChangeTimeStamp, lErrNo, sErrDescr) Then
            Exit Function
        End If
        ' The end date is one second before the new begEffDate. For example, a begin at midnight gives 23:59:59 of the day before.
        dtPrevEndEffDate = DateAdd(DateInterval.Second, _
                                    -1, _
                                    begEffDate)

        ' The current row is closed before the new row is inserted. If closing fails, nothing is
        ' inserted and update returns False.
        If moTranConnect.tran.updtSecApplicationEndDate(msecApplicationId, mdtSaveBegEffDate, dtPrevEndEffDate, lErrNo, sErrDescr) Then
            ' The new version is always written active, whatever status the object held.
            effStatus = "A"
            If moTranConnect.tran.insertSecApplication(msecApplicationId, mname, mdbUserId, mdsn, mdescription, mbegEffDate, mendEffDate, muserId, meffStatus, mchangeTimeStamp, lErrNo, sErrDescr) Then
                update = True
                Exit Function
            End If
        End If

Cleanup:
        Exit Function

errorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "update", msOBJECTNAME)
        GoTo Cleanup
    End Function

    ''' <summary>
    ''' releaseLock
    ''' </summary>
    ''' <param name="lErrNo">Returns Error Number</param>
    ''' <param name="sErrDescr">Returns Error Description</param>
    ''' <returns>Success/Failure</returns>
    Public Function releaseLock(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
    End Function

   

    Public Function getSecApplicationByName(ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' name must be set before the call, because the lookup uses it together with dtEffDate.
        ' The index is never assigned, so it stays 0 and the first returned row is used. unPack
        ' then overwrites every field, including the id and the flags.
        On Error GoTo errorHandler
        Dim bFound As Boolean = False
        Dim sData(,) As String
        Dim l_secApplicationIndex As Integer

        ' Set the database connection to the transConnect associated with this object
        If goTranconnect.setContext(False, lErrNo, sErrDescr) = False Then Exit Function

        If Not (goTranconnect.tran.getSecApplicationByName(name, dtEffDate, sData, lErrNo, sErrDescr)) Then
            Exit Function
        End If
        With Me
            ' True is returned only when a row was unpacked. Every other path returns False.
            If .unPack(Me, sData, l_secApplicationIndex, lErrNo, sErrDescr) Then
                Return True
            End If
        End With

Cleanup:
        getSecApplicationByName = bFound
        Exit Function

errorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "getSecApplicationByName", msOBJECTNAME)
        GoTo Cleanup
    End Function

    '@autogen-CodeTemplates-EndTemplate Object Methods
    '@autogen-CodeTemplates-PublicProperty Begin bIsLoaded
    Public Property bIsLoaded() As Boolean
        Get
            bIsLoaded = mbIsLoaded
        End Get
        Set(ByVal Value As Boolean)
            mbIsLoaded = Value
        End Set
    End Property

    '@autogen-CodeTemplates-EndTemplate PublicProperty
    '@autogen-CodeTemplates-PublicProperty Begin bIsDeleted
    Public Property IsDeleted() As Boolean
        Get
            IsDeleted = mbIsDeleted
        End Get
        Set(ByVal Value As Boolean)
            mbIsDeleted = Value
        End Set
    End Property

    '@autogen-CodeTemplates-EndTemplate PublicProperty
    '@autogen-CodeTemplates-PublicProperty Begin bIsNew
    Public Property IsNew() As Boolean
        Get
            IsNew = mbIsNew
        End Get
        Set(ByVal Value As Boolean)
            mbIsNew = Value
        End Set
    End Property

    '@autogen-CodeTemplates-EndTemplate PublicProperty
    '@autogen-CodeTemplates-PublicProperty Begin bHasChanged
    Public Property HasChanged() As Boolean
        Get
            HasChanged = mbHasChanged
        End Get
        Set(ByVal Value As Boolean)
            mbHasChanged = Value
        End Set
    End Property

    '@autogen-CodeTemplates-EndTemplate PublicProperty
    '@autogen-CodeTemplates-PublicProperty Begin changeTimeStamp
    Public Property changeTimeStamp() As Date
        Get
            changeTimeStamp = mchangeTimeStamp
        End Get
        Set(ByVal Value As Date)
            mchangeTimeStamp = Value
        End Set
    End Property

    '@autogen-CodeTemplates-EndTemplate PublicProperty
    '@autogen-CodeTemplates-PublicProperty Begin dsn
    Public Property dsn() As String
        Get
            dsn = mdsn
        End Get
        Set(ByVal Value As String)
            mdsn = Value
        End Set
    End Property

    '@autogen-CodeTemplates-EndTemplate PublicProperty
    '@autogen-CodeTemplates-PublicProperty Begin dbUserId
    Public Property dbUserId() As String
        Get
            dbUserId = mdbUserId
        End Get
        Set(ByVal Value As String)
            mdbUserId = Value
        End Set
    End Property

    '@autogen-CodeTemplates-EndTemplate PublicProperty
    '@autogen-CodeTemplates-PublicProperty Begin effStatus
    Public Property effStatus() As String
        Get
            effStatus = meffStatus
        End Get
        Set(ByVal Value As String)
            meffStatus = Value
        End Set
    End Property

    '@autogen-CodeTemplates-EndTemplate PublicProperty
    '@autogen-CodeTemplates-PublicProperty Begin userId
    Public Property userId() As String
        Get
            userId = muserId
        End Get
        Set(ByVal Value As String)
            muserId = Value
        End Set
    End Property

    '@autogen-CodeTemplates-EndTemplate PublicProperty
    '@autogen-CodeTemplates-PublicProperty Begin endEffDate
    Public Property endEffDate() As Date
        Get
            endEffDate = mendEffDate
        End Get
        Set(ByVal Value As Date)
            mendEffDate = Value
        End Set
    End Property

    '@autogen-CodeTemplates-EndTemplate PublicProperty
    '@autogen-CodeTemplates-PublicProperty Begin begEffDate
    Public Property begEffDate() As Date
        Get
            begEffDate = mbegEffDate
        End Get
        Set(ByVal Value As Date)
            mbegEffDate = Value
        End Set
    End Property

    '@autogen-CodeTemplates-EndTemplate PublicProperty
    '@autogen-CodeTemplates-PublicProperty Begin description
    Public Property description() As String
        Get
            description = mdescription
        End Get
        Set(ByVal Value As String)
            mdescription = Value
        End Set
    End Property

    '@autogen-CodeTemplates-EndTemplate PublicProperty
    '@autogen-CodeTemplates-PublicProperty Begin name
    Public Property name() As String
        Get
            name = mname
        End Get
        Set(ByVal Value As String)
            mname = Value
        End Set
    End Property

    '@autogen-CodeTemplates-EndTemplate PublicProperty
    '@autogen-CodeTemplates-PublicProperty Begin secApplicationId
    Public Property secApplicationId() As Integer
        Get
            secApplicationId = msecApplicationId
        End Get
        Set(ByVal Value As Integer)
            msecApplicationId = Value
        End Set
    End Property

    '@autogen-CodeTemplates-EndTemplate PublicProperty


End Class
