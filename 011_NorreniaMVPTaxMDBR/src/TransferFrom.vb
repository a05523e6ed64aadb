' Represents one transfer-from row tied to a transfer history, and also loads the rows that belong
' with it. getInfo queries every row for mtransferHistoryId through the global connection, and
' unPack turns each row into a new TransferFrom in colTransferFrom. persist uses IsNew, IsDeleted
' and HasChanged to choose between delete, delete and reinsert, or insert. It first stores the
' passed TranConnect, which create and retire rely on, and saves the flags and timestamp so
' resetSavedValues can restore them. Setters raise HasChanged only on a real change, and raising
' it clears IsDeleted.
Imports System.Data
Imports System.Data.OracleClient

Imports Norrenia.MVPTax.MD.CS
Imports Norrenia.MVPTax.MD.TR

<System.Runtime.InteropServices.ProgIdAttribute("TransferFrom_NET.TransferFrom")> _
Public Class TransferFrom

    Private mpropertyId As Integer
    Private mpropertyType As Integer
    Private mpropertyNumber As String
    Private mdeededOwner As String
    Private mmapNumber As String
    Private mtransferFromId As Integer
    Private mtransferHistoryId As Integer
    Private muserId As String
    Private mchangeTimeStamp As Date
    Private mtransferStatus As String

    Private mbIsNew As Boolean
    Private mbIsDeleted As Boolean
    Private mbHasChanged As Boolean

    ''' <summary>
    ''' Filled by unPack with one child object per row, keyed by the transferFromId as text; the
    ''' parent object itself is not a member.
    ''' </summary>
    Private mcolTransferFrom As Collection

    ''' <summary>
    ''' Snapshot taken at the start of each persist call and read back only by resetSavedValues;
    ''' before any persist these hold False and the default Date.
    ''' </summary>
    Private mbSaveIsNew As Boolean
    Private mbSaveIsDeleted As Boolean
    Private mbSaveHasChanged As Boolean
    Private dtSaveChangeTimeStamp As Date


    Private Const msOBJECTNAME As String = "TransferFrom"
    Private moErrorHandler As ErrorHandler
    ''' <summary>
    ''' Assigned only in persist, so create and retire depend on persist having run first; getInfo
    ''' and the pending-transfer lookups use the global goTranConnect instead.
    ''' </summary>
    Private moTranConnect As TranConnect

    Public theRealProperty As RealProperty

    Private mtheTransferHistory As TransferHistory

    ''' <summary>
    ''' A fresh TaxSet is made in the constructor; create sends its taxSetId with every insert, and
    ''' clone does not copy it.
    ''' </summary>
    Private mtheTaxSet As TaxSet

    Private mWard As String
    Private mSection As String

    Public Property Section() As String
        Get
            Section = mSection
        End Get
        Set(ByVal Value As String)
            ' VB string equality treats Nothing and "" as equal, so replacing one with the other
            ' does not flag a change.
            If Not mSection = Value Then
                HasChanged = True
            End If
            mSection = Value
        End Set
    End Property
    Public Property Ward() As String
        Get
            Ward = mWard
        End Get
        Set(ByVal Value As String)
            If Not mWard = Value Then
                HasChanged = True
            End If
            mWard = Value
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

    ''' <summary>
    ''' Setting True also clears IsDeleted, so a field edit made after marking the object deleted
    ''' cancels the deletion; setting False leaves IsDeleted alone.
    ''' </summary>
    Public Property HasChanged() As Boolean
        Get
            HasChanged = mbHasChanged
        End Get
        Set(ByVal Value As Boolean)
            If Value = True Then
                IsDeleted = False
            End If

            mbHasChanged = Value
        End Set
    End Property

    ''' <summary>
    ''' No change tracking here; persist overwrites this with the effective date before any insert.
    ''' </summary>
    Public Property changeTimeStamp() As Date
        Get
            changeTimeStamp = mchangeTimeStamp
        End Get
        Set(ByVal Value As Date)
            mchangeTimeStamp = Value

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

    ''' <summary>
    ''' Returns the live collection, so a caller assigning a new one replaces what unPack fills.
    ''' </summary>
    Public Property colTransferFrom() As Collection
        Get
            colTransferFrom = mcolTransferFrom
        End Get
        Set(ByVal Value As Collection)
            mcolTransferFrom = Value
        End Set
    End Property

    Public Property transferStatus() As String
        Get
            transferStatus = mtransferStatus
        End Get
        Set(ByVal Value As String)
            If Not Value = mtransferStatus Then
                HasChanged = True
            End If
            mtransferStatus = Value
        End Set
    End Property


    Public Property transferHistoryId() As Integer
        Get
            transferHistoryId = mtransferHistoryId
        End Get
        Set(ByVal Value As Integer)
            If Not Value = mtransferHistoryId Then
                HasChanged = True
            End If
            mtransferHistoryId = Value

        End Set
    End Property

    Public Property theTransferHistory() As TransferHistory
        Get
            theTransferHistory = mtheTransferHistory
        End Get
        Set(ByVal Value As TransferHistory)
            mtheTransferHistory = Value
        End Set
    End Property

    Public Property transferFromId() As Integer
        Get
            transferFromId = mtransferFromId
        End Get
        Set(ByVal Value As Integer)
            mtransferFromId = Value
        End Set
    End Property

    Public Property mapNumber() As String
        Get
            mapNumber = mmapNumber
        End Get
        Set(ByVal Value As String)
            ' Truncation runs before the comparison: a 35-character value keeps its first 30, and
            ' if those equal the stored map number no change is flagged.
            If Len(Value) > 30 Then
                Value = Mid(Value, 1, 30)
            End If

            If Not Value = mmapNumber Then
                HasChanged = True
            End If
            mmapNumber = Value
        End Set
    End Property

    Public Property DeededOwner() As String
        Get
            DeededOwner = mdeededOwner
        End Get
        Set(ByVal Value As String)
            ' Same truncate-then-compare pattern with a 255-character limit.
            If Len(Value) > 255 Then
                Value = Mid(Value, 1, 255)
            End If

            If Not Value = mdeededOwner Then
                HasChanged = True
            End If
            mdeededOwner = Value
        End Set
    End Property

    Public Property propertyNumber() As String
        Get
            propertyNumber = mpropertyNumber
        End Get
        Set(ByVal Value As String)
            ' Same truncate-then-compare pattern with a 25-character limit.
            If Len(Value) > 25 Then
                Value = Mid(Value, 1, 25)
            End If

            If Not Value = mpropertyNumber Then
                HasChanged = True
            End If
            mpropertyNumber = Value
        End Set
    End Property

    Public Property propertyType() As Integer
        Get
            propertyType = mpropertyType
        End Get
        Set(ByVal Value As Integer)
            If Not Value = mpropertyType Then
                HasChanged = True
            End If
            mpropertyType = Value
        End Set
    End Property

    Public Property propertyId() As Integer
        Get
            propertyId = mpropertyId
        End Get
        Set(ByVal Value As Integer)
            If Not Value = mpropertyId Then
                HasChanged = True
            End If
            mpropertyId = Value
        End Set
    End Property

    ''' <summary>
    ''' A new object starts with IsNew True, an empty child collection and its own TaxSet; IsDeleted
    ''' and HasChanged start False.
    ''' </summary>
    Public Sub New()
        IsNew = True
        mcolTransferFrom = New Collection
        mtheTaxSet = New TaxSet
    End Sub

    ''' <summary>
    ''' Copies through the public setters, so the length limits are applied again and change flags
    ''' are raised along the way; theTransferHistory, theRealProperty and the TaxSet are not copied.
    ''' </summary>
    Public Function clone(Optional ByRef lErrNo As Integer = 0, _
                      Optional ByRef sErrDescr As String = "") As TransferFrom

        On Error GoTo ErrorHandler

        Dim theTransferFrom As New Norrenia.MVPTax.MD.BR.TransferFrom

        With theTransferFrom
            .transferFromId = transferFromId
            .propertyId = propertyId
            .propertyType = propertyType
            .propertyNumber = propertyNumber
            .DeededOwner = DeededOwner
            .mapNumber = mapNumber
            .Ward = Ward
            .Section = Section
            .transferHistoryId = transferHistoryId
            .userId = userId
            .changeTimeStamp = changeTimeStamp
            .transferStatus = transferStatus
            ' The setters above may already have set HasChanged to True, which clears IsDeleted.
            ' The flags are therefore assigned last, with IsDeleted after HasChanged.
            .IsNew = IsNew
            .HasChanged = HasChanged
            .IsDeleted = IsDeleted

        End With

        clone = theTransferFrom
        Exit Function

