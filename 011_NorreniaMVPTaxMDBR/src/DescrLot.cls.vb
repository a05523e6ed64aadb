' Keeps one lot/sub-lot record of a real property as a series of dated rows, each row covering a
' range of tax years and effective dates under one shared id. getInfo loads every row for the
' property into the collection, and persist writes edits. On each save, persist snapshots the
' change flags, the timestamp and the begin values, then sends the object to create, update or
' retire according to IsNew, HasChanged and IsDeleted. update and retire close the current row and
' insert a new one, but only after checkForDirtyRead confirms that the stored row still has the
' timestamp taken in that snapshot. resetSavedValues puts the snapshot back after a failed save.
Imports System
Imports Norrenia.MVPTax.MD.CS

<System.Runtime.InteropServices.ProgId("DescrLot_NET.DescrLot")>
Public Class DescrLot

    Private mdescrLotId As Integer

    Private mbegEffDate As Date

    Private mendEffDate As Date

    Private mlot As String

    Private muserId As String

    Private meffStatus As String

    Private mchangeTimeStamp As Date

    Private msubLot As String

    ''' <summary>
    ''' Change-tracking flags that decide which branch persist takes; the constructor starts every
    ''' object with IsNew set.
    ''' </summary>
    Private mbIsNew As Boolean

    Private mbHasChanged As Boolean

    Private mbIsDeleted As Boolean

    ''' <summary>
    ''' Rows loaded by getInfo through unPack, keyed by the id as a string.
    ''' </summary>
    Private mcolDescrLot As New Collection

    ''' <summary>
    ''' Snapshot written at the start of persist and read back by resetSavedValues; the saved
    ''' timestamp is also what checkForDirtyRead compares against.
    ''' </summary>
    Private mbSaveIsNew As Boolean

    Private mbSaveIsDeleted As Boolean

    Private mbSaveHasChanged As Boolean

    Private dtSaveChangeTimeStamp As Date

    Private mdtSaveBegEffDate As Date

    Private mlSaveBegTaxYear As Integer

    Private Const msOBJECTNAME As String = "DescrLot"
    Dim moErrorHandler As ErrorHandler
    ''' <summary>
    ''' Assigned only in persist, so create, update and retire need persist to have run first.
    ''' </summary>
    Dim moTranConnect As TranConnect

    Dim mbegTaxYear As Integer

    Dim mendTaxYear As Integer

    Dim mtheRealProperty As RealProperty

    Sub New()
        IsNew = True
    End Sub

#Region "PROPERTIES"

    Public Property endTaxYear() As Integer
        Get
            endTaxYear = mendTaxYear
        End Get
        Set(ByVal Value As Integer)
            mendTaxYear = Value
        End Set
    End Property

    Public Property begTaxYear() As Integer
        Get
            begTaxYear = mbegTaxYear
        End Get
        Set(ByVal Value As Integer)
            mbegTaxYear = Value
        End Set
    End Property

    Public Property theRealProperty() As RealProperty
        Get
            theRealProperty = mtheRealProperty
        End Get
        Set(ByVal Value As RealProperty)
            mtheRealProperty = Value
        End Set
    End Property

    Public Property HasChanged() As Boolean
        Get
            HasChanged = mbHasChanged
        End Get
        Set(ByVal Value As Boolean)
            mbHasChanged = Value
            ' Marking a record as changed undoes a pending delete, so the order of assignments in
            ' clone and resetSavedValues matters.
            If mbHasChanged = True Then
                IsDeleted = False
            End If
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

    Public Property ColDescrLot() As Collection
        Get
            ColDescrLot = mcolDescrLot
        End Get
        Set(ByVal Value As Collection)
            mcolDescrLot = Value
        End Set
    End Property
    Public Property subLot() As String
        Get
            subLot = msubLot
        End Get
        Set(ByVal Value As String)
            ' The value is trimmed and cut to 12 characters before the comparison, so input that
            ' differs only past that length or in outer spaces does not mark the record changed.
            If msubLot <> Mid(Trim(Value), 1, 12) Then
                HasChanged = True
                msubLot = Mid(Trim(Value), 1, 12)
            End If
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

    Public Property lot() As String
        Get
            lot = mlot
        End Get
        Set(ByVal Value As String)
            If mlot <> Mid(Trim(Value), 1, 12) Then
                HasChanged = True
                mlot = Mid(Trim(Value), 1, 12)
            End If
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

    Public Property descrlotId() As Integer
        Get
            descrlotId = mdescrLotId
        End Get
        Set(ByVal Value As Integer)
            mdescrLotId = Value
        End Set
    End Property

#End Region

