Option Strict Off
Option Explicit On
Imports Norrenia.MVPTax.MD.CS
Public Class OfficeHolder
    '~header/function///////////////////////////////////////////////////////////////
    ' Properties:
    '   theCountyParameter       - specifies county parameter for this object
    '   theParty                 - specifies associated party for this object
    '   isDeleted                - has the object been marked for deletion
    '   hasChanged               - has the object been modified
    '   isNew                    - is the object new
    '   colOfficeHolder          - hooks the collection of objects into this object
    '   changeTimeStmp           - timestamp for most recent db access
    '   effStatus                - effective status for this record
    '   userId                   - current operator
    '   officePartyType          - office holders office party type
    '   endEffDate               - end of the date range for validity
    '   begEffDate               - beginning of the date range for validity
    '   endTaxYear               - end of the span of tax years for which this
    '                              row is valid
    '   begTaxYear               - starting tax year at which point this row is
    '                              valid
    '   officeHolderId           - oracle generated identifier
    '
    ' Methods:
    '   persist                  - saves object to database depending on the
    '                              object's state (relative to the database)
    '   resetSavedValues         - restores logical values which the object had
    '                              prior to profile screen persist
    '   fillParty                - sets all of the client party values on the
    '                              object from the screen
    '   storeParty               - sets the party object on this object to the
    '                              values obtained from the client
    '   getInfo                  - gets this object given the passed parameters
    '   getAllInfoByCountyParameter    - gets all offices of type office holder
    '                              for the passed county parameter object
    '
    '   getTaxBillData           - retrieves tax bill display data for this
    '                              specific officeholder
    '   unPack                   - sets object values from passed variant array
    '   unPackDates              - sets specific time varying values on the object
    '                              based on a time frame or date range
    '   update                   - pushes an update to the database from this
    '                              object instance
    '   checkForDirtyRead        - determines if this object has been modifed
    '                              by a third party
    '   create                   - inserts a record to the database from this
    '                              object instance
    '   isIdAvailable            - random number geneator subordinate test
    '                              to determine if a given office holder id is
    '                              already in use
    '   retire                   - retires this object's record at the database
    '                              to effectively make it inactive, or
    '                              non current
    '
    '******************************************************************************

    Private mofficeHolderId As Integer                    'data object variables
    Private mbegTaxYear As Integer
    Private mendTaxYear As Integer
    Private mbegEffDate As Date
    Private mendEffDate As Date
    Private mofficePartyType As Integer
    Private muserId As String
    Private meffStatus As String
    Private mchangeTimeStamp As Date

    Private mtheCountyParameter As CountyParameter        'association variables
    Private mcolOfficeHolder As Collection
    Private mtheParty As Party

    'object state control
    Private mbIsNew As Boolean                        'new object flag
    Private mbHasChanged As Boolean                   'object modification flag
    Private mbIsDeleted As Boolean                    'current object deleted flag

    'form control variables that over ride the base state variables
    Private mbSaveIsNew As Boolean
    Private mbSaveHasChanged As Boolean
    Private mbSaveIsDeleted As Boolean
    ''' <summary>
    ''' This is also the baseline timestamp that checkForDirtyRead compares with the database.
    ''' </summary>
    Private mdtSaveChangeTimeStamp As Date
    Private mdtSaveBegEffDate As Date
    Private mlSaveBegTaxYear As Integer

    'module level object reference to pass on through persist method
    Private moTranConnect As TranConnect              'oracle database connection

    Private moErrorHandler As ErrorHandler            'handles errors
    'name of collection item class cannot be modified if used in a look up list

    Private Const msOBJECTNAME As String = "OfficeHolder"

    'note restriction on primary key is changes to primary key cannot be propagated
    'back to linked tables that join via the changed primary key value

    Public Sub New()
        'a newly constructed object has not been saved yet
        isNew = True
    End Sub

    Public Property theCountyParameter() As CountyParameter
        Get
            'return the reference to the county parameters that localize this data
            'instance
            '
            theCountyParameter = mtheCountyParameter
        End Get
        Set(ByVal Value As CountyParameter)
            'set the reference to the county parameters that localize this data
            'instance
            '
            mtheCountyParameter = Value
        End Set
    End Property
    Public Property theParty() As Party
        Get
            'return the party in this relationship
            '
            theParty = mtheParty
        End Get
        Set(ByVal Value As Party)
            'set the party in this relationship
            '
            'if the party being set is different than the current party then
            'set the changed flag and persist the new party
            If Not Value Is Nothing Then
                ' hasChanged is set only when a different partyId is assigned, or when the first
                ' party is set. Setting Nothing never flags a change, but it still replaces the
                ' reference.
                If Not mtheParty Is Nothing Then
                    If Not Value.partyId = mtheParty.partyId Then
                        hasChanged = True
                    End If
                Else
                'mtheParty is nothing which indicates this is a new Office Holder
                    hasChanged = True
                End If
            End If

            mtheParty = Value
        End Set
    End Property
    Public Property isDeleted() As Boolean
        Get
            'return true if the object is marked for delete
            '
            isDeleted = mbIsDeleted
        End Get
        Set(ByVal Value As Boolean)
            'set the flag if the object is marked for delete
            '
            mbIsDeleted = Value
        End Set
    End Property
    Public Property hasChanged() As Boolean
        Get
            'return true if the object properties were modified since the initial
            'fill
            '
            hasChanged = mbHasChanged
        End Get
        Set(ByVal Value As Boolean)
            'set the flag if the object properties were modified since the
            'initial fill
            '
            mbHasChanged = Value

            'hanlde a change of status
            If mbHasChanged Then
                ' Setting hasChanged True also clears isDeleted, so an edit made after marking for
                ' delete cancels the pending retire. Setting it False leaves isDeleted alone.
                isDeleted = False
            End If
        End Set
    End Property
    Public Property isNew() As Boolean
        Get
            'return true if the object has not yet been saved to the database
            '
            isNew = mbIsNew
        End Get
        Set(ByVal Value As Boolean)
            'set the flag if the object has not yet been saved to the database
            '
            mbIsNew = Value
        End Set
    End Property
    Public ReadOnly Property colOfficeHolder() As Collection
        Get
            'return the collection of OfficeHolder objects
            '
            colOfficeHolder = mcolOfficeHolder
        End Get
    End Property
    ''' <summary>
    ''' Apart from officePartyType and theParty, the setters in this class never set hasChanged.
    ''' Changing only dates, tax years, status or user id does not make persist write a row.
    ''' </summary>
    Public Property changeTimeStamp() As Date
        Get
            'most recent db access of data in this object
            changeTimeStamp = mchangeTimeStamp
        End Get
        Set(ByVal Value As Date)
            mchangeTimeStamp = Value
        End Set
    End Property
    Public Property effStatus() As String
        Get
            'current effective status for this object
            effStatus = meffStatus
        End Get
        Set(ByVal Value As String)
            meffStatus = Value
        End Set
    End Property
    Public Property userId() As String
        Get
            'operator which modified this object
            userId = muserId
        End Get
        Set(ByVal Value As String)
            muserId = Value
        End Set
    End Property
    Public Property officePartyType() As Integer
        Get
            'type of office holder which each instance of this object represents
            officePartyType = mofficePartyType
        End Get
        Set(ByVal Value As Integer)
            ' Only a different value flags a change. Assigning the current value is ignored.
            If Value <> mofficePartyType Then
                hasChanged = True
                mofficePartyType = Value
            End If
        End Set
    End Property
    Public Property endEffDate() As Date
        Get
            'end of the range of effective dates
            endEffDate = mendEffDate
        End Get
        Set(ByVal Value As Date)
            mendEffDate = Value
        End Set
    End Property
    Public Property begEffDate() As Date
        Get
            'start of the range of effective dates
            begEffDate = mbegEffDate
        End Get
        Set(ByVal Value As Date)
            mbegEffDate = Value
        End Set
    End Property
    Public Property endTaxYear() As Integer
        Get
            'end of the range of tax years in which this row of data is valid
            endTaxYear = mendTaxYear
        End Get
        Set(ByVal Value As Integer)
            mendTaxYear = Value
        End Set
    End Property
    Public Property begTaxYear() As Integer
        Get
            'start of the range of tax years for which this row of data is valid
            begTaxYear = mbegTaxYear
        End Get
        Set(ByVal Value As Integer)
            mbegTaxYear = Value
        End Set
    End Property
    ''' <summary>
    ''' All time-varying rows of one holder share this id. update and retire insert new rows under
    ''' the same id.
    ''' </summary>
    Public Property officeHolderId() As Integer
        Get
            'identifier corresponding to the key field on this table - not nec.
            'now a single value because of time varying possibilities in the db
            'oracle generated
            officeHolderId = mofficeHolderId
        End Get
        Set(ByVal Value As Integer)
            mofficeHolderId = Value
        End Set
    End Property

    ''' <summary>
    ''' This reads through goTranConnect, not the moTranConnect passed to persist. The count comes
    ''' back in asList(0, 0), and any count above zero means the id is taken.
    ''' </summary>
    Private Function isIdAvailable(Optional ByRef lErrNo As Integer = Nothing, Optional ByRef sErrDescr As String = "") As Boolean
        Dim asList(,) As String
        Dim lCount As Integer
        '~purpose: used to determine if the id is already being used in the table

        On Error GoTo ErrLabel

        'assume id is available
        isIdAvailable = True

        'set the database connection
        'count the rows that use this id
        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then GoTo ExitLabel
        If Not goTranConnect.tran.countOfficeHolderId(mofficeHolderId, asList, lErrNo, sErrDescr) Then GoTo ExitLabel

        'check for any rows which already use this id
        lCount = CInt(asList(0, 0))
        If lCount > 0 Then
            isIdAvailable = False
        End If
        Exit Function

ErrLabel:
        ' isIdAvailable was already set True before the error, so callers must check lErrNo to
        ' tell a free id from a failed check.
        validateError(moErrorHandler, lErrNo, sErrDescr, "isIdAvailable", msOBJECTNAME)
ExitLabel:
    End Function
    Public Function persist(ByRef oTranConnect As TranConnect, ByVal iTaxYear As Integer, ByVal dtEffDate As Date, ByVal sUserId As String, Optional ByRef lErrNo As Integer = Nothing, Optional ByRef sErrDescr As String = "") As Boolean
        '~purpose: this the basic persist logic for the object. what state the
        'object is branched on dictates what type of database update its going
        'to get
        On Error GoTo ErrLabel

        'set the default return value for those persistors that do not set it
        persist = False

        'save the state of the object tracking variables so that if the form
        'makes changes to the object during persist, the object takes care
        'of this functionality
        mbSaveIsNew = isNew
        ' These copies must be taken before the branches below overwrite changeTimeStamp and
        ' begEffDate. mdtSaveChangeTimeStamp is the baseline checkForDirtyRead compares against,
        ' and resetSavedValues restores all six values if the form undoes the save.
        mbSaveIsDeleted = isDeleted
        mbSaveHasChanged = hasChanged
        mdtSaveChangeTimeStamp = changeTimeStamp
        mdtSaveBegEffDate = begEffDate
        mlSaveBegTaxYear = begTaxYear

        'persist the party first since the office holder depends on it.
        If Not theParty.Persist(oTranConnect, iTaxYear, dtEffDate, sUserId, lErrNo, sErrDescr) Then
            GoTo ExitLabel
        End If

        ' retire, update and create all write through moTranConnect, so it must be set before
        ' them. A record that is both new and deleted, or unchanged, takes none of the branches
        ' below but still returns True and has its flags cleared.
        moTranConnect = oTranConnect

        'set the iabo variables and call the appropriate action
        If isDeleted And Not isNew Then
            ' retire and update close the old row one second before this new begEffDate.
            begEffDate = dtEffDate
            changeTimeStamp = dtEffDate
            userId = sUserId

            If Not retire(iTaxYear, lErrNo, sErrDescr) Then GoTo ExitLabel
        ElseIf Not isNew And hasChanged Then
            begEffDate = dtEffDate
            changeTimeStamp = dtEffDate
            userId = sUserId

            If Not update(iTaxYear, lErrNo, sErrDescr) Then GoTo ExitLabel
        ElseIf isNew And Not isDeleted Then
            begEffDate = dtEffDate
            changeTimeStamp = dtEffDate
            userId = sUserId

            If Not create(iTaxYear, lErrNo, sErrDescr) Then GoTo ExitLabel
        End If

        ' The flags are cleared only on success. After a failed save they keep their values, so
        ' the next persist attempts the same action.
        persist = True
        isNew = False
        isDeleted = False
        hasChanged = False
        Exit Function

ErrLabel:
        validateError(moErrorHandler, lErrNo, sErrDescr, "persist", msOBJECTNAME)
ExitLabel:
    End Function
    Private Function retire(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = Nothing, Optional ByRef sErrDescr As String = "") As Boolean
        '~purpose: add a new row and close out the endEffDate and endTaxYear on
        'the old row as part of this procedure
        Dim lBegTaxYear As Integer
        Dim sEffStatus As String
        Dim sUserId As String
        Dim dtChangeTimeStamp As Date
        Dim dtEndEffDate As Date
        Dim bHasDirtyRead As Boolean

        On Error GoTo ErrLabel

        'assume update unsuccessful
        retire = False

        'detemine what the new beg tax year will be
        If Not goCalendar.obtainBegTaxYearUpdate(begTaxYear, iTaxYear, lBegTaxYear, lErrNo, sErrDescr) Then Exit Function

        'do a dirty read. This checks to see that somebody else has not
        'changed the database since the original read
        bHasDirtyRead = checkForDirtyRead(iTaxYear, sUserId, sEffStatus, dtChangeTimeStamp, lErrNo, sErrDescr)
        ' On a dirty read the function returns False with lErrNo = -100000. The old row has not
        ' been touched yet.
        If bHasDirtyRead Then Exit Function

        'update existing row to end date the effective dates and end taxyear
        dtEndEffDate = DateAdd(Microsoft.VisualBasic.DateInterval.Second, -1, begEffDate)
        ' The old row is closed at the tax year before the new row starts. For example, if
        ' lBegTaxYear is N, the old row ends at N - 1 and the row inserted below begins at N. Its
        ' effective date ends one second before the new begEffDate.
        If moTranConnect.tran.updtOfficeHolderEndDate(mofficeHolderId, mbegTaxYear, lBegTaxYear - 1, mbegEffDate, dtEndEffDate, lErrNo, sErrDescr) Then
            'change the beg tax year to start in the next year
            begTaxYear = lBegTaxYear
            ' A retire never removes the holder. It writes a new row with status "I", while update
            ' writes "A". Both keep mofficeHolderId, and both reuse mendTaxYear and mendEffDate,
            ' so the new row keeps the end values of the row it replaces.
            effStatus = "I"

            'insert a new row with the new beg tax year
            If moTranConnect.tran.insertOfficeHolder(mofficeHolderId, mbegTaxYear, mendTaxYear, mbegEffDate, mendEffDate, mofficePartyType, muserId, meffStatus, mchangeTimeStamp, mtheCountyParameter.countyParameterId, mtheParty.partyId, lErrNo, sErrDescr) Then
                retire = True
            End If
        End If
        Exit Function

ErrLabel:
        validateError(moErrorHandler, lErrNo, sErrDescr, "retire", msOBJECTNAME)
    End Function
    Public Function resetSavedValues(Optional ByRef lErrNo As Integer = Nothing, Optional ByRef sErrDescr As String = "") As Boolean
        '~purpose: this function is used so that the profile screen can reset the
        'state of object variables to their initial value when the object generated
        'a change in another object and the form wants to undo this change
        On Error GoTo ErrLabel
        ' Only the state flags, change timestamp, begEffDate and begTaxYear are restored.
        ' effStatus, officeHolderId and the party keep whatever persist left in them.
        resetSavedValues = False

        'set object variables to their saved state
        isNew = mbSaveIsNew
        hasChanged = mbSaveHasChanged
        isDeleted = mbSaveIsDeleted
        changeTimeStamp = mdtSaveChangeTimeStamp
        begEffDate = mdtSaveBegEffDate
        begTaxYear = mlSaveBegTaxYear
        resetSavedValues = True
        Exit Function

ErrLabel:
        validateError(moErrorHandler, lErrNo, sErrDescr, "resetSavedValues", msOBJECTNAME)
    End Function
    ''' <summary>
    ''' This returns False without raising an error when there is no party. CInt on
    ''' sStreetSuffixDirection raises an error for non-numeric text, including an empty string, and
    ''' that error goes to the error handler.
    ''' </summary>
    Public Function fillParty(ByRef sName As String, ByRef sNameSuffix As String, _
                              ByRef sAttnLine As String, ByRef sStreetNumber As String, _
                              ByRef sStreetDir As String, ByRef sStreetName As String, _
                              ByRef sStreetSuffix As String, ByRef sZipCode As String, _
                              ByRef sCity As String, ByRef sState As String, _
                              ByRef sCountry As String, ByRef iGovEmployee As Integer, _
                              ByRef iBankruptcy As Integer, ByRef sSocSecNo As String, _
                              ByRef sPhoneNo As String, ByRef sOptPhoneNo As String, _
                              ByRef iOptPhoneType As Integer, ByRef sEmailAddress As String, _
                              ByRef lPartyId As Integer, ByRef sFirstName As String, _
                              ByRef sMiddleInit As String, ByRef sLastName As String, _
                              ByRef iBusAddress As Integer, ByRef sStreetSuffixDirection As String, _
                              ByRef sSecondaryAddress As String, ByRef lreasonForChangeId As Integer, _
                              ByRef sReasonForChangeDescr As String, _
                              Optional ByRef bPartyChanged As Boolean = False, _
                              Optional ByRef lErrNo As Integer = Nothing, _
                              Optional ByRef sErrDescr As String = "") As Boolean
        'takes masking characters off and sets values on the toplevel object based
        'on the screen values for all of the account screen controls
        On Error GoTo ErrLabel ' unexpected error
        ' 11/03/2003 - Replaced "isOperational" with quick check for "theParty is nothing"
        'call the function in the object that handles unmasked client values
        If theParty Is Nothing Then Exit Function

        ' "theParty" object will fire HasChanged if any position changes
        fillParty = theParty.fillInfo(sName, sNameSuffix, sAttnLine, sStreetNumber, sStreetDir, sStreetName, sStreetSuffix, sZipCode, sCity, sState, sCountry, iGovEmployee, iBankruptcy, sSocSecNo, sPhoneNo, sOptPhoneNo, iOptPhoneType, sEmailAddress, lPartyId, sFirstName, sMiddleInit, sLastName, iBusAddress, CInt(sStreetSuffixDirection), sSecondaryAddress, lreasonForChangeId, sReasonForChangeDescr, bPartyChanged, , lErrNo, sErrDescr)
        If Not fillParty Then Exit Function

        Exit Function

