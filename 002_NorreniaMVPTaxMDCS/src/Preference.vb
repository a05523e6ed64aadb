' Holds one user's preference settings and tracks changes to them so they can be written back
' through the transaction layer. Most setters raise hasChanged only when the new value differs
' from the stored one. persist uses that flag together with isNew and isDeleted to choose update,
' create or no write at all. Reads go through the shared goTranconnect, while create and update
' write through moTranConnect, which persist sets only for the length of its own call. unPack
' loads a row into the object and then clears the change flags. The linked working-year calendar
' is fetched by id or by tax year as needed.
Option Strict On
Option Explicit On

Imports Norrenia.MVPTax.MD.TR
Imports Norrenia.MVPTax.MD.PS

''' <summary>
''' Besides the tracked settings, each instance owns a CustomerInfo and a UserProfile whose ids go
''' to the database on create and can be set by unPack.
''' </summary>
Public Class Preference
    Private mpreferenceId As Integer

    Private mactivebarLayoutPath As String

    Private mstartUpFunction As String

    Private mkeepFormsVisible As Integer

    Private mmaximizeForm As Integer

    Private muserId As String

    Private mchangeTimeStamp As Date

    Private mbHasChanged As Boolean

    Private mbIsNew As Boolean

    Private mbIsDeleted As Boolean

    Private mbSaveIsNew As Boolean

    Private mbSaveIsDeleted As Boolean

    Private mbSaveHasChanged As Boolean

    Private mdtSaveChangeTimeStamp As Date

    Private mdtSaveBegEffDate As Date

    Private mbSaveSetting As Boolean

    'UPGRADE_NOTE: Const msOBJECTNAME ist jetzt als privat deklariert. Klicken Sie hier, um weitere Informationen zu erhalten. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
    Private Const msOBJECTNAME As String = "Preferences"

    ''' <summary>
    ''' The constructor fills this and mtheUserProfile, so unPack can set their ids and create can
    ''' read them without first assigning new objects.
    ''' </summary>
    Private mtheCustomerInfo As CustomerInfo
    Private mtheUserProfile As UserProfile
    Private moErrorHandler As ErrorHandler
    ''' <summary>
    ''' Set by persist on entry and cleared on exit. create and update read moTranConnect.tran, so
    ''' they need it set, which within this class happens only inside persist.
    ''' </summary>
    Private moTranConnect As TranConnect
    Private mmyWorkingYear As MVPCalendar
    ''' <summary>
    ''' Defaults to 0 until storePreference or unPack assigns a value.
    ''' </summary>
    Private mlogSQLQuery As Integer = 0
    Private mfindResultLimit As Integer


    ''' <summary>
    ''' A new object starts as unsaved and savable, so a first persist call takes the create branch.
    ''' </summary>
    Public Sub New()
        Me.isNew = True
        Me.saveSetting_Renamed = True
        mtheCustomerInfo = New CustomerInfo
        mtheUserProfile = New UserProfile
    End Sub

    Public Property findResultLimit() As Integer
        Get
            findResultLimit = mfindResultLimit
        End Get

        Set(ByVal Value As Integer)

            ' Only a real change raises the flag. For example, setting 50 when the limit is
            ' already 50 leaves hasChanged as it was.
            If mfindResultLimit <> Value Then
                mfindResultLimit = Value
                hasChanged = True
            End If

        End Set
    End Property


    Public Property logSQLQuery() As Integer
        Get
            'return the property value
            logSQLQuery = mlogSQLQuery
        End Get

        Set(ByVal Value As Integer)

            If mlogSQLQuery <> Value Then
                mlogSQLQuery = Value
                hasChanged = True
            End If

        End Set
    End Property

    Public Property myWorkingYear() As MVPCalendar
        Get
            'return the property value
            myWorkingYear = mmyWorkingYear
        End Get
        Set(ByVal Value As MVPCalendar)

            ' Change detection compares calendarId, not the object reference. A different object
            ' with the same id is stored without raising the flag, and assigning Nothing clears
            ' the calendar without raising it either.
            If Not Value Is Nothing Then
                If mmyWorkingYear Is Nothing Then
                    hasChanged = True
                ElseIf mmyWorkingYear.calendarId <> Value.calendarId Then
                    hasChanged = True
                End If
            End If

            mmyWorkingYear = Value

        End Set
    End Property

    Public Property theCustomerInfo() As CustomerInfo

        Get
            'return the property value
            theCustomerInfo = mtheCustomerInfo
        End Get
        Set(ByVal Value As CustomerInfo)

            If Not Value Is Nothing Then

                ' OrElse stops the check when there is no current object, so the first non-Nothing
                ' assignment always marks a change.
                If mtheCustomerInfo Is Nothing OrElse mtheCustomerInfo.customerInfoId <> Value.customerInfoId Then

                    hasChanged = True

                End If

            End If


            mtheCustomerInfo = Value

        End Set
    End Property

    Public Property theUserProfile() As UserProfile
        Get
            'return the property value
            theUserProfile = mtheUserProfile
        End Get
        Set(ByVal Value As UserProfile)

            If Not Value Is Nothing Then

                ' Same rule as theCustomerInfo: the flag is raised only for a non-Nothing value
                ' whose UserProfileId differs from the current one, or when there was none before.
                If mtheUserProfile Is Nothing OrElse mtheUserProfile.UserProfileId <> Value.UserProfileId Then

                    hasChanged = True

                End If
            End If

            mtheUserProfile = Value

        End Set
    End Property

    Public Property saveSetting_Renamed() As Boolean

        Get
            ' The getter itself clears the stored flag for the "sa" user, so a True set earlier is
            ' lost on the next read. It reads theUserProfile, which must not be Nothing at that
            ' point.
            If Me.theUserProfile.UserExternalId = "sa" Then
                mbSaveSetting = False
            End If

            saveSetting_Renamed = mbSaveSetting
        End Get

        Set(ByVal Value As Boolean)
            mbSaveSetting = Value
        End Set
    End Property

    Public Property isDeleted() As Boolean
        Get
            'return the property value
            isDeleted = mbIsDeleted
        End Get
        Set(ByVal Value As Boolean)

            mbIsDeleted = Value

        End Set
    End Property

    Public Property isNew() As Boolean
        Get
            'return the property value
            isNew = mbIsNew
        End Get
        Set(ByVal Value As Boolean)

            mbIsNew = Value

        End Set
    End Property

    ''' <summary>
    ''' Plain flag. Setters above raise it, while unPack, persist and clone reset or copy it
    ''' directly.
    ''' </summary>
    Public Property hasChanged() As Boolean
        Get
            'return the property value
            hasChanged = mbHasChanged
        End Get
        Set(ByVal Value As Boolean)

            mbHasChanged = Value

        End Set
    End Property

    ''' <summary>
    ''' Not change-tracked, because persist assigns the timestamp and user id just before it writes.
    ''' </summary>
    Public Property changeTimeStamp() As Date
        Get
            'return the property value
            changeTimeStamp = mchangeTimeStamp
        End Get
        Set(ByVal Value As Date)

            mchangeTimeStamp = Value

        End Set
    End Property

    Public Property userId() As String
        Get
            'return the property value
            userId = muserId
        End Get
        Set(ByVal Value As String)

            muserId = Value

        End Set
    End Property

    Public Property maximizeForm() As Integer
        Get
            'return the property value
            maximizeForm = mmaximizeForm
        End Get
        Set(ByVal Value As Integer)

            If mmaximizeForm <> Value Then
                hasChanged = True
                mmaximizeForm = Value
            End If

        End Set
    End Property


    Public Property keepFormsVisible() As Integer
        Get
            'return the property value
            keepFormsVisible = mkeepFormsVisible
        End Get
        Set(ByVal Value As Integer)

            If mkeepFormsVisible <> Value Then
                hasChanged = True
                mkeepFormsVisible = Value
            End If

        End Set
    End Property

    Public Property startUpFunction() As String
        Get
            'return the property value
            startUpFunction = mstartUpFunction
        End Get
        Set(ByVal Value As String)

            ' VB string comparison treats Nothing and "" as equal, so changing from Nothing to ""
            ' does not count as a change.
            If mstartUpFunction <> Value Then
                hasChanged = True
                mstartUpFunction = Value
            End If

        End Set
    End Property

    Public Property activebarLayoutPath() As String
        Get
            'return the property value
            activebarLayoutPath = mactivebarLayoutPath
        End Get
        Set(ByVal Value As String)

            If mactivebarLayoutPath <> Value Then
                hasChanged = True
                mactivebarLayoutPath = Value
            End If

        End Set
    End Property

    Public Property preferenceId() As Integer
        Get
            'return the property value
            preferenceId = mpreferenceId
        End Get
        Set(ByVal Value As Integer)

            ' create assigns random ids through this setter, which raises hasChanged. persist
            ' clears the flag after a successful create.
            If mpreferenceId <> Value Then
                hasChanged = True
                mpreferenceId = Value
            End If

        End Set
    End Property



    ''' <summary>
    ''' Returns 0 when no working-year calendar is linked.
    ''' </summary>
    Public Function getWorkingYear() As Integer

        If mmyWorkingYear Is Nothing Then
            Return 0
        Else
            Return mmyWorkingYear.taxYear
        End If

    End Function

    ''' <summary>
    ''' The copy gets the scalar settings and the three state flags. Its CustomerInfo and
    ''' UserProfile are the fresh ones from its own constructor, and it has no working year.
    ''' logSQLQuery, findResultLimit and saveSetting_Renamed are not copied. On error the result is
    ''' Nothing.
    ''' </summary>
    Public Function clone(Optional ByRef lErrNo As Integer = Nothing, Optional ByRef sErrDescr As String = "") As Preference
        On Error GoTo Function_Error

        Dim oNewPreference As New Preference

        With oNewPreference

            .activebarLayoutPath = Me.activebarLayoutPath
            .changeTimeStamp = Me.changeTimeStamp
            .keepFormsVisible = Me.keepFormsVisible
            .maximizeForm = Me.maximizeForm
            .preferenceId = Me.preferenceId
            .startUpFunction = Me.startUpFunction
            .userId = Me.userId
            .isDeleted = Me.isDeleted
            .isNew = Me.isNew
            ' hasChanged is copied last because the tracked setters above have already raised the
            ' flag on the new object. This assignment restores the source's value.
            .hasChanged = Me.hasChanged


        End With

        'Return the object...
        clone = oNewPreference
        GoTo Function_Exit

