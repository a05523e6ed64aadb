Option Strict Off
Option Explicit On

Imports Norrenia.MVPTax.MD.CS
Imports Norrenia.MVPTax.MD.TR
Imports Microsoft.VisualBasic.ErrObject

''' <summary>
''' Business object for one classification row, plus collections of loaded classifications. Values
''' live in mcolAttributes under the keys registered in New and are reached through item(). A save
''' never overwrites a row. It closes the current row and inserts a new dated one.
''' </summary>
<System.Runtime.InteropServices.ProgId("Classification_NET.Classification")> Public Class Classification

    Private mclassificationId As New MAttribute
    Private mBegTaxYear As New MAttribute
    Private mEndTaxYear As New MAttribute
    Private mbegEffDate As New MAttribute
    Private mendEffDate As New MAttribute
    Private muserId As New MAttribute
    Private meffStatus As New MAttribute
    Private mchangeTimeStamp As New MAttribute

    'user defined attributes
    Private mclassification As New MAttribute
    Private mdescr As New MAttribute
    Private mclassificationGroupId As New MAttribute
    Private mreduction As New MAttribute
    Private mreductionPercentLand As New MAttribute
    Private mreductionPercentImpr As New MAttribute
    Private mmaxReductionAmount As New MAttribute

    Public theValue2 As Collection

    Private mbHasChanged As New MAttribute
    Private mbIsNew As New MAttribute
    Private mbIsDeleted As New MAttribute
    Private mbIsLoaded As New MAttribute

    ''' <summary>
    ''' Filled at the start of persist. mdtSaveChangeTimeStamp is the value checkForDirtyRead
    ''' compares against.
    ''' </summary>
    Private mbSaveIsNew As Boolean
    Private mbSaveIsDeleted As Boolean
    Private mbSaveHasChanged As Boolean

    Private mdtSaveChangeTimeStamp As Date
    Private mdtSaveBegEffDate As Date
    Private mlSaveBegTaxYear As Integer

    Private Const msOBJECTNAME As String = "Classification"
    Private moErrorHandler As ErrorHandler
    Private moTranConnect As TranConnect

    Private mcolAttributes As Collection
    Private mcolClassifications As Collection
    Private mcolAllClassifications As Collection

    '------------------------------------------------------------------------------------
    ' Allow the manipulation of the properties collection externally
    '------------------------------------------------------------------------------------
    Public Property colAllClassifications() As Collection
        Get
            colAllClassifications = mcolAllClassifications
        End Get
        Set(ByVal Value As Collection)
            mcolAllClassifications = Value
        End Set
    End Property

    Public Property colClassifications() As Collection
        Get
            colClassifications = mcolClassifications
        End Get
        Set(ByVal Value As Collection)
            mcolClassifications = Value
        End Set
    End Property

    Public ReadOnly Property IsLoaded() As Boolean
        Get
            ' IsLoaded reads and bIsLoaded writes the same misLoaded attribute.
            IsLoaded = getItem(mcolAttributes, "misLoaded")
        End Get
    End Property

    Public WriteOnly Property bIsLoaded() As Boolean
        Set(isLoaded As Boolean)
            letItem(mcolAttributes, "misLoaded", isLoaded)
        End Set
    End Property


    Public Property IsDeleted() As Boolean
        Get
            IsDeleted = getItem(mcolAttributes, "misDeleted")
        End Get
        Set(ByVal isDeleted As Boolean)
            letItem(mcolAttributes, "misDeleted", isDeleted)
        End Set
    End Property

    Public Property IsNew() As Boolean
        Get
            IsNew = getItem(mcolAttributes, "misNew")
        End Get
        Set(ByVal isNew As Boolean)
            letItem(mcolAttributes, "misNew", isNew)
        End Set
    End Property

    Public Property HasChanged() As Boolean
        Get
            HasChanged = getItem(mcolAttributes, "mhasChanged")
        End Get
        Set(ByVal hasChanged As Boolean)
            letItem(mcolAttributes, "mhasChanged", hasChanged)
            ' Marking a record changed cancels a pending delete. When both must hold, set
            ' IsDeleted after HasChanged.
            If Me.item("mhasChanged") = True Then
                Me.item("misDeleted") = False
            End If
        End Set
    End Property

    '------------------------------------------------------------------------------------
    ' description property [type:string ]
    '------------------------------------------------------------------------------------
    Public Property descr() As String
        Get
            descr = Me.item("mdescr")
        End Get
        Set(ByVal Value As String)
            Me.item("mdescr") = Value
        End Set
    End Property

    '------------------------------------------------------------------------------------
    ' This is used to access the collection of attributes
    '------------------------------------------------------------------------------------
    Public Property item(Optional ByVal sAttributeKey As String = "") As Object
        Get
            item = getItem(mcolAttributes, sAttributeKey)
        End Get
        Set(ByVal varData As Object)
            letItem(mcolAttributes, sAttributeKey, varData)
        End Set
    End Property

    '------------------------------------------------------------------------------------
    ' classificationId property [type:integer ]
    '------------------------------------------------------------------------------------
    Public Property classificationId() As Integer
        Get
            classificationId = Me.item("mclassificationId")
        End Get
        Set(ByVal Value As Integer)
            ' Stored as text. The getter and the CInt calls convert it back, so a non-numeric
            ' value raises when read.
            Me.item("mclassificationId") = CStr(Value)
        End Set
    End Property

    '------------------------------------------------------------------------------------
    ' classification property [type:string ]
    '------------------------------------------------------------------------------------
    Public Property Classification_definst() As String
        Get
            Classification_definst = Me.item("mclassification")
        End Get
        Set(ByVal Value As String)
            Me.item("mclassification") = Value
        End Set
    End Property

    '------------------------------------------------------------------------------------
    ' classificationGroupId property [type:integer ]
    '------------------------------------------------------------------------------------
    Public Property classificationGroupId() As Integer
        Get
            classificationGroupId = Me.item("mclassificationGroupId")
        End Get
        Set(ByVal Value As Integer)
            Me.item("mclassificationGroupId") = Value
        End Set
    End Property

    '------------------------------------------------------------------------------------
    ' begTaxYear property [type:integer ]
    '------------------------------------------------------------------------------------
    Public Property begTaxYear() As Integer
        Get
            begTaxYear = Me.item("mbegTaxYear")
        End Get
        Set(ByVal Value As Integer)
            Me.item("mbegTaxYear") = Value
        End Set
    End Property

    '------------------------------------------------------------------------------------
    ' endTaxYear property [type:integer ]
    '------------------------------------------------------------------------------------
    Public Property endTaxYear() As Integer
        Get
            endTaxYear = Me.item("mendTaxYear")
        End Get
        Set(ByVal Value As Integer)
            Me.item("mendTaxYear") = Value
        End Set
    End Property

    '------------------------------------------------------------------------------------
    ' begEffDate property [type:date ]
    '------------------------------------------------------------------------------------
    Public Property begEffDate() As Date
        Get
            begEffDate = Me.item("mbegEffDate")
        End Get
        Set(ByVal Value As Date)
            Me.item("mbegEffDate") = Value
        End Set
    End Property

    '------------------------------------------------------------------------------------
    ' userId property [type:string ]
    '------------------------------------------------------------------------------------
    Public Property userId() As String
        Get
            userId = Me.item("muserId")
        End Get
        Set(ByVal Value As String)
            Me.item("muserId") = Value
        End Set
    End Property

    '------------------------------------------------------------------------------------
    ' effStatus property [type:string ]
    '------------------------------------------------------------------------------------
    Public Property effStatus() As String
        Get
            effStatus = Me.item("meffStatus")
        End Get
        Set(ByVal Value As String)
            Me.item("meffStatus") = Value
        End Set
    End Property

    '------------------------------------------------------------------------------------
    ' changeTimeStamp property [type:date ]
    '------------------------------------------------------------------------------------
    Public Property changeTimeStamp() As Date
        Get
            changeTimeStamp = Me.item("mchangeTimeStamp")
        End Get
        Set(ByVal Value As Date)
            Me.item("mchangeTimeStamp") = Value
        End Set
    End Property

    '------------------------------------------------------------------------------------
    ' endEffDate property [type:date ]
    '------------------------------------------------------------------------------------
    Public Property endEffDate() As Date
        Get
            endEffDate = Me.item("mendEffDate")
        End Get
        Set(ByVal Value As Date)
            Me.item("mendEffDate") = Value
        End Set
    End Property

    Public Function getInfoByGroup(iTaxYear As Integer, lClassificationGroupId As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' PURPOSE: get Classification information for a particular classificationGroup

        ' PARAMETERS:
        '   (I) Integer iTaxYear - tax year
        '   (I) Integer lClassificationGroupId - classificationGroup id

        ' RETURNS: True/False
        ' RETURN COLUMNS:
        '   (1) classificationId
        '   (2) begTaxYear
        '   (3) begEffDate
        '   (4) endTaxYear
        '   (5) endEffDate
        '   (6) userId
        '   (7) effStatus
        '   (8) changeTimeStamp
        '   (9) classification
        '   (10) descr
        '   (11) classificationGroupId
        '   (12) user defined column(s)

        On Error GoTo vbErrorHandler
        getInfoByGroup = False

        Dim iEffTaxYear As Integer

        If Not goCalendar.effTaxYearByTaxYear(iTaxYear, iEffTaxYear, lErrNo, sErrDescr) Then
            Exit Function
        End If

        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then
            Exit Function
        End If

        freeCollection(mcolClassifications)

        Return True

vbErrorHandler:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "getInfo", msOBJECTNAME)
        Exit Function
    End Function

    Public Function getAllInfoByGrouping(iTaxYear As Integer, bPrimaryGroup As Boolean, bDeductionGroup As Boolean, bTIFGroup As Boolean, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' PURPOSE: get all Classification objects

        ' PARAMETERS:
        '   (I) Integer iTaxYear - tax year

        ' RETURNS: True/False
        ' RETURN COLUMNS:
        '   (1) classificationId
        '   (2) begTaxYear
        '   (3) begEffDate
        '   (4) endTaxYear
        '   (5) endEffDate
        '   (6) userId
        '   (7) effStatus
        '   (8) changeTimeStamp
        '   (9) classification
        '   (10) descr
        '   (11) classificationGroupId
        '   (12) user defined column(s)

        On Error GoTo vbErrorHandler
        getAllInfoByGrouping = False

        Dim iEffTaxYear As Integer

        'MR
        If Not goCalendar.effTaxYearByTaxYear(iTaxYear, iEffTaxYear, lErrNo, sErrDescr) Then
            Exit Function
        End If

        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then
            Exit Function
        End If

        freeCollection(mcolClassifications)

        'define column set to be fetched

        Dim mcolSetForPrimary As String = IIf(bPrimaryGroup = True, "1", "1, 0")
        Dim mcolSetForDeduction As String = IIf(bDeductionGroup = True, "1", "1, 0")
        Dim mcolSetForTIF As String = IIf(bTIFGroup = True, "1", "1, 0")

        Return True

vbErrorHandler:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "getAllInfoByGrouping", msOBJECTNAME)
        Exit Function
    End Function

    Public Function getInfo(iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' PURPOSE: get Classification information given classificationId.

        ' PARAMETERS:
        ' (I) Integer iTaxYear - tax year

        ' RETURNS: True/False
        ' RETURN COLUMNS:
        '   (1) classificationId
        '   (2) begTaxYear
        '   (3) begEffDate
        '   (4) endTaxYear
        '   (5) endEffDate
        '   (6) userId
        '   (7) effStatus
        '   (8) changeTimeStamp
        '   (9) classification
        '   (10) descr
        '   (11) classificationGroupId
        '   (12) user defined column(s)

        Dim i As Integer
        Dim iEffTaxYear As Integer
        Dim asData(,) As String

        On Error GoTo vbErrorHandler
        getInfo = False

        'MR
        If Not goCalendar.effTaxYearByTaxYear(iTaxYear, iEffTaxYear, lErrNo, sErrDescr) Then
            Exit Function
        End If

        ' preventing dirty read
        ' MR
        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then
            Exit Function
        End If

        'Call the tran function to get the information
        If Not goTranConnect.tran.getClassification(item("mclassificationId"), iEffTaxYear, asData, lErrNo, sErrDescr) Then Exit Function

        ' i is never assigned, so it is 0 and only the first row of asData is read.
        If Me.unPack(Me, asData, i, lErrNo, sErrDescr) Then
            getInfo = True
            Exit Function
        End If
        Exit Function
vbErrorHandler:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "getInfo", msOBJECTNAME)
        Exit Function
    End Function

    Public Function lockMe(iTaxYear As Integer, sMachineId As String, sLockingFunction As String, sUserId As String, ByRef sLockedUserId() As String, iLockType As Integer, ByRef iReturnLockType As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' PURPOSE: not implemented

        ' PARAMETERS:
        ' RETURNS: True/False
        Exit Function
    End Function

    Public Function releaseLock(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' PURPOSE: not implemented

        ' PARAMETERS:
        ' RETURNS: True/False

        Exit Function
    End Function

    Private Function checkForDirtyRead(ByRef iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' PURPOSE: To make sure data in the database is in the same state
        '          as memory (otherwise, another user changed it.)

        ' PARAMETERS:
        '   (1) integer iTaxYear - tax year

        ' RETURNS:; boolean - True/False
        Dim iEffTaxYear As Integer
        Dim asChangeTimeStamp(,) As String

        On Error GoTo vbErrorHandler
        checkForDirtyRead = True

        If Not goCalendar.effTaxYearByTaxYear(iTaxYear, iEffTaxYear, lErrNo, sErrDescr) Then
            Exit Function
        End If

        ' Runs on moTranConnect, which persist set to the caller's transaction. Only the first
        ' row, first column of the result is read.
        If Not moTranConnect.tran.getTimeStampByClassName(msOBJECTNAME, item("mclassificationId"), iEffTaxYear, asChangeTimeStamp, lErrNo, sErrDescr) Then
            Exit Function
        End If

        ' A timestamp that differs from the one loaded means another user saved a newer row since
        ' this object was read. The result is inverted: True means a conflict or a failed check,
        ' and retire and update stop when they get True.
        If mdtSaveChangeTimeStamp <> CDate(asChangeTimeStamp(0, 0)) Then
            checkForDirtyRead = True
            ' -100000 marks the concurrency conflict. The text is meant for the user, who has to
            ' reload before saving again.
            lErrNo = -100000
            sErrDescr = " The Data of this form is modified by another user. Click Ok to refresh the data."
        Else
            checkForDirtyRead = False
        End If
        Exit Function
vbErrorHandler:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "checkForDirtyRead", msOBJECTNAME)
        Exit Function
    End Function

    Public Function pack(ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' PURPOSE: place the object information in the first row of the aData array

        ' PARAMETERS:
        '   (O) Array[] aData - pack object information in the array
        '   (I/O) integer lErrNo - incoming and returning error number
        '   (I/O) String sErrDescr - incoming and returning error descr.

        ' RETURNS: Boolean - true/false
        On Error GoTo vbErrorHandler
        pack = False
        Erase sData
        ' The layout is field by row: 15 fields, 0 to 14, in the single row 0. This field order
        ' must match unPack and the columns insertClassification expects.
        ReDim sData(14, 0)

        ' Numeric and date fields are converted before being stored as text. An empty or
        ' non-numeric value raises, and pack then returns False through the handler.
        sData(0, 0) = CInt(item("mclassificationId"))
        sData(1, 0) = CInt(item("mbegTaxYear"))
        sData(2, 0) = CInt(item("mendTaxYear"))
        sData(3, 0) = CDate(item("mbegEffDate"))
        sData(4, 0) = CDate(item("mendEffDate"))
        ' Only the free-text fields pass through parseQuote.
        sData(5, 0) = parseQuote(item("mUserId"), 1)
        sData(6, 0) = item("meffStatus")
        sData(7, 0) = CDate(item("mchangeTimeStamp"))
        sData(8, 0) = parseQuote(item("mclassification"), 1)
        sData(9, 0) = parseQuote(item("mdescr"), 1)
        sData(10, 0) = CInt(item("mclassificationGroupId"))
        sData(11, 0) = item("mreduction")
        sData(12, 0) = item("mreductionPercentLand")
        sData(13, 0) = item("mreductionPercentImpr")
        sData(14, 0) = item("mmaxReductionAmount")
        pack = True
        Exit Function
vbErrorHandler:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "pack", msOBJECTNAME)
        Exit Function
    End Function

    Public Function persist(ByRef oTranConnect As TranConnect, iTaxYear As Integer, dtEffDate As Date, sUserId As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' PURPOSE: To save information inside the objects property variables to the database

        ' PARAMETERS:
        '   (I) tranConnect oTranConnect - transaction object (to persist multiple objects)
        '   (I) integer iTaxYear - tax year
        '   (I) Date dtEffDate - date when this object was created
        '   (I) String sUserId - user name of the current user

        ' RETURNS: Boolean - True/False
        On Error GoTo vbErrorHandler
        ' Take the snapshot before any branch below overwrites mchangeTimeStamp and mbegEffDate.
        ' checkForDirtyRead compares the database timestamp with mdtSaveChangeTimeStamp, which
        ' must be the value loaded from the database, not the new save time.
        mbSaveIsNew = item("misNew")
        mbSaveIsDeleted = item("misDeleted")
        mbSaveHasChanged = item("mhasChanged")
        mdtSaveChangeTimeStamp = item("mchangeTimeStamp")
        mdtSaveBegEffDate = item("mbegEffDate")
        mlSaveBegTaxYear = item("mbegTaxYear")
        ' From here on retire, update, create and checkForDirtyRead run on the caller's
        ' transaction, so several objects can be saved under one transaction.
        moTranConnect = oTranConnect

        'Check to see if this object should be created/ updated or retired
        'MR
        If item("misDeleted") And Not item("misNew") Then
            ' Every branch stamps the row with the save time and user before writing, because
            ' retire, update and create pack these values into the inserted row.
            item("mbegEffDate") = dtEffDate
            item("mchangeTimeStamp") = dtEffDate
            item("muserId") = sUserId
            'Retire it
            If Not retire(iTaxYear, lErrNo, sErrDescr) Then Exit Function

        ElseIf Not item("misNew") And item("mhasChanged") Then
            'Update this object
            item("mbegEffDate") = dtEffDate
            item("mchangeTimeStamp") = dtEffDate
            item("muserId") = sUserId
            If Not update(iTaxYear, lErrNo, sErrDescr) Then Exit Function

        ElseIf item("misNew") And Not item("misDeleted") Then
            'Create new
            item("mbegEffDate") = dtEffDate
            item("mchangeTimeStamp") = dtEffDate
            item("muserId") = sUserId
            If Not create(iTaxYear, lErrNo, sErrDescr) Then Exit Function
        End If
        persist = True

        ' The flags are cleared only after a successful write. Any failure exits above with the
        ' flags still set.
        item("misNew") = False
        item("misDeleted") = False
        item("mhasChanged") = False
        Exit Function

vbErrorHandler:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "persist", msOBJECTNAME)
        Exit Function
    End Function

    Public Function clone(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Classification
        ' PURPOSE: To clone the object

        ' PARAMETERS:
        ' RETURNS: Deep copy of an object

        On Error GoTo vbErrorHandler
        Dim oClone As New Classification

        With oClone
            .begEffDate = begEffDate
            .begTaxYear = begTaxYear
            ' HasChanged must be copied before IsDeleted. Setting HasChanged to True clears
            ' misDeleted, so the later IsDeleted assignment is what carries the source's deleted
            ' flag into the clone.
            .HasChanged = HasChanged
            .IsDeleted = IsDeleted
            .IsNew = IsNew
            .changeTimeStamp = changeTimeStamp
            .Classification_definst = Classification_definst
            .classificationGroupId = classificationGroupId
            .classificationId = classificationId
            .descr = descr
            .effStatus = effStatus
            .endEffDate = endEffDate
            .endTaxYear = endTaxYear
            .userId = userId
            .item("mreduction") = item("mreduction")
            .item("mreductionPercentLand") = item("mreductionPercentLand")
            .item("mreductionPercentImpr") = item("mreductionPercentImpr")
            .item("mmaxReductionAmount") = item("mmaxReductionAmount")
        End With

        clone = oClone

        GoTo cleanUp
' On error the function returns Nothing. Clearing oClone at cleanUp does not affect a reference
' already returned.
vbErrorHandler:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "clone", msOBJECTNAME)
        GoTo cleanUp
cleanUp:
        oClone = Nothing
        Exit Function
    End Function

    Private Function retire(iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' PURPOSE: To retire this object in the database

        ' PARAMETERS:
        '   (1) integer iTaxYear - tax year
        '   (2) integer lErrNo - error number
        '   (3) String sErrDescr - error description

        ' RETURNS: Boolean - True/False
        Dim dtSubtractedDate As Date
        Dim iEffTaxYear As Integer
        Dim sPackedData(,) As String
        On Error GoTo vbErrorHandler
        retire = False

        'Get the beginning tax year to update
        'MR
        If Not goCalendar.obtainBegTaxYearUpdate(begTaxYear, iTaxYear, iEffTaxYear, lErrNo, sErrDescr) Then Exit Function

        'Put the context
        If Not moTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function

        'check for dirty read of this object
        If checkForDirtyRead(iTaxYear, lErrNo, sErrDescr) Then Exit Function

        'Obtian the date for the classification subtracted by 1 second (effeEndDate)
        dtSubtractedDate = DateAdd(DateInterval.Second, -1, begEffDate)

        'Call the max class to take care of update
        If Not moTranConnect.tran.updtEndDateByClassName(msOBJECTNAME, CInt(item("mclassificationId")), CInt(item("mbegTaxYear")), iEffTaxYear - 1, item("mbegEffDate"), dtSubtractedDate, lErrNo, sErrDescr, "TaxYear") Then Exit Function

        'Update the begTaxYear and insert the new record
        begTaxYear = iEffTaxYear
        ' Retiring deletes nothing. It inserts a new history row with the same classification id,
        ' marked inactive.
        effStatus = "I" 'inactive

        'Call the pack method
        If Not pack(sPackedData, lErrNo, sErrDescr) Then Exit Function

        'Insert the new row
        If moTranConnect.tran.insertClassification(sPackedData, lErrNo, sErrDescr) Then
            retire = True
            Exit Function
        End If
        Exit Function
vbErrorHandler:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "retire", msOBJECTNAME)
        Exit Function
    End Function

    Private Function unPack(ByRef oClassification As Classification, ByRef sData(,) As String, lIndex As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' PURPOSE: places the object information from the aData array into object variables

        ' PARAMETERS:
        '   (O) object oClassification - object of type classification
        '   (I) Array[] aData - array to obtain object information
        '   (I) integer lErrNo - error number
        '   (I) String sErrDescr - error description

        ' RETURNS: Boolean - True/False
        On Error GoTo vbErrorHandler
        unPack = False
        With oClassification
            ' The field indices mirror pack. lIndex selects the row, which is the second array
            ' dimension.
            .classificationId = sData(0, lIndex)
            .begTaxYear = sData(1, lIndex)
            .endTaxYear = sData(2, lIndex)
            .begEffDate = sData(3, lIndex)
            .endEffDate = sData(4, lIndex)
            .userId = sData(5, lIndex)
            .effStatus = sData(6, lIndex)
            .changeTimeStamp = sData(7, lIndex)
            .Classification_definst = sData(8, lIndex)
            .descr = sData(9, lIndex)
            .classificationGroupId = sData(10, lIndex)
            ' CShort limits mreduction to -32768..32767. Empty text in any of these four fields
            ' raises, and unPack returns False.
            .item("mreduction") = CShort(sData(11, lIndex))
            .item("mreductionPercentLand") = CDbl(sData(12, lIndex))
            .item("mreductionPercentImpr") = CDbl(sData(13, lIndex))
            .item("mmaxReductionAmount") = CDbl(sData(14, lIndex))

            ' Loaded objects start clean. HasChanged is set before IsDeleted, so all three flags
            ' end as False.
            .HasChanged = False
            .IsDeleted = False
            .IsNew = False
        End With

        unPack = True
        Exit Function
vbErrorHandler:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "unpack", msOBJECTNAME)
        Exit Function
    End Function

    Private Function update(iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' PURPOSE: To update an object in the database

        ' PARAMETERS:
        '   (I) integer iTaxYear - tax year
        '   (I/O) integer lErrNo - incoming/outgoing error number
        '   (I/O) String sErrDescr - incoming/outgoing error descr.
        Dim dtSubtractedDate As Date
        Dim iEffTaxYear As Integer
        Dim sPackedData(,) As String
        On Error GoTo vbErrorHandler
        update = False

        'Get the beginning tax year to update
        If Not goCalendar.obtainBegTaxYearUpdate(begTaxYear, iTaxYear, iEffTaxYear, lErrNo, sErrDescr) Then Exit Function

        'Put the context
        If Not moTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function

        'check for dirty read of this object
        If checkForDirtyRead(iTaxYear, lErrNo, sErrDescr) Then Exit Function

        'Obtian the date for the classification subtracted by 1 second (effeEndDate)
        dtSubtractedDate = DateAdd(DateInterval.Second, -1, begEffDate)

        'Call the max class to take care of update
        If Not moTranConnect.tran.updtEndDateByClassName(msOBJECTNAME, CInt(item("mclassificationId")), CInt(item("mbegTaxYear")), iEffTaxYear - 1, item("mbegEffDate"), dtSubtractedDate, lErrNo, sErrDescr, "TaxYear") Then Exit Function

        'Update the begTaxYear and insert the new record
        begTaxYear = iEffTaxYear
        ' An update inserts a new active row with the same id, and the closed row stays as
        ' history.
        effStatus = "A" 'active

        'Call the pack method
        If Not pack(sPackedData, lErrNo, sErrDescr) Then Exit Function

        'Insert the new row
        If moTranConnect.tran.insertClassification(sPackedData, lErrNo, sErrDescr) Then
            update = True
            Exit Function
        End If
        Exit Function
vbErrorHandler:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "update", msOBJECTNAME)
        Exit Function
    End Function

    Private Function create(iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' PURPOSE: To create an object.

        ' PARAMETERS:
        '   (I) integer iTaxYear - tax year
        '   (I/O) integer lErrNo - incoming/outgoing error number
        '   (I/O) String sErrDescr - incoming/outgoing error descr.

        ' RETURNS: Boolean - True/False
        Dim iEffTaxYear As Integer
        Dim sPackedData(,) As String
        Dim iNewId As Integer
        Dim oRandom As Random
        On Error GoTo vbErrorHandler
        create = False

        'Obtain the effTaxYear for this classification
        'MR
        If Not goCalendar.obtainBegTaxYearCreate(iTaxYear, iEffTaxYear, lErrNo, sErrDescr) Then GoTo cleanUp

        'Populate the begTaxYear, endTaxYear, effStatus and endEffDate
        begTaxYear = iEffTaxYear
        ' 999999999 and the far-future end date mark a row as open-ended until a later save closes
        ' it.
        endTaxYear = 999999999
        effStatus = "A" 'active
        endEffDate = #12/31/9999#

        'Find a unique random classification id
        oRandom = New Random
        ' Random.Next returns a non-negative Integer below Integer.MaxValue. Each candidate goes
        ' into mclassificationId first, because isIdAvailable checks whatever id the object holds.
        ' The loop ends on a free id or on a non-zero lErrNo, so lErrNo must be zero on entry, or
        ' create stops after the first candidate.
        Do
            iNewId = oRandom.Next()
            item("mclassificationId") = iNewId
        Loop Until isIdAvailable(lErrNo, sErrDescr) Or lErrNo <> 0

        ' A lookup failure ends the loop without a free id, so stop before inserting.
        If lErrNo <> 0 Then GoTo cleanUp

        'Obtain the package object array
        If Not pack(sPackedData, lErrNo, sErrDescr) Then GoTo cleanUp

        'Call the tran function to create the record
        If Not moTranConnect.tran.insertClassification(sPackedData, lErrNo, sErrDescr) Then GoTo cleanUp
        create = True
        GoTo cleanUp
vbErrorHandler:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "create", msOBJECTNAME)
cleanUp:
        oRandom = Nothing
        Exit Function
    End Function

    ''' <summary>
    ''' The keys registered here are the strings that every property, pack and unPack pass to
    ''' item().
    ''' </summary>
    Public Sub New()
        MyBase.New()
        'initialize the attribute collection
        mcolAttributes = New Collection

        'add all the attributes above
        Call addAttribute(mclassificationId, "mclassificationId", VariantType.Long, True, mcolAttributes)
        Call addAttribute(mBegTaxYear, "mbegTaxYear", VariantType.Long, True, mcolAttributes)
        Call addAttribute(mEndTaxYear, "mendTaxYear", VariantType.Long, True, mcolAttributes)
        Call addAttribute(mbegEffDate, "mbegEffDate", VariantType.Date, True, mcolAttributes)
        Call addAttribute(mendEffDate, "mendEffDate", VariantType.Date, True, mcolAttributes)
        Call addAttribute(muserId, "muserId", VariantType.String, True, mcolAttributes)
        Call addAttribute(meffStatus, "meffStatus", VariantType.String, True, mcolAttributes)
        Call addAttribute(mchangeTimeStamp, "mchangeTimeStamp", VariantType.Date, True, mcolAttributes)
        Call addAttribute(mclassification, "mclassification", VariantType.String, True, mcolAttributes)
        Call addAttribute(mdescr, "mdescr", VariantType.String, True, mcolAttributes)
        Call addAttribute(mclassificationGroupId, "mclassificationGroupId", VariantType.Long, True, mcolAttributes)
        Call addAttribute(mreduction, "mreduction", VariantType.Integer, True, mcolAttributes)
        Call addAttribute(mreductionPercentLand, "mreductionPercentLand", VariantType.Double, True, mcolAttributes)
        Call addAttribute(mreductionPercentImpr, "mreductionPercentImpr", VariantType.Double, True, mcolAttributes)
        Call addAttribute(mmaxReductionAmount, "mmaxReductionAmount", VariantType.Double, True, mcolAttributes)

        Call addAttribute(mbHasChanged, "mhasChanged", VariantType.Boolean, False, mcolAttributes)
        Call addAttribute(mbIsNew, "misNew", VariantType.Boolean, False, mcolAttributes)
        Call addAttribute(mbIsDeleted, "misDeleted", VariantType.Boolean, False, mcolAttributes)
        'MR
        Call addAttribute(mbIsLoaded, "misLoaded", VariantType.Boolean, False, mcolAttributes)
        mcolClassifications = New Collection
        mcolAllClassifications = New Collection
        ' Default connection. persist replaces it with the caller's transaction.
        moTranConnect = New TranConnect
        'Add any object initialization code here
    End Sub


    Private Function isIdAvailable(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' PURPOSE: making sure object id is not already in database

        ' PARAMETERS:
        '   (I/O) integer lErrNo - incoming/outgoing error number
        '   (I/O) String sErrDescr - incoming/outgoing error descr.

        ' RETURNS: Boolean - True/False
        Dim iCount As Integer = 0
        Dim sData(,) As String

        On Error GoTo vbErrorHandler
        ' Starts as True, so an early exit on a failed context or lookup reports the id as
        ' available. Callers must check lErrNo, as create does.
        isIdAvailable = True

        'Put the connection context
        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function

        'Call the tran object to obtrain the count
        If Not goTranConnect.tran.countIdByClassName(msOBJECTNAME, CInt(item("mclassificationId")), sData, lErrNo, sErrDescr) Then Exit Function

        ' place the count of object information into a variable and examine it
        iCount = CInt(sData(0, 0))

        If iCount > 0 Then
            Return False
        Else
            Return True
        End If

vbErrorHandler:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "isIdAvailable", msOBJECTNAME)
        Exit Function
    End Function

    Public Function resetSavedValues(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' PURPOSE: not implemented

        ' PARAMETERS:

        ' RETURNS: Boolean - True/False
        Exit Function
    End Function

    Public Sub init(ByRef oParent As Object, ByRef sInit As String)
        ' PURPOSE: To init the object

        ' PARAMETERS:
        ' (I) Object oParent - reference to the calling object
        ' (I) String sInit - initialization string

        ' Add any initiliazation code here.
    End Sub

    Public Function action(ByRef sActionId As String, Optional ByRef sActionData As String = "", Optional ByRef oActionObject As Object = Nothing) As String
        ' PURPOSE: To support contexts

        ' PARAMETERS:
        ' (I) String sActionId - action id
        ' (I) String sActionData - action data
        ' (I) Object oActionObject - action object

        ' Add any action code here.
    End Function

    Public Function getAllInfo(iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' PURPOSE: get all Classification objects
        ' NOTE: This method is not acquiring locks.

        ' PARAMETERS:
        '   (I) Integer iTaxYear - tax year

        ' RETURNS: True/False
        ' RETURN COLUMNS:
        '   (1) classificationId
        '   (2) begTaxYear
        '   (3) begEffDate
        '   (4) endTaxYear
        '   (5) endEffDate
        '   (6) userId
        '   (7) effStatus
        '   (8) changeTimeStamp
        '   (9) classification
        '   (10) descr
        '   (11) classificationGroupId
        '   (12) user defined column(s)

        Dim tempCol As Classification

        Dim sClassificationList(,) As String

        Dim i As Integer
        Dim iEffTaxYear As Integer
        Dim vTemp As Object
        Dim lStartBound As Integer
        Dim lEndBound As Integer

        On Error GoTo vbErrorHandler
        getAllInfo = False

        If Not goCalendar.effTaxYearByTaxYear(iTaxYear, iEffTaxYear, lErrNo, sErrDescr) Then GoTo cleanUp
        ' Uses this object's own connection rather than goTranConnect.
        If Not moTranConnect.setContext(False, lErrNo, sErrDescr) Then GoTo cleanUp

        'Call the tran function to get all classifications
        If moTranConnect.tran.getAllClassifications(iEffTaxYear, sClassificationList, lErrNo, sErrDescr) Then

            ' myUBound takes an Object, so the array passes through vTemp and is assigned back. A
            ' value of -1 means no rows, and in that case getAllInfo stays False with lErrNo
            ' untouched.
            vTemp = sClassificationList
            lEndBound = myUBound(vTemp, 2)
            sClassificationList = vTemp

            If lEndBound = -1 Then 'sClassificationList contains no rows
                GoTo cleanUp
            End If
            lStartBound = LBound(sClassificationList, 2)
            lEndBound = UBound(sClassificationList, 2)

            For i = lStartBound To lEndBound
                tempCol = New Classification
                If Not Me.unPack(tempCol, sClassificationList, i, lErrNo, sErrDescr) Then
                    If lErrNo <> 0 Then GoTo vbErrorHandler
                End If
                ' Keyed by classificationId, so a duplicate id raises. The collection is not
                ' cleared here, so reloading into one that already holds these ids fails at the
                ' first duplicate and leaves it partly filled.
                mcolAllClassifications.Add(tempCol, CStr(tempCol.classificationId))
                tempCol = Nothing
            Next i

            getAllInfo = True
        Else
            ' The tran call returning False with no error number is read as no rows found, which
            ' counts as success.
            If lErrNo = 0 Then getAllInfo = True 'just simply no record is found for this reason.
        End If
        GoTo cleanUp
vbErrorHandler:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "getAllInfo", msOBJECTNAME)
        GoTo cleanUp
cleanUp:
        tempCol = Nothing
        Exit Function
    End Function

    ''' <summary>
    ''' There is no error handler here. A missing index or bad number in sData raises to the caller
    ''' instead of setting lErrNo. Fields 0 to 6 must come in this order.
    ''' </summary>
    Public Function storeInfo(ByRef sData() As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' PURPOSE: To store data in an object property variables

        ' PARAMETERS:
        ' (I) String Array - data
        ' (I/O) integer lErrNo - incoming/outgoing error number
        ' (I/O) String sErrDescr - incoming/outgoing error descr.

        ' RETURNS: Boolean - True/False
        With Me
            .Classification_definst = sData(0)
            .descr = sData(1)
            .classificationGroupId = sData(2)
            ' CShort limits the reduction to -32768..32767.
            .item("mreduction") = CShort(sData(3))
            .item("mreductionPercentLand") = CDbl(sData(4))
            .item("mreductionPercentImpr") = CDbl(sData(5))
            .item("mmaxReductionAmount") = CDbl(sData(6))
        End With
        storeInfo = True
    End Function

    Public Function canDeleteClassification(iTaxYear As Object, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' PURPOSE: To find out if an object can be deleted from database

        ' RETURNS: Boolean - True/False
        Dim iEffTaxYear As Integer
        On Error GoTo vbErrorHandler
        canDeleteClassification = False

        If Not goCalendar.effTaxYearByTaxYear(iTaxYear, iEffTaxYear, lErrNo, sErrDescr) Then Exit Function

        'Put the context
        If goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function

        Exit Function
vbErrorHandler:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "canDeleteClassification", msOBJECTNAME)
        GoTo cleanUp
cleanUp:
        Exit Function
    End Function

    Public Sub TearDown()
        'Call Tear Down for all Objects Collection together
        TearDownObjects(mcolAllClassifications)
        ' After TearDown the collection is Nothing. Assign a new one through colAllClassifications
        ' before calling getAllInfo again.
        mcolAllClassifications = Nothing

    End Sub

    Public Function getAllTifClassifications(iTaxYear As Integer, ByRef sData() As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' PURPOSE: get Classification information given classificationId.

        ' PARAMETERS:
        ' (I) Integer iTaxYear - tax year
        ' (O) Array - sData: Transfer array output parameters

        ' RETURNS: True/False
        ' RETURN COLUMNS:
        '   (1) classificationId
        '   (2) begTaxYear
        '   (3) begEffDate
        '   (4) endTaxYear
        '   (5) endEffDate
        '   (6) userId
        '   (7) effStatus
        '   (8) changeTimeStamp
        '   (9) classification
        '   (10) descr
        '   (11) classificationGroupId
        '   (12) user defined column(s)

        Dim iEffTaxYear As Integer

        On Error GoTo vbErrorHandler
        getAllTifClassifications = False

        'MR
        If Not goCalendar.effTaxYearByTaxYear(iTaxYear, iEffTaxYear, lErrNo, sErrDescr) Then Exit Function

        'Put the context
        'MR
        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function

        Return True

vbErrorHandler:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "getAllTifClassifications", msOBJECTNAME)
        Exit Function
    End Function

    Public Function getInfoByClassification(iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' PURPOSE: get Classification information for a particular classificationGroup
        ' PARAMETERS:
        '   (I) Integer iTaxYear - tax year

        ' RETURNS: True/False
        ' RETURN COLUMNS:
        '   (1) classificationId
        '   (2) begTaxYear
        '   (3) begEffDate
        '   (4) endTaxYear
        '   (5) endEffDate
        '   (6) userId
        '   (7) effStatus
        '   (8) changeTimeStamp
        '   (9) classification
        '   (10) descr
        '   (11) classificationGroupId
        '   (12) user defined column(s)

        Dim iEffTaxYear As Integer

        On Error GoTo vbErrorHandler
        getInfoByClassification = False

        If Not goCalendar.effTaxYearByTaxYear(iTaxYear, iEffTaxYear, lErrNo, sErrDescr) Then
            Exit Function
        End If

        If goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function

        Exit Function
vbErrorHandler:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "getInfoByClassification", msOBJECTNAME)
        Exit Function

    End Function
End Class