ErrLabel:
        validateError(moErrorHandler, lErrNo, sErrDescr, "fillParty", msOBJECTNAME)
    End Function
    ''' <summary>
    ''' This returns True on success and Nothing otherwise. A zero lPartyId or a missing party
    ''' creates a blank Party. A different id loads that party, and assigning it through theParty
    ''' flags hasChanged.
    ''' </summary>
    Public Function storeParty(ByVal dtEffDate As Date, ByVal sName As String, _
                               ByVal sNameSuffix As String, ByVal sAttnLine As String, _
                               ByVal sStreetNumber As String, ByVal sStreetDir As String, _
                               ByVal sStreetName As String, ByVal sStreetSuffix As String, _
                               ByVal sZipCode As String, ByVal sCity As String, _
                               ByVal sState As String, ByVal sCountry As String, _
                               ByVal iGovEmployee As Integer, ByVal iBankruptcy As Integer, _
                               ByVal sSocSecNo As String, ByVal sPhoneNo As String, _
                               ByVal sOptPhoneNo As String, ByVal iOptPhoneType As Integer, _
                               ByVal sEmailAddress As String, ByVal sFirstName As String, _
                               ByVal sMiddleInit As String, ByVal sLastName As String, _
                               ByVal iBusAddress As Integer, ByRef sStreetSuffixDirection As String, _
                               ByRef sSecondaryAddress As String, ByRef lreasonForChangeId As Integer, _
                               ByRef sReasonForChangeDescr As String, Optional ByRef lPartyId As Integer = Nothing, Optional ByRef lErrNo As Integer = Nothing, Optional ByRef sErrDescr As String = "") As Object
        'take the raw data from the screen and sets the party object on the owner
        'object
        On Error GoTo ErrLabel
        Dim oParty As Party

        'if not assigned, create a new party object and associate
        If lPartyId = 0 Or theParty Is Nothing Then
            oParty = New Party
            theParty = oParty
        Else
            'something has changed with partyId. In the case that something changed
            If (lPartyId <> theParty.partyId) Then
                'get the existing party
                oParty = New Party
                oParty.partyId = lPartyId
                ' A failure with lErrNo zero is treated as not found. The blank party with the
                ' requested id is kept and filled below.
                If Not oParty.getInfo(dtEffDate, 1, lErrNo, sErrDescr) Then
                    If lErrNo <> 0 Then
                        'sub-type of error. We have some other problem, so quit
                        GoTo ExitLabel
                    End If
                End If

                theParty = oParty
            End If
        End If

        ' "theParty" object will fire HasChanged if any position changes
        If Not theParty.storeInfo(sName, sNameSuffix, sAttnLine, sStreetNumber, sStreetDir, sStreetName, sStreetSuffix, sZipCode, sCity, sState, sCountry, iGovEmployee, iBankruptcy, sSocSecNo, sPhoneNo, sOptPhoneNo, iOptPhoneType, sEmailAddress, sFirstName, sMiddleInit, sLastName, iBusAddress, CInt(sStreetSuffixDirection), sSecondaryAddress, lreasonForChangeId, sReasonForChangeDescr, lPartyId, , lErrNo, sErrDescr) Then GoTo ExitLabel

        storeParty = True
        GoTo ExitLabel

ErrLabel:
        validateError(moErrorHandler, lErrNo, sErrDescr, "storeParty", msOBJECTNAME)
ExitLabel:
        oParty = Nothing
    End Function
    ''' <summary>
    ''' officeHolderId must be set first. Only the first returned row is unpacked.
    ''' </summary>
    Public Function getInfo(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = Nothing, Optional ByRef sErrDescr As String = "") As Boolean
        Dim lEffTaxYear As Integer
        Dim asList(,) As String
        On Error GoTo ErrLabel

        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then GoTo ExitLabel

        If Not goCalendar.effTaxYearByTaxYear(iTaxYear, lEffTaxYear, lErrNo, sErrDescr) Then GoTo ExitLabel
        If Not goTranConnect.tran.getOfficeHolderByOfficeHolderId(mofficeHolderId, lEffTaxYear, asList, lErrNo, sErrDescr) Then GoTo ExitLabel
        If unPack(Me, asList, 0, iTaxYear, lErrNo, sErrDescr) Then
            getInfo = True
            Exit Function
        Else
            Exit Function
        End If

