' Holds one lot row of a transfer, and for its parent TransferTo it also holds the collection of
' that transfer's lots loaded from the data layer. The lot, subLot and descrLotId setters raise
' HasChanged. persist reads that flag with IsNew and IsDeleted to choose a delete, a
' delete-then-insert or an insert through the tran object of the TranConnect it is given. persist
' stores that connection in moTranConnect, which create and retire use, so they work only after
' persist has set it. getInfo goes through goTranConnect instead and fills colTransferToLot with
' new instances that share this object's TransferTo.
Option Strict Off
Option Explicit On

Imports Norrenia.MVPTax.MD.CS
Imports Norrenia.MVPTax.MD.TR

''' <summary>
''' The ProgId attribute names the class for COM callers.
''' </summary>
<System.Runtime.InteropServices.ProgId("TransferToLot_NET.TransferToLot")> Public Class TransferToLot


    Private mtransferToLotId As Integer
    Private mlot As String
    Private msubLot As String
    Private muserId As String
    Private meffStatus As String
    Private mchangeTimeStamp As Date
    Private mdescrLotID As Integer
    Private mbIsNew As Boolean
    Private mbHasChanged As Boolean
    Private mbIsDeleted As Boolean
    ''' <summary>
    ''' Created empty in New and filled only by unPack, keyed by each lot's id as text.
    ''' </summary>
    Private mcolTransferToLot As Collection


    ''' <summary>
    ''' Every instance starts with its own empty TransferTo; create and getInfo read its
    ''' transferToId, so it must point at the owning transfer before either runs.
    ''' </summary>
    Private mtheTransferTo As New TransferTo
    'save variables
    Private mbSaveIsNew As Boolean
    Private mbSaveIsDeleted As Boolean
    Private mbSaveHasChanged As Boolean
    ''' <summary>
    ''' Written only by persist and read only by resetSavedValues.
    ''' </summary>
    Private dtSaveChangeTimeStamp As Date


    'Private variable used to hold the object name for error handling purposes
    Private Const msOBJECTNAME As String = "TransferToLot"

    'used for error handling
    Private moErrorHandler As ErrorHandler


    ''' <summary>
    ''' Set only by persist; create and retire use it.
    ''' </summary>
    Private moTranConnect As TranConnect

    Public Property colTransferToLot() As Collection
        Get
            colTransferToLot = mcolTransferToLot
        End Get
        Set(ByVal Value As Collection)
            mcolTransferToLot = Value
        End Set
    End Property

    Public Property transferToLotId() As Integer
        Get
            transferToLotId = mtransferToLotId
        End Get
        Set(ByVal Value As Integer)
            mtransferToLotId = Value
        End Set
    End Property

    Public Property lot() As String
        Get
            lot = mlot
        End Get
        Set(ByVal Value As String)

            ' The value is cut before the comparison, so "ABCDEF" is stored as "ABCD", and
            ' assigning it over an existing "ABCD" does not set HasChanged.
            If Len(Value) > 4 Then
                Value = Mid(Value, 1, 4)
            End If

            If mlot <> Value Then
                HasChanged = True
            End If
            mlot = Value
        End Set
    End Property

    Public Property descrLotId() As Integer
        Get
            descrLotId = mdescrLotID
        End Get
        Set(ByVal Value As Integer)
            ' Any different id, including a change back to 0, marks the lot as changed.
            If mdescrLotID <> Value Then
                HasChanged = True
            End If
            mdescrLotID = Value
        End Set
    End Property

    Public Property subLot() As String
        Get
            subLot = msubLot
        End Get
        Set(ByVal Value As String)

            ' Keeps two characters, so "123" is stored as "12".
            If Len(Value) > 2 Then
                Value = Mid(Value, 1, 2)
            End If
            If msubLot <> Value Then
                HasChanged = True
            End If
            msubLot = Value
        End Set
    End Property

    Public Property userId() As String
        Get
            userId = muserId
        End Get
        Set(ByVal Value As String)
            ' The userId and changeTimeStamp setters do not set HasChanged; persist assigns both
            ' itself before it writes.
            muserId = Value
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

    Public Property theTransferTo() As TransferTo
        Get
            theTransferTo = mtheTransferTo
        End Get
        Set(ByVal Value As TransferTo)
            mtheTransferTo = Value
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
            ' Setting True clears IsDeleted, so an edit made after a delete mark makes persist
            ' rewrite the row instead of deleting it. Setting False leaves IsDeleted as it is.
            If Value = True Then
                IsDeleted = False
            End If
            mbHasChanged = Value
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

    Public Function persist(ByRef oTranConnect As TranConnect, ByVal iTaxYear As Integer, ByVal dtEffDate As Date, ByVal sUserID As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' State is captured before any database call, so resetSavedValues can restore it after a
        ' failed save. changeTimeStamp must be saved here because a new or edited record overwrites
        ' it below.
        On Error GoTo persist

        'saved for reset as they are to move the state 1 time for all changes
        mbSaveIsNew = IsNew
        mbSaveIsDeleted = IsDeleted
        mbSaveHasChanged = HasChanged
        dtSaveChangeTimeStamp = changeTimeStamp

        moTranConnect = oTranConnect

        ' A lot that is both new and deleted, or old and unchanged, matches no branch: nothing is
        ' written and persist still returns True and clears the flags.
        If IsDeleted And Not IsNew Then
            If Not retire(lErrNo, sErrDescr) Then Exit Function
        ElseIf Not IsNew And HasChanged Then
            ' The data layer has no update of a lot row: it is deleted and inserted again under its id.
            changeTimeStamp = dtEffDate
            userId = sUserID
            ' OrElse skips create when retire fails. On any failure persist returns False with the
            ' flags untouched, so resetSavedValues can put back the overwritten changeTimeStamp.
            If Not retire(lErrNo, sErrDescr) OrElse Not create(lErrNo, sErrDescr) Then Exit Function
        ElseIf IsNew And Not IsDeleted Then
            changeTimeStamp = dtEffDate
            userId = sUserID
            If Not create(lErrNo, sErrDescr) Then Exit Function
        End If

        ' The flags are cleared only after every write in the chosen branch succeeded.
        persist = True
        IsNew = False
        IsDeleted = False
        HasChanged = False

        Exit Function
persist:
        ' A runtime error leaves persist at its default False, with the error details returned
        ' through lErrNo and sErrDescr.
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "persist", msOBJECTNAME)
        Exit Function
    End Function

    ''' <summary>
    ''' The clone keeps IsNew True from New, and its setters may raise HasChanged. Persisting it
    ''' therefore inserts a new row under the same transferToLotId. The lot collection is not
    ''' copied.
    ''' </summary>
    Public Function clone(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As TransferToLot
        On Error GoTo clone
        Dim cloneObj As New TransferToLot
        With cloneObj
            .transferToLotId = transferToLotId
            .lot = lot
            .subLot = subLot
            .userId = userId
            .changeTimeStamp = changeTimeStamp
            .descrLotId = descrLotId
            ' The transfer is cloned as well rather than shared with the source.
            .theTransferTo = theTransferTo.clone(lErrNo, sErrDescr)
        End With
        clone = cloneObj
        Exit Function
clone:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "clone", msOBJECTNAME)
        Exit Function
    End Function


    Private Function create(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo create
        With moTranConnect
            ' The row is inserted under the id already held in mtransferToLotId and linked to the
            ' parent through mtheTransferTo.transferToId.
            If Not .tran.insertTransferToLot(mtransferToLotId, parseQuote(mlot, 1), parseQuote(msubLot, 1), muserId, mchangeTimeStamp, mtheTransferTo.transferToId, mdescrLotID, lErrNo, sErrDescr) Then Exit Function
        End With
        create = True
        Exit Function
create:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "create", msOBJECTNAME)
        Exit Function
    End Function

    Public Function getInfo(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Object
        Dim sData(,) As String
        On Error GoTo getInfo

        getInfo = False
        goTranConnect.setContext(False, 0, "")
        ' When getAllTransferToLot returns False, unPack is not called and getInfo still returns
        ' True, so colTransferToLot keeps its previous contents.
        If goTranConnect.tran.getAllTransferToLot(mtheTransferTo.transferToId, sData, lErrNo, sErrDescr) Then
            If Not unPack(sData, lErrNo, sErrDescr) Then Exit Function
        Else
            getInfo = True
            Exit Function
        End If

        getInfo = True
        Exit Function
getInfo:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "getInfo", msOBJECTNAME)
        Exit Function
    End Function

    Public Sub New()
        MyBase.New()
        ' Only the collection and the IsNew flag are set up; every other field stays at its
        ' default.
        mcolTransferToLot = New Collection
        IsNew = True
    End Sub

    Private Function unPack(ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim l As Integer
        On Error GoTo unPack

        Dim cTransferToLot As TransferToLot
        unPack = False

        ' Dimension 2 of sData is the row and dimension 1 is the column. Column 5, the owning
        ' transfer's id, is not read: each lot takes the transfer it was loaded for.
        ' Columns 0, 4 and 6 rely on implicit conversion to Integer and Date.
        mcolTransferToLot.Clear()
        For l = LBound(sData, 2) To UBound(sData, 2)
            cTransferToLot = New TransferToLot
            With cTransferToLot
                .transferToLotId = sData(0, l)
                .lot = sData(1, l)
                .subLot = sData(2, l)
                .userId = sData(3, l)
                .changeTimeStamp = sData(4, l)
                .descrLotId = sData(6, l)
                ' Each loaded lot shares this object's TransferTo instance, not a copy.
                .theTransferTo = mtheTransferTo

                ' These flags are set after the property assignments because those setters may
                ' have raised HasChanged.
                .IsNew = False
                .HasChanged = False
                .IsDeleted = False
            End With
            ' The key is the id as text. A duplicate id raises an error, unPack returns False, and
            ' rows added before it stay in the collection. The collection is cleared before the
            ' loop, so calling getInfo again reloads it.
            mcolTransferToLot.Add(cTransferToLot, CStr(cTransferToLot.transferToLotId))
        Next l
        unPack = True

        Exit Function
unPack:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "unPack", msOBJECTNAME)
        Exit Function
    End Function

    Public Function resetSavedValues(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo resetSavedValues

        resetSavedValues = False

        IsNew = mbSaveIsNew
        ' HasChanged is restored before IsDeleted because setting it True clears IsDeleted; the
        ' next line then puts back the saved delete flag.
        HasChanged = mbSaveHasChanged
        IsDeleted = mbSaveIsDeleted
        changeTimeStamp = dtSaveChangeTimeStamp

        resetSavedValues = True

        Exit Function
resetSavedValues:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "resetSavedValues", msOBJECTNAME)
        Exit Function
    End Function

    Private Function retire(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo retire

        With moTranConnect
            ' The row is removed by its id alone. persist calls this both for a plain delete and
            ' as the first half of an update.
            If Not .tran.deleteTransferToLot(mtransferToLotId, lErrNo, sErrDescr) Then Exit Function

        End With
        retire = True

        Exit Function
retire:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "retire", msOBJECTNAME)
        Exit Function
    End Function
End Class
