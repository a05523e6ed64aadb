' Base keeps each record's values in a name-keyed property bag, and every public property reads or
' writes that bag; a second table names the database column for the values that are stored. unPack
' and Pack copy the mapped values between the bag and a DataRow. persist chooses from the isNew,
' isDeleted and hasChanged flags whether to create a record, close the current version and insert
' a replacement, or mark it inactive. Before changing anything, persist and persistCreate snapshot
' the flags and stamps so resetSavedValues can put them back, and update compares that snapshot
' stamp with the stored one to catch edits made elsewhere. Versioning runs by tax year or by
' effective date according to msEffectiveDating, and new Ids are drawn at random until the data
' layer reports them unused.
Imports Norrenia.MVPTax.MD.TR
Imports Norrenia.MVPTax.MD.PS

Public Class Base

    ''' <summary>
    ''' Holds every property value under its name. It is read both by name and by position, and Pack
    ''' and unPack rely on Keys(idx) and Item(idx) naming the same entry.
    ''' </summary>
    Public mColProperties As New col
    ''' <summary>
    ''' Flags registered with an empty column name are absent here, so Pack and unPack never copy
    ''' them.
    ''' </summary>
    Public mColDBNames As New Hashtable 'maps property name to database field name
    ''' <summary>
    ''' Passed to every data-layer call as the class name. A value of "SysType1" lets that class
    ''' keep a nonzero Id in createFast and go ahead in update whatever the dirty-read check says.
    ''' </summary>
    Public msOBJECTNAME As String = "Base"
    ''' <summary>
    ''' Holds "TaxYear" or "Date"; any value other than "TaxYear" takes the effective-date path, and
    ''' update switches it to "UpdateBoth" for the length of one call.
    ''' </summary>
    Public msEffectiveDating As String
    ''' <summary>
    ''' Read once when the object is built, so all the default dates set in the constructor share
    ''' the same moment.
    ''' </summary>
    Public dtNow As Date = Now
    ''' <summary>
    ''' These five fields are the snapshot that persist and persistCreate take before they change
    ''' anything. resetSavedValues restores from them, and update uses the saved stamp and begin
    ''' date when closing the version being replaced.
    ''' </summary>
    Protected mbSaveHasChanged As Boolean
    Protected mbSaveIsDeleted As Boolean
    Protected mbSaveIsNew As Boolean
    Protected mdtSaveBegEffDate As Date
    Protected mdtSaveChangeTimeStamp As Date
    Protected moErrorHandler As ErrorHandler
    ''' <summary>
    ''' Set by persist and persistCreate, and used by update, create, createFast and
    ''' checkForDirtyRead, so one of those two must run first.
    ''' </summary>
    Protected moTranConnect As TranConnect

#Region "Default TaxYear/EffDate Form Properties"

    Public Sub New()
        '=======================================================
        initializeProperty("begEffDate", dtNow, "mbegEffDate")
        initializeProperty("endEffDate", dtNow, "mendEffDate")
        initializeProperty("userId", 0, "muserId")
        initializeProperty("effStatus", 0, "meffStatus")
        initializeProperty("changeTimeStamp", dtNow, "mchangeTimeStamp")
        initializeProperty("hasChanged", False, "")
        initializeProperty("isDeleted", False, "")
        initializeProperty("isLoaded", False, "")
        initializeProperty("isNew", True, "")
        initializeProperty("UseGivenEffDate", False, "")
        '=======================================================

    End Sub

    Public Property Id() As Integer
        Get
            Return mColProperties.Item("id")
        End Get
        Set(ByVal Value As Integer)
            mColProperties.Item("id") = Value
        End Set
    End Property

    Public Property begEffDate() As Date
        Get
            Return mColProperties.Item("begEffDate")
        End Get
        Set(ByVal Value As Date)
            mColProperties.Item("begEffDate") = Value
        End Set
    End Property

    Public Property begTaxYear() As Integer
        Get
            Return mColProperties.Item("begTaxYear")
        End Get
        Set(ByVal Value As Integer)
            mColProperties.Item("begTaxYear") = Value
        End Set
    End Property

    Public Property changeTimeStamp() As Date
        Get
            Return mColProperties.Item("changeTimeStamp")
        End Get
        Set(ByVal Value As Date)
            mColProperties.Item("changeTimeStamp") = Value
        End Set
    End Property

    Public Property effStatus() As String
        Get
            Return mColProperties.Item("effStatus")
        End Get
        Set(ByVal Value As String)
            mColProperties.Item("effStatus") = Value
        End Set
    End Property

    Public Property endEffDate() As Date
        Get
            Return mColProperties.Item("endEffDate")
        End Get
        Set(ByVal Value As Date)
            mColProperties.Item("endEffDate") = Value
        End Set
    End Property

    Public Property endTaxYear() As Integer
        Get
            Return mColProperties.Item("endTaxYear")
        End Get
        Set(ByVal Value As Integer)
            mColProperties.Item("endTaxYear") = Value
        End Set
    End Property

    Public Property hasChanged() As Boolean
        Get
            Return mColProperties.Item("hasChanged")
        End Get
        Set(ByVal bHasChanged As Boolean)
            ' Marking an object as changed clears any pending delete, while setting False leaves
            ' isDeleted alone; resetSavedValues depends on this.
            If bHasChanged Then isDeleted = False
            mColProperties.Item("hasChanged") = bHasChanged
        End Set
    End Property

    Public Property isDeleted() As Boolean
        Get
            Return mColProperties.Item("isDeleted")
        End Get
        Set(ByVal Value As Boolean)
            mColProperties.Item("isDeleted") = Value
        End Set
    End Property

    Public Property isLoaded() As Boolean
        Get
            Return mColProperties.Item("isLoaded")
        End Get
        Set(ByVal Value As Boolean)
            mColProperties.Item("isLoaded") = Value
        End Set
    End Property

    Public Overridable Property isNew() As Boolean
        Get
            Return mColProperties.Item("isNew")
        End Get
        Set(ByVal Value As Boolean)
            mColProperties.Item("isNew") = Value
        End Set
    End Property

    Public Property UseGivenEffDate() As Boolean
        Get
            Return mColProperties.Item("UseGivenEffDate")
        End Get
        Set(ByVal Value As Boolean)
            mColProperties.Item("UseGivenEffDate") = Value
        End Set
    End Property

    Public Property userId() As String
        Get
            Return mColProperties.Item("userId")
        End Get
        Set(ByVal Value As String)
            mColProperties.Item("userId") = Value
        End Set
    End Property

    Public Sub initializeProperty(ByVal sPropertyName As String, ByVal defaultValue As Object, Optional ByVal databaseFieldName As String = "")
        ' A repeated name overwrites the earlier default, and an empty column name leaves any
        ' earlier mapping in place.
        mColProperties.Item(sPropertyName) = defaultValue
        If databaseFieldName <> "" Then
            mColDBNames.Item(sPropertyName) = databaseFieldName
        End If
    End Sub

    Public Function parseKey(ByRef skey As String, ByRef sfindTarget As String, ByRef sfrontKey As String, ByRef srearKey As String) As Boolean
        Try
            parseKey = False
            ' Case-insensitive search for the first match. For example, skey "abcXdef" with target
            ' "x" gives iPos 4, front "abc", rear "def" and a result of True.
            Dim iPos As Integer = InStr(1, skey, sfindTarget, vbTextCompare)
            ' With no match, the whole key goes to front, rear gets Nothing and the result stays
            ' False.
            If iPos = 0 Then
                sfrontKey = skey
                srearKey = Nothing
            Else
                sfrontKey = Left(skey, iPos - 1)
                srearKey = Mid(skey, iPos + Len(sfindTarget))
                parseKey = True
            End If
        Catch ex As Exception
            errHandle(ex)
        Finally
        End Try
    End Function

    Public Sub errHandle(ByVal ex As Exception)
        ' Every Try-based method here reports a failure this way and then returns its default
        ' result instead of rethrowing.
        MsgBox(ex.ToString)
    End Sub

    Public Overridable Function unPack(ByRef obj As Base, ByRef sData(,) As String, ByRef dtRow As DataRow, ByVal iIndex As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        unPack = False
        With obj
            Try
                Dim idx As Integer
                Dim sKey As String
                ' Walks the bag by position and fills only entries with a column mapping, so flags
                ' and unmapped values keep what they had.
                For idx = 0 To .mColProperties.Count - 1
                    sKey = .mColProperties.Keys(idx)
                    If .mColDBNames.Contains(sKey) Then
                        If dtRow.Item(.mColDBNames.Item(sKey).ToString) Is System.DBNull.Value Then
                            ' A null column gets a default chosen from the type of the value
                            ' currently held: an Int32 gives 0, a DateTime gives the string
                            ' "1/1/1910", and anything else gives a single space. For example,
                            ' effStatus starts as the integer 0, so a null status on first load
                            ' becomes 0.
                            Select Case .mColProperties.Item(idx).GetType.ToString
                                Case "System.Int32"
                                    .mColProperties.Item(idx) = 0
                                Case "System.DateTime"
                                    .mColProperties.Item(idx) = "1/1/1910"
                                Case Else
                                    .mColProperties.Item(idx) = " "
                            End Select
                        Else
                            .mColProperties.Item(idx) = dtRow.Item(.mColDBNames.Item(sKey).ToString)
                        End If
                    End If
                Next idx
                ' Loading leaves the object looking freshly read: not new, unchanged and loaded.
                ' Setting hasChanged to False does not reset isDeleted.
                .isNew = False
                .hasChanged = False
                .isLoaded = True
                unPack = True
            Catch ex As Exception
                errHandle(ex)
            Finally
            End Try
        End With
    End Function

    Public Overridable Function Pack(ByRef obj As Base, ByRef sData(,) As String, ByRef dtRow As DataRow, ByVal iIndex As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Pack = False
        With obj
            Try
                Dim idx As Integer
                Dim sKey As String
                For idx = 0 To .mColProperties.Count - 1
                    sKey = .mColProperties.Keys(idx)
                    ' Each mapped value is written to the column of that name. A column missing
                    ' from the row raises an exception, which errHandle shows, and Pack then
                    ' returns False.
                    If .mColDBNames.Contains(sKey) Then
                        dtRow.Item(.mColDBNames.Item(sKey).ToString) = .mColProperties.Item(idx)
                    End If
                Next idx
                ' Packing also resets the flags, as if the object had just been saved or loaded.
                .isNew = False
                .hasChanged = False
                .isLoaded = True
                Pack = True
            Catch ex As Exception
                errHandle(ex)
            Finally
            End Try
        End With
    End Function

    Public Overridable Sub getTablefromCollection(ByRef objectCollection As Collection, ByRef obj As Base, ByRef dtTable As DataTable)
        Dim sData(,) As String
        Dim dtRow As DataRow
        Dim lerrno As Integer = 0
        Dim sErrDescr As String = ""
        ' Each element must be a Base. A row is added only when Pack succeeds, so a failed element
        ' is left out of the table without stopping the loop.
        For Each obj In objectCollection
            dtRow = dtTable.NewRow
            If obj.Pack(obj, sData, dtRow, 0, lerrno, sErrDescr) Then
                dtTable.Rows.Add(dtRow)
            End If
        Next
    End Sub

    Public Overridable Function persist(ByRef oTranConnect As TranConnect, ByVal iTaxYear As Integer, ByVal dtEffDate As Date, ByVal sUserId As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '=============================
        On Error GoTo errExit
        '=============================
        moTranConnect = oTranConnect
        persist = False
        ' The snapshot must come before the stamp and begin date are overwritten below.
        ' checkForDirtyRead compares the stored stamp with mdtSaveChangeTimeStamp, and
        ' resetSavedValues restores from these fields.
        mbSaveIsNew = isNew
        mbSaveIsDeleted = isDeleted
        mbSaveHasChanged = hasChanged
        mdtSaveChangeTimeStamp = changeTimeStamp
        mdtSaveBegEffDate = begEffDate
        '===================================================
        moTranConnect = oTranConnect
        '======== Set the changeTimeStamps ================
        dtEffDate = goOSInfo.getCurrentTimeStamp
        begEffDate = dtEffDate
        userId = sUserId

        '==================================================
        If isDeleted And Not isNew Then
            changeTimeStamp = dtEffDate
            effStatus = "I"
            If Not Me.update(iTaxYear, dtEffDate, lErrNo, sErrDescr) Then Exit Function
        ElseIf Not isNew And hasChanged Then
            changeTimeStamp = dtEffDate
            effStatus = "A"
            If Not update(iTaxYear, dtEffDate, lErrNo, sErrDescr) Then Exit Function
        ElseIf isNew And Not isDeleted Then
            changeTimeStamp = dtEffDate
            If Not Me.create(iTaxYear, dtEffDate, lErrNo, sErrDescr) Then Exit Function
        End If
        '==================================================
        persist = True
        ' The flags are cleared only after a branch succeeds; a False from update or create exits
        ' early and leaves them untouched.
        isNew = False
        isDeleted = False
        hasChanged = False
        Exit Function
errExit:
        ' Runtime errors land here. persist is still False, so the caller sees failure after the
        ' message is shown.
        Dim iContinue As Integer = validateError(moErrorHandler, lErrNo, sErrDescr, "persist", msOBJECTNAME)
        MsgBox(sErrDescr)
    End Function

    Public Overridable Function persistCreate(ByRef oTranConnect As TranConnect, ByVal sUserId As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '=============================
        On Error GoTo errExit
        '=============================
        moTranConnect = oTranConnect
        persistCreate = False
        mbSaveIsNew = isNew
        mbSaveIsDeleted = isDeleted
        mbSaveHasChanged = hasChanged
        mdtSaveChangeTimeStamp = changeTimeStamp
        mdtSaveBegEffDate = begEffDate
        '===================================================
        moTranConnect = oTranConnect
        '======== Set the changeTimeStamps ================
        userId = sUserId
        ' Unlike persist, no dates or stamps are set here: createFast inserts the bag as the
        ' caller filled it, apart from Id, user and status.
        effStatus = "A"
        If isNew And Not isDeleted Then If Not Me.createFast(lErrNo, sErrDescr) Then Exit Function
        persistCreate = True
        isNew = False
        isDeleted = False
        hasChanged = False
        Exit Function
errExit:
        Dim iContinue As Integer = validateError(moErrorHandler, lErrNo, sErrDescr, "persist", msOBJECTNAME)
        MsgBox(sErrDescr)
    End Function

    Public Overridable Function checkForDirtyRead(ByVal iTaxYear As Integer, ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' True means the save must not go ahead. False is returned only when a stored stamp is
        ' found and equals the snapshot taken by persist.
        checkForDirtyRead = True
        Dim iBegTaxYear As Integer
        Dim sData(,) As String
        If msEffectiveDating = "TaxYear" Then
            If goCalendar.effTaxYearByTaxYear(iTaxYear, iBegTaxYear, lErrNo, sErrDescr) Then
                If moTranConnect.tran.getTimeStampByClassName(msOBJECTNAME, Id, iBegTaxYear, sData, lErrNo, sErrDescr) Then
                    ' A different stored stamp means the record was saved since this object was
                    ' loaded, which is reported as lErrNo -100000. If the calendar or stamp lookup
                    ' fails, the result stays True and the save stops.
                    If mdtSaveChangeTimeStamp <> CDate(sData(0, 0)) Then
                        checkForDirtyRead = True
                        lErrNo = -100000
                        sErrDescr = " The Data of this form is modified by another user. Click Ok to refresh the data."
                    Else
                        checkForDirtyRead = False
                    End If
                End If
            End If
        Else 'effDate
            ' The same comparison, but the stamp is looked up by the effective date instead of by
            ' a beginning tax year.
            If moTranConnect.tran.getTimeStampByClassName(msOBJECTNAME, Id, dtEffDate, sData, lErrNo, sErrDescr) Then
                If mdtSaveChangeTimeStamp <> CDate(sData(0, 0)) Then
                    checkForDirtyRead = True
                    lErrNo = -100000
                    sErrDescr = " The Data of this form is modified by another user. Click Ok to refresh the data."
                Else
                    checkForDirtyRead = False
                End If
            End If
        End If
    End Function

    Public Overridable Function resetSavedValues(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '=============================
        resetSavedValues = False
        '=============================
        isNew = mbSaveIsNew
        ' hasChanged is restored before isDeleted because setting hasChanged to True clears
        ' isDeleted; the reverse order would lose a saved delete.
        hasChanged = mbSaveHasChanged
        isDeleted = mbSaveIsDeleted
        changeTimeStamp = mdtSaveChangeTimeStamp
        begEffDate = mdtSaveBegEffDate
        resetSavedValues = True
    End Function

    Public Function isIdAvailable(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        isIdAvailable = True
        Dim sData(,) As String
        Try
            ' Uses the shared goTranconnect rather than moTranConnect, so it does not depend on
            ' persist having set a connection. If the context or count call fails, the result
            ' stays True and the Id is accepted.
            If goTranconnect.setContext(False, lErrNo, sErrDescr) Then
                If goTranconnect.tran.countIdByClassName(msOBJECTNAME, Id, sData, lErrNo, sErrDescr) Then
                    ' The first cell holds how many stored records of this class already use this
                    ' Id; any count above zero makes the Id unavailable.
                    Dim icount As Integer = sData(0, 0)
                    If icount > 0 Then
                        isIdAvailable = False
                    End If
                End If
            End If
        Catch ex As Exception
            errHandle(ex)
        Finally
        End Try
    End Function

#End Region

#Region "Default TaxYear/EffDate Form Methods"

    Public Overridable Function update(ByVal iTaxYear As Integer, ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim bUpdateBoth As Boolean
        Dim iBegTaxYear As Integer
        '=============================
        On Error GoTo errExit
        '=============================
        Dim dtBegEffDate As Date
        update = False
        ' Works out iBegTaxYear, the beginning tax year of the new version, from the current
        ' beginning tax year and either the tax year or the effective date.
        If Me.msEffectiveDating = "TaxYear" Then
            If Not goCalendar.obtainBegTaxYearUpdate(begTaxYear, iTaxYear, iBegTaxYear, lErrNo, sErrDescr) Then
                Exit Function
            End If
        Else
            If begTaxYear = 0 Then begTaxYear = 199900000
            If Not goCalendar.obtainBegTaxYearByEffDateUpdate(begTaxYear, dtEffDate, iBegTaxYear, lErrNo, sErrDescr) Then
                Exit Function
            End If
        End If
        ' VB's Or evaluates both sides, so the dirty-read check runs, and may set lErrNo, even for
        ' SysType1, which goes ahead regardless of its result.
        If Not Me.checkForDirtyRead(iTaxYear, dtEffDate, lErrNo, sErrDescr) Or (msOBJECTNAME = "SysType1") Then
            ' The old version ends one second before the new one begins; for a begin time of
            ' 10:00:00, the old row closes at 09:59:59.
            dtBegEffDate = DateAdd(DateInterval.Second, -1, begEffDate)
            ' When the class also stores an end tax year, the data layer is told to close both
            ' ranges, and an open-ended end date is paired with the open-ended tax year 999999999.
            If mColDBNames.Contains("endTaxYear") And msEffectiveDating = "Date" Then
                'data is 'updated' for both effective date and tax year
                msEffectiveDating = "UpdateBoth"
                If endEffDate = #12/31/9999# Then
                    endTaxYear = 999999999
                End If
                bUpdateBoth = True
            End If
            ' Passes the old beginning tax year, iBegTaxYear - 1 as its end, the saved begin date
            ' and the computed end date to close the current version. Only if that works is the
            ' new beginning tax year set and the whole bag inserted as the new version.
            If moTranConnect.tran.updtEndDateByClassName(Me.msOBJECTNAME, Me.Id, begTaxYear, iBegTaxYear - 1, mdtSaveBegEffDate, dtBegEffDate, lErrNo, sErrDescr, msEffectiveDating) Then
                begTaxYear = iBegTaxYear
                If moTranConnect.tran.insert(msOBJECTNAME, mColProperties, mColDBNames, lErrNo, sErrDescr) Then
                    update = True
                End If
            End If
        End If
        ' Restores "Date" so that later calls take the date path again.
        If bUpdateBoth = False Then Exit Function
        msEffectiveDating = "Date"
        Exit Function
errExit:
        Dim iContinue As Integer = validateError(moErrorHandler, lErrNo, sErrDescr, "update", msOBJECTNAME)
    End Function

    Public Overridable Function create(ByVal iTaxYear As Integer, ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        create = False
        Dim iBegTaxYear As Integer
        ' With UseGivenEffDate set, the begin date comes from the argument. The flag is cleared
        ' only after a successful insert, so a retry still uses it.
        If UseGivenEffDate Then begEffDate = dtEffDate
        If msEffectiveDating = "TaxYear" Then
            If Not goCalendar.obtainBegTaxYearCreate(iTaxYear, iBegTaxYear, lErrNo, sErrDescr) Then Exit Function
        Else
            If Not goCalendar.obtainBegTaxYearByEffDateCreate(dtEffDate, iBegTaxYear, lErrNo, sErrDescr) Then Exit Function
        End If
        ' Draws non-negative random Ids, asking the data layer after each draw, until one is
        ' unused; a new Random is made for each call.
        Dim myGen As New Random
        Do
            Id = myGen.Next()
        Loop Until isIdAvailable(lErrNo, sErrDescr)

        ' A new record starts active and open-ended in both date and tax year.
        endEffDate = #12/31/9999# 'set the end date
        begTaxYear = iBegTaxYear
        endTaxYear = 999999999
        effStatus = "A" 'set the status flag
        If moTranConnect.tran.insert(msOBJECTNAME, mColProperties, mColDBNames, lErrNo, sErrDescr) Then
            UseGivenEffDate = False
            create = True
        End If
    End Function

    Public Overridable Function createFast(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        createFast = False
        Try
            ' A SysType1 object that already has a nonzero Id keeps it; every other object gets a
            ' fresh random Id, as in create.
            If msOBJECTNAME = "SysType1" And Me.Id <> 0 Then
            Else
                Dim myGen As New Random
                Do
                    Id = myGen.Next()
                Loop Until isIdAvailable(lErrNo, sErrDescr)
            End If
            ' No dates or tax years are set here; the bag is inserted as it stands.
            If moTranConnect.tran.insert(msOBJECTNAME, mColProperties, mColDBNames, lErrNo, sErrDescr) Then
                UseGivenEffDate = False
                createFast = True
            End If
        Catch ex As Exception
            errHandle(ex)
        End Try
    End Function

#End Region

End Class