ErrLabel:
        validateError(moErrorHandler, lErrNo, sErrDescr, "getInfo", msOBJECTNAME)
ExitLabel:
    End Function
    Public Function getAllInfoByCountyParameter(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = Nothing, Optional ByRef sErrDescr As String = "") As Boolean
        Dim oOfficeholder As OfficeHolder
        Dim asList(,) As String
        Dim lEffTaxYear As Integer
        Dim lCtr As Integer
        On Error GoTo ErrLabel

        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then GoTo ExitLabel
        If Not goCalendar.effTaxYearByTaxYear(iTaxYear, lEffTaxYear, lErrNo, sErrDescr) Then GoTo ExitLabel
        ' The old collection is discarded before the query runs. A failed query leaves an empty
        ' collection.
        freeCollection(mcolOfficeHolder)
        mcolOfficeHolder = New Collection
        If Not goTranConnect.tran.getAllOfficeHolderByCountyParameterId(mtheCountyParameter.countyParameterId, lEffTaxYear, asList, lErrNo, sErrDescr) Then GoTo ExitLabel

        ' Rows run along the second dimension of asList and columns along the first.
        For lCtr = LBound(asList, 2) To UBound(asList, 2)
            oOfficeholder = New OfficeHolder
            If Not unPack(oOfficeholder, asList, lCtr, iTaxYear, lErrNo, sErrDescr) Then GoTo ExitLabel
            ' The collection is keyed by the id as text. A duplicate id raises an error, which
            ' leaves a partly filled collection and returns False.
            mcolOfficeHolder.Add(oOfficeholder, CStr(oOfficeholder.officeHolderId))
        Next

        getAllInfoByCountyParameter = True
        Exit Function

