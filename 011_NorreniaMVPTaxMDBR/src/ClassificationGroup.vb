' Represents one classification group record for a tax year and moves it between memory and the
' database as effective-dated rows. getInfo resolves a tax year to an index, fetches the record
' through the transaction connection, and unPack copies its 22 stored columns into the properties.
' Property setters raise the change flag only when a value really differs. persist then picks
' retire, update or create from the IsNew, IsDeleted and HasChanged flags. Each path packs the
' fields back into the same 22-row layout and inserts a row. Update and retire first check for
' concurrent edits and close off the current row.
Option Strict Off
Option Explicit On


Imports Norrenia.MVPTax.MD.TR
Imports Norrenia.MVPTax.MD.CS
Imports System.Data.OracleClient

''' <summary>
''' The ProgId attribute registers the class for COM clients under the given name, so late-bound
''' callers can create it by that string.
''' </summary>
<System.Runtime.InteropServices.ProgId("ClassificationGroup_NET.ClassificationGroup")> Public Class ClassificationGroup

    ''' <summary>
    ''' Key sent with every tran call that reads, counts or writes this record; create replaces it
    ''' with a random value not yet in the database.
    ''' </summary>
    Dim mclassificationGroupId As Integer
    Dim mBegTaxYear As Integer
    Dim mEndTaxYear As Integer
    Dim mbegEffDate As Date
    Dim mendEffDate As Date
    Dim meffStatus As String
    Dim mchangeTimeStamp As Date
    Dim mclassificationGroupCode As String
    Dim mdescr As String
    Dim msubType As Integer
    Dim muserId As String
    ''' <summary>
    ''' Numeric attributes are held as Integer, but unPack and storeInfo fill them through CShort,
    ''' so loaded values must fit in the Int16 range.
    ''' </summary>
    Dim mprimaryGroup As Integer
    Dim mdeductionGroup As Integer
    Dim mtifGroup As Integer
    Dim mexemptFromTaxes As Integer
    Dim mvaluationMethod As Integer
    Dim meffectiveRate As Integer
    Dim mlandValue As Integer
    Dim mimprValue As Integer
    Dim mcauvValue As Integer
    Dim mhomesteadValue As Integer
    Dim mtifValue As Integer

    'local copy of object state variables
    Dim mbHasChanged As Boolean
    ''' <summary>
    ''' IsNew, IsDeleted and HasChanged together decide which branch persist takes; unPack clears
    ''' all three after a load.
    ''' </summary>
    Dim mbIsNew As Boolean
    Dim mbIsDeleted As Boolean
    Dim mbIsLoaded As Boolean
    Dim mbSaveIsNew As Boolean
    Dim mbSaveIsDeleted As Boolean
    Dim mbSaveHasChanged As Boolean
    ''' <summary>
    ''' Snapshot of changeTimeStamp taken by persist before it overwrites the live value;
    ''' checkForDirtyRead compares the database timestamp against this snapshot, not against
    ''' mchangeTimeStamp.
    ''' </summary>
    Dim mdtSaveChangeTimeStamp As Date
    Dim mdtSaveBegEffDate As Date
    Dim mlSaveBegTaxYear As Integer

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'PLEASE SET THIS VARIABLE TO THE NAME OF THIS OBJECT (ClassName )
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Const msOBJECTNAME As String = "ClassificationGroup"

    ''' <summary>
    ''' Replaced in persist by the connection the caller passes in, so update, retire, create and
    ''' checkForDirtyRead use the caller's connection; getInfo, isIdAvailable and
    ''' canDeleteClassificationGroup use the global goTranConnect instead.
    ''' </summary>
    Dim moTranConnect As New TranConnect 'Tran object
    Private moErrorHandler As New ErrorHandler 'Generic Error Handler object
    ''' <summary>
    ''' Released by TearDown through TearDownObjects.
    ''' </summary>
    Dim mcolClassificationGroups As New Collection 'collection of Group objects

#Region " Properties "
    Public Property colClassificationGroups() As Collection
        Get
            colClassificationGroups = mcolClassificationGroups
        End Get
        Set(ByVal Value As Collection)
            mcolClassificationGroups = Value
        End Set
    End Property
    ''' <summary>
    ''' Like the other data setters below, this one marks the object changed only when the new value
    ''' differs. Assigning the value already held leaves HasChanged False, so persist skips the
    ''' write.
    ''' </summary>
    Public Property primaryGroup() As Integer
        Get
            primaryGroup = mprimaryGroup
        End Get
        Set(ByVal Value As Integer)
            If mprimaryGroup <> Value Then
                bHasChanged = True
                mprimaryGroup = Value
            End If
        End Set
    End Property
    Public Property deductionGroup() As Integer
        Get
            deductionGroup = mdeductionGroup
        End Get
        Set(ByVal Value As Integer)
            If mdeductionGroup <> Value Then
                bHasChanged = True
                mdeductionGroup = Value
            End If
        End Set
    End Property
    Public Property tifGroup() As Integer
        Get
            tifGroup = mtifGroup
        End Get
        Set(ByVal Value As Integer)
            If mtifGroup <> Value Then
                bHasChanged = True
                mtifGroup = Value
            End If
        End Set
    End Property
    Public Property exemptFromTaxes() As Integer
        Get
            exemptFromTaxes = mexemptFromTaxes
        End Get
        Set(ByVal Value As Integer)
            If mexemptFromTaxes <> Value Then
                bHasChanged = True
                mexemptFromTaxes = Value
            End If
        End Set
    End Property
    Public Property valuationMethod() As Integer
        Get
            valuationMethod = mvaluationMethod
        End Get
        Set(ByVal Value As Integer)
            If mvaluationMethod <> Value Then
                bHasChanged = True
                mvaluationMethod = Value
            End If
        End Set
    End Property
    Public Property effectiveRate() As Integer
        Get
            effectiveRate = meffectiveRate
        End Get
        Set(ByVal Value As Integer)
            If meffectiveRate <> Value Then
                bHasChanged = True
                meffectiveRate = Value
            End If
        End Set
    End Property
    Public Property landValue() As Integer
        Get
            landValue = mlandValue
        End Get
        Set(ByVal Value As Integer)
            If mlandValue <> Value Then
                bHasChanged = True
                mlandValue = Value
            End If
        End Set
    End Property
    Public Property imprValue() As Integer
        Get
            imprValue = mimprValue
        End Get
        Set(ByVal Value As Integer)
            If mimprValue <> Value Then
                bHasChanged = True
                mimprValue = Value
            End If
        End Set
    End Property
    Public Property cauvValue() As Integer
        Get
            cauvValue = mcauvValue
        End Get
        Set(ByVal Value As Integer)
            If mcauvValue <> Value Then
                bHasChanged = True
                mcauvValue = Value
            End If
        End Set
    End Property
    Public Property homesteadValue() As Integer
        Get
            homesteadValue = mhomesteadValue
        End Get
        Set(ByVal Value As Integer)
            If mhomesteadValue <> Value Then
                bHasChanged = True
                mhomesteadValue = Value
            End If
        End Set
    End Property
    Public Property tifValue() As Integer
        Get
            tifValue = mtifValue
        End Get
        Set(ByVal Value As Integer)
            If mtifValue <> Value Then
                bHasChanged = True
                mtifValue = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' VB string comparison treats Nothing and "" as equal, so assigning "" to a code that was
    ''' never set does not mark the object changed.
    ''' </summary>
    Public Property ClassificationGroupCode() As String
        Get
            ClassificationGroupCode = mclassificationGroupCode
        End Get
        Set(ByVal Value As String)
            If mclassificationGroupCode <> Value Then
                bHasChanged = True
                mclassificationGroupCode = Value
            End If
        End Set
    End Property

    Public Property descr() As String
        Get
            descr = mdescr
        End Get
        Set(ByVal Value As String)
            If mdescr <> Value Then
                bHasChanged = True
                mdescr = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' HasChanged and bHasChanged read and write the same field, mbHasChanged; IsDeleted/bIsDeleted
    ''' and IsNew/bIsNew are paired the same way, so setting either name of a pair affects both.
    ''' </summary>
    Public Property HasChanged() As Boolean
        Get
            HasChanged = mbHasChanged
        End Get
        Set(ByVal bData As Boolean)
            mbHasChanged = bData
        End Set
    End Property

    Public Property IsDeleted() As Boolean
        Get
            IsDeleted = mbIsDeleted
        End Get
        Set(ByVal bData As Boolean)
            mbIsDeleted = bData
        End Set
    End Property

    Public Property IsNew() As Boolean
        Get
            IsNew = mbIsNew
        End Get
        Set(ByVal bData As Boolean)
            mbIsNew = bData
        End Set
    End Property
    Public Property bIsLoaded() As Boolean
        Get
            bIsLoaded = mbIsLoaded
        End Get
        Set(ByVal bData As Boolean)
            mbIsLoaded = bData
        End Set
    End Property
    Public Property bIsDeleted() As Boolean
        Get
            bIsDeleted = mbIsDeleted
        End Get
        Set(ByVal bData As Boolean)
            mbIsDeleted = bData
        End Set
    End Property
    Public Property bIsNew() As Boolean
        Get
            bIsNew = mbIsNew
        End Get
        Set(ByVal bData As Boolean)
            mbIsNew = bData
        End Set
    End Property
    Public Property bHasChanged() As Boolean
        Get
            bHasChanged = mbHasChanged
        End Get
        Set(ByVal bData As Boolean)
            mbHasChanged = bData
        End Set
    End Property
    ''' <summary>
    ''' Not tracked as a change; persist overwrites it with the caller's user id before any write.
    ''' </summary>
    Public Property userId() As String
        Get
            userId = muserId
        End Get
        Set(ByVal Value As String)
            muserId = Value
        End Set
    End Property
    ''' <summary>
    ''' Writes mbHasChanged directly instead of going through bHasChanged, with the same effect as
    ''' the other setters.
    ''' </summary>
    Public Property subType() As Integer
        Get
            subType = msubType
        End Get
        Set(ByVal Value As Integer)
            If msubType <> Value Then
                msubType = Value
                mbHasChanged = True
            End If
        End Set
    End Property
    Public Property item(Optional ByVal sAttributeKey As String = "") As Object
        Get
        End Get
        Set(ByVal Value As Object)
        End Set
    End Property
    ''' <summary>
    ''' This setter and the date, tax-year and id setters below do not touch the change flag.
    ''' persist, create, retire and update assign them as bookkeeping, and that must not count as a
    ''' user edit.
    ''' </summary>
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
    Public Property endTaxYear() As Integer
        Get
            endTaxYear = mEndTaxYear
        End Get
        Set(ByVal Value As Integer)
            mEndTaxYear = Value
        End Set
    End Property
    Public Property begTaxYear() As Integer
        Get
            begTaxYear = mBegTaxYear
        End Get
        Set(ByVal Value As Integer)
            mBegTaxYear = Value
        End Set
    End Property
    Public Property classificationGroupId() As Integer
        Get
            classificationGroupId = mclassificationGroupId
        End Get
        Set(ByVal Value As Integer)
            mclassificationGroupId = Value
        End Set
    End Property

