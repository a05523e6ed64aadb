''' <summary>
''' Links one transfer record to one party and saves that link through the shared goTranConnect
''' transaction object. Field values live in MAttribute objects registered by name in mcolAttributes
''' and go through the default item property, so Me("key") and .item("key") reach the same store.
''' getInfo loads every link row for the current theTransferTo, and unPack turns each row into a
''' child TransferToParty with its Party loaded, held in colTransferToParty. persist reads the
''' misNew, misDeleted and mhasChanged flags to pick retire, update or create, then clears those
''' flags.
''' </summary>
<System.Runtime.InteropServices.ProgId("TransferToParty_NET.TransferToParty")> _
Public Class TransferToParty

    'Class Variables   
    Private Const msOBJECTNAME As String = "TransferToParty"

    Private mtransferToPartyID As MAttribute
    Private mpartyId As MAttribute
    Private mtransferToID As MAttribute
    Private mpartyType As MAttribute
    Private muserId As MAttribute
    Private mchangeTimeStamp As MAttribute
    Private mbHasChanged As MAttribute
    Private mbIsNew As MAttribute
    Private mbIsDeleted As MAttribute
    ''' <summary>
    ''' Holds every attribute above, keyed by the name given to addAttribute; getItem and letItem
    ''' look values up here, and create passes the whole collection to the insert call.
    ''' </summary>
    Private mcolAttributes As Collection
    Private mtheParty As Party
    Private mtheTransferTo As TransferTo
    ''' <summary>
    ''' Child links built by unPack, keyed by their link id.
    ''' </summary>
    Private mcolTransferToParty As Collection
    Private moErrorHandler As CS.ErrorHandler
    ''' <summary>
    ''' These fields and mdtSaveChangeTimeStamp hold the flag and time stamp values persist found on
    ''' entry, before it overwrites the time stamp and user and clears the flags.
    ''' </summary>
    Private mbSaveIsNew As Boolean
    Private mbSaveIsDeleted As Boolean
    Private mbSaveHasChanged As Boolean
    Private mdtSaveChangeTimeStamp As Date

    ' Properties
    Public Property colTransferToParty() As Collection
        Get
            Return mcolTransferToParty
        End Get
        Set(ByVal value As Collection)
            mcolTransferToParty = value
        End Set
    End Property
    Public Property theParty() As Party
        Get
            Return mtheParty
        End Get
        Set(ByVal value As Party)
            mtheParty = value
        End Set
    End Property
    Public Property theTransferTo() As TransferTo
        Get
            Return mtheTransferTo
        End Get
        Set(ByVal value As TransferTo)
            mtheTransferTo = value
        End Set
    End Property
    ''' <summary>
    ''' Because this is the default property, Me("misNew") and item("misNew") are the same call;
    ''' keys are the names registered in initAttributes, such as mTransferToPartyID.
    ''' </summary>
    Default Public Property item(ByVal sAttributeKey As String) As Object
        Get
            Return getItem(mcolAttributes, sAttributeKey)
        End Get
        Set(ByVal Value As Object)
            letItem(mcolAttributes, sAttributeKey, Value)
        End Set
    End Property

    Private Sub initAttributes()

        mtransferToPartyID = New MAttribute
        mpartyId = New MAttribute
        mtransferToID = New MAttribute
        mpartyType = New MAttribute
        muserId = New MAttribute
        mchangeTimeStamp = New MAttribute
        mbHasChanged = New MAttribute
        mbIsNew = New MAttribute
        mbIsDeleted = New MAttribute

        ' Each addAttribute call registers a field under the key the rest of the class uses, with
        ' its data type and a flag that is True for the six data fields and False for the three
        ' state flags.
        mcolAttributes = New Collection
        addAttribute(mtransferToPartyID, "mTransferToPartyID", MAttribute.attrDataType.meLong, True, mcolAttributes)
        addAttribute(mpartyId, "mpartyId", MAttribute.attrDataType.meLong, True, mcolAttributes)
        addAttribute(mtransferToID, "mtransfertoid", MAttribute.attrDataType.meLong, True, mcolAttributes)
        addAttribute(mpartyType, "mpartyType", MAttribute.attrDataType.meLong, True, mcolAttributes)
        addAttribute(muserId, "muserId", MAttribute.attrDataType.meString, True, mcolAttributes)
        addAttribute(mchangeTimeStamp, "mchangeTimeStamp", MAttribute.attrDataType.meDate, True, mcolAttributes)
        addAttribute(mbHasChanged, "mhasChanged", MAttribute.attrDataType.meBoolean, False, mcolAttributes)
        addAttribute(mbIsNew, "misNew", MAttribute.attrDataType.meBoolean, False, mcolAttributes)
        addAttribute(mbIsDeleted, "misDeleted", MAttribute.attrDataType.meBoolean, False, mcolAttributes)


    End Sub
    Public Sub New()

        'Create our data 
        initAttributes()

        mtheParty = New Party
        mtheTransferTo = New TransferTo

        mcolTransferToParty = New Collection
        moErrorHandler = New CS.ErrorHandler
        ' A freshly built link counts as new, so a later persist creates it unless it is marked
        ' deleted first.
        Me("misNew") = True
    End Sub

    ''' <summary>
    ''' Fills colTransferToParty with the links of the transfer set in theTransferTo, so that object
    ''' must already carry its transferToId. If the lookup fails while lErrNo is still 0, this is
    ''' treated as no rows: the function returns True and the collection is left as it was.
    ''' </summary>
    Public Function getInfo(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        'Load the passed data
        'This Proc just call GetAll since it has output params
        Dim sData(,) As String
        On Error GoTo hError
        getInfo = False

        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then
            Exit Function
        End If

        If Not goTranConnect.tran.getAllTransferToParty(mtheTransferTo.transferToId, sData, lErrNo, sErrDescr) Then
            If lErrNo = 0 Then
                'Really no Records Found
                getInfo = True
            End If
            Exit Function
        End If

        If Not unPack(sData, lErrNo, sErrDescr) Then
            Exit Function
        End If
        getInfo = True

        Exit Function
hError:
        validateError(Me.moErrorHandler, lErrNo, sErrDescr, "getInfo", msOBJECTNAME)
    End Function

    ''' <summary>
    ''' Reads sData as one column per record: row 0 is the link id, 1 the transfer id, 2 the party
    ''' id, 3 the party type and 4 the effective date text. Each column becomes a new
    ''' TransferToParty marked existing and unchanged, with its Party loaded for that date. If a
    ''' party fails to load, the loop stops and False is returned, and the records added before it
    ''' stay in the collection.
    ''' </summary>
    Public Function unPack(ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo hError
        unPack = False
        Dim i As Integer
        Dim dtEffDate As Date
        Dim theParty As Party
        Dim theTransferToParty As TransferToParty
        For i = LBound(sData, 2) To UBound(sData, 2)
            theTransferToParty = New TransferToParty
            With theTransferToParty
                .item("mTransferToPartyID") = sData(0, i)
                .item("mtransfertoid") = sData(1, i)
                .item("mpartyId") = sData(2, i)
                .item("mpartyType") = sData(3, i)
                .item("misNew") = False
                .item("mhasChanged") = False
                .item("misDeleted") = False
            End With
            dtEffDate = goOSInfo.dtCurrTimeStamp

            theParty = New Party
            theParty.partyId = theTransferToParty.item("mpartyId")
            ' Date.Parse uses the current culture. A string it cannot read raises an error that
            ' jumps to hError, returning False after calling validateError.
            dtEffDate = Date.Parse(sData(4, i))
            If Not theParty.getInfo(dtEffDate, 4, lErrNo, sErrDescr) Then
                GoTo hExit
            End If
            theTransferToParty.theParty = theParty

            ' The link id is the collection key, so a duplicate id raises an error that goes to
            ' hError and returns False.
            mcolTransferToParty.Add(theTransferToParty, theTransferToParty.item("mTransferToPartyID"))
        Next
        unPack = True

hExit:
        theTransferToParty = Nothing
        Exit Function
hError:
        validateError(Me.moErrorHandler, lErrNo, sErrDescr, "unPack", msOBJECTNAME)
        theTransferToParty = Nothing
    End Function
    Private Function isIdAvailable(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sIdTable(,) As String, lNbr As Integer

        On Error GoTo hError

        ' The id is reported free only when the count query succeeds and returns zero.
        isIdAvailable = False

        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then
            Exit Function
        End If

        If (Not goTranConnect.tran.countIdByClassName(msOBJECTNAME, Me.item("mTransferToPartyID"), sIdTable, lErrNo, sErrDescr)) Then
            Exit Function
        End If

        ' The count is read from the first cell. Text that CInt cannot convert raises an error
        ' handled at hError, which leaves the result False.
        lNbr = CInt(sIdTable(0, 0))
        isIdAvailable = True

        If lNbr > 0 Then
            isIdAvailable = False
        End If

        Exit Function
hError:
        validateError(Me.moErrorHandler, lErrNo, sErrDescr, "isIdAvailable", msOBJECTNAME)
    End Function

    ''' <summary>
    ''' Copies the transfer and party ids from the linked TransferTo and Party objects, picks an
    ''' unused random link id and inserts all attributes. It does not call setContext directly;
    ''' isIdAvailable calls it before each check.
    ''' </summary>
    Public Function create(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim theRandom As New Random
        Dim sUser As String

        On Error GoTo hError

        create = False
        sUser = MVPTax.MD.PS.Config.UserName

        Me("mtransfertoid") = mtheTransferTo.transferToId
        Me("mpartyId") = mtheParty.partyId
        Do
            ' Random.Next returns a value from 0 up to but not including Int32.MaxValue. A new
            ' value is drawn until the count query finds no row of this class already using it,
            ' or the check reports an error.
            Me("mTransferToPartyID") = theRandom.Next
            lErrNo = 0
        Loop While Not isIdAvailable(lErrNo, sErrDescr) And lErrNo = 0
        If lErrNo <> 0 Then
            Exit Function
        End If

        'Save data to database
        If Not goTranConnect.tran.insert(msOBJECTNAME, mcolAttributes, lErrNo, sErrDescr) Then
            Exit Function
        End If

        create = True
        Exit Function
hError:
        validateError(Me.moErrorHandler, lErrNo, sErrDescr, "create", msOBJECTNAME)
    End Function

    Public Function update(ByRef lErrNo As Integer, ByRef sErrDescr As String) As Boolean

        On Error GoTo hError

        update = False

        ' The party id comes from the linked Party object, not the stored mpartyId attribute, so
        ' assigning a different theParty changes the party on the saved row.
        If Not goTranConnect.tran.updateTransferToParty(Me.item("mTransferToPartyID"), _
                                          mtheParty.partyId, Me.item("mtransfertoid"), Me.item("mpartyType"), Me.item("muserId"), Me.item("mchangeTimeStamp"), lErrNo, sErrDescr) Then
            Exit Function
        End If

        update = True

        Exit Function
hError:
        validateError(Me.moErrorHandler, lErrNo, sErrDescr, "update", msOBJECTNAME)
    End Function
    ''' <summary>
    ''' Stamps the link with dtEffDate and sUserID first, so that create and update store them. A
    ''' link that is not new and is deleted is retired; one that is not new and is changed is
    ''' updated; one that is new and not deleted is created. A link that is new and deleted, or
    ''' existing and unchanged, writes nothing and still returns True. Flags are cleared only on
    ''' success; after a failure they keep their values, while the time stamp and user stay
    ''' overwritten and the earlier values sit in the mbSave fields.
    ''' </summary>
    Public Function persist(ByRef oTranConnect As CS.TranConnect, ByRef iTaxYear As Integer, _
                                dtEffDate As Date, sUserID As String, Optional ByRef lErrNo As Integer = 0, _
                                Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo hError

        'store temorary array - in case of error reset it back to original state
        mbSaveIsNew = item("misNew")
        mbSaveIsDeleted = item("misDeleted")
        mbSaveHasChanged = item("mhasChanged")
        'Store the TimeStamp
        mdtSaveChangeTimeStamp = item("mchangeTimeStamp")

        'Assign the desired change timeStamp - This is used to insert our date
        Me("mchangeTimeStamp") = dtEffDate
        Me("muserId") = sUserID

        persist = False

        'Are we going to retire this sucker?
        If Not Me("misNew") And Me("misDeleted") Then
            If Not retire(lErrNo, sErrDescr) Then
                Exit Function
            End If
        Else
            If Not Me("misNew") And Me("mhasChanged") Then
                If Not update(lErrNo, sErrDescr) Then
                    Exit Function
                End If

            ElseIf Me("misNew") And Not Me("misDeleted") Then


                If Not create(lErrNo, sErrDescr) Then
                    Exit Function
                End If
            End If
        End If
        persist = True

        'Reset flags do not checkin
        Me("misNew") = False
        Me("misDeleted") = False
        Me("mhasChanged") = False

        Exit Function
hError:
        validateError(Me.moErrorHandler, lErrNo, sErrDescr, "persist", msOBJECTNAME)
    End Function

    ''' <summary>
    ''' Deletes the row whose id is this link's mTransferToPartyID; persist calls it for existing
    ''' links marked deleted.
    ''' </summary>
    Private Function retire(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo hError

        retire = False

        If Not goTranConnect.tran.deleteTransferToParty(Me("mTransferToPartyID"), lErrNo, sErrDescr) Then
            Exit Function
        End If

        retire = True

        Exit Function
hError:
        validateError(Me.moErrorHandler, lErrNo, sErrDescr, "retire", msOBJECTNAME)
    End Function

    Public Function resetSavedValues(Optional ByRef lErrno As Integer = 0, Optional ByRef sErrdescr As String = "") As Boolean
        On Error GoTo hError
        resetSavedValues = False

        resetSavedValues = True

        Exit Function
hError:
        validateError(Me.moErrorHandler, lErrno, sErrdescr, "resetSavedValues", msOBJECTNAME)
    End Function
End Class