ErrLabel:
        validateError(moErrorHandler, lErrNo, sErrDescr, "getAllInfoByCountyParameter", msOBJECTNAME)
ExitLabel:
    End Function
    ''' <summary>
    ''' sReturnAddress must have at least ten elements (0 to 9), or the assignments raise an error.
    ''' Each slot's position is fixed for the tax bill layout.
    ''' </summary>
    Public Function getTaxBillData(ByRef sReturnAddress() As String, Optional ByRef lErrNo As Integer = Nothing, Optional ByRef sErrDescr As String = "") As Boolean
        'this is a sub optimal solution to the problem, but since it is really a party issue - uses
        'data from the party object - 03/17/2003
        On Error GoTo ErrLabel

        getTaxBillData = False
        ' With no party, this returns True and leaves the array untouched.
        If theParty Is Nothing Then
            'do nothing
        Else
            With theParty
                sReturnAddress(0) = .name
                sReturnAddress(1) = .streetName
                sReturnAddress(2) = .streetNumber
                sReturnAddress(3) = .streetDirection
                sReturnAddress(4) = .streetSuffix
                sReturnAddress(5) = .city
                sReturnAddress(6) = .state
                ' 08/98 address.state , zipCode flipped in order to support elstr table
                ' 3/8/2004 moved back so output as long in tax bill
                sReturnAddress(8) = .country
                ' Zip code goes in slot 7 and country in slot 8. Consumers depend on the index,
                ' not on the order the lines are written in.
                sReturnAddress(7) = .zipCode
                ' 7/27/99 change in postal regulations
                sReturnAddress(9) = .attentionLine
            End With
        End If

        getTaxBillData = True
        Exit Function