#End Region

#Region " Business-Tran Methods "
    ''' <summary>
    ''' Loads this object's record for iTaxYear, using mclassificationGroupId as the key, so the id
    ''' must be set before calling. Returns False if the tax year cannot be resolved, the connection
    ''' context fails, unpacking fails or an error is trapped.
    ''' </summary>
    Public Function getInfo(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo PROC_ERR
        Dim bByTaxYear As Boolean
        Dim lTaxYearIndex As Integer
        Dim sData As String(,)

        getInfo = False

        If Not goCalendar.effTaxYearByTaxYear(iTaxYear, lTaxYearIndex, lErrNo, sErrDescr) Then
            Exit Function
        End If

        If goTranConnect.setContext(False, lErrNo, sErrDescr) Then
            ' When the fetch reports failure but leaves lErrNo at 0, the function still returns
            ' True without unpacking, and every field keeps its previous value.
            If goTranConnect.tran.getClassificationGroup(mclassificationGroupId, lTaxYearIndex, sData, lErrNo, sErrDescr) Then
                ' Column 0 of the returned array is the only row read; the row layout must match
                ' the one pack writes.
                If unPack(Me, sData, 0, lErrNo, sErrDescr) Then
                    getInfo = True
                End If
            Else
                If lErrNo = 0 Then
                    getInfo = True
                End If
            End If
        End If

PROC_EXIT:
        Exit Function

PROC_ERR:
        ' Whichever way validateError answers, control resumes at PROC_EXIT. The return value
        ' stays at its initial False, and lErrNo and sErrDescr carry whatever validateError set.
        If validateError(moErrorHandler, lErrNo, sErrDescr, "getInfo", msOBJECTNAME) Then
            Resume PROC_EXIT
        Else
            Resume PROC_EXIT
        End If

    End Function

    Public Function getAllInfo(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo PROC_ERR

        Dim lTaxYearIndex As Integer
        Dim cltFrom As ClassificationGroup
        Dim sData As String(,)
        Dim n As Integer 'loop counter
        Dim lLoop As Integer 'loop counter
        getAllInfo = False

        If Not goCalendar.effTaxYearByTaxYear(iTaxYear, lTaxYearIndex, lErrNo, sErrDescr) Then
            GoTo PROC_EXIT
        End If

        If moTranConnect.setContext(False, lErrNo, sErrDescr) Then
            GoTo PROC_EXIT
        Else
            GoTo PROC_EXIT
        End If

PROC_EXIT:
        cltFrom = Nothing
        Exit Function

PROC_ERR:

        If validateError(moErrorHandler, lErrNo, sErrDescr, "getAllInfo", msOBJECTNAME) Then
            Resume PROC_EXIT
        Else
            Resume PROC_EXIT
        End If

    End Function

    Public Function lockMe(ByVal iTaxYear As Integer, ByVal sMachineId As String, ByVal sLockingFunction As String, ByVal sUserId As String, ByRef sLockedUserId As String(), ByVal iLockType As Integer, ByRef iReturnLockType As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
    End Function

    Public Function releaseLock(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
    End Function

    ''' <summary>
    ''' Returns True to mean "stop": the database timestamp could not be read, it differs from the
    ''' saved snapshot, or an error was trapped. update and retire abort their write when it returns
    ''' True.
    ''' </summary>
    Private Function checkForDirtyRead(ByRef iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        'compare the saved change time stamp with the one in the database
        On Error GoTo PROC_ERR
        Dim bByTaxYears As Boolean
        Dim sData As String(,)
        Dim lTaxYearIndex As Integer

        checkForDirtyRead = False

        If Not goCalendar.effTaxYearByTaxYear(iTaxYear, lTaxYearIndex, lErrNo, sErrDescr) Then
            Exit Function
        End If

        ' A failed timestamp lookup counts as a dirty read, so callers abort rather than writing
        ' without a concurrency check. lErrNo and sErrDescr are whatever the tran call left.
        If Not moTranConnect.tran.getTimeStampByClassName(msOBJECTNAME, mclassificationGroupId, lTaxYearIndex, sData, lErrNo, sErrDescr) Then
            checkForDirtyRead = True
            Exit Function
        End If

        ' mdtSaveChangeTimeStamp is the value persist captured before overwriting changeTimeStamp.
        ' If another session saved in between, the stored timestamp has moved and the two no
        ' longer match. The fixed code -100000 with its message lets the caller prompt a refresh.
        If mdtSaveChangeTimeStamp <> CDate(sData(0, 0)) Then
            checkForDirtyRead = True
            lErrNo = -100000
            sErrDescr = " The Data of this form is modified by another user. Click Ok to refresh the data."
        End If

PROC_EXIT:
        Exit Function

PROC_ERR:
        checkForDirtyRead = True
        If validateError(moErrorHandler, lErrNo, sErrDescr, "checkForDirtyRead", msOBJECTNAME) Then
            Resume PROC_EXIT
        Else
            Resume PROC_EXIT
        End If

    End Function

    ''' <summary>
    ''' Serialises every field into a 22-row, single-column string array whose row order is the one
    ''' unPack reads. update, retire and create hand the result to insertClassificationGroup.
    ''' </summary>
    Public Function pack(ByRef sData As String(,), Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo PROC_ERR
        Dim iLoop, n As Integer

        pack = False

        'this will be column wise arrangement with each column being an item

        sData = Nothing
        ' Bounds 21 and 0 give rows 0 to 21 and one column, so a record is sData(field, 0).
        ReDim sData(21, 0)

        sData(0, 0) = mclassificationGroupId
        sData(1, 0) = mBegTaxYear
        sData(2, 0) = mEndTaxYear
        sData(3, 0) = mbegEffDate
        sData(4, 0) = mendEffDate
        ' Only the three free-text fields (userId, code and descr) go through parseQuote before
        ' storage. Numbers and dates are converted implicitly to strings under Option Strict Off.
        sData(5, 0) = parseQuote(muserId, 1)
        sData(6, 0) = meffStatus
        sData(7, 0) = mchangeTimeStamp
        sData(8, 0) = parseQuote(mclassificationGroupCode, 1)
        sData(9, 0) = parseQuote(mdescr, 1)
        sData(10, 0) = msubType
        sData(11, 0) = mprimaryGroup
        sData(12, 0) = mdeductionGroup
        sData(13, 0) = mtifGroup
        sData(14, 0) = mexemptFromTaxes
        sData(15, 0) = mvaluationMethod
        sData(16, 0) = meffectiveRate
        sData(17, 0) = mlandValue
        sData(18, 0) = mimprValue
        sData(19, 0) = mcauvValue
        sData(20, 0) = mhomesteadValue
        sData(21, 0) = mtifValue
        pack = True

PROC_EXIT:
        Exit Function

PROC_ERR:
        If validateError(moErrorHandler, lErrNo, sErrDescr, "pack", msOBJECTNAME) Then
            Resume PROC_EXIT
        Else
            Resume PROC_EXIT
        End If
    End Function

    ''' <summary>
    ''' Writes pending changes through oTranConnect, using dtEffDate as the new begin-effective date
    ''' and change timestamp and sUserId as the author. Call this rather than update, retire or
    ''' create directly, because those rely on the snapshot and connection it sets up.
    ''' </summary>
    Public Function persist(ByRef oTranConnect As TranConnect, ByVal iTaxYear As Integer, ByVal dtEffDate As Date, ByVal sUserId As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo PROC_ERR
        Dim bOkay As Boolean

        ' The snapshot must come before the branches below, because they overwrite changeTimeStamp
        ' and begEffDate. Without it, checkForDirtyRead would compare against dtEffDate instead of
        ' the timestamp loaded from the database.
        mbSaveIsNew = IsNew
        mbSaveIsDeleted = IsDeleted
        mbSaveHasChanged = HasChanged
        mdtSaveChangeTimeStamp = changeTimeStamp
        mdtSaveBegEffDate = begEffDate
        mlSaveBegTaxYear = begTaxYear
        moTranConnect = oTranConnect

        ' Dispatch table: an existing deleted record is retired, an existing changed record is
        ' updated, and a new undeleted record is created. A record both new and deleted matches
        ' none of the branches and writes nothing.
        If IsDeleted And Not IsNew Then
            begEffDate = dtEffDate
            changeTimeStamp = dtEffDate
            userId = sUserId
            If Not retire(iTaxYear, lErrNo, sErrDescr) Then Exit Function
        ElseIf Not IsNew And HasChanged Then
            begEffDate = dtEffDate
            changeTimeStamp = dtEffDate
            userId = sUserId
            If Not update(iTaxYear, lErrNo, sErrDescr) Then Exit Function
        ElseIf IsNew And Not IsDeleted Then
            begEffDate = dtEffDate
            changeTimeStamp = dtEffDate
            userId = sUserId
            If Not create(iTaxYear, lErrNo, sErrDescr) Then Exit Function
        End If

        ' Also reached when no branch ran, for example an existing record with HasChanged False,
        ' so persist returns True without a database call. IsDeleted is left as it was.
        persist = True
        IsNew = False
        HasChanged = False

PROC_EXIT:
        Exit Function
PROC_ERR:
        If validateError(moErrorHandler, lErrNo, sErrDescr, "Persist", msOBJECTNAME) Then
            Resume PROC_EXIT
        Else
            Resume PROC_EXIT
        End If
    End Function

    Public Function clone(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As ClassificationGroup

    End Function

    ''' <summary>
    ''' Ends the current row and inserts a replacement row whose effStatus is "I", so a deletion is
    ''' kept as an inactive version rather than a removed row.
    ''' </summary>
    Private Function retire(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo PROC_ERR
        Dim iLoop As Integer
        Dim dtEndEffDate As Date
        Dim lTaxYearIndex As Integer
        Dim isData As String(,)

        retire = False

        ' Derives the tax-year index for the new version from the stored row's begTaxYear and the
        ' requested iTaxYear; any failure stops the retire before anything is written.
        If Not goCalendar.obtainBegTaxYearUpdate(begTaxYear, iTaxYear, lTaxYearIndex, lErrNo, sErrDescr) Then
            Exit Function
        End If

        ' Runs before any write, so a concurrent edit leaves the database untouched.
        If checkForDirtyRead(iTaxYear, lErrNo, sErrDescr) Then
            Exit Function
        End If

        ' The old row ends one second before the new row begins, so the two effective ranges do
        ' not overlap. For example, a begEffDate of midnight gives an end time of 23:59:59 on the
        ' previous day.
        dtEndEffDate = DateAdd(DateInterval.Second, -1, begEffDate)

        'update the endEffDate for our none deleted record.
        If moTranConnect.tran.updtEndDateByClassName(msOBJECTNAME, _
                                                mclassificationGroupId, _
                                                mBegTaxYear, _
                                                lTaxYearIndex - 1, _
                                                mbegEffDate, _
                                                dtEndEffDate, _
                                                lErrNo, _
                                                sErrDescr, "TaxYear") Then
            ' begTaxYear is reassigned only after the closing call, so the mBegTaxYear passed
            ' above still identified the stored row. For example, an index of 5 closes the old row
            ' at tax-year index 4 and starts the new row at 5.
            begTaxYear = lTaxYearIndex
            effStatus = "I"
            'insert new record with effStatus of 'I'.
            If pack(isData, lErrNo, sErrDescr) Then
                If moTranConnect.tran.insertClassificationGroup(isData, lErrNo, sErrDescr) Then retire = True
            End If
        End If


PROC_EXIT:
        Exit Function

PROC_ERR:
        If validateError(moErrorHandler, lErrNo, sErrDescr, "retire", msOBJECTNAME) Then
            Resume PROC_EXIT
        Else
            Resume PROC_EXIT
        End If
    End Function

    ''' <summary>
    ''' Copies column lIndex of sData into oClassificationGroup through its properties, in the row
    ''' order pack uses. Returns False if any conversion fails.
    ''' </summary>
    Private Function unPack(ByRef oClassificationGroup As ClassificationGroup, ByRef sData As String(,), ByVal lIndex As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo PROC_ERR
        Dim iLoop, n As Integer
        unPack = False

        With oClassificationGroup
            .classificationGroupId = sData(0, lIndex)
            .begTaxYear = sData(1, lIndex)
            .endTaxYear = sData(2, lIndex)
            .begEffDate = sData(3, lIndex)
            .endEffDate = sData(4, lIndex)
            .userId = sData(5, lIndex)
            .effStatus = sData(6, lIndex)
            .changeTimeStamp = sData(7, lIndex)
            .ClassificationGroupCode = sData(8, lIndex)
            .descr = sData(9, lIndex)
            .subType = sData(10, lIndex)
            ' CShort narrows to Int16, so a stored value such as 40000 raises an overflow. The
            ' trap sends control to PROC_ERR and unPack returns False, with the earlier fields
            ' already assigned.
            .primaryGroup = CShort(sData(11, lIndex))
            .deductionGroup = CShort(sData(12, lIndex))
            .tifGroup = CShort(sData(13, lIndex))
            .exemptFromTaxes = CShort(sData(14, lIndex))
            .valuationMethod = CShort(sData(15, lIndex))
            .effectiveRate = CShort(sData(16, lIndex))
            .landValue = CShort(sData(17, lIndex))
            .imprValue = CShort(sData(18, lIndex))
            .cauvValue = CShort(sData(19, lIndex))
            .homesteadValue = CShort(sData(20, lIndex))
            .tifValue = CShort(sData(21, lIndex))
            ' The flags are reset after the assignments because the setters above mark the object
            ' changed; clearing them last leaves a freshly loaded object clean for persist.
            .HasChanged = False
            .IsDeleted = False
            .IsNew = False
        End With
        unPack = True

PROC_EXIT:
        Exit Function

PROC_ERR:
        If validateError(moErrorHandler, lErrNo, sErrDescr, "unpack", msOBJECTNAME) Then
            Resume PROC_EXIT
        Else
            Resume PROC_EXIT
        End If
    End Function

    ''' <summary>
    ''' Closes the current row and inserts a new active ("A") version carrying the edited fields,
    ''' following the same end-date-then-insert sequence as retire.
    ''' </summary>
    Private Function update(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo PROC_ERR
        Dim iLoop As Integer
        Dim dtEndEffDate As Date
        Dim lTaxYearIndex As Integer
        Dim isData As String(,)

        update = False

        If Not goCalendar.obtainBegTaxYearUpdate(begTaxYear, iTaxYear, lTaxYearIndex, lErrNo, sErrDescr) Then
            Exit Function
        End If

        ' Sets the connection context on moTranConnect before the dirty-read check and the writes
        ' that use it.
        If Not moTranConnect.setContext(False, lErrNo, sErrDescr) Then
            Exit Function
        End If

        If checkForDirtyRead(iTaxYear, lErrNo, sErrDescr) Then
            Exit Function
        End If

        dtEndEffDate = DateAdd(DateInterval.Second, -1, begEffDate)

        'update the endEffDate for our none deleted record. 
        If moTranConnect.tran.updtEndDateByClassName(msOBJECTNAME, _
                                                mclassificationGroupId, _
                                                mBegTaxYear, _
                                                lTaxYearIndex - 1, _
                                                mbegEffDate, _
                                                dtEndEffDate, _
                                                lErrNo, _
                                                sErrDescr, "TaxYear") Then

            ' The new version starts at the derived index and the old row was closed at index
            ' minus one, as in retire.
            begTaxYear = lTaxYearIndex
            effStatus = "A"
            'insert new record with effStatus of 'A'.
            If pack(isData, lErrNo, sErrDescr) Then
                If moTranConnect.tran.insertClassificationGroup(isData, lErrNo, sErrDescr) Then update = True
            End If
        End If

PROC_EXIT:
        Exit Function

PROC_ERR:
        If validateError(moErrorHandler, lErrNo, sErrDescr, "update", msOBJECTNAME) Then
            Resume PROC_EXIT
        Else
            Resume PROC_EXIT
        End If
    End Function

    Private Function unPackDates(ByRef sData As String(), ByRef sUserId As String, ByRef sEffStatus As String, ByRef dtChangeTimeStamp As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
    End Function

    ''' <summary>
    ''' Inserts the first row of a new record, open-ended in both tax year and effective date, under
    ''' a freshly generated id.
    ''' </summary>
    Private Function create(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo PROC_ERR
        Dim sUniqueId As String
        Dim iLoop As Integer
        Dim lTaxYearIndex As Integer
        Dim isData As String(,)

        create = False

        If Not goCalendar.obtainBegTaxYearCreate(iTaxYear, lTaxYearIndex, lErrNo, sErrDescr) Then
            GoTo PROC_EXIT
        End If

        ' 999999999 and 12/31/9999 mark the row as having no end tax year and no end effective
        ' date.
        begTaxYear = lTaxYearIndex
        endTaxYear = 999999999
        effStatus = "A"
        endEffDate = #12/31/9999#

        'Continue generating unique classificationGroupId until it is an id not currently in database.
        Dim oRandom As New Random
        ' Random.Next yields a non-negative Integer below Int32.MaxValue. The loop repeats until
        ' isIdAvailable finds no row with that id, or until a lookup error sets lErrNo.
        Do
            mclassificationGroupId = oRandom.Next
        Loop Until (isIdAvailable(lErrNo, sErrDescr) Or Not (lErrNo = 0))

        ' Separates "id found free" from "loop ended on a lookup error"; on error nothing is
        ' inserted.
        If lErrNo <> 0 Then
            GoTo PROC_EXIT
        End If

        If pack(isData, lErrNo, sErrDescr) Then
            If moTranConnect.tran.insertClassificationGroup(isData, lErrNo, sErrDescr) Then
                create = True
            End If
        End If

PROC_EXIT:
        oRandom = Nothing
        Exit Function

PROC_ERR:
        If validateError(moErrorHandler, lErrNo, sErrDescr, "create", msOBJECTNAME) Then
            Resume PROC_EXIT
        Else
            Resume PROC_EXIT
        End If

    End Function

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Reports whether mclassificationGroupId is absent from the database, using the global
    ''' connection. The result starts True, so a failed context or count call also ends create's
    ''' loop, and create then relies on lErrNo to tell the two cases apart.
    ''' </summary>
    Private Function isIdAvailable(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        'check to see if the id is already in database
        On Error GoTo PROC_ERR
        Dim iCount As Integer
        Dim sData As String(,)

        isIdAvailable = True

        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then
            Exit Function
        End If

        If Not goTranConnect.tran.countIdByClassName(msOBJECTNAME, mclassificationGroupId, sData, lErrNo, sErrDescr) Then
            Exit Function
        End If

        ' The count is read from the first cell of the returned array; any positive count means
        ' the id is taken.
        iCount = sData(0, 0)
        If iCount > 0 Then
            isIdAvailable = False
        End If

PROC_EXIT:
        Exit Function

PROC_ERR:
        If validateError(moErrorHandler, lErrNo, sErrDescr, "isIdAvailable", msOBJECTNAME) Then
            Resume PROC_EXIT
        Else
            Resume PROC_EXIT
        End If

    End Function

    Public Function resetSavedValues(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
    End Function

    Public Sub init(ByRef oParent As Object, ByRef sInit As String)
    End Sub

    Public Function action(ByRef sActionId As String, Optional ByRef sActionData As String = "", Optional ByRef sActionObject As Object = Nothing) As String

    End Function

    ''' <summary>
    ''' Takes a one-dimensional array of 14 values in fixed order, from the code at 0 to tifValue at
    ''' 13. The id, dates and tax years are left untouched. There is no error trap, so a failed
    ''' CShort conversion raises to the caller. HasChanged is set only if some value actually
    ''' differs.
    ''' </summary>
    Public Function storeInfo(ByRef sData As String(), Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        'Put the collection of values passed in into the local data storage

        With Me
            .ClassificationGroupCode = sData(0)
            .descr = sData(1)
            .subType = CShort(sData(2))
            .primaryGroup = CShort(sData(3))
            .deductionGroup = CShort(sData(4))
            .tifGroup = CShort(sData(5))
            .exemptFromTaxes = CShort(sData(6))
            .valuationMethod = CShort(sData(7))
            .effectiveRate = CShort(sData(8))
            .landValue = CShort(sData(9))
            .imprValue = CShort(sData(10))
            .cauvValue = CShort(sData(11))
            .homesteadValue = CShort(sData(12))
            .tifValue = CShort(sData(13))
        End With

        storeInfo = True

    End Function

    Public Function canDeleteClassificationGroup(ByVal iTaxYear As Object, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo PROC_ERR
        Dim lTaxYearIndex As Integer
        Dim sData As String(,)

        canDeleteClassificationGroup = False

        If Not goCalendar.effTaxYearByTaxYear(iTaxYear, lTaxYearIndex, lErrNo, sErrDescr) Then
            Exit Function
        End If

        If goTranConnect.setContext(False, lErrNo, sErrDescr) Then
            Exit Function
        End If

PROC_EXIT:
        Exit Function

PROC_ERR:
        If validateError(moErrorHandler, lErrNo, sErrDescr, "canDeleteClassificationGroup", msOBJECTNAME) Then
            Resume PROC_EXIT
        Else
            Resume PROC_EXIT
        End If

    End Function
#End Region

    ''' <summary>
    ''' Releases the collection through TearDownObjects and then drops the reference, so
    ''' colClassificationGroups returns Nothing afterwards.
    ''' </summary>
    Public Sub TearDown()
        TearDownObjects(mcolClassificationGroups)
        mcolClassificationGroups = Nothing
    End Sub

End Class