ErrorHandler:
        If validateError(moErrorHandler, _
                         lErrNo, sErrDescr, _
                         "clone", _
                         msOBJECTNAME) Then
            Exit Function
        End If
        Exit Function
    End Function

    ''' <summary>
    ''' Inserts the current field values as one row. Only the deeded owner is passed through
    ''' parseQuote; the other strings go as stored. Returns False when the insert call reports
    ''' failure, leaving lErrNo and sErrDescr as that call left them.
    ''' </summary>
    Private Function create(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean


        On Error GoTo ErrorHandler

        create = False

        If Not moTranConnect.tran.insertTransferFrom(mtransferFromId, mpropertyType, mpropertyNumber, _
                                                     parseQuote(mdeededOwner), _
                                                     mmapNumber, muserId, _
                                                     mchangeTimeStamp, mpropertyId, mtransferHistoryId, _
                                                     mtheTaxSet.taxSetId, mtransferStatus, mWard, mSection, lErrNo, sErrDescr) Then
            Exit Function
        End If

        create = True

        Exit Function

ErrorHandler:
        If validateError(moErrorHandler, _
                         lErrNo, sErrDescr, _
                         "create", _
                         msOBJECTNAME) Then
            Exit Function
        End If
        Exit Function
    End Function



    
    ''' <summary>
    ''' Loads every transfer-from row for the current transferHistoryId into colTransferFrom, so the
    ''' caller must set transferHistoryId first. The Object result holds True or False. The return
    ''' value of setContext is ignored here, unlike in the pending-transfer lookups.
    ''' </summary>
    Public Function getInfo(Optional ByRef lErrNo As Integer = 0, _
                                Optional ByRef sErrDescr As String = "") As Object

        On Error GoTo ErrorHandler

        getInfo = False

        Dim sData(,) As String

        goTranConnect.setContext(False)

        If Not goTranConnect.tran.getAllTransferFrom(mtransferHistoryId, _
                                                     sData, _
                                                     lErrNo, sErrDescr) Then
            Exit Function
        End If

        If Not unPack(sData, lErrNo, sErrDescr) Then Exit Function

        getInfo = True

        Exit Function