Function_Error:
        validateError(moErrorHandler, lErrNo, sErrDescr, "clone", msOBJECTNAME)
Function_Exit:
        ' Only the local variable is cleared. The function result already refers to the copy, so
        ' the caller still receives it.
        oNewPreference = Nothing

    End Function

    Public Function create(Optional ByRef lErrNo As Integer = Nothing, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo Function_Error


        Dim iMyCalendarId As Integer

        'Using the Random class, we make random # identifiers for the new
        ' preference until the system says they're available.
        Dim oRand As Random = New Random() 'Instantiating the Random class
        'Making sure preferenceId is available
        Do 'Begin loop

            ' Random.Next returns a non-negative Integer below Integer.MaxValue. The loop repeats
            ' until isIdAvailable reports that no stored preference uses the id.
            preferenceId = oRand.Next
        Loop While isIdAvailable(lErrNo, sErrDescr) = False

        ' Without a working year the calendar id sent is 0, the same value unPack treats as having
        ' no calendar.
        If Not Me.myWorkingYear Is Nothing Then
            iMyCalendarId = Me.myWorkingYear.calendarId
        End If

        ' The insert needs moTranConnect set by persist, plus non-Nothing theCustomerInfo and
        ' theUserProfile. A failed insert leaves create as False.
        If Not (moTranConnect.tran.insertPreference(mpreferenceId, mactivebarLayoutPath, mstartUpFunction, mkeepFormsVisible, mmaximizeForm, muserId, mchangeTimeStamp, mtheCustomerInfo.customerInfoId, mtheUserProfile.UserProfileId, iMyCalendarId, mlogSQLQuery, mfindResultLimit, lErrNo, sErrDescr)) Then GoTo Function_Exit

        create = True
        GoTo Function_Exit

Function_Error:
        validateError(moErrorHandler, lErrNo, sErrDescr, "create", msOBJECTNAME)
Function_Exit:
        oRand = Nothing

    End Function

    ''' <summary>
    ''' Loads the preference stored for a fixed user profile id. If that lookup fails, the function
    ''' still returns True and the fields keep their values. Only a failed context setup, a failed
    ''' unPack or an error returns False.
    ''' </summary>
    Public Function getDefaultInfo(Optional ByRef lErrNo As Integer = Nothing, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo Function_Error
        Dim ConvertedTo2Dim(,) As String

        'Setting the transaction connection context
        If Not goTranconnect.setContext(False, lErrNo, sErrDescr) Then Exit Function

        If (goTranconnect.tran.getPreferenceByUserProfileId(1011, ConvertedTo2Dim, lErrNo, sErrDescr)) Then
            If Not (unPack(Me, ConvertedTo2Dim, Nothing, lErrNo, sErrDescr)) Then Exit Function
        End If

        Return True

Function_Error:
        validateError(moErrorHandler, lErrNo, sErrDescr, "getDefaultInfo", msOBJECTNAME)

    End Function

    ''' <summary>
    ''' Looks up the preference by the current theUserProfile's id. A failed context or lookup exits
    ''' with False. Otherwise the result is the result of unPack, which also overwrites
    ''' UserProfileId with the stored value.
    ''' </summary>
    Public Function getInfoByUserProfileId(Optional ByRef lErrNo As Integer = Nothing, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo Function_Error
        Dim ConvertedTo2Dim(,) As String

        'Setting the transaction connection context
        If Not goTranconnect.setContext(False, lErrNo, sErrDescr) Then Exit Function

        If Not (goTranconnect.tran.getPreferenceByUserProfileId(mtheUserProfile.UserProfileId, ConvertedTo2Dim, lErrNo, sErrDescr)) Then Exit Function

        Return unPack(Me, ConvertedTo2Dim, Nothing, lErrNo, sErrDescr)

Function_Error:
        validateError(moErrorHandler, lErrNo, sErrDescr, "getInfoByUserProfileId", msOBJECTNAME)
    End Function

    ''' <summary>
    ''' Returns Nothing when no user profile is linked. The error arguments are never written.
    ''' </summary>
    Public Function getUserExternalId(Optional ByRef lErrNo As Integer = Nothing, Optional ByRef sErrDescr As String = "") As String
        If Not Me.theUserProfile Is Nothing Then

            Return Me.theUserProfile.UserExternalId
        End If
    End Function

    ''' <summary>
    ''' The result starts as True, so an early exit after a failed context or count call, or an
    ''' error, also reports the id as available.
    ''' </summary>
    Private Function isIdAvailable(Optional ByRef lErrNo As Integer = Nothing, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo Function_Error

        Dim ConvertedTo2Dim(,) As String
        Dim iRows As Integer
        isIdAvailable = True

        'Setting the transaction connection context
        If Not goTranconnect.setContext(False, lErrNo, sErrDescr) Then Exit Function

        If Not (goTranconnect.tran.countPreferenceId(mpreferenceId, ConvertedTo2Dim, lErrNo, sErrDescr)) Then Exit Function
        ' Cell (0, 0) holds the count of stored preferences with this id. Any count above 0 means
        ' the id is taken.
        iRows = CInt(ConvertedTo2Dim(0, 0))
        If iRows > 0 Then
            Return False
        End If

        Exit Function
Function_Error:
        validateError(moErrorHandler, lErrNo, sErrDescr, "isIdAvailable", msOBJECTNAME)

    End Function


    ''' <summary>
    ''' Returns True after a write or a deliberate skip, and False when create or update fails or an
    ''' error occurs. The change flags are cleared only on the True path. When dtEffDate is omitted,
    ''' the stamp is Date's default value.
    ''' </summary>
    Public Function persist(ByRef oTranConnect As TranConnect, Optional ByVal iTaxYear As Integer = Nothing, Optional ByVal dtEffDate As Date = Nothing, Optional ByVal sUserId As String = "", Optional ByRef lErrNo As Integer = Nothing, Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo Function_Error

        moTranConnect = oTranConnect

        ' With saving turned off, nothing is written, yet the flow still reaches
        ' Function_Continue. The flags are reset and True is returned.
        If Not Me.saveSetting_Renamed Then
        Else
            ' An existing object with changes is stamped and updated. A new object not marked
            ' deleted is stamped and created. Any other state, such as an unchanged existing
            ' object or a new one marked deleted, writes nothing.
            If isNew = False And hasChanged() Then
                changeTimeStamp = dtEffDate
                userId = sUserId
                If update(lErrNo, sErrDescr) = True Then
                    GoTo Function_Continue
                Else
                    GoTo Function_Exit
                End If
            ElseIf isNew = True And isDeleted = False Then
                changeTimeStamp = dtEffDate
                userId = sUserId
                If create(lErrNo, sErrDescr) = False Then
                    GoTo Function_Exit
                End If
            Else
                GoTo Function_Continue
            End If

        End If

' Clearing the flags here makes the next persist call skip this object unless a setter marks it
' changed again.
Function_Continue:

        persist = True
        isNew = False
        isDeleted = False
        hasChanged = False

        GoTo Function_Exit

Function_Error:
        validateError(moErrorHandler, lErrNo, sErrDescr, "persist", msOBJECTNAME)
Function_Exit:
        ' Dropping the connection means create and update cannot reach moTranConnect.tran again
        ' until the next persist call sets it.
        moTranConnect = Nothing

    End Function

    ''' <summary>
    ''' Applies the passed settings through the tracked setters, then makes sure the working year
    ''' matches iTaxYear. It writes nothing to the database, so persist must be called afterwards to
    ''' save.
    ''' </summary>
    Public Function storePreference(ByVal iTaxYear As Integer, ByVal iKeepFormsVisible As Integer, ByVal iMaximizeForm As Integer, ByVal sStartUpFunction As String, ByVal bSaveSetting As Boolean, ByVal iLogSQLQuery As Integer, ByVal lFindResultLimit As Integer, Optional ByRef lErrNo As Integer = Nothing, Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo Function_Error

        'Update the protected member data with the passed-in data...
        Me.keepFormsVisible = iKeepFormsVisible
        Me.maximizeForm = iMaximizeForm
        Me.startUpFunction = sStartUpFunction
        Me.saveSetting_Renamed = bSaveSetting
        Me.logSQLQuery = iLogSQLQuery
        Me.findResultLimit = lFindResultLimit

        ' An empty calendar stands in when none is linked, so the taxYear comparison below has an
        ' object to read.
        If Me.myWorkingYear Is Nothing Then

            Me.myWorkingYear = New MVPCalendar

        End If

        ' This reads as (taxYear <> iTaxYear) = True. For example, a working year of 2020 with
        ' iTaxYear 2021 loads the calendar for 2021. If that load fails, the result is False, but
        ' the settings set above stay changed.
        If Me.myWorkingYear.taxYear <> iTaxYear = True Then
            Dim oMyCalendar As New MVPCalendar
            oMyCalendar.taxYear = iTaxYear
            If oMyCalendar.getMyInfoByTaxYear(lErrNo, sErrDescr) = False Then
                Exit Function
            Else
                Me.myWorkingYear = oMyCalendar
            End If
        End If

        storePreference = True

        Exit Function

Function_Error:
        validateError(moErrorHandler, lErrNo, sErrDescr, "storePreference", msOBJECTNAME)

    End Function

    ''' <summary>
    ''' Field order in the first dimension: 0 id, 1 layout path, 2 startup function, 3
    ''' keepFormsVisible, 4 maximizeForm, 5 userId, 6 timestamp, 7 customer info id, 8 user profile
    ''' id, 9 calendar id, 10 logSQLQuery, 11 findResultLimit. CShort on fields 3, 4 and 10
    ''' overflows outside -32768 through 32767.
    ''' </summary>
    Public Function unPack(ByRef oPreference As Preference, ByRef sData(,) As String, ByVal iIndex As Integer, Optional ByRef lErrNo As Integer = Nothing, Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo Function_Error

        Dim iCalendarId As Integer

        ' theCustomerInfo and theUserProfile must be non-Nothing here, because their ids are
        ' written through them.
        With oPreference

            .activebarLayoutPath = sData(1, iIndex)
            .changeTimeStamp = CDate(sData(6, iIndex))
            .keepFormsVisible = CShort(sData(3, iIndex))
            .maximizeForm = CShort(sData(4, iIndex))
            .preferenceId = CInt(sData(0, iIndex))
            .startUpFunction = sData(2, iIndex)
            .theCustomerInfo.customerInfoId = CInt(sData(7, iIndex))
            .theUserProfile.UserProfileId = CInt(sData(8, iIndex))
            .userId = sData(5, iIndex)
            .logSQLQuery = CShort(sData(10, iIndex))
            .findResultLimit = CInt(sData(11, iIndex))

            iCalendarId = CInt(sData(9, iIndex))
            ' A calendar id of 0 means no working year, and any existing myWorkingYear is left
            ' unchanged. A non-zero id loads the full calendar by id.
            If iCalendarId <> 0 Then
                .myWorkingYear = New MVPCalendar
                .myWorkingYear.calendarId = CInt(sData(9, iIndex))
                ' If the calendar lookup fails, the function exits with False before the flags are
                ' cleared below. The object then stays marked as changed, with the fields already
                ' set.
                If .myWorkingYear.getMyInfoById(lErrNo, sErrDescr) = False Then Exit Function
            End If

            ' The setters above raised hasChanged, so both flags are reset to make a freshly
            ' loaded object count as saved and unchanged.
            .isNew = False
            .hasChanged = False

        End With

        Return True

Function_Error:
        validateError(moErrorHandler, lErrNo, sErrDescr, "unpack", msOBJECTNAME)
    End Function

    ''' <summary>
    ''' Sends the tracked settings and calendar id for the current preferenceId. The customer info
    ''' and user profile ids are not part of this call. moTranConnect must be set, which persist
    ''' takes care of.
    ''' </summary>
    Public Function update(Optional ByRef lErrNo As Integer = Nothing, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo Function_Error

        Dim iMyCalendarId As Integer

        If Not Me.myWorkingYear Is Nothing Then
            iMyCalendarId = Me.myWorkingYear.calendarId
        End If

        If Not (moTranConnect.tran.updtPreference(mpreferenceId, mactivebarLayoutPath, mstartUpFunction, mkeepFormsVisible, mmaximizeForm, muserId, mchangeTimeStamp, iMyCalendarId, mlogSQLQuery, mfindResultLimit, lErrNo, sErrDescr)) Then Exit Function

        Return True

Function_Error:
        validateError(moErrorHandler, lErrNo, sErrDescr, "update", msOBJECTNAME)
    End Function

    ''' <summary>
    ''' Publishes this instance through the shared goPreference variable, replacing whatever
    ''' instance it held before.
    ''' </summary>
    Public Sub setBRPreference()
        goPreference = Me
    End Sub
End Class