#Region "PRIVATE METHODS"

    Private Function isIdAvailable(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim vData(,) As String
        Dim lCount As Integer
        On Error GoTo ErrorHandler
        ' Returns False only when the count query succeeds and finds at least one row with this
        ' id; an early exit leaves the result True.
        isIdAvailable = True
        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function
        If Not goTranConnect.tran.countDescrLotId(mdescrLotId, vData, lErrNo, sErrDescr) Then Exit Function
        lCount = vData(0, 0)
        If lCount > 0 Then
            isIdAvailable = False
            Exit Function
        End If
        Exit Function
ErrorHandler:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "isIdAvailable", msOBJECTNAME)
    End Function
#End Region

#Region "PUBLIC METHODS"

    Public Function clone(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As DescrLot
        On Error GoTo ErrorHandler
        Dim clonedDescrLot As New DescrLot

        With clonedDescrLot
            .begEffDate = begEffDate
            .begTaxYear = begTaxYear
            .changeTimeStamp = changeTimeStamp
            .descrlotId = descrlotId
            .effStatus = effStatus
            .endEffDate = endEffDate
            .endTaxYear = endTaxYear
            .lot = lot
            .subLot = subLot
            .userId = userId
            ' The lot and subLot setters above can mark the clone as changed, so the flags are
            ' copied last to match this object; IsDeleted comes after HasChanged because setting
            ' HasChanged to True clears it. The property and the loaded collection are not copied.
            .HasChanged = HasChanged
            .IsDeleted = IsDeleted
            .IsNew = IsNew
        End With

        clone = clonedDescrLot
        GoTo CleanUp
ErrorHandler:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "clone", msOBJECTNAME)