ErrorHandler:
        If validateError(moErrorHandler, _
                         lErrNo, sErrDescr, _
                         "getInfo", _
                         msOBJECTNAME) Then
            Exit Function
        End If
        Exit Function
    End Function

    ''' <summary>
    ''' Outcomes by case: an existing deleted row is only deleted; an existing changed row is
    ''' stamped, deleted and inserted again; a new undeleted row is stamped and inserted. A new
    ''' deleted row, or an existing unchanged one, writes nothing yet still returns True. Only a
    ''' fully successful pass clears the three flags.
    ''' </summary>
    Public Function persist(ByRef oTranConnect As TranConnect, _
                            ByVal iTaxYear As Integer, _
                            ByVal dtEffDate As Date, _
                            ByVal sUserID As String, _
                                Optional ByRef lErrNo As Integer = 0, _
                                Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo ErrorHandler

        persist = False
        mbSaveIsNew = IsNew
        mbSaveIsDeleted = IsDeleted
        mbSaveHasChanged = HasChanged
        ' On a failure, changeTimeStamp may already hold dtEffDate; this copy lets
        ' resetSavedValues put the earlier value back, though userId is not saved.
        dtSaveChangeTimeStamp = changeTimeStamp

        moTranConnect = oTranConnect

        If IsDeleted And Not IsNew Then
            If Not retire(lErrNo, sErrDescr) Then Exit Function
        Else
            If Not IsNew And HasChanged Then
                ' The data layer has no update of a transfer-from row: it is deleted and inserted
                ' again under its id.
                changeTimeStamp = dtEffDate
                userId = sUserID
                ' OrElse skips create when retire fails, so the insert never runs after a failed
                ' delete.
                If Not retire(lErrNo, sErrDescr) OrElse Not create(lErrNo, sErrDescr) Then Exit Function
            ElseIf IsNew And Not IsDeleted Then
                ' The timestamp and user are stamped only when a row is inserted.
                changeTimeStamp = dtEffDate
                userId = sUserID
                If Not create(lErrNo, sErrDescr) Then Exit Function
            End If
        End If

ExitFunction:

        ' Reached only when no branch exited early, so on any failure the flags keep their values.
        persist = True
        IsNew = False
        IsDeleted = False
        HasChanged = False

        Exit Function

ErrorHandler:
        If validateError(moErrorHandler, _
                         lErrNo, sErrDescr, _
                         "persist", _
                         msOBJECTNAME) Then
            Exit Function
        End If
        Exit Function
    End Function

    ''' <summary>
    ''' sData is indexed field first, row second, so the loop runs over the second dimension; column
    ''' 9 is not read.
    ''' </summary>
    Private Function unPack(ByRef sData(,) As String, _
                                Optional ByRef lErrNo As Integer = 0, _
                                Optional ByRef sErrDescr As String = "") As Boolean


        On Error GoTo ErrorHandler


        Dim i As Integer

        Dim oTransferFrom As TransferFrom

        unPack = False

        For i = LBound(sData, 2) To UBound(sData, 2)

            oTransferFrom = New TransferFrom

            With oTransferFrom
                ' Field positions: 0 id, 1 type, 2 property number, 3 owner, 4 map, 5 user, 6
                ' timestamp, 7 property id, 8 history id, 10 status, 11 ward, 12 section. The
                ' strings convert implicitly to Integer and Date.
                .transferFromId = sData(0, i)
                .propertyId = sData(7, i)
                ' CShort raises an overflow error for a value above 32767 and a conversion error
                ' for an empty cell; both go to ErrorHandler.
                .propertyType = CShort(sData(1, i))
                .propertyNumber = sData(2, i)
                .mapNumber = sData(4, i)
                .DeededOwner = sData(3, i)
                .transferHistoryId = sData(8, i)
                .userId = sData(5, i)
                .changeTimeStamp = sData(6, i)
                .transferStatus = sData(10, i)
                .Ward = sData(11, i)
                .Section = sData(12, i)
                ' The setters above raised HasChanged, so the flags are set last to mark the
                ' loaded row as unchanged.
                .IsNew = False
                .IsDeleted = False
                .HasChanged = False
            End With
            ' The collection is not cleared first, and a transferFromId already present as a key
            ' raises an error, which leaves the rows added so far in place.
            mcolTransferFrom.Add(oTransferFrom, oTransferFrom.transferFromId)
        Next i

        unPack = True

        ' Skips ErrorHandler; ExitFunction releases the local reference on success and when
        ' validateError returns False.
        GoTo ExitFunction

ErrorHandler:
        If validateError(moErrorHandler, _
                         lErrNo, sErrDescr, _
                         "unPack", _
                         msOBJECTNAME) Then
            Exit Function
        End If
ExitFunction:
        oTransferFrom = Nothing

    End Function

    ''' <summary>
    ''' Restores the flags and timestamp saved by the last persist call.
    ''' </summary>
    Public Function resetSavedValues(Optional ByRef lErrNo As Integer = 0, _
                                         Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo ErrorHandler

        resetSavedValues = False

        ' Restoring HasChanged as True also clears IsDeleted, so IsDeleted is restored after it.
        IsNew = mbSaveIsNew
        HasChanged = mbSaveHasChanged
        IsDeleted = mbSaveIsDeleted
        changeTimeStamp = dtSaveChangeTimeStamp
        resetSavedValues = True

        Exit Function

ErrorHandler:
        If validateError(moErrorHandler, _
                         lErrNo, sErrDescr, _
                         "resetSavedValues", _
                         msOBJECTNAME) Then
            Exit Function
        End If
    End Function


    ''' <summary>
    ''' Deletes by transferFromId alone; persist uses this both for deletion and as the first half
    ''' of an update.
    ''' </summary>
    Private Function retire(Optional ByRef lErrNo As Integer = 0, _
                                Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo ErrorHandler

        retire = False

        If Not moTranConnect.tran.deleteTransferFrom(mtransferFromId, lErrNo, sErrDescr) Then
            Exit Function
        End If

        retire = True

        Exit Function

ErrorHandler:
        If validateError(moErrorHandler, _
                         lErrNo, sErrDescr, _
                         "retire", _
                         msOBJECTNAME) Then
            Exit Function
        End If
        Exit Function
    End Function

    Public Function doesPropertyHavePendingTransfers(ByRef sPropertyNumber As String, _
                                                         Optional ByRef lErrNo As Integer = 0, _
                                                         Optional ByRef sErrDescr As String = "") As Boolean

        ' If a property has Pending Transfers do not remove it from --Roll Year
        ' We only remove Property from the --Roll Year when there are no more Transfers.

        On Error GoTo ErrorHandler

        ' Reads a count from the first cell of the result; a zero count or any failed call returns
        ' False.
        doesPropertyHavePendingTransfers = False

        Dim sData(,) As String

        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function

        If Not goTranConnect.tran.countPendingTransferFromByPropertyNumber(sData, sPropertyNumber, lErrNo, sErrDescr) Then Exit Function
        ' CDbl converts the count from text: for example "3" gives 3 and a True result. An empty
        ' cell raises a conversion error, which ErrorHandler handles.
        If CDbl(sData(0, 0)) = 0 Then Exit Function

        doesPropertyHavePendingTransfers = True

        Exit Function

ErrorHandler:
        If validateError(moErrorHandler, _
                         lErrNo, sErrDescr, _
                         "doesPropertyHavePendingTransfers", _
                         msOBJECTNAME) Then
            Exit Function
        End If
        Exit Function
    End Function

    Public Function doesPropertyHavePendingTransfersTickets(ByRef sPropertyNumber As String, _
                                                         Optional ByRef lErrNo As Integer = 0, _
                                                         Optional ByRef sErrDescr As String = "") As Boolean

        ' Will check for Transfer From pending tickets from prior year, this is to prevent from removing the Property
        ' From the current Tickets Year when there are any transfer from pending tickets to be processed.


        On Error GoTo ErrorHandler

        ' Same count check as doesPropertyHavePendingTransfers, run against the pending ticket
        ' transfer-from query.
        doesPropertyHavePendingTransfersTickets = False

        Dim sData(,) As String

        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function

        If Not goTranConnect.tran.countPendingTicketTransferFromByPropertyNumber(sData, sPropertyNumber, lErrNo, sErrDescr) Then Exit Function
        If CDbl(sData(0, 0)) = 0 Then Exit Function

        doesPropertyHavePendingTransfersTickets = True

        Exit Function

ErrorHandler:
        If validateError(moErrorHandler, _
                         lErrNo, sErrDescr, _
                         "doesPropertyHavePendingTransfersTickets", _
                         msOBJECTNAME) Then
            Exit Function
        End If
        Exit Function
    End Function

    ''' <summary>
    ''' Fills the caller's DataTable through the ByRef argument and returns False if the context or
    ''' the query call fails.
    ''' </summary>
    Public Function getPendingTransfersForPropertyNumber(ByRef dTablePendingTransfers As DataTable, _
                                                         ByRef sPropertyNumber As String, _
                                                         Optional ByRef lErrNo As Integer = 0, _
                                                         Optional ByRef sErrDescr As String = "") As Boolean

        ' If a Property has Pending Transfers populate the Grid.


        On Error GoTo ErrorHandler

        getPendingTransfersForPropertyNumber = False

        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function

        If Not goTranConnect.tran.getPendingTransfersForPropertyNumber(dTablePendingTransfers, sPropertyNumber, lErrNo, sErrDescr) Then Exit Function

        getPendingTransfersForPropertyNumber = True

        Exit Function

ErrorHandler:
        If validateError(moErrorHandler, _
                         lErrNo, sErrDescr, _
                         "getPendingTransfersForPropertyNumber", _
                         msOBJECTNAME) Then
            Exit Function
        End If
        Exit Function
    End Function

End Class