ErrLabel:
        validateError(moErrorHandler, lErrNo, sErrDescr, "getTaxBillData", msOBJECTNAME)
    End Function
    ''' <summary>
    ''' Column layout in sData(column, row): 0 id, 1 begTaxYear, 2 endTaxYear, 3 begEffDate, 4
    ''' endEffDate, 5 officePartyType, 6 userId, 7 effStatus, 8 changeTimeStamp, 10 partyId. Column
    ''' 9 is not read.
    ''' </summary>
    Private Function unPack(ByRef oOfficeholder As OfficeHolder, ByRef sData(,) As String, ByVal iIndex As Integer, ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = Nothing, Optional ByRef sErrDescr As String = "") As Boolean
        Dim dtCurrTimeStamp As Date
        On Error GoTo ErrLabel

        'get the current time stamp
        goOSInfo.getCurrentTimeStamp()
        ' The party is loaded as of the current time, not as of the tax year being read.
        dtCurrTimeStamp = goOSInfo.dtCurrTimeStamp

        With oOfficeholder
            'set local class variables to default values
            .begEffDate = sData(3, iIndex)
            .begTaxYear = CInt(sData(1, iIndex))
            .changeTimeStamp = CDate(sData(8, iIndex))
            .effStatus = sData(7, iIndex)
            .endEffDate = sData(4, iIndex)
            .endTaxYear = CInt(sData(2, iIndex))
            .officeHolderId = CInt(sData(0, iIndex))
            ' CShort raises an overflow error for values outside the Short range, even though the
            ' property is an Integer.
            .officePartyType = CShort(sData(5, iIndex))

            .theParty = New Party
            ' 10/2/2003 changed to "CInt" (was CDbl)
            .theParty.partyId = CInt(sData(10, iIndex))
            ' A getInfo failure with lErrNo zero is tolerated. The party then carries only its id.
            If (.theParty.getInfo(dtCurrTimeStamp, 1, lErrNo, sErrDescr) = False) Then
                If (lErrNo <> 0) Then
                    GoTo ExitLabel
                End If
            End If

            .userId = sData(6, iIndex)
            ' The change flags are cleared only after the property setters run. The theParty and
            ' officePartyType setters both set hasChanged True, so a freshly loaded object would
            ' otherwise look modified.
            .hasChanged = False
            .isDeleted = False
            .isNew = False
        End With

        unPack = True
        Exit Function

ErrLabel:
        validateError(moErrorHandler, lErrNo, sErrDescr, "unPack", msOBJECTNAME)
ExitLabel:
    End Function
    ''' <summary>
    ''' Only one returned row is accepted. Any row with index above 0 jumps to the error handler,
    ''' and the function returns False.
    ''' </summary>
    Private Function unPackDates(ByRef sData(,) As String, ByRef sUserId As String, ByRef sEffStatus As String, ByRef dtChangeTimeStamp As Date, Optional ByRef lErrNo As Integer = Nothing, Optional ByRef sErrDescr As String = "") As Boolean
        Dim lPtr As Integer
        On Error GoTo ErrLabel

        unPackDates = False
        For lPtr = LBound(sData, 2) To UBound(sData, 2)
            If lPtr = 0 Then
                sUserId = sData(6, lPtr)
                sEffStatus = sData(7, lPtr)
                dtChangeTimeStamp = CDate(sData(8, lPtr))
            Else
                GoTo ErrLabel
            End If
        Next
        unPackDates = True
        Exit Function

ErrLabel:
        validateError(moErrorHandler, lErrNo, sErrDescr, "unPackDates", msOBJECTNAME)
ExitLabel:
    End Function
    Private Function update(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = Nothing, Optional ByRef sErrDescr As String = "") As Boolean
        '~purpose: add a new row and close out the endEffDate and endTaxYear on
        'the old row as part of this procedure
        Dim lBegTaxYear As Integer
        Dim sEffStatus As String
        Dim sUserId As String
        Dim dtChangeTimeStamp As Date
        Dim dtEndEffDate As Date
        Dim bHasDirtyRead As Boolean

        On Error GoTo ErrLabel

        'assume update unsuccessful
        update = False

        'detemine what the new beg tax year will be
        If Not goCalendar.obtainBegTaxYearUpdate(begTaxYear, iTaxYear, lBegTaxYear, lErrNo, sErrDescr) Then Exit Function

        'do a dirty read. This checks to see that somebody else has not
        'changed the database since the original read
        bHasDirtyRead = checkForDirtyRead(iTaxYear, sUserId, sEffStatus, dtChangeTimeStamp, lErrNo, sErrDescr)
        If bHasDirtyRead Then Exit Function

        'update existing row to end date the effective dates and end taxyear
        dtEndEffDate = DateAdd(Microsoft.VisualBasic.DateInterval.Second, -1, begEffDate)
        ' The old row is closed at lBegTaxYear - 1 with an end date one second before the new
        ' begEffDate. For example, a new begEffDate of midnight gives an old end date of 23:59:59
        ' the previous day.
        If moTranConnect.tran.updtOfficeHolderEndDate(mofficeHolderId, mbegTaxYear, lBegTaxYear - 1, mbegEffDate, dtEndEffDate, lErrNo, sErrDescr) Then
            'change the beg tax year to start in the next year
            begTaxYear = lBegTaxYear
            effStatus = "A"

            'insert a new row with the new beg tax year
            If moTranConnect.tran.insertOfficeHolder(mofficeHolderId, mbegTaxYear, mendTaxYear, mbegEffDate, mendEffDate, mofficePartyType, muserId, meffStatus, mchangeTimeStamp, mtheCountyParameter.countyParameterId, mtheParty.partyId, lErrNo, sErrDescr) Then
                update = True
            End If
        End If
        Exit Function

ErrLabel:
        validateError(moErrorHandler, lErrNo, sErrDescr, "update", msOBJECTNAME)
    End Function
    ''' <summary>
    ''' Only the change timestamp decides a dirty read. The user id and status are read back but
    ''' never compared. When a lookup or unPackDates fails, this returns True and the update stops.
    ''' </summary>
    Private Function checkForDirtyRead(ByVal iTaxYear As Integer, ByRef sUserId As String, ByRef sEffStatus As String, ByRef dtChangeTimeStamp As Date, Optional ByRef lErrNo As Integer = Nothing, Optional ByRef sErrDescr As String = "") As Boolean
        Dim lEffTaxYear As Integer
        Dim asList(,) As String
        'compares the database values with the initial values for all
        'time varying columns. If any change is detected, a trappable error occurs
        On Error GoTo ErrLabel
        checkForDirtyRead = True

        'go to the database and retrieve timestamp on the time varying data
        'the trick here is that if you don't ask for the effective tax year
        'associated with the year in which the update took place, you will
        'harvest the newly created row. If you ask for the new row, the re-read
        'timestamp will always be the new one and will never be able to
        'detect the differences between the in-memory data and the database
        'data
        If Not goCalendar.effTaxYearByTaxYear(iTaxYear, lEffTaxYear, lErrNo, sErrDescr) Then Exit Function
        If Not moTranConnect.tran.getOfficeHolderByOfficeHolderId(mofficeHolderId, lEffTaxYear, asList, lErrNo, sErrDescr) Then Exit Function
        If unPackDates(asList, sUserId, sEffStatus, dtChangeTimeStamp, lErrNo, sErrDescr) Then
            ' This compares with the timestamp saved at the start of persist, not with
            ' changeTimeStamp. By this point persist has already set changeTimeStamp to the new
            ' effective date.
            If mdtSaveChangeTimeStamp <> dtChangeTimeStamp Then
                checkForDirtyRead = True
                lErrNo = -100000
                sErrDescr = " The Data of this form is modified by another user. Click Ok to refresh the data."
            Else
                checkForDirtyRead = False
            End If
        End If
        Exit Function

ErrLabel:
        validateError(moErrorHandler, lErrNo, sErrDescr, "checkForDirtyRead", msOBJECTNAME)
ExitLabel:
    End Function
    Private Function create(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = Nothing, Optional ByRef sErrDescr As String = "") As Boolean
        'create a new record in the table
        Dim oRand As Random
        Dim lBegTaxYear As Integer

        On Error GoTo ErrLabel
        If Not goCalendar.obtainBegTaxYearCreate(iTaxYear, lBegTaxYear, lErrNo, sErrDescr) Then GoTo ExitLabel

        ' create always writes these end values. update and retire copy mendTaxYear and
        ' mendEffDate into their new rows unchanged, so every later row of a holder carries the
        ' same end values.
        endEffDate = #12/31/9999#
        begTaxYear = lBegTaxYear
        endTaxYear = 999999999
        effStatus = "A"

        oRand = New Random

        Do
            'generate a random key id number
            officeHolderId = oRand.Next
        Loop Until isIdAvailable(lErrNo, sErrDescr) Or lErrNo <> 0
        If lErrNo = 0 Then
            If moTranConnect.tran.insertOfficeHolder(mofficeHolderId, mbegTaxYear, mendTaxYear, mbegEffDate, mendEffDate, mofficePartyType, muserId, meffStatus, mchangeTimeStamp, mtheCountyParameter.countyParameterId, mtheParty.partyId, lErrNo, sErrDescr) Then
                create = True
            End If
        End If
        GoTo ExitLabel

ErrLabel:
        validateError(moErrorHandler, lErrNo, sErrDescr, "create", msOBJECTNAME)
ExitLabel:
        oRand = Nothing
    End Function
End Class
