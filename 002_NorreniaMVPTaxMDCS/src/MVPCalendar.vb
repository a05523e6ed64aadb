Option Strict On

Imports Norrenia.MVPTax.MD.TR
Imports VB = Microsoft.VisualBasic

''' <summary>
''' One tax-year calendar row, plus a cache of calendars keyed by tax year as text. Calendars are
''' effective-dated: a save closes the current row and inserts a new one, and a change timestamp
''' check stops overwriting another user's save.
''' </summary>
Public Class MVPCalendar

  Private mcalendarId As Integer
  Private mbegEffDate As Date
  Private mendEffDate As Date
  Private mtaxYear As Integer
  Private mdescr As String
  Private mdescrShort As String
  Private mopenStatus As String
  Private muserId As String
  Private meffStatus As String
  Private mchangeTimeStamp As Date
  Private mmyCalendarComponents As New Collection
  Private MyTable As DataTable
  Private mcolCalendar As Collection
  Private mcolFlag As Collection = New Collection
  Private mbIsCollectionLoaded As Boolean

  Private mbHasChanged As Boolean
  Private mbIsNew As Boolean
  Private mbIsDeleted As Boolean

  Private mbSaveIsNew As Boolean
  Private mbSaveIsDeleted As Boolean
  Private mbSaveHasChanged As Boolean
  Private mdtSaveChangeTimeStamp As Date
  Private mdtSaveBegEffDate As Date

  Private mpropertyType As Long

  Private moTranConnect As TranConnect
  Private moErrorHandler As ErrorHandler

  Const msOBJECTNAME As String = "Calendar"

#Region "Properties Region"
  Public Property colFlag() As Collection
    Get
      colFlag = mcolFlag
    End Get
    Set(ByVal Value As Collection)
      mcolFlag = Value
    End Set
  End Property

  Public Property propertyType() As Long
    Get
      propertyType = mpropertyType
    End Get
    Set(value As Long)
      mpropertyType = value
    End Set
  End Property

  Public Property CalendarTable() As DataTable
    Get
      Return MyTable
    End Get
    Set(value As DataTable)
      MyTable = value
    End Set
  End Property

  Public Property IsCollectionLoaded() As Boolean
    Get
      Return mbIsCollectionLoaded
    End Get
    Set(ByVal Value As Boolean)
      mbIsCollectionLoaded = Value
    End Set
  End Property

  Public Property openStatus() As String
    Get
      openStatus = mopenStatus
    End Get
    Set(ByVal Value As String)
      ' Longer values are cut before the change test, so a new value that differs only after the
      ' cut does not mark the object changed.
      If VB.Len(Value) > 1 Then
        Value = VB.Mid(Value, 1, 1)
      End If
      If Value <> mopenStatus Then
        HasChanged = True
        mopenStatus = Value
      End If
    End Set
  End Property

  Public Property myCalendarComponents() As Collection
    Get
      myCalendarComponents = mmyCalendarComponents
    End Get
    Set(ByVal Value As Collection)
      mmyCalendarComponents = Value
    End Set
  End Property

  Public Property colCalendar() As Collection
    Get
      colCalendar = mcolCalendar
    End Get
    Set(ByVal Value As Collection)
      mcolCalendar = Value
    End Set
  End Property

  Public Property descrShort() As String
    Get
      descrShort = mdescrShort
    End Get
    Set(ByVal Value As String)
      ' Cut to 15 characters before the change test, so differences after character 15 are not
      ' seen as changes.
      If VB.Len(Value) > 15 Then
        Value = VB.Mid(Value, 1, 15)
      End If
      If Value <> mdescrShort Then
        HasChanged = True
        mdescrShort = Value
      End If
    End Set
  End Property

  Public Property isDeleted() As Boolean
    Get
      isDeleted = mbIsDeleted
    End Get
    Set(ByVal Value As Boolean)
      mbIsDeleted = Value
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
      ' Marking a change cancels a pending delete, so persist updates the row instead of retiring
      ' it.
      If Value = True Then
        Me.isDeleted = False
      End If
      mbHasChanged = Value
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
  Public Property descr() As String
    Get
      descr = mdescr
    End Get
    Set(ByVal Value As String)
      ' Cut to 255 characters before the change test.
      If VB.Len(Value) > 255 Then
        Value = VB.Mid(Value, 1, 255)
      End If
      If Value <> mdescr Then
        HasChanged = True
        mdescr = Value
      End If
    End Set
  End Property
  Public Property taxYear() As Integer
    Get
      taxYear = mtaxYear
    End Get
    Set(ByVal Value As Integer)
      If Value <> mtaxYear Then
        HasChanged = True
        mtaxYear = Value
      End If
    End Set
  End Property
  Public Property endEffDate() As DateTime
    Get
      endEffDate = mendEffDate
    End Get
    Set(ByVal Value As DateTime)
      mendEffDate = Value
    End Set
  End Property
  Public Property begEffDate() As DateTime
    Get
      begEffDate = mbegEffDate
    End Get
    Set(ByVal Value As DateTime)
      mbegEffDate = Value
    End Set
  End Property
  Public Property calendarId() As Integer
    Get
      calendarId = mcalendarId
    End Get
    Set(ByVal Value As Integer)
      mcalendarId = Value
    End Set
  End Property
#End Region


#Region "Standard Persistence Framework"
  Public Function flagExists(ByVal iFlagType As Integer, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
    flagExists = False
    ' Flags are keyed by flag type as text. A flag marked deleted stays in the collection, so
    ' persist can write the removal, but it does not count as existing.
    If checkCollection(mcolFlag, CType(iFlagType, String)) = True Then
      flagExists = Not CType(mcolFlag(CType(iFlagType, String)), Flag).isDeleted
    End If
  End Function
  Public Function createFlag(ByVal iTaxYear As Integer, ByVal iFlagType As Integer, ByVal sNote As String, Optional ByRef iDuration As Integer = 0, Optional ByRef iFlagOrigin As Integer = 0, Optional ByRef iUserRemovable As Integer = 0, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
    Dim oFlag As Flag
    Dim oRan As Random
    On Error GoTo getOut

    createFlag = False

    'check to see if the flag already exists
    If checkCollection(mcolFlag, CType(iFlagType, String)) = False Then
      oFlag = New Flag()
      ' The flag records the calendarId the calendar has at this moment.
      oFlag.objectId = Me.calendarId
      oFlag.objectType = msOBJECTNAME
      Me.mcolFlag.Add(oFlag, CType(iFlagType, String))
    Else
      oFlag = CType(mcolFlag(CType(iFlagType, String)), Flag)
      oFlag.isDeleted = False
    End If

    With oFlag
      If .storeFlag(iTaxYear, iFlagType, sNote, iDuration, iFlagOrigin, iUserRemovable, 0, lErrno, sErrDescr) Then
        createFlag = True
      End If
    End With
    GoTo cleanUp

getOut:
    If (validateError(Me.moErrorHandler, lErrno, sErrDescr, "createFlag", msOBJECTNAME) = 911) Then
      'just Exit out
    End If
cleanUp:
    oFlag = Nothing
    oRan = Nothing
  End Function
  Public Function removeFlag(ByVal iFlagType As Integer, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
    removeFlag = False
    If (flagExists(iFlagType, lErrno, sErrDescr)) Then
      If (mcolFlag.Count > 0) Then
        ' The flag is marked rather than removed so the next persist saves the deletion. The
        ' method returns True even when no such flag exists.
        CType(mcolFlag(CType(iFlagType, String)), Flag).isDeleted = True
      End If
    End If
    removeFlag = True
  End Function
  Public Sub New()
    IsNew = True
    ' The property type every calendar of this system has (see unpackMe).
    propertyType = 800
  End Sub
  Public Function getInfo(ByVal sTaxYear As String, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
    'obtains Information associated with a specific Calendar @Calendar Boundary(Tax Year) 

    Dim dteEffDate As Date
    Dim sData(,) As String
    Dim sColumns As DataTable

    On Error GoTo getOut

    getInfo = False

    If lErrno <> 0 Then
      Exit Function
    End If

    dteEffDate = goOSInfo.getCurrentTimeStamp(0, "")
    If goTranconnect.setContext(False, lErrno, sErrDescr) = False Then
      Exit Function
    End If

    ' A tax year that is not numeric, or outside the Short range, raises an error and goes to the
    ' error path.
    If goTranconnect.tran.getCalendar(800, CType(sTaxYear, Short), dteEffDate, sData, sColumns, lErrno, sErrDescr) = False Then
      Exit Function
    End If

    If unPack(Me, sData, 0, dteEffDate, lErrno, sErrDescr) = True Then
      getInfo = True
    End If
    Exit Function

getOut:
    If (validateError(Me.moErrorHandler, lErrno, sErrDescr, "getInfo", msOBJECTNAME) = 911) Then
      'just Exit out
      Exit Function
    End If
  End Function

  Public Function getFlagInfo(Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
    On Error GoTo getOut

    getFlagInfo = False
    Dim oFlag As New Flag

    With oFlag
      .objectId = calendarId
      If .getInfo(taxYear, lErrno, sErrDescr) = True Then
        ' This replaces the whole flag collection with the one just read, dropping any flag
        ' changes not yet saved.
        mcolFlag = .colFlag
        getFlagInfo = True
      End If
    End With
    GoTo cleanUp

getOut:
    If (validateError(Me.moErrorHandler, lErrno, sErrDescr, "getFlagInfo", msOBJECTNAME) = 911) Then
      'just Exit out
    End If
cleanUp:
    oFlag = Nothing
  End Function

  Public Function getMyInfoById(Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
    'obtains my Information based on the calendar Id set

    Dim dteEffDate As Date
    Dim sData(,) As String

    On Error GoTo getOut
    getMyInfoById = False

    If lErrno <> 0 Then
      Exit Function
    End If

    dteEffDate = goOSInfo.getCurrentTimeStamp(0, "")

    If goTranconnect.setContext(False, lErrno, sErrDescr) = False Then
      Exit Function
    End If

    If goTranconnect.tran.getCalendarByCalendarId(mcalendarId,
                                  dteEffDate, sData,
                                  lErrno, sErrDescr) = False Then
      Exit Function
    End If

    If unpackMe(Me, sData, 0, dteEffDate, lErrno, sErrDescr) = True Then
      getMyInfoById = True
    End If
    Exit Function

getOut:
    If (validateError(Me.moErrorHandler, lErrno, sErrDescr, "getMyInfoById", msOBJECTNAME) = 911) Then
      'just Exit out
      Exit Function
    End If
  End Function

  Public Function getMyInfoByTaxYear(Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
    'obtains my Information based on the property type and tax year set

    Dim dteEffDate As Date
    Dim sData(,) As String
    Dim sColumns As DataTable

    On Error GoTo getOut
    getMyInfoByTaxYear = False

    If lErrno <> 0 Then
      Exit Function
    End If

    dteEffDate = goOSInfo.getCurrentTimeStamp(0, "")

    If goTranconnect.setContext(False, lErrno, sErrDescr) = False Then
      Exit Function
    End If

    If goTranconnect.tran.getCalendar(propertyType,
                                  mtaxYear, dteEffDate, sData,
                                  sColumns, lErrno, sErrDescr) = False Then
      Exit Function
    End If

    If unpackMe(Me, sData, 0, dteEffDate, lErrno, sErrDescr) = True Then
      getMyInfoByTaxYear = True
    End If
    Exit Function

getOut:
    If (validateError(Me.moErrorHandler, lErrno, sErrDescr, "getMyInfoByTaxYear", msOBJECTNAME) = 911) Then
      'just Exit out
      Exit Function
    End If
  End Function


  Public Function getInfoByCalendarId(ByVal lCalendarId As Integer, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
    'obtains Information associated with a specific Calendar @Calendar Boundary(Tax Year) 
    'The User Wants to get a specific Calendar based on the Calendar Boundary


    Dim dteEffDate As Date
    Dim sData(,) As String

    On Error GoTo getOut

    getInfoByCalendarId = False

    If lErrno <> 0 Then
      Exit Function
    End If

    dteEffDate = goOSInfo.getCurrentTimeStamp(0, "")
    If goTranconnect.setContext(False, lErrno, sErrDescr) = False Then
      Exit Function
    End If

    If goTranconnect.tran.getCalendarByCalendarId(lCalendarId,
                                      dteEffDate, sData,
                                  lErrno, sErrDescr) = False Then
      Exit Function
    End If

    If unPack(Me, sData, 0, dteEffDate, lErrno, sErrDescr) = True Then
      getInfoByCalendarId = True
    End If
    Exit Function

getOut:
    If (validateError(Me.moErrorHandler, lErrno, sErrDescr, "getInfoByCalendarId", msOBJECTNAME) = 911) Then
      'just Exit out
      Exit Function
    End If
  End Function

  Public Function getAllInfo(Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
    'getAllInfo is basically used to return all Taxyears regardless if they are Open or Closed Status.  


    Dim iCalendar As Integer
    Dim dteEffDate As Date
    Dim oCalendar As MVPCalendar
    Dim sData(,) As String
    Dim sColumns As DataTable

    On Error GoTo getOut

    getAllInfo = False
    If lErrno <> 0 Then
      GoTo cleanUp
    End If

    dteEffDate = goOSInfo.getCurrentTimeStamp(0, "")

    If goTranconnect.setContext(False, lErrno, sErrDescr) = False Then
      GoTo cleanUp
    End If

    'need to clear the collection
    freeCollection(mcolCalendar)
    IsCollectionLoaded = False

    'Create a new Collection object
    mcolCalendar = New Collection

    'If there are no properties in the Calendar file, then Return AS false
    If goTranconnect.tran.getAllCalendarTaxYears(800, dteEffDate, sData, sColumns,
                          lErrno, sErrDescr) = False Then
      GoTo cleanUp
    End If

    For iCalendar = LBound(sData, 2) To UBound(sData, 2)
      oCalendar = New MVPCalendar

      'Unpack the Data return None Array into the Calendar collection field
      If unPack(oCalendar, sData, iCalendar, dteEffDate, lErrno, sErrDescr) = True Then
        ' The key is the tax year as text. A duplicate year makes Collection.Add raise an error,
        ' which ends the load with IsCollectionLoaded still False. Rows that fail to unpack are
        ' skipped.
        Me.mcolCalendar.Add(oCalendar, CStr(oCalendar.taxYear))
      End If
    Next

    Me.IsCollectionLoaded = True
    getAllInfo = True
    GoTo cleanUp
getOut:
    If (validateError(Me.moErrorHandler, lErrno, sErrDescr, "getAllInfo", msOBJECTNAME) = 911) Then
      'just Exit out
      Exit Function
    End If
cleanUp:
    oCalendar = Nothing
  End Function

  Public Function getAllMyInfo(Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
    'getAllMyInfo is basically used to return all my Taxyears.  
    'By My I should coin the phrase according to the property type


    Dim dteEffDate As Date
    Dim iCalendarPropertyLoop As Integer
    Dim iCalendar As Integer
    Dim oCalendar As MVPCalendar
    Dim sData(,) As String
    Dim sColumns As DataTable

    On Error GoTo getOut

    getAllMyInfo = False

    If lErrno <> 0 Then
      GoTo cleanUp
    End If

    dteEffDate = goOSInfo.getCurrentTimeStamp(0, "")

    If goTranconnect.setContext(False, lErrno, sErrDescr) = False Then
      GoTo cleanUp
    End If

    'need to clear the collection
    freeCollection(mcolCalendar)
    IsCollectionLoaded = False

    'Create a new Collection object
    mcolCalendar = New Collection

    If goTranconnect.tran.getAllCalendarTaxYears(propertyType,
                                            dteEffDate, sData, sColumns,
                        lErrno, sErrDescr) = False Then
      GoTo cleanUp
    End If

    For iCalendar = LBound(sData, 2) To UBound(sData, 2)
      oCalendar = New MVPCalendar

      ' unPack loads the calendar row with its components and flags. These objects replace
      ' the shared cache, so later date lookups that find a year here see its components.
      If unPack(oCalendar, sData, iCalendar, dteEffDate, lErrno, sErrDescr) = True Then
        Me.mcolCalendar.Add(oCalendar, CStr(oCalendar.taxYear))
      End If
    Next

    ' Clone copies only the schema, so the rows are imported one at a time into a table this
    ' object owns.
    Me.MyTable = sColumns.Clone()
    For iCalendarPropertyLoop = 0 To sColumns.Rows.Count - 1
      Me.MyTable.ImportRow(sColumns.Rows(iCalendarPropertyLoop))
    Next

    Me.IsCollectionLoaded = True
    getAllMyInfo = True
    GoTo cleanUp

getOut:
    If (validateError(Me.moErrorHandler, lErrno, sErrDescr, "getAllMyInfo", msOBJECTNAME) = 911) Then
      'just Exit out
      Exit Function
    End If
cleanUp:
    oCalendar = Nothing
  End Function

  Public Function getAllMyOpenInfoInArray(ByRef sData(,) As String, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
    'this is mainly used to fill the Combo Box on the Selection Screen
    'In this Budgeting Project, we will only be concerned about Open tax years

    Dim iCalendar As Integer
    Dim icnt As Integer

    On Error GoTo getOut
    getAllMyOpenInfoInArray = False

    'If not available then Load the data in the inner Collection 
    If Me.IsCollectionLoaded = False Then
      ' The cache is loaded only once. Later calls reuse it until refresh clears it.
      If getAllInfo(lErrno, sErrDescr) = False Then
        Exit Function
      End If
    End If

    'initialize Data
    sData = Nothing

    'Note Change the Data from String format to Two Dimensional Array
    With Me.colCalendar
      For iCalendar = 1 To .Count
        'Any Calendar Boundary(Tax Year) which has an open Status
        If CType(colCalendar(iCalendar), MVPCalendar).openStatus = "O" Then
          ' ReDim Preserve can only grow the last dimension, so years run along dimension 2. Row 0
          ' holds the year and row 1 the short description. sData stays Nothing when no year is
          ' open.
          ReDim Preserve sData(1, 0 To icnt)
          sData(0, icnt) = CType(.Item(iCalendar), MVPCalendar).taxYear.ToString
          sData(1, icnt) = CType(.Item(iCalendar), MVPCalendar).descrShort
          icnt = icnt + 1
        End If
      Next
    End With
    getAllMyOpenInfoInArray = True
    Exit Function
getOut:
    If (validateError(Me.moErrorHandler, lErrno, sErrDescr, "getAllMyOpenInfoInArray", msOBJECTNAME) = 911) Then
      'just Exit out
    End If
  End Function

  Public Function getAllFutureTaxYearsinArray(ByVal iTaxYear As Integer, ByRef sData(,) As String, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
    'this is mainly used to fill the Combo Box on the Menu Screen
    'In this Budgeting Project, we will only be concerned about future tax years
    'Open tax years

    Dim iCalendar As Integer
    Dim icnt As Integer

    On Error GoTo getOut

    getAllFutureTaxYearsinArray = False

    ' Load the data in the inner Collection
    If getAllMyInfo(lErrno, sErrDescr) = False Then
      Exit Function
    End If

    'initialize Data
    sData = Nothing

    'Note Change the Data from String format to Two Dimensional Array
    With Me.colCalendar
      For iCalendar = 1 To .Count
        If (CType(colCalendar(iCalendar), MVPCalendar).openStatus = "O") And CType(.Item(iCalendar), MVPCalendar).taxYear > iTaxYear Then
          ReDim Preserve sData(1, 0 To icnt)
          sData(0, icnt) = CType(.Item(iCalendar), MVPCalendar).taxYear.ToString
          sData(1, icnt) = CType(.Item(iCalendar), MVPCalendar).descrShort
          icnt = icnt + 1
        End If
      Next
    End With

    getAllFutureTaxYearsinArray = True
    Exit Function
getOut:
    If (validateError(Me.moErrorHandler, lErrno, sErrDescr, "getAllFutureTaxYearsinArray", msOBJECTNAME) = 911) Then
      'just Exit out
    End If
  End Function

  Public Function getAllMyInfoInArray(ByRef sData(,) As String, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
    'this is mainly used to fill the Combo Box on some Budgeting Screen.
    'without any filters applied since all Multi-Budgeting for Properties 
    'have been created at this point.  You needed to have a way to grab all 
    'tax years code wise.

    'Why didn't we use load property with all budgeting Info?, 
    'you can't mix budgeting info into this psuedo table

    Dim iCalendar As Integer

    On Error GoTo getOut

    getAllMyInfoInArray = False

    'clean out the collection, since I want to always start with a clean slate
    Me.refresh()

    If Me.getAllInfo(lErrno, sErrDescr) = False Then
      Exit Function
    End If

    'intialize Data Element
    sData = Nothing

    'Note Change the Data from String format to Two Dimensional Array
    With Me.colCalendar
      For iCalendar = 1 To .Count
        ' Every cached year is listed, open or closed, in collection order. Slot 0 is the first
        ' calendar.
        ReDim Preserve sData(1, -1 + iCalendar)
        sData(0, -1 + iCalendar) = CType(.Item(iCalendar), MVPCalendar).taxYear.ToString
        sData(1, -1 + iCalendar) = CType(.Item(iCalendar), MVPCalendar).descrShort
      Next
    End With

    getAllMyInfoInArray = True
    Exit Function

getOut:
    If (validateError(Me.moErrorHandler, lErrno, sErrDescr, "getAllMyInfoInArray", msOBJECTNAME) = 911) Then
      'just Exit out
    End If
  End Function

  Private Function getThisObjectFromCollectionByTaxYear(ByVal iTaxYear As Integer, ByRef oCalendar As MVPCalendar, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
    'Verify that a Calendar is in the Calendar collection.  If it is not, then retrieve it using the calendar Key
    'If you can't find it, then there is no point in having an inner loop (very quick loop) so don't bother

    On Error GoTo getOut

    getThisObjectFromCollectionByTaxYear = False

    ' If the cache does not have the year, a full calendar with components and flags is loaded and
    ' added under the tax year key. Later lookups for that year reuse it.
    If checkCollection(Me.colCalendar, CType(iTaxYear, String)) = False Then
      oCalendar = New MVPCalendar
      If oCalendar.getInfo(CType(iTaxYear, String), lErrno, sErrDescr) = False Then
        Exit Function
      End If
      If colCalendar Is Nothing Then
        colCalendar = New Collection
      End If
      Me.colCalendar.Add(oCalendar, CType(iTaxYear, String))
    Else
      oCalendar = CType(colCalendar(CType(iTaxYear, String)), MVPCalendar)
    End If

    getThisObjectFromCollectionByTaxYear = True
    Exit Function

getOut:
    If (validateError(Me.moErrorHandler, lErrno, sErrDescr, "getThisObjectFromCollectionByTaxYear", msOBJECTNAME) = 911) Then
      'just Exit out
    End If

  End Function

  Public Function getTaxYearStartDateByComponentType(ByVal iTaxYear As Integer, ByVal lComponentTypeId As Integer, ByRef dtEffDate As Date, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
    'This function returns the start date of the Billing Cycle for a given Component Type
    '
    'EXAMPLES:
    '   Billing Start Date = 1st Due Date
    '   Assessment Start Date = 2nd Due Date
    '
    'In the past we did not have this concept of an assessment cycle
    '   Billing Start Date = Assessment Start Date = 1nd Due Date

    Dim iCalendarComponentCounter As Integer
    Dim theCalendar As MVPCalendar = Nothing

    On Error GoTo getOut

    getTaxYearStartDateByComponentType = False

    'Make sure that the Calendar is in a collection for easy access
    If getThisObjectFromCollectionByTaxYear(iTaxYear, theCalendar, lErrno, sErrDescr) = False Then
      'You can not find the Calendar, so there is no point in looking for components
      GoTo cleanUp
    End If

    'we should have a fair understanding by now that Bulk collections will
    'always be two objects deep
    'In other words PropertyCollection (then containing a CalendarPropertyCollection),
    'BudgetRecord Collection (then containing a CalendarBudgetCollection)
    With theCalendar.myCalendarComponents
      ' The first component with a matching type wins. With no match the function returns False
      ' and dtEffDate is left unchanged.
      For iCalendarComponentCounter = 1 To .Count
        If CType(.Item(iCalendarComponentCounter), CalendarComponent).theCalendarComponentType.calendarComponentTypeId = lComponentTypeId Then
          dtEffDate = CType(.Item(iCalendarComponentCounter), CalendarComponent).begDate
          getTaxYearStartDateByComponentType = True
          GoTo cleanUp
        End If
      Next
    End With
    GoTo cleanUp

getOut:
    If (validateError(Me.moErrorHandler, lErrno, sErrDescr, "getTaxYearStartDateByComponentType", msOBJECTNAME) = 911) Then
      'just Exit out
    End If

cleanUp:
    theCalendar = Nothing
  End Function
  Public Function getTaxYearEndDateByComponentType(ByVal iTaxYear As Integer, ByVal lComponentTypeId As Integer, ByRef dtEffDate As Date, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
    'This function returns the end date of the Billing Cycle for a given Component Type
    '
    'EXAMPLES:
    '   Billing End Date = 1st Due Date
    '   Assessment End Date = One day before Billing cycle start date

    Dim iCalendarComponentCounter As Integer
    Dim theCalendar As MVPCalendar = Nothing

    On Error GoTo getOut

    getTaxYearEndDateByComponentType = False

    'Make sure that the Calendar is in a collection for easy access
    If getThisObjectFromCollectionByTaxYear(iTaxYear, theCalendar, lErrno, sErrDescr) = False Then
      'You can not find the Calendar, so there is no point in looking for components
      GoTo cleanUp
    End If

    'we should have a fair understanding by now that Bulk collections will
    'always be two objects deep
    'In other words PropertyCollection (then containing a CalendarPropertyCollection),
    'BudgetRecord Collection (then containing a CalendarBudgetCollection)
    With theCalendar.myCalendarComponents
      For iCalendarComponentCounter = 1 To .Count
        If CType(.Item(iCalendarComponentCounter), CalendarComponent).theCalendarComponentType.calendarComponentTypeId = lComponentTypeId Then
          dtEffDate = CType(.Item(iCalendarComponentCounter), CalendarComponent).endDate
          getTaxYearEndDateByComponentType = True
          GoTo cleanUp
        End If
      Next
    End With
    GoTo cleanUp

getOut:
    If (validateError(Me.moErrorHandler, lErrno, sErrDescr, "getTaxYearEndDateByComponentType", msOBJECTNAME) = 911) Then
      'just Exit out
    End If

cleanUp:
    theCalendar = Nothing
  End Function

  Public Function getCalendarComponentEndDate(ByVal iTaxYear As Integer, ByRef dtEffDate As Date, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
    'the Calendar Component End Date is the End Date of the ASSESSMENT period
    getCalendarComponentEndDate = Me.getTaxYearEndDateByComponentType(iTaxYear, 1, dtEffDate, lErrno, sErrDescr)
  End Function

  Public Function getCalendarComponentEndDateForCollection(ByVal iTaxYear As Integer, ByRef dtEffDate As Date, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
    'the Calendar Component End Date is the End Date of the COLLECTION period
    getCalendarComponentEndDateForCollection = Me.getTaxYearEndDateByComponentType(iTaxYear, 5, dtEffDate, lErrno, sErrDescr)
  End Function


  Public Function getEndTaxYearByDuration(ByVal iTaxYear As Integer, ByRef iDuration As Integer, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Integer

    On Error GoTo getOut

    If iDuration = 0 Then
      ' A duration of 0 means no end. 999999999 is no smaller than any code built from a
      ' four-digit year.
      getEndTaxYearByDuration = 999999999
    Else
      ' The end code is the year plus the duration with "99999" appended. For example, 2024 with a
      ' duration of 3 gives 202799999.
      getEndTaxYearByDuration = CType((CType(iTaxYear + iDuration, String) + "99999"), Integer)
    End If
    Exit Function
getOut:
    If (validateError(Me.moErrorHandler, lErrno, sErrDescr, "getEndTaxYearByDuration", msOBJECTNAME) = 911) Then
      'just Exit out
    End If
  End Function

  Public Function IsTaxYearOpen(ByRef iTaxYear As Integer, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
    Dim iCalendar As Integer

    On Error GoTo getOut

    IsTaxYearOpen = False

    'Take note to the System Main Calendar always has the key being the Tax Year
    'keep in mind that while the Database maintains key as Calendar Id (explicity it is base by the Calendar Year)

    'Are we a very stranged idea that the particular object has already been loaded?
    'If not then load the data in the inner Collection 
    If Me.IsCollectionLoaded = False Then
      If getAllInfo(lErrno, sErrDescr) = False Then
        Exit Function
      End If
    End If

    'in the System Data we do not know about the Primary Keys anymore that make up the collections
    'we will have to loop through the collection from One to the cnt
    With Me.mcolCalendar
      ' The tax year is compared by value on each item instead of looked up by key. A missing year
      ' and a year that is not "O" both give False.
      For iCalendar = 1 To .Count
        If CType(.Item(iCalendar), MVPCalendar).taxYear = iTaxYear Then
          'we have one valid open row get out of here
          If CType(.Item(iCalendar), MVPCalendar).openStatus = "O" Then
            IsTaxYearOpen = True
            Exit Function
          End If
        End If
      Next
    End With
    Exit Function

getOut:
    If (validateError(Me.moErrorHandler, lErrno, sErrDescr, "IsTaxYearOpen", msOBJECTNAME) = 911) Then
      'just Exit out
    End If
  End Function

  Private Function unPack(ByRef oCalendar As MVPCalendar, ByRef sData(,) As String, ByVal iIndex As Integer, ByVal dtEffDate As Date, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
    Dim iPropertyLoop As Integer
    Dim oCalendarComponents As CalendarComponent

    On Error GoTo getOut
    unPack = False

    With oCalendar
      If unpackMe(oCalendar, sData, iIndex, dtEffDate, lErrno, sErrDescr) = False Then
        GoTo cleanUp
      End If
      ' Components are loaded after unpackMe has set calendarId, and each one gets a link back to
      ' its parent calendar.
      oCalendarComponents = New CalendarComponent
      'we want all the components associated with this particular calendar
      If oCalendarComponents.getAllInfo(.calendarId, dtEffDate, lErrno, sErrDescr) = False Then
        GoTo cleanUp
      End If

      .myCalendarComponents = oCalendarComponents.colCalendarComponent
      For iPropertyLoop = 1 To .myCalendarComponents.Count
        CType(.myCalendarComponents(iPropertyLoop), CalendarComponent).theCalendar = oCalendar
      Next

      ' getFlagInfo uses calendarId and taxYear, so it has to run after unpackMe.
      If .getFlagInfo(lErrno, sErrDescr) = False Then
        GoTo cleanUp
      End If
    End With
    unPack = True
    GoTo cleanUp

getOut:
    If (validateError(Me.moErrorHandler, lErrno, sErrDescr, "unPack", msOBJECTNAME) = 911) Then
      'just Exit out
    End If

cleanUp:
    oCalendarComponents = Nothing
  End Function

  Private Function unpackMe(ByRef oCalendar As MVPCalendar, ByRef sData(,) As String, ByVal iIndex As Integer, ByVal dtEffDate As Date, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
    'decided to move this code out due to Re-use we have a location already in the Tax Calendar Collection
    'For budgetting purposed will always stay in 2 collections

    On Error GoTo getOut
    unpackMe = False
    With oCalendar
      ' The row layout is fixed: 0 id, 1 begin date, 2 end date, 3 tax year, 4 descr, 5 short
      ' descr, 6 open status, 7 user, 8 status, 9 change timestamp. unPackDates reads the same
      ' positions.
      .calendarId = CType(sData(0, iIndex), Integer)
      .begEffDate = CType(sData(1, iIndex), Date)
      .endEffDate = CType(sData(2, iIndex), Date)
      ' The tax year passes through Short, so a stored value outside the Short range raises an
      ' error and the row is not unpacked.
      .taxYear = CType(sData(3, iIndex), Short)
      .descr = sData(4, iIndex)
      .descrShort = sData(5, iIndex)
      .openStatus = sData(6, iIndex)
      .userId = sData(7, iIndex)
      .effStatus = sData(8, iIndex)
      .changeTimeStamp = CType(sData(9, iIndex), Date)
      ' Every unpacked calendar gets property type 800, whatever the row held. This is the same
      ' value getInfo, getAllInfo and getTaxYearDescription pass to their queries.
      .propertyType = 800


      .IsNew = False
      .isDeleted = False
      ' These flags are reset after every property is set because the descr, descrShort,
      ' openStatus and taxYear setters raise HasChanged. Without this step every freshly loaded
      ' calendar would look edited and persist would write a new row for it.
      .HasChanged = False
    End With
    unpackMe = True
    Exit Function
getOut:
    If (validateError(Me.moErrorHandler, lErrno, sErrDescr, "unPackMe", msOBJECTNAME) = 911) Then
      'just Exit out
    End If

  End Function

  Public Function persist(ByRef oTranConnect As TranConnect, ByVal iTaxYear As Integer, ByVal vEffDate As Date, ByVal sUserId As String, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
    On Error GoTo getOut
    persist = False

    ' These values are captured before anything is changed so resetSavedValues can put the
    ' in-memory state back if the save fails. update and retire also use the saved begin date to
    ' find the row being closed, because begEffDate is overwritten below.
    mbSaveIsNew = IsNew
    mbSaveIsDeleted = isDeleted
    mbSaveHasChanged = HasChanged
    mdtSaveChangeTimeStamp = changeTimeStamp
    mdtSaveBegEffDate = begEffDate

    If IsDate(vEffDate) = False Then
      vEffDate = goOSInfo.getCurrentTimeStamp(0, "")
    End If

    moTranConnect = oTranConnect

    ' Only one branch runs, in this order: a new object is created even if it is also marked
    ' deleted or changed. Setting HasChanged to True clears isDeleted, so an edit made after
    ' removal turns a retire into an update.
    If IsNew() = True Then
      begEffDate = vEffDate
      changeTimeStamp = vEffDate
      userId = sUserId
      If create(vEffDate, lErrno, sErrDescr) = False Then
        Exit Function
      End If
    ElseIf isDeleted() = True Then
      begEffDate = vEffDate
      changeTimeStamp = vEffDate
      userId = sUserId
      If retire(vEffDate, lErrno, sErrDescr) = False Then
        Exit Function
      End If
    ElseIf HasChanged = True Then
      begEffDate = vEffDate
      changeTimeStamp = vEffDate
      userId = sUserId
      If update(vEffDate, lErrno, sErrDescr) = False Then
        Exit Function
      End If
    End If

    ' Components and flags are saved even when the calendar row itself is unchanged. The first
    ' failure stops the save and leaves the IsNew, isDeleted and HasChanged flags as they were.
    Dim iCalendarPropertyLoop As Integer
    For iCalendarPropertyLoop = 1 To myCalendarComponents.Count()
      With CType(myCalendarComponents(iCalendarPropertyLoop), CalendarComponent)
        If .persist(oTranConnect, iTaxYear, vEffDate, sUserId, lErrno, sErrDescr) = False Then
          Exit Function
        End If
      End With
    Next

    For iCalendarPropertyLoop = 1 To colFlag.Count()
      With CType(colFlag(iCalendarPropertyLoop), Flag)
        If mbSaveIsNew Then
          .objectId = calendarId
        End If
        If .persist(oTranConnect, iTaxYear, vEffDate, sUserId, lErrno, sErrDescr) = False Then
          Exit Function
        End If
      End With
    Next
    ' The state flags are cleared only after the calendar, every component and every flag have
    ' been saved.
    persist = True
    IsNew() = False
    isDeleted() = False
    HasChanged() = False
    Exit Function

getOut:
    If (validateError(Me.moErrorHandler, lErrno, sErrDescr, "persist", msOBJECTNAME) = 911) Then
      'just Exit out
    End If
  End Function

  Public Function resetSavedValues(Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
    On Error GoTo getOut
    resetSavedValues = False

    IsNew = mbSaveIsNew
    HasChanged = mbSaveHasChanged
    isDeleted = mbSaveIsDeleted
    changeTimeStamp = mdtSaveChangeTimeStamp
    begEffDate = mdtSaveBegEffDate

    resetSavedValues = True
    Exit Function

getOut:
    If (validateError(Me.moErrorHandler, lErrno, sErrDescr, "resetSavedValues", msOBJECTNAME) = 911) Then
      'just Exit out
    End If
  End Function

  <Obsolete("I Don't Actually Return Anything", True)>
  Public Function clone(Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As MVPCalendar

  End Function

  Private Function create(ByVal dtEffDate As Date, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
    Dim oRan As Random
    On Error GoTo getOut

    create = False

    ' A random id is drawn until the database reports no calendar with it. Random.Next gives a
    ' non-negative Integer.
    oRan = New Random
    Do
      calendarId() = oRan.Next
    Loop While isIdAvailable(lErrno, sErrDescr) = False

    ' isIdAvailable returns True when the count query fails, which ends the loop. This check keeps
    ' that failure from going on to the insert.
    If lErrno <> 0 Then
      GoTo cleanUp
    End If

    ' 12/31/9999 marks the row as open-ended, that is, the current row.
    endEffDate() = New Date(9999, 12, 31)
    effStatus() = "A"
    If moTranConnect.tran.InsertCalendar(mcalendarId, mbegEffDate, mendEffDate,
                              mtaxYear, parseQuote(mdescr, 1), parseQuote(mdescrShort, 1), mopenStatus, muserId, meffStatus,
                               mchangeTimeStamp, lErrno, sErrDescr) = False Then
      GoTo cleanUp
    End If
    create = True
    GoTo cleanUp

getOut:
    If (validateError(Me.moErrorHandler, lErrno, sErrDescr, "create", msOBJECTNAME) = 911) Then
      'just Exit out
    End If

cleanUp:
    oRan = Nothing
  End Function

  Private Function isIdAvailable(Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
    Dim lCnt As Integer
    Dim sData(,) As String

    On Error GoTo getOut

    isIdAvailable = True

    'obtain a new connection
    'These are quick and dirty reads so we do not have to start a new transaction
    goTranconnect.setContext(False, 0, "")

    'retrieve all the Calendars with the same Id, There is only one 
    If goTranconnect.tran.countCalendarId(mcalendarId, sData, lErrno, sErrDescr) = False Then
      Exit Function
    End If
    ' The query returns the count in sData(0, 0).
    lCnt = CType(sData(0, 0), Integer)
    If lCnt > 0 Then
      isIdAvailable = False
      Exit Function
    End If
    Exit Function

getOut:
    If (validateError(Me.moErrorHandler, lErrno, sErrDescr, "idIdAvailable", msOBJECTNAME) = 911) Then
      'just Exit out
    End If
  End Function

  Public Function refresh(Optional ByRef iTaxYear As Integer = 0) As Boolean
    'To some extent this can be considered more like dirty reads
    'since IsLoadedRouting are dependent upon this code.  In particular the ProcessEvents.ValidatePropertyclass method.


    If iTaxYear <> 0 Then
      'we want to remove a specific item
      If checkCollection(mcolCalendar, CStr(iTaxYear)) Then
        Me.mcolCalendar.Remove(CStr(iTaxYear))
      End If
    Else
      'we want to get rid of all items
      freeCollection(mcolCalendar)
      IsCollectionLoaded = False
    End If

    refresh = True

  End Function

  Private Function retire(ByVal dtEffDate As Date, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
    Dim dtChangeTimeStamp As Date
    Dim sUserId As String
    Dim sEffStatus As String
    Dim dtBegEffDate As Date
    Dim dteEndEffDate As Date

    On Error GoTo getOut

    retire = False

    If checkForDirtyRead(dtBegEffDate, sUserId, sEffStatus, dtChangeTimeStamp, lErrno, sErrDescr) Then
      Exit Function
    End If
    'begEffDate is a deferred persistence

    dteEndEffDate = DateAdd(DateInterval.Second, -1, Me.begEffDate)
    ' mdtSaveBegEffDate identifies the old row, because persist has already replaced begEffDate
    ' with the new date.
    If moTranConnect.tran.updtCalendarEndDate(mcalendarId, mdtSaveBegEffDate,
                         dteEndEffDate, lErrno, sErrDescr) = True Then
      ' A retire is written as a new row with status "I" after the old row is closed, so the
      ' history keeps both rows.
      effStatus = "I"

      If moTranConnect.tran.InsertCalendar(mcalendarId, mbegEffDate, mendEffDate,
                                           mtaxYear, parseQuote(mdescr, 1), parseQuote(mdescrShort, 1),
                                           mopenStatus, muserId, meffStatus, mchangeTimeStamp,
                                           lErrno, sErrDescr) = True Then
        retire = True
      End If
    End If
    Exit Function
getOut:
    If (validateError(Me.moErrorHandler, lErrno, sErrDescr, "retire", msOBJECTNAME) = 911) Then
      'just Exit out
    End If

  End Function

  Private Function update(ByVal dtEffDate As Date, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
    Dim dteEndEffDate As Date
    Dim dtChangeTimeStamp As Date
    Dim sUserId As String
    Dim sEffStatus As String
    Dim dtBegEffDate As Date

    On Error GoTo getOut

    update = False
    If checkForDirtyRead(dtBegEffDate, sUserId, sEffStatus, dtChangeTimeStamp, lErrno, sErrDescr) Then
      Exit Function
    End If

    dteEndEffDate = DateAdd(DateInterval.Second, -1, Me.begEffDate)
    If moTranConnect.tran.updtCalendarEndDate(mcalendarId, mdtSaveBegEffDate,
                                              dteEndEffDate, lErrno, sErrDescr) = True Then
      'retire out the old one and inserting a new one
      effStatus = "A"

      'Create the new object with the new beginning effdate
      If moTranConnect.tran.InsertCalendar(mcalendarId, mbegEffDate, mendEffDate,
                                           mtaxYear, parseQuote(mdescr, 1), parseQuote(mdescrShort, 1),
                                           mopenStatus, muserId, meffStatus, mchangeTimeStamp,
                                           lErrno, sErrDescr) = True Then
        update = True
      End If
    End If
    Exit Function
getOut:
    If (validateError(Me.moErrorHandler, lErrno, sErrDescr, "update", msOBJECTNAME) = 911) Then
      'just Exit out
    End If
  End Function

  ''' <summary>
  ''' Returns True when another save has happened since this object was loaded, and sets lErrno to
  ''' -100000. It compares the change timestamp saved by persist with the one stored now. A failed
  ''' query or unpack also returns True.
  ''' </summary>
  Private Function checkForDirtyRead(ByRef dtBegEffDate As Date, ByRef sUserId As String, ByRef sEffStatus As String, ByRef dtChangeTimeStamp As Date, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
    Dim sColumns As DataTable
    'Checking For Dirty Read prior to doing an Update or Delete
    'To check against this calendar, we are going to put in our current update
    'and see if the change time stamps match up

    Dim sData(,) As String
    On Error GoTo getOut

    checkForDirtyRead = True

    'Used to grab the change time stamp where there may be a disconnect
    'getting this information that has to be here.
    If moTranConnect.tran.getCalendar(propertyType, mtaxYear, mbegEffDate, sData, sColumns, lErrno, sErrDescr) = False Then
      Exit Function
    End If

    'Obtain the change timestamp for THIS!
    If unPackDates(sData, dtBegEffDate, sUserId, sEffStatus, dtChangeTimeStamp, lErrno, sErrDescr) = True Then
      'perform the actual evaluation of change
      If mdtSaveChangeTimeStamp <> dtChangeTimeStamp Then
        checkForDirtyRead = True
        lErrno = -100000
        sErrDescr = " The Data of this form is modified by another user. Click Ok to refresh the data."
      Else
        checkForDirtyRead = False
      End If
    End If
    Exit Function

getOut:
    If (validateError(Me.moErrorHandler, lErrno, sErrDescr, "checkForDirtyRead", msOBJECTNAME) = 911) Then
      'just Exit out
    End If
  End Function

  Private Function unPackDates(ByRef sData(,) As String, ByRef dtBegEffDate As Date, ByRef sUserId As String, ByRef sEffStatus As String, ByRef dtChangeTimeStamp As Date, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
    Dim iVendor As Integer

    On Error GoTo getOut
    unPackDates = False

    ' Exactly one row is expected. A second row sends control to the error path and the function
    ' returns False.
    For iVendor = LBound(sData, 2) To UBound(sData, 2)
      If iVendor > 0 Then
        GoTo getOut
      End If
      dtBegEffDate = CType(sData(1, iVendor), Date)
      sUserId = sData(7, iVendor)
      sEffStatus = sData(8, iVendor)
      dtChangeTimeStamp = CType(sData(9, iVendor), Date)
    Next

    unPackDates = True
    Exit Function

getOut:
    If (validateError(Me.moErrorHandler, lErrno, sErrDescr, "unPackDates", msOBJECTNAME) = 911) Then
      'just Exit out
    End If
  End Function

  Public Function findTaxYear(ByVal iTaxYear As Integer, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
    Dim dteEffDate As Date
    Dim sData(,) As String
    Dim lCnt As Integer

    On Error GoTo getOut

    findTaxYear = False

    dteEffDate = goOSInfo.getCurrentTimeStamp(lErrno, sErrDescr)
    If lErrno <> 0 Then
      Exit Function
    End If

    'Setup parms to retrieve calendar Info
    If goTranconnect.setContext(False, lErrno, sErrDescr) = False Then
      Exit Function
    End If

    If goTranconnect.tran.getCalendarCountByTaxYear(iTaxYear, dteEffDate, sData, lErrno, sErrDescr) = False Then
      Exit Function
    End If

    lCnt = CType(sData(0, 0), Integer)
    If lCnt > 0 Then
      findTaxYear = True
    End If
    Exit Function
getOut:
    If (validateError(Me.moErrorHandler, lErrno, sErrDescr, "findTaxYear", msOBJECTNAME) = 911) Then
      'just Exit out
    End If
  End Function

  Public Function effTaxYear(ByVal dtEffDate As Date, ByRef lEffTaxYear As Integer, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
    'returns a composite Tax year combination of year and sequence
    'Based on Effective Date

    Dim sTaxYear As String

    On Error GoTo getOut

    effTaxYear = False

    If getTaxYearForAssessments(dtEffDate, sTaxYear, lErrno, sErrDescr) = False Then
      Exit Function
    End If

    ' The assessment tax year for the date gets "99999" appended. For example, an assessment year
    ' of 2023 gives 202399999.
    lEffTaxYear = CType((sTaxYear + "99999"), Integer)

    effTaxYear = True
    Exit Function
getOut:
    If (validateError(Me.moErrorHandler, lErrno, sErrDescr, "effTaxYear", msOBJECTNAME) = 911) Then
      'just Exit out
    End If
  End Function

  Public Function getTaxYearForAssessments(ByVal dtEffDate As Date, ByRef sTaxYear As String, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
    'returns the Tax year of the assessment component
    'Based on Effective Date

    Dim iTaxYear As Integer

    ' Component type 4 decides the assessment year. sTaxYear is "0" when the lookup fails.
    getTaxYearForAssessments = getTaxYearByComponentTypeId(dtEffDate, 4, iTaxYear, lErrno, sErrDescr)
    sTaxYear = CType(iTaxYear, String)
  End Function

  Public Function getTaxYearByComponentTypeId(ByVal dtEffDate As Date, ByVal lComponentTypeId As Integer, ByRef iTaxYear As Integer, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
    'returns the Tax year of the given component type
    'Based on Effective Date

    On Error GoTo getOut

    getTaxYearByComponentTypeId = False

    Dim oCalendar As MVPCalendar
    Dim oCalendarComponent As New CalendarComponent

    If oCalendarComponent.getComponentInfoByComponentType(propertyType, lComponentTypeId, dtEffDate, lErrno, sErrDescr) = False Then
      GoTo cleanUp
    End If

    oCalendar = New MVPCalendar
    ' Only the calendar id of the first matching component is used, and the calendar is then
    ' reloaded by that id to get its tax year. An empty result fails at index 1 and goes to the
    ' error path.
    oCalendar.calendarId = CType(oCalendarComponent.colCalendarComponent(1), CalendarComponent).theCalendar.calendarId
    If oCalendar.getMyInfoById(lErrno, sErrDescr) = False Then
      GoTo cleanUp
    End If

    iTaxYear = oCalendar.taxYear

    getTaxYearByComponentTypeId = True
    GoTo cleanUp
getOut:
    If (validateError(Me.moErrorHandler, lErrno, sErrDescr, "getTaxYearByComponentTypeId", msOBJECTNAME) = 911) Then
      'just Exit out
      Exit Function
    End If

cleanUp:
    oCalendarComponent = Nothing
    oCalendar = Nothing

  End Function

  Public Function effTaxYearByTaxYear(ByVal iTaxYear As Integer, ByRef lEffTaxYear As Integer, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
    'returns a composite Tax year combination of year and sequence
    'Based on Tax Year

    Dim sEffTaxYear As String

    On Error GoTo getOut
    effTaxYearByTaxYear = False

    ' The code is the year followed by five nines. For example, 2024 gives "202499999", which is
    ' 202499999 and fits in an Integer.
    sEffTaxYear = CType(iTaxYear, String) + "99999"
    lEffTaxYear = CType(sEffTaxYear, Integer)

    effTaxYearByTaxYear = True
    Exit Function
getOut:
    If (validateError(Me.moErrorHandler, lErrno, sErrDescr, "effTaxYearByTaxYear", msOBJECTNAME) = 911) Then
      'just Exit out
    End If
  End Function

  Public Function obtainBegTaxYearUpdate(ByVal lOldBegTaxYear As Integer, ByVal iTaxYear As Integer, ByRef lNewBegTaxYear As Integer, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
    Dim iCurrSeqNumber As Integer
    Dim lCurrTaxYear As Integer
    Dim iOldSeqNumber As Integer
    Dim lOldTaxYear As Integer
    Dim lCurrEffTaxYear As Integer

    On Error GoTo getOut
    obtainBegTaxYearUpdate = False

    If effTaxYearByTaxYear(iTaxYear, lCurrEffTaxYear, lErrno, sErrDescr) = False Then
      Exit Function
    End If
    If parseTaxYearSeqNumber(lCurrEffTaxYear, lCurrTaxYear, iCurrSeqNumber, lErrno, sErrDescr) = False Then
      Exit Function
    End If
    If parseTaxYearSeqNumber(lOldBegTaxYear, lOldTaxYear, iOldSeqNumber, lErrno, sErrDescr) = False Then
      Exit Function
    End If

    ' If the old code has the same year, the next code is the old one plus 1, so 202400003 becomes
    ' 202400004. Otherwise the year starts again at sequence 0, so 2025 gives 202500000.
    If lCurrTaxYear = lOldTaxYear Then
      'greater seqNumber
      lNewBegTaxYear = CType((lOldBegTaxYear + 1), Integer)
    Else
      '00-00001
      lNewBegTaxYear = CType((CType(lCurrTaxYear, String) + "00000"), Integer)
    End If

    obtainBegTaxYearUpdate = True
    Exit Function
getOut:
    If (validateError(Me.moErrorHandler, lErrno, sErrDescr, "obtainBegTaxYearUpdate", msOBJECTNAME) = 911) Then
      'just Exit out
    End If
  End Function

  Public Function obtainBegTaxYearByEffDateUpdate(ByVal lOldBegTaxYear As Integer, ByVal dtEffDate As Date, ByRef lNewBegTaxYear As Integer, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
    Dim iCurrSeqNumber As Integer
    Dim lCurrTaxYear As Integer
    Dim iOldSeqNumber As Integer
    Dim lOldTaxYear As Integer
    Dim lCurrEffTaxYear As Integer

    On Error GoTo getOut
    obtainBegTaxYearByEffDateUpdate = False

    If effTaxYear(dtEffDate, lCurrEffTaxYear, lErrno, sErrDescr) = False Then
      Exit Function
    End If
    If parseTaxYearSeqNumber(lCurrEffTaxYear, lCurrTaxYear, iCurrSeqNumber, lErrno, sErrDescr) = False Then
      Exit Function
    End If
    If parseTaxYearSeqNumber(lOldBegTaxYear, lOldTaxYear, iOldSeqNumber, lErrno, sErrDescr) = False Then
      Exit Function
    End If

    ' Same rule as obtainBegTaxYearUpdate, but the current year comes from the assessment year in
    ' effect on dtEffDate.
    If lCurrTaxYear = lOldTaxYear Then
      'greater seqNumber
      lNewBegTaxYear = CType((lOldBegTaxYear + 1), Integer)
    Else
      '00-00001
      lNewBegTaxYear = CType((CType(lCurrTaxYear, String) + "00000"), Integer)
    End If

    obtainBegTaxYearByEffDateUpdate = True
    Exit Function
getOut:
    If (validateError(Me.moErrorHandler, lErrno, sErrDescr, "obtainBegTaxYearByEffDateUpdate", msOBJECTNAME) = 911) Then
      'just Exit out
    End If
  End Function


  Public Function obtainDueDates(ByVal iTaxYear As Integer, ByRef dt1stDueDate As Date, ByRef dt2ndDueDate As Date, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
    On Error GoTo getOut

    obtainDueDates = False

    ' Both due dates must exist. If only the first is found, dt1stDueDate is already set when
    ' False is returned.
    If getTaxYearStartDateByComponentType(iTaxYear, 2, dt1stDueDate, lErrno, sErrDescr) = False Then
      Exit Function
    End If

    If getTaxYearStartDateByComponentType(iTaxYear, 3, dt2ndDueDate, lErrno, sErrDescr) = False Then
      Exit Function
    End If

    obtainDueDates = True
    Exit Function

getOut:
    If (validateError(Me.moErrorHandler, lErrno, sErrDescr, "obtainDueDate", msOBJECTNAME) = 911) Then
      'just Exit out
    End If
  End Function

  Public Function obtainPaymentTaxYear(dteEffectiveDate As Date, ByRef iTaxYear As Integer, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
    'Assessments can only occur from Budgno.ets that have passed thru Carryover.
    'will have to change the definition of tax year
    'It isn't changed

    On Error GoTo getOut

    obtainPaymentTaxYear = False

    ' The payment tax year is the year of the calendar whose type 5 component covers the date.
    If getTaxYearByComponentTypeId(dteEffectiveDate, 5, iTaxYear, lErrno, sErrDescr) = False Then
      Exit Function
    End If

    obtainPaymentTaxYear = True
    Exit Function
getOut:
    If (validateError(Me.moErrorHandler, lErrno, sErrDescr, "obtainPaymentTaxYear", msOBJECTNAME) = 911) Then
      'just Exit out
    End If
  End Function

  Public Function obtainBegTaxYearCreate(ByVal iTaxYear As Integer, ByRef lNewBegTaxYear As Integer, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
    Dim iCurrSeqNumber As Integer
    Dim lCurrTaxYear As Integer
    Dim lCurrEffTaxYear As Integer

    On Error GoTo getOut
    obtainBegTaxYearCreate = False

    If effTaxYearByTaxYear(iTaxYear, lCurrEffTaxYear, lErrno, sErrDescr) = False Then
      Exit Function
    End If
    If parseTaxYearSeqNumber(lCurrEffTaxYear, lCurrTaxYear, iCurrSeqNumber, lErrno, sErrDescr) = False Then
      Exit Function
    End If

    '00-00001
    lNewBegTaxYear = CType((CType(lCurrTaxYear, String) + "00000"), Integer)

    obtainBegTaxYearCreate = True
    Exit Function
getOut:
    If (validateError(Me.moErrorHandler, lErrno, sErrDescr, "obtainBegTaxYearCreate", msOBJECTNAME) = 911) Then
      'just Exit out
    End If
  End Function

  Public Function obtainBegTaxYearByEffDateCreate(ByVal dtEffDate As Date, ByRef lNewBegTaxYear As Integer, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
    Dim iCurrSeqNumber As Integer
    Dim lCurrTaxYear As Integer
    Dim lCurrEffTaxYear As Integer

    On Error GoTo getOut
    obtainBegTaxYearByEffDateCreate = False

    If effTaxYear(dtEffDate, lCurrEffTaxYear, lErrno, sErrDescr) = False Then
      Exit Function
    End If
    If parseTaxYearSeqNumber(lCurrEffTaxYear, lCurrTaxYear, iCurrSeqNumber, lErrno, sErrDescr) = False Then
      Exit Function
    End If

    '00-00001
    lNewBegTaxYear = CType((CType(lCurrTaxYear, String) + "00000"), Integer)

    obtainBegTaxYearByEffDateCreate = True
    Exit Function
getOut:
    If (validateError(Me.moErrorHandler, lErrno, sErrDescr, "obtainBegTaxYearByEffDateCreate", msOBJECTNAME) = 911) Then
      'just Exit out
    End If
  End Function

  Private Function parseTaxYearSeqNumber(ByVal lEffTaxYear As Integer, ByRef lTaxYear As Integer, ByRef lSeqNumber As Integer, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

    Dim sEffTaxYear As String

    On Error GoTo getOut
    sEffTaxYear = CType(lEffTaxYear, String)

    ' The first four characters are the year and the next five are the sequence, so the code must
    ' start with a four-digit year. For example, 202400003 gives year 2024 and sequence 3.
    lTaxYear = CType(VB.Mid(sEffTaxYear, 1, 4), Integer)
    lSeqNumber = CType(VB.Mid(sEffTaxYear, 5, 5), Integer)

    parseTaxYearSeqNumber = True
    Exit Function
getOut:
    If (validateError(Me.moErrorHandler, lErrno, sErrDescr, "parseTaxYearSeqNumber", msOBJECTNAME) = 911) Then
      'just Exit out
    End If
  End Function

  Public Function parseEffTaxYear(ByVal lEffTaxYear As Integer, ByRef iTaxYear As Integer, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

    Dim sEffTaxYear As String

    On Error GoTo getOut

    sEffTaxYear = CType(lEffTaxYear, String)

    ' Only the year is taken. For example, 202499999 gives 2024.
    iTaxYear = CType(VB.Mid(sEffTaxYear, 1, 4), Short)

    parseEffTaxYear = True
    Exit Function
getOut:
    If (validateError(Me.moErrorHandler, lErrno, sErrDescr, "parseEffTaxYear", msOBJECTNAME) = 911) Then
      'just Exit out
    End If
  End Function

  Public Function getAllPriorTaxYearsinArray(ByVal iTaxYear As Integer, ByRef sData(,) As String, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
    'this is mainly used to fill the Combo Box on the Menu Screen
    'In this Budgeting Project, we will only be concerned about prior and current tax years

    Dim iCalendar As Integer
    Dim icnt As Integer

    On Error GoTo getOut

    getAllPriorTaxYearsinArray = False

    ' Load the data in the inner Collection
    If Me.IsCollectionLoaded = False Then
      If getAllInfo(lErrno, sErrDescr) = False Then
        Exit Function
      End If
    End If

    'initialize Data
    sData = Nothing

    'Note Change the Data from String format to Two Dimensional Array
    With Me.colCalendar
      For iCalendar = 1 To .Count
        ' The year passed in is included, so the result covers prior years and the current one.
        If (CType(.Item(iCalendar), MVPCalendar).taxYear <= iTaxYear) Then
          ReDim Preserve sData(1, 0 To icnt)
          sData(0, icnt) = CType(.Item(iCalendar), MVPCalendar).taxYear.ToString
          sData(1, icnt) = CType(.Item(iCalendar), MVPCalendar).descrShort
          icnt = icnt + 1
        End If
      Next
    End With

    getAllPriorTaxYearsinArray = True
    Exit Function
getOut:
    If (validateError(Me.moErrorHandler, lErrno, sErrDescr, "getAllPriorTaxYearsinArray", msOBJECTNAME) = 911) Then
      'just Exit out
    End If
  End Function

  ''' <summary>
  ''' This replaces the connection that every read method in this class uses.
  ''' </summary>
  Public Function EquateTranConnect(ByRef oTranConnect As TranConnect) As Boolean
    goTranconnect = oTranConnect
  End Function

  Public Function getCSTranConnect() As TranConnect
    getCSTranConnect = goTranconnect
  End Function
#End Region

  Public Function getTaxYearEffDateByComponentType(ByVal iTaxYear As Integer, ByVal lComponentTypeId As Integer,
                                                   ByRef dtEffDate As Date, iEffDateType As Integer,
                                                   Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
    'This function returns the start (iEffDateType = 1) or end (iEffDateType = 2) date
    'of the Billing Cycle for a given Component Type
    '
    'EXAMPLES:
    '   Billing Start Date = 1st Due Date
    '   Assessment Start Date = 2nd Due Date
    '
    'In the past we did not have this concept of an assessment cycle
    '   Billing Start Date = Assessment Start Date = 1nd Due Date

    Dim iCalendarComponentCounter As Integer
    Dim theCalendar As MVPCalendar = Nothing

    On Error GoTo getOut

    getTaxYearEffDateByComponentType = False

    'Make sure that the Calendar is in a collection for easy access
    If getThisObjectFromCollectionByTaxYear(iTaxYear, theCalendar, lErrno, sErrDescr) = False Then
      'You can not find the Calendar, so there is no point in looking for components
      GoTo cleanUp
    End If

    'we should have a fair understanding by now that Bulk collections will
    'always be two objects deep
    'In other words PropertyCollection (then containing a CalendarPropertyCollection),
    'BudgetRecord Collection (then containing a CalendarBudgetCollection)
    With theCalendar.myCalendarComponents
      For iCalendarComponentCounter = 1 To .Count
        If CType(.Item(iCalendarComponentCounter), CalendarComponent).theCalendarComponentType.calendarComponentTypeId = lComponentTypeId Then
          ' Any other iEffDateType still returns True but leaves dtEffDate unchanged.
          If iEffDateType = 1 Then
            dtEffDate = CType(.Item(iCalendarComponentCounter), CalendarComponent).begDate
          ElseIf iEffDateType = 2 Then
            dtEffDate = CType(.Item(iCalendarComponentCounter), CalendarComponent).endDate
          End If
          getTaxYearEffDateByComponentType = True
          GoTo cleanUp
        End If
      Next
    End With
    GoTo cleanUp

getOut:
    If (validateError(Me.moErrorHandler, lErrno, sErrDescr, "getTaxYearEffDateByComponentType", msOBJECTNAME) = 911) Then
      'just Exit out
    End If

cleanUp:
    theCalendar = Nothing
  End Function

  ''' <summary>
  ''' lErrNo and sErrDescr are passed by value here, so callers never see error codes from this
  ''' method.
  ''' </summary>
  Public Function getTaxYearDescription(ByVal iTaxYear As Integer, ByRef sTaxYearDescr As String, Optional lErrNo As Int32 = 0, Optional sErrDescr As String = "") As Boolean

    Dim sData(,) As String
    On Error GoTo getOut

    getTaxYearDescription = False

    ' A cached year returns its long description. Otherwise the query result is used. A failed
    ' query with no error code falls back to the year digits, and one with an error code gives
    ' "0". Both cases still return True.
    If checkCollection(Me.colCalendar, CStr(iTaxYear)) = False Then
      If goTranconnect.setContext(False, lErrNo, sErrDescr) = False Then
        Exit Function
      End If
      If goTranconnect.tran.getTaxYearDescrByTaxYear(800, iTaxYear, sData, lErrNo, sErrDescr) = False Then
        ' Data does not exists
        If (lErrNo = 0) Then
          sTaxYearDescr = iTaxYear.ToString
        Else
          sTaxYearDescr = "0"
        End If
      Else
        sTaxYearDescr = sData(0, 0)
      End If
    Else
      sTaxYearDescr = CType(Me.colCalendar(CStr(iTaxYear)), MVPCalendar).descr
    End If
    getTaxYearDescription = True
    Exit Function
getOut:
    If (validateError(Me.moErrorHandler, lErrNo, sErrDescr, "getTaxYearDescription", msOBJECTNAME) = 911) Then
      'just Exit out
    End If

  End Function

End Class