CleanUp:
        clonedDescrLot = Nothing
    End Function

    Public Function create(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler
        Dim iEffTaxYear As Integer
        Dim iBegTaxYear As Integer
        Dim vData(,) As String

        Dim theRandom As New Random

        create = False
        If Not goCalendar.obtainBegTaxYearCreate(iTaxYear, iBegTaxYear, lErrNo, sErrDescr) Then GoTo CleanUp
        If Not goCalendar.effTaxYearByTaxYear(iTaxYear, iEffTaxYear, lErrNo, sErrDescr) Then GoTo ErrorHandler

        ' The end date stays open until a later update or retire closes the row.
        endEffDate = #12/31/9999#
        begTaxYear = iBegTaxYear
        effStatus = "A"
        ' If a later row already exists for this property and lot, the new row ends just before it
        ' and takes its id. For example, a future row that begins in tax year 2026 gives an
        ' endTaxYear of 2025.
        If moTranConnect.tran.getDescrLotFromFuture(iEffTaxYear, mtheRealProperty.propertyId, parseQuote(mlot, 1), vData, lErrNo, sErrDescr) Then
            endTaxYear = vData(0, 0) - 1
            descrlotId = vData(1, 0)

        Else
            ' With no later row, the range stays open and random ids are drawn until isIdAvailable
            ' finds one that no stored row uses.
            endTaxYear = 999999999
            Do
                descrlotId = theRandom.Next()
            Loop Until isIdAvailable(lErrNo, sErrDescr)
        End If
        ' An error flagged by the lookups above stops the insert and leaves the result False.
        If lErrNo Then GoTo CleanUp

        If moTranConnect.tran.insertDescrLot(mdescrLotId, mbegTaxYear, mendTaxYear, mbegEffDate, mendEffDate, parseQuote(mlot, 1), parseQuote(msubLot, 1), muserId, meffStatus, mchangeTimeStamp, mtheRealProperty.propertyId, lErrNo, sErrDescr) = False Then GoTo CleanUp

        create = True
        GoTo CleanUp

ErrorHandler:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "create", msOBJECTNAME)
CleanUp:
        theRandom = Nothing
    End Function

    Public Function persist(ByRef oTranConnect As TranConnect, ByVal iTaxYear As Integer, ByVal dtEffDate As String, ByVal sUserId As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler

        persist = False
        ' The snapshot has to be taken before changeTimeStamp is overwritten below, because
        ' checkForDirtyRead compares the stored row with the timestamp the record had when it was
        ' read.
        mbSaveIsNew = IsNew
        mbSaveIsDeleted = IsDeleted
        mbSaveHasChanged = HasChanged
        dtSaveChangeTimeStamp = changeTimeStamp
        mdtSaveBegEffDate = begEffDate
        mlSaveBegTaxYear = begTaxYear

        ' A deleted record that was never saved matches no branch, so nothing is written and only
        ' the flags are cleared.
        moTranConnect = oTranConnect
        If IsDeleted And (Not IsNew) Then
            ' dtEffDate is a string and is converted to Date here; it becomes both the new row's
            ' start and its change stamp.
            begEffDate = dtEffDate
            changeTimeStamp = dtEffDate
            userId = sUserId
            ' On any failure the function exits before the flags are cleared, so the caller can
            ' call resetSavedValues and try again.
            If retire(iTaxYear, lErrNo, sErrDescr) = False Then
                Exit Function
            End If
        ElseIf (Not IsNew) And HasChanged Then
            begEffDate = dtEffDate
            changeTimeStamp = dtEffDate
            userId = sUserId
            If update(iTaxYear, lErrNo, sErrDescr) = False Then
                Exit Function
            End If
        ElseIf IsNew And (Not IsDeleted) Then
            begEffDate = dtEffDate
            changeTimeStamp = dtEffDate
            userId = sUserId
            If create(iTaxYear, lErrNo, sErrDescr) = False Then
                Exit Function
            End If
        End If

        persist = True

        'Reset all modification flags
        IsNew = False
        IsDeleted = False
        HasChanged = False

        Exit Function
ErrorHandler:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "persist", msOBJECTNAME)
    End Function

    Public Function getInfo(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Object
        On Error GoTo ErrorHandler
        Dim iEffTaxYear As Integer
        Dim vData(,) As String

        ' The return type is Object, but only True or False is ever assigned.
        getInfo = False
        If goCalendar.effTaxYearByTaxYear(iTaxYear, iEffTaxYear, lErrNo, sErrDescr) = False Then GoTo ErrorHandler
        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then
            Exit Function
        End If
        ' Rows are matched by the property id and the effective tax year that the calendar derives
        ' from iTaxYear.
        If goTranConnect.tran.getAllDescrLot(mtheRealProperty.propertyId, iEffTaxYear, vData, lErrNo, sErrDescr) Then
            If unPack(vData, lErrNo, sErrDescr) Then
                getInfo = True
            End If
        Else
            'not setting error code for index lookup. Leave it up to the calling code to check validity of the object
            getInfo = True
            GoTo ErrorHandler
        End If
        Exit Function
ErrorHandler:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "getInfo", msOBJECTNAME)
    End Function

    Private Function unPack(ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler
        Dim lCtr As Integer
        Dim theDescrLot As DescrLot

        unPack = False
        ' Rows lie along the second dimension. Columns are: 0 id, 1 begTaxYear, 2 endTaxYear, 3
        ' begEffDate, 4 endEffDate, 5 lot, 6 subLot, 7 userId, 8 effStatus and 9 changeTimeStamp.
        For lCtr = LBound(sData, 2) To UBound(sData, 2)
            theDescrLot = New DescrLot()
            ''' populate individual record into the object record
            With theDescrLot
                .descrlotId = sData(0, lCtr)
                .begEffDate = sData(3, lCtr)
                .begTaxYear = sData(1, lCtr)
                .endEffDate = sData(4, lCtr)
                .endTaxYear = sData(2, lCtr)
                .lot = sData(5, lCtr)
                .IsNew = False
                ' The lot and subLot setters mark the loaded record as changed, which is why
                ' HasChanged is cleared at the end of this block.
                .subLot = sData(6, lCtr)
                .userId = sData(7, lCtr)
                .effStatus = sData(8, lCtr)
                .changeTimeStamp = sData(9, lCtr)
                ' The loaded records get no theRealProperty reference.
                .HasChanged = False
            End With
            'Add this record to the collection
            mcolDescrLot.Add(theDescrLot, CStr(theDescrLot.descrlotId))
        Next
        unPack = True
        GoTo CleanUp
ErrorHandler:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "unPack", msOBJECTNAME)
CleanUp:
        theDescrLot = Nothing
    End Function

    Public Function update(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler
        Dim dtTimeStamp As Date
        Dim adoEndEffDate As Date
        Dim iEffTaxYear As Integer
        Dim sEffStatus As String
        Dim sUserId As String

        update = False
        ' This gives the effective tax year from which the new row starts.
        If goCalendar.obtainBegTaxYearUpdate(begTaxYear, iTaxYear, iEffTaxYear, lErrNo, sErrDescr) = False Then GoTo ErrorHandler

        ' A conflict or a failed lookup returns True here, so the update stops without writing
        ' anything.
        If checkForDirtyRead(iTaxYear, sUserId, sEffStatus, dtTimeStamp, lErrNo, sErrDescr) Then
            Exit Function
        End If

        ' The old row ends one second before the new begEffDate; a start at midnight gives an end
        ' of 23:59:59 on the previous day.
        adoEndEffDate = DateAdd(DateInterval.Second, -1, begEffDate)
        ' The current row is closed at the tax year before the effective one. For example, an
        ' effective tax year of 2025 closes the old row at 2024, and the new row below begins at
        ' 2025 under the same id.
        If moTranConnect.tran.updtDescrLotEndDate(mdescrLotId, mbegTaxYear, iEffTaxYear - 1, mbegEffDate, adoEndEffDate, lErrNo, sErrDescr) Then
            begTaxYear = iEffTaxYear
            effStatus = "A"

            If moTranConnect.tran.insertDescrLot(mdescrLotId, mbegTaxYear, mendTaxYear, mbegEffDate, mendEffDate, parseQuote(mlot, 1), parseQuote(msubLot, 1), muserId, meffStatus, mchangeTimeStamp, mtheRealProperty.propertyId, lErrNo, sErrDescr) Then
                update = True
            End If
        End If
        Exit Function
ErrorHandler:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "update", msOBJECTNAME)
    End Function

    Public Function retire(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler
        Dim dtTimeStamp As Date
        Dim adoEndEffDate As Date
        Dim iEffTaxYear As Integer
        Dim sEffStatus As String
        Dim sUserId As String

        retire = False
        If goCalendar.obtainBegTaxYearUpdate(begTaxYear, iTaxYear, iEffTaxYear, lErrNo, sErrDescr) = False Then Exit Function

        If checkForDirtyRead(iTaxYear, sUserId, sEffStatus, dtTimeStamp, lErrNo, sErrDescr) Then
            Exit Function
        End If

        adoEndEffDate = DateAdd(DateInterval.Second, -1, begEffDate)
        If moTranConnect.tran.updtDescrLotEndDate(mdescrLotId, mbegTaxYear, iEffTaxYear - 1, mbegEffDate, adoEndEffDate, lErrNo, sErrDescr) Then
            begTaxYear = iEffTaxYear
            ' The history under the same id stays the same, except that the new row is inactive.
            effStatus = "I"

            If moTranConnect.tran.insertDescrLot(mdescrLotId, mbegTaxYear, mendTaxYear, mbegEffDate, mendEffDate, parseQuote(mlot, 1), parseQuote(msubLot, 1), muserId, meffStatus, mchangeTimeStamp, mtheRealProperty.propertyId, lErrNo, sErrDescr) Then
                retire = True
            End If
        End If
        Exit Function
ErrorHandler:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "retire", msOBJECTNAME)
    End Function

    Private Function unPackDates(ByRef sData(,) As String, ByRef sUserId As String, ByRef sEffStatus As String, ByRef dtChangeTimeStamp As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler
        Dim lCtr As Integer

        unPackDates = False
        For lCtr = LBound(sData, 2) To UBound(sData, 2)
            ' Only the first row is read; it holds the values used for the conflict check.
            If lCtr > 0 Then Exit For
            ''' populate fields that might have changed
            sUserId = sData(7, lCtr)
            sEffStatus = sData(8, lCtr)
            dtChangeTimeStamp = sData(9, lCtr)
        Next
        unPackDates = True
        Exit Function
ErrorHandler:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "unPackDates", msOBJECTNAME)
CleanUp:
    End Function

    ''' <summary>
    ''' Returns True when the stored change stamp differs from the one saved by persist, and then
    ''' sets the conflict error for the caller to show. A failed lookup also returns True.
    ''' </summary>
    Private Function checkForDirtyRead(ByVal iTaxYear As Integer, ByRef sUserId As String, ByRef sEffStatus As String, ByRef dtChangeTimeStamp As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler
        Dim iEffTaxYear As Integer
        Dim vData(,) As String

        ' The result starts as True, so any lookup or unpack failure counts as a conflict.
        checkForDirtyRead = True
        If goCalendar.effTaxYearByTaxYear(iTaxYear, iEffTaxYear, lErrNo, sErrDescr) = False Then Exit Function
        If moTranConnect.tran.getDescrLot(mdescrLotId, iEffTaxYear, vData, lErrNo, sErrDescr) = False Then Exit Function

        If unPackDates(vData, sUserId, sEffStatus, dtChangeTimeStamp, lErrNo, sErrDescr) Then
            ' dtSaveChangeTimeStamp is set by persist before the timestamp is overwritten; without
            ' a call to persist it holds the default Date.
            If dtSaveChangeTimeStamp <> dtChangeTimeStamp Then
                checkForDirtyRead = True
                lErrNo = -100000
                sErrDescr = " The Data of this form is modified by another user. Click Ok to refresh the data."
            Else
                checkForDirtyRead = False
            End If
        End If
        Exit Function
ErrorHandler:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "checkForDirtyRead", msOBJECTNAME)
    End Function

    Public Function resetSavedValues(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler

        resetSavedValues = False
        IsNew = mbSaveIsNew
        ' HasChanged is restored before IsDeleted because setting it to True clears IsDeleted.
        ' userId is not restored.
        HasChanged = mbSaveHasChanged
        IsDeleted = mbSaveIsDeleted
        changeTimeStamp = dtSaveChangeTimeStamp
        begEffDate = mdtSaveBegEffDate
        begTaxYear = mlSaveBegTaxYear

        resetSavedValues = True
        Exit Function
ErrorHandler:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "resetSavedValues", msOBJECTNAME)
    End Function
#End Region

End Class
