Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
''' <summary>
''' One effective-dated attribute record belonging to a SecApplication. Every row written carries
''' the parent's secApplicationId, so theSecApplication must be set before create or update.
''' </summary>
Public Class SecAttribute
    '38DataMember: Secattributeid
    Private msecAttributeId As Integer
    '38DataMember: Name
    Private mname As String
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
    ''' Each flag is exposed under two property names, such as bIsNew and isNew, that share the same
    ''' field. Only the hasChanged setter has a side effect.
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
    Private Const msOBJECTNAME As String = "SecAttribute"

    ''' <summary>
    ''' The collection is never created here. theSecApplication is dereferenced on every insert, so
    ''' a Nothing parent raises an error inside create or update, and they return False.
    ''' </summary>
    Public theRoleAttribute As Collection
    '38Collection: Role
    Public theSecApplication As SecApplication

    ' TPS#:  Reference to the transaction database object
    Private moTranConnect As TranConnect

    ' TPS#:  Error Handler Object for this module
    Private moErrorHandler As ErrorHandler

    '@autogen-CodeTemplates-EndTemplate Object Methods
    <Obsolete("I Don't Actually Return Anything", True)> _
    Public Function clone(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As SecAttribute
    End Function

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
    ''' <remarks>This function receives an Effective Date, the SecAttribute's UserId, 
    ''' EffStatus, and Change Time Stamp values and queries the database for the current 
    ''' BegEffDate.  It then compares the ChangeTimeStamp value to the one that was originally 
    ''' retrieved.  This determines if the data has be altered since the User originally selected
    ''' this row.</remarks>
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
        If Not moTranConnect.tran.getSecAttribute(msecAttributeId, dtBegEffDate, sData, lErrNo, sErrDescr) Then
            Return bDirtyData
        End If

        If Not (unPackDates(sData, sUserId, sEffStatus, dtChangeTimeStamp, lErrNo, sErrDescr)) Then
            Return bDirtyData
        End If
        ' The saved stamp was captured before persist overwrote changeTimeStamp with the save
        ' date. That order is what keeps an unchanged row from being flagged.
        If mdtSaveChangeTimeStamp <> dtChangeTimeStamp Then 'dirty data
            bDirtyData = True
            ' -100000 is the number callers get for a dirty read. True here stops update before it
            ' writes.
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
    ''' create
    ''' </summary>
    ''' <param name="dtBegEffDate">Effective Date</param>
    ''' <param name="lErrNo">Returns Error Number</param>
    ''' <param name="sErrDescr">Returns Error Description</param>
    ''' <returns>Success/Failure</returns>
    ''' <remarks>This function creates a new SecAttribute Object with the passed Effective Date.</remarks>
    ''' <example>create()</example>
    Private Function create(ByVal dtBegEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' A new row is always active with an open end date. Only a later update or retire closes
        ' it.
        On Error GoTo errorHandler
        Dim bCreated As Boolean = False
        effStatus = "A"
        endEffDate = #12/31/9999#
        ' A new Random is seeded from the clock, so objects created close together can draw the
        ' same ids. The availability loop rejects any id already stored.
        Dim rndGen As New Random

        Do
            ' Next returns a non-negative Int32 below Int32.MaxValue.
            secAttributeId = rndGen.Next
        Loop Until isIdAvailable(lErrNo, sErrDescr) Or mbIdCheckFailed
        If mbIdCheckFailed Then GoTo Cleanup

        ' The begin date comes from the field, which persist set just before calling create. The
        ' parent's id ties this row to its application.
        If Not (moTranConnect.tran.insertSecAttribute(msecAttributeId, mname, mbegEffDate, mendEffDate, muserId, meffStatus, mchangeTimeStamp, theSecApplication.secApplicationId, lErrNo, sErrDescr)) Then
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
        ' Loads the version of secAttributeId in effect on dtDate.
        On Error GoTo errorHandler
        Dim sData(,) As String
        If goTranconnect.setContext(False, lErrNo, sErrDescr) = False Then Exit Function
        If Not (goTranconnect.tran.getSecAttribute(msecAttributeId, dtDate, sData, lErrNo, sErrDescr)) Then Exit Function
        Return unPack(sData, lErrNo, sErrDescr)
errorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "getInfo", msOBJECTNAME)
    End Function

    ''' <summary>
    ''' isIdAvailable
    ''' </summary>
    ''' <param name="lErrNo">Returns Error Number</param>
    ''' <param name="sErrDescr">Returns Error Description</param>
    ''' <returns>Availability</returns>
    ''' <remarks>This method takes the randomly generated id stored in SecAttributeId and 
    ''' it is used as the primary key and searches the database to determine if the SecAttributeId is 
    ''' already used. </remarks>
    ''' <example>blnAvailable=isIdAvailable()</example>
    Private Function isIdAvailable(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' Returns False when any row already uses the current id. create loops until this returns
        ' True, and stops when the check could not be completed.
        On Error GoTo errorHandler
        Dim bIdAvailable As Boolean = True
        mbIdCheckFailed = True
        Dim sData(,) As String
        Dim iCount As Integer

        'set the database connection to the transConnect associated with this object
        If goTranconnect.setContext(False, lErrNo, sErrDescr) = False Then GoTo Cleanup

        ' Update reuses the id on each new dated row, so any count above zero means the id is
        ' taken.
        If Not (goTranconnect.tran.countSecAttribute(msecAttributeId, sData, lErrNo, sErrDescr)) Then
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
    ''' <param name="sUserId">UserId of Current User</param>
    ''' <param name="lErrNo">Returns Error Number</param>
    ''' <param name="sErrDescr">Returns Error Description</param>
    ''' <returns>Success/Failure</returns>
    ''' <remarks>This function acts as a Save function to write the new object to the database</remarks>
    ''' <example>persist(oTran,mdteffDate,sUserId)</example>
    Public Function persist(ByRef oTranConnect As TranConnect, ByVal dtBegEffDate As Date, ByVal dteffDate As Date, ByVal sUserId As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' The dtBegEffDate parameter is not read. dteffDate drives every branch. Records that need
        ' no write still return True with their flags cleared.
        On Error GoTo errorHandler
        Dim oRole As Role
        Dim bPersisted As Boolean = False

        ' The flags are captured before anything changes, so the pre-save state survives a failed
        ' save.
        mbSaveIsNew = isNew
        mbSaveIsDeleted = isDeleted
        mbSaveHasChanged = hasChanged
        ' This must precede the changeTimeStamp assignments below, because checkForDirtyRead
        ' compares against it.
        mdtSaveChangeTimeStamp = changeTimeStamp
        mdtSaveBegEffDate = begEffDate

        moTranConnect = oTranConnect

        'deleted
        If isDeleted And Not isNew Then
            ' Deleted is tested first, so a record that is both deleted and changed is retired.
            changeTimeStamp = dteffDate
            userId = sUserId
            If Not retire(dteffDate, lErrNo, sErrDescr) Then GoTo Cleanup
        ElseIf Not isNew And hasChanged Then
            changeTimeStamp = dteffDate
            userId = sUserId
            If Not update(dteffDate, lErrNo, sErrDescr) Then GoTo Cleanup
        ElseIf isNew And Not isDeleted Then
            ' A new record begins on the save date, and its change stamp equals its begin date.
            begEffDate = dteffDate
            changeTimeStamp = dteffDate
            userId = sUserId
            If Not create(begEffDate, lErrNo, sErrDescr) Then GoTo Cleanup
        End If
        ' The flags are cleared only on success. The failure paths jump past this to Cleanup.
        bPersisted = True
        isNew = False
        isDeleted = False
        hasChanged = False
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
        HasChanged = mbSaveHasChanged
        IsDeleted = mbSaveIsDeleted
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
        If moTranConnect.tran.updtSecAttributeEndDate(msecAttributeId, mdtSaveBegEffDate, DateAdd(DateInterval.Second, -1, begEffDate), lErrNo, sErrDescr) Then
            effStatus = "I"
            If moTranConnect.tran.insertSecAttribute(msecAttributeId, mname, mbegEffDate, mendEffDate, muserId, meffStatus, mchangeTimeStamp, theSecApplication.secApplicationId, lErrNo, sErrDescr) Then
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
    ''' <param name="sData"></param>
    ''' <param name="lErrNo">Returns Error Number</param>
    ''' <param name="sErrDescr">Returns Error Description</param>
    ''' <returns>Success/Failure</returns>
    ''' <example>Call unPack</example>
    Private Function unPack(ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' Row 0 in getSecAttribute's order: id, name, begin, end, user, status, stamp, application.
        On Error GoTo errorHandler
        secAttributeId = CInt(sData(0, 0))
        name = sData(1, 0)
        begEffDate = CDate(sData(2, 0))
        endEffDate = CDate(sData(3, 0))
        userId = sData(4, 0)
        effStatus = sData(5, 0)
        changeTimeStamp = CDate(sData(6, 0))
        theSecApplication = New SecApplication
        theSecApplication.secApplicationId = CInt(sData(7, 0))
        isNew = False
        isDeleted = False
        hasChanged = False
        Return True
errorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "unPack", msOBJECTNAME)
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
    ''' <remarks>This routine extracts certain parameters of the SecAttribute from the 
    ''' passed-in data array.  This function is preliminary to performing a dirty-read check.</remarks>
    ''' <example>blnSuccess=unPackDates()</example>
    Private Function unPackDates(ByRef sData(,) As String, ByRef sUserId As String, ByRef sEffStatus As String, ByRef dtChangeTimeStamp As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' Only row 0 is read. Columns 4, 5 and 6 hold user, status and change stamp, matching the
        ' order of the insertSecAttribute arguments.
        On Error GoTo errorHandler
        Dim bUnPacked As Boolean = False
        Dim i As Integer

        ' sData is indexed column first, row second, so dimension 2 counts rows.
        For i = LBound(sData, 2) To UBound(sData, 2)
            ' With more than one row, the outputs are filled from row 0, but the jump to Cleanup
            ' makes the function return False.
            If i > 0 Then GoTo Cleanup
            sUserId = sData(4, i)
            sEffStatus = sData(5, i)
            ' A value CDate cannot parse raises an error. The handler then reports it and the
            ' function returns False.
            dtChangeTimeStamp = CDate(sData(6, i))
        Next

        Return True
Cleanup:
        Exit Function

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
    ''' <remarks>This method updates the SecAttribute File.  It first checks for Dirty Data.
    ''' If the data is modified by another user since the current user last loaded the Object,
    ''' Dirty Data Error is send.  It updates the EndEffDate for the current row in the database 
    ''' and creates a new SecAttribute row in the database.</remarks>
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

        ' The current row is closed before the new row is inserted. A failed close means nothing
        ' is inserted.
        If moTranConnect.tran.updtSecAttributeEndDate(msecAttributeId, mdtSaveBegEffDate, dtPrevEndEffDate, lErrNo, sErrDescr) Then
            ' The new version is always written active.
            effStatus = "A"
            If moTranConnect.tran.insertSecAttribute(msecAttributeId, mname, mbegEffDate, mendEffDate, muserId, meffStatus, mchangeTimeStamp, theSecApplication.secApplicationId, lErrNo, sErrDescr) Then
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


    '@autogen-CodeTemplates-EndTemplate Object_FunctionsOneToMany.txt

    '@autogen-CodeTemplates-EndTemplate Object_FunctionsManyToOne.txt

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
    Public Property bIsDeleted() As Boolean
        Get
            bIsDeleted = mbIsDeleted
        End Get
        Set(ByVal Value As Boolean)
            mbIsDeleted = Value
        End Set
    End Property

    '@autogen-CodeTemplates-EndTemplate PublicProperty
    '@autogen-CodeTemplates-PublicProperty Begin bIsNew
    Public Property bIsNew() As Boolean
        Get
            bIsNew = mbIsNew
        End Get
        Set(ByVal Value As Boolean)
            mbIsNew = Value
        End Set
    End Property

    '@autogen-CodeTemplates-EndTemplate PublicProperty
    '@autogen-CodeTemplates-PublicProperty Begin bHasChanged
    Public Property bHasChanged() As Boolean
        Get
            bHasChanged = mbHasChanged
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
    '@autogen-CodeTemplates-PublicProperty Begin secAttributeId
    Public Property secAttributeId() As Integer
        Get
            secAttributeId = msecAttributeId
        End Get
        Set(ByVal Value As Integer)
            msecAttributeId = Value
        End Set
    End Property

    '@autogen-CodeTemplates-EndTemplate PublicProperty
    Public Property isNew() As Boolean
        Get
            isNew = mbIsNew
        End Get
        Set(ByVal Value As Boolean)
            mbIsNew = Value
        End Set
    End Property

    ''' <summary>
    ''' Shares mbIsDeleted with bIsDeleted.
    ''' </summary>
    Public Property isDeleted() As Boolean
        Get
            isDeleted = mbIsDeleted
        End Get
        Set(ByVal Value As Boolean)
            mbIsDeleted = Value
        End Set
    End Property

    ''' <summary>
    ''' Shares mbHasChanged with bHasChanged, but only this setter clears isDeleted.
    ''' </summary>
    Public Property hasChanged() As Boolean
        Get
            hasChanged = mbHasChanged
        End Get
        Set(ByVal Value As Boolean)
            ' Marking a record changed un-deletes it, so a record deleted and then changed
            ' persists as an update. Setting False leaves isDeleted alone.
            If Value = True Then isDeleted = False
            mbHasChanged = Value
        End Set
    End Property

End Class
