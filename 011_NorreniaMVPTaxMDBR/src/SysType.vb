' Represents one row of a system-type lookup table and also caches every row of a category, read
' through the transaction layer. The row holds an id, a type code, a description, tax-year and
' effective-date ranges, a required flag and a display order. getAllTypes fills two outer
' collections keyed by category: one maps id text to SysType instances and the other maps type
' codes to the same instances. The lookup methods take the category, id or code from the
' instance's own fields and read that cache. persist uses the IsNew, IsDeleted and HasChanged
' flags to choose retire, update or create, and each of these closes the current row and inserts a
' new one after a timestamp conflict check. The flags and dates are snapshotted when persist
' starts so that resetSavedValues can restore them.
Option Strict Off
Option Explicit On

Imports Norrenia.MVPTax.MD.CS
Imports Norrenia.MVPTax.MD.TR
''' <summary>
''' Each instance owns its own cache collections, so two SysType objects share loaded categories
''' only when the collections are handed across through the colSystype, colSysTypeCode and
''' colSysTypeId setters.
''' </summary>
Public Class SysType
	
	'Local variable(s) to hold property value(s)
	Private msysTypeId As Integer '8/12/05 changed from short to Integer, had exceeded the limit
	Private mbegTaxYear As Integer
	Private mendTaxYear As Integer
	Private mbegEffDate As DateTime
	Private mendEffDate As DateTime
	Private msysTypeCategoryId As Integer
	Private mtypeCode As String
	Private msysTypeValue1 As String
	Private msysTypeValue2 As String
	Private mdescr As String
	Private mrequired As Integer
	Private mdisplayOrder As Integer
    Private muserId As String
	Private meffStatus As String
	Private mchangeTimeStamp As DateTime
	''' <summary>
	''' Points at the id-keyed inner collection of the category most recently selected by
	''' getAllTypes or getAllTypeVal. getAllInfoInArray iterates this collection.
	''' </summary>
	Private mcolSysType As Collection
	''' <summary>
	''' Outer collection keyed by category id text, or by category id text joined with a type value
	''' in getAllTypeVal. Each item is an inner Collection that maps typeCode to a SysType.
	''' </summary>
	Private mcolSysTypeCode As Collection
	''' <summary>
	''' Parallel to mcolSysTypeCode, but each inner Collection is keyed by sysTypeId text. Both
	''' inner collections hold the same instances.
	''' </summary>
	Private mcolSysTypeId As Collection
	Private mbHasChanged As Boolean
	Private mbIsNew As Boolean
	Private mbIsDeleted As Boolean
	Private mbIsLoaded As Boolean
	''' <summary>
	''' The mbSave and mdtSave/mlSave fields are written at the start of persist and read back by
	''' resetSavedValues. mdtSaveChangeTimeStamp is also the value that checkForDirtyRead compares
	''' against the database.
	''' </summary>
	Private mbSaveIsNew As Boolean
	Private mbSaveIsDeleted As Boolean
	Private mbSaveHasChanged As Boolean
	Private mdtSaveChangeTimeStamp As DateTime
	Private mdtSaveBegEffDate As DateTime
	Private mlSaveBegTaxYear As Integer
	''' <summary>
	''' Assigned only in persist. retire, update, create and checkForDirtyRead write through it, so
	''' they depend on persist having run first, while the read methods use the global
	''' goTranConnect.
	''' </summary>
	Private moTranConnect As TranConnect
	Private moErrorHandler As ErrorHandler
	''' <summary>
	''' Name passed to validateError so that errors report which object raised them.
	''' </summary>
	Private Const msOBJECTNAME As String = "SysType"
	
	Public Sub New()
		MyBase.New()
		mcolSysType = New Collection
		mcolSysTypeCode = New Collection
		mcolSysTypeId = New Collection
		' A newly constructed object counts as new until unPack fills it from a database row and
		' clears the flag.
		IsNew = True
	End Sub
	
	Public Property displayOrder() As Integer
		Get
			displayOrder = mdisplayOrder
		End Get
		Set(ByVal Value As Integer)
			' Only a real change raises HasChanged, so assigning the same value again does not
			' make an unchanged row look dirty to persist.
			If Value <> mdisplayOrder Then
				HasChanged = True
				mdisplayOrder = Value
			End If
		End Set
	End Property
	
	
	''' <summary>
	''' The tax-year, date, id, userId, status and timestamp setters never touch HasChanged.
	''' persist, create, update and retire set these fields themselves while saving.
	''' </summary>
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
	
	
	Public Property sysTypeCategoryId() As Integer
		Get
			sysTypeCategoryId = msysTypeCategoryId
		End Get
		Set(ByVal Value As Integer)
			' The value is always stored, but only a different value marks the object changed.
			If Value <> msysTypeCategoryId Then
				HasChanged = True
			End If
			msysTypeCategoryId = Value
		End Set
	End Property
	
	
	Public Property IsLoaded() As Boolean
		Get
			IsLoaded = mbIsLoaded
		End Get
		Set(ByVal Value As Boolean)
			mbIsLoaded = Value
		End Set
	End Property
	
	
	''' <summary>
	''' Returns the cached instance for this object's category and id. It raises an error if
	''' getAllTypes has not loaded the category or if the id is absent, because Collection.Item
	''' raises on a missing key.
	''' </summary>
	Public ReadOnly Property c() As SysType
		Get
            c = mcolSysTypeId.Item(CStr(msysTypeCategoryId)).item(CStr(msysTypeId))
		End Get
	End Property
	
	
	Public Property HasChanged() As Boolean
		Get
			HasChanged = mbHasChanged
		End Get
		Set(ByVal Value As Boolean)
			mbHasChanged = Value
			' Marking a change clears IsDeleted. If a field is edited after IsDeleted is set,
			' persist therefore runs update rather than retire, so IsDeleted must be set after any
			' field edits.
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
	
	
	Public Property colSystype() As Collection
		Get
			colSystype = mcolSysType
		End Get
		Set(ByVal Value As Collection)
			
			mcolSysType = Value
		End Set
	End Property
	
	
	Public Property colSysTypeCode() As Collection
		Get
			colSysTypeCode = mcolSysTypeCode
		End Get
		Set(ByVal Value As Collection)
            mcolSysTypeCode = Value
		End Set
	End Property
	
	
	Public Property colSysTypeId() As Collection
		Get
			colSysTypeId = mcolSysTypeId
		End Get
		Set(ByVal Value As Collection)
            mcolSysTypeId = Value
		End Set
	End Property
	
	
	Public Property changeTimeStamp() As DateTime
		Get
			changeTimeStamp = mchangeTimeStamp
		End Get
		Set(ByVal Value As DateTime)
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
	
	
	Public Property required() As Integer
		Get
			required = mrequired
		End Get
		Set(ByVal Value As Integer)
			' Any value other than 0 or 1 is stored as 0; for example, 2 becomes 0.
			If (Value <> 0) And (Value <> 1) Then
				Value = 0
			End If
			If mrequired <> Value Then
				HasChanged = True
				mrequired = Value
			End If
		End Set
	End Property
	
	
	Public Property descr() As String
		Get
			descr = mdescr
		End Get
		Set(ByVal Value As String)
			' The value is cut to 30 characters before the comparison. A 40-character value whose
			' first 30 characters match the current description therefore raises no change.
			If Len(Value) > 30 Then
				Value = Mid(Value, 1, 30)
			End If
			If mdescr <> Value Then
				HasChanged = True
				mdescr = Value
			End If
		End Set
	End Property
	
	
	Public Property typeCode() As String
		Get
			typeCode = mtypeCode
		End Get
		Set(ByVal Value As String)
			' The value is cut to 15 characters, and that cut code is what later serves as the key
			' in the code-keyed cache.
			If Len(Value) > 15 Then
				Value = Mid(Value, 1, 15)
			End If
			If mtypeCode <> Value Then
				HasChanged = True
				mtypeCode = Value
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
	
	
	Public Property sysTypeId() As Integer
		Get
			sysTypeId = msysTypeId
		End Get
		Set(ByVal Value As Integer)
            msysTypeId = Value
		End Set
	End Property
	
	Public Property systypevalue1() As String
		Get
			systypevalue1 = msysTypeValue1
		End Get
		Set(ByVal Value As String)
			msysTypeValue1 = Value
		End Set
	End Property
	
	Public Property systypevalue2() As String
		Get
			systypevalue2 = msysTypeValue2
		End Get
		Set(ByVal Value As String)
			msysTypeValue2 = Value
		End Set
	End Property
	
	''' <summary>
	''' Reads this object's own row straight from the database rather than from the cache. It finds
	''' the effective tax year, sets a read context, fetches the row for msysTypeId and unpacks
	''' column 0 into Me. That unpacking overwrites every field and clears all three state flags.
	''' Each failing step leaves its error in lErrNo and sErrDescr and returns False.
	''' </summary>
	Public Function getInfo(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		
		On Error GoTo ErrorHandler
		
		Dim iEffTaxYear As Integer
		getInfo = False
		If Not goCalendar.effTaxYearByTaxYear(iTaxYear, iEffTaxYear, lErrNo, sErrDescr) Then
			Exit Function
		End If
		If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then
			Exit Function
		End If
		Dim sData(,) As String
		If Not goTranConnect.tran.getSysType(msysTypeId, iEffTaxYear, sData, lErrNo, sErrDescr) Then
			Exit Function
		End If
		Dim iIndex As Integer = 0

		If unPack(Me, sData, iIndex, lErrNo, sErrDescr) Then
			getInfo = True
		End If
		Exit Function
ErrorHandler: 
		' validateError decides between Resume, which retries the failing line, and giving up with
		' the default result. The same pattern recurs in every method below.
		If validateError(moErrorHandler, lErrNo, sErrDescr, "getInfo", msOBJECTNAME) Then
			Resume 
		Else

			Exit Function
		End If
	End Function
	
	'will only work for SysTypeCategory - 7000 Codes.
	Public Function getDescrById(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As String
		On Error GoTo ErrorHandler
		getDescrById = ""
		' Loads the category into the cache on first use; later calls read the cache without going
		' to the database.
		If Not getAllTypes(msysTypeCategoryId, iTaxYear, lErrNo, sErrDescr) Then Exit Function
		' Guarding the key first means that an id not in the category yields "" instead of
		' raising.
		If Not checkCollection(mcolSysTypeId.Item(CStr(msysTypeCategoryId)), CStr(msysTypeId)) Then
			Exit Function
		End If

		getDescrById = mcolSysTypeId.Item(CStr(msysTypeCategoryId)).item(CStr(msysTypeId)).descr
		Exit Function
		
ErrorHandler: 
		If validateError(moErrorHandler, lErrNo, sErrDescr, "getDescrById", msOBJECTNAME) Then
			Resume 
		Else
			
			Exit Function
		End If
	End Function
	
	''' <summary>
	''' Returns the type code of a fresh database read through getInfo. It does not use the category
	''' cache, and it replaces this object's fields with the stored row.
	''' </summary>
	Public Function getDescrByIdOnly(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As String
		
		On Error GoTo ErrorHandler
		getDescrByIdOnly = ""
		If Not getInfo(iTaxYear, lErrNo, sErrDescr) Then Exit Function
		getDescrByIdOnly = mtypeCode

		Exit Function
		
ErrorHandler: 
		If validateError(moErrorHandler, lErrNo, sErrDescr, "getDescrByIdOnly", msOBJECTNAME) Then
			Resume 
		Else
			
			Exit Function
		End If
	End Function
	''' <summary>
	''' Performs the same direct read as getDescrByIdOnly but returns the description.
	''' </summary>
	Public Function getDescrByIdOnlyNew(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As String

		On Error GoTo ErrorHandler
		getDescrByIdOnlyNew = ""
		If Not getInfo(iTaxYear, lErrNo, sErrDescr) Then Exit Function
		getDescrByIdOnlyNew = mdescr

		Exit Function

ErrorHandler:
		If validateError(moErrorHandler, lErrNo, sErrDescr, "getDescrByIdOnlyNew", msOBJECTNAME) Then
			Resume
		Else

			Exit Function
		End If
	End Function

	''' <summary>
	''' Looks the row up by this object's current typeCode in the code-keyed cache instead of by id.
	''' </summary>
	Public Function getDescrByTypeCode(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As String

		On Error GoTo ErrorHandler
		getDescrByTypeCode = ""
		If Not getAllTypes(msysTypeCategoryId, iTaxYear, lErrNo, sErrDescr) Then Exit Function
		If Not checkCollection(mcolSysTypeCode.Item(CStr(msysTypeCategoryId)), mtypeCode) Then
			Exit Function
		End If

		getDescrByTypeCode = mcolSysTypeCode.Item(CStr(msysTypeCategoryId)).item(mtypeCode).descr

		Exit Function

ErrorHandler:
		If validateError(moErrorHandler, lErrNo, sErrDescr, "getDescrByTypeCode", msOBJECTNAME) Then
			Resume
		Else

			Exit Function
		End If
	End Function
	
	''' <summary>
	''' Returns 0 when the category cannot be loaded or the id is not cached.
	''' </summary>
	Public Function getDisplayOrderById(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Integer
		
		On Error GoTo ErrorHandler
		getDisplayOrderById = 0
		If Not getAllTypes(msysTypeCategoryId, iTaxYear, lErrNo, sErrDescr) Then Exit Function
		If Not checkCollection(mcolSysTypeId.Item(CStr(msysTypeCategoryId)), CStr(msysTypeId)) Then
			Exit Function
		End If
		getDisplayOrderById = mcolSysTypeId.Item(CStr(msysTypeCategoryId)).item(CStr(msysTypeId)).displayOrder

		Exit Function
		
ErrorHandler: 
		If validateError(moErrorHandler, lErrNo, sErrDescr, "getDisplayOrderById", msOBJECTNAME) Then
			Resume 
		Else
			
			Exit Function
		End If
	End Function
	
	Public Function getRequiredById(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		
		On Error GoTo ErrorHandler
		getRequiredById = False
		Dim iTmpRequired As Integer
		If Not getAllTypes(msysTypeCategoryId, iTaxYear, lErrNo, sErrDescr) Then Exit Function
		' This read has no checkCollection guard, so an id absent from the cache raises and goes
		' to validateError. Any nonzero required value yields True.
		iTmpRequired = mcolSysTypeId.Item(CStr(msysTypeCategoryId)).item(CStr(msysTypeId)).required
		If iTmpRequired = 0 Then Exit Function
		getRequiredById = True
		
		Exit Function
		
ErrorHandler: 
		If validateError(moErrorHandler, lErrNo, sErrDescr, "getRequiredById", msOBJECTNAME) Then
			Resume 
		Else
			
			Exit Function
		End If
	End Function
	
	Public Function getTypeIdByCode(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Integer
		
		On Error GoTo ErrorHandler
		' False converts to 0 for the Integer result, so 0 is returned when the code is not found.
		getTypeIdByCode = False
		Dim oLocal As Collection
		If Not getAllTypes(msysTypeCategoryId, iTaxYear, lErrNo, sErrDescr) Then GoTo ExitFunction
		oLocal = mcolSysTypeCode.Item(CStr(msysTypeCategoryId))
		If Not checkCollection(oLocal, mtypeCode) Then GoTo ExitFunction
        getTypeIdByCode = oLocal.Item(mtypeCode).sysTypeId

		GoTo ExitFunction
		
ErrorHandler: 
		If validateError(moErrorHandler, lErrNo, sErrDescr, "getTypeIdByCode", msOBJECTNAME) Then
			Resume 
		End If
		
ExitFunction: 
		oLocal = Nothing
		
		Exit Function
	End Function
	
	''' <summary>
	''' Without a match the result keeps the String default of Nothing, because it is never
	''' assigned.
	''' </summary>
	Public Function getTypeCodeById(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As String
		
		On Error GoTo ErrorHandler
		Dim oLocal As Collection
		If Not getAllTypes(msysTypeCategoryId, iTaxYear, lErrNo, sErrDescr) Then GoTo ExitFunction
		oLocal = mcolSysTypeId.Item(CStr(msysTypeCategoryId))
		If Not checkCollection(oLocal, CStr(msysTypeId)) Then GoTo ExitFunction
		getTypeCodeById = oLocal.Item(CStr(msysTypeId)).typeCode

		GoTo ExitFunction
		
ErrorHandler: 
		If validateError(moErrorHandler, lErrNo, sErrDescr, "getTypeCodeById", msOBJECTNAME) Then
			Resume 
		End If
		
ExitFunction: 
		oLocal = Nothing
		
		Exit Function
	End Function
	
	''' <summary>
	''' Asks SysTypeCategory for the table and column pairs where this category is referenced, then
	''' counts rows in each pair. Columns whose useDataType is "S" are matched on typeCode and all
	''' others on sysTypeId. The first positive count returns True.
	''' </summary>
	Public Function isUsedAnywhere(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		
		On Error GoTo ErrorHandler
		isUsedAnywhere = False
		Dim oLocal As New SysTypeCategory
		Dim iCount As Integer
		Dim i As Integer
		Dim sData(,) As String
		Dim iEffTaxYear As Integer
		If Not goCalendar.effTaxYearByTaxYear(iTaxYear, iEffTaxYear, lErrNo, sErrDescr) Then GoTo ExitFunction
		
		oLocal.sysTypeCategoryId = msysTypeCategoryId
		If Not oLocal.getAllSQLWhereUsed(iTaxYear, lErrNo, sErrDescr) Then GoTo ExitFunction
		
		goTranConnect.setContext()
		With oLocal.colSQLWhereUsed
			For i = 1 To .Count
				If .Item(i).useDataType = "S" Then
					If goTranConnect.tran.getSysTypeCountString(iEffTaxYear, .Item(i).SQLTableName, .Item(i).SQLColumnName, mtypeCode, sData, lErrNo, sErrDescr) Then
						iCount = sData(0, 0)
					End If
				Else
					If goTranConnect.tran.getSysTypeCountInteger(iEffTaxYear, .Item(i).SQLTableName, .Item(i).SQLColumnName, Me.msysTypeId, sData, lErrNo, sErrDescr) Then
						iCount = sData(0, 0)
					End If
				End If
				If iCount > 0 Then
					isUsedAnywhere = True
					GoTo ExitFunction
				End If
			Next 
		End With
		
		GoTo ExitFunction
		
ErrorHandler: 
		If validateError(moErrorHandler, lErrNo, sErrDescr, "isUsedAnywhere", msOBJECTNAME) Then
			Resume 
		End If
		
ExitFunction: 
		oLocal = Nothing
		
		Exit Function
	End Function
	
	Public Function persist(ByRef oTranConnect As TranConnect, ByVal iTaxYear As Integer, ByVal dtEffDate As DateTime, ByVal sUserId As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		
		On Error GoTo ErrorHandler
		
		persist = False
		' Snapshot before anything is overwritten. The original changeTimeStamp must survive
		' because lines below replace it, and checkForDirtyRead needs the loaded value.
		mbSaveIsNew = IsNew
		mbSaveIsDeleted = IsDeleted
		mbSaveHasChanged = HasChanged
		mdtSaveChangeTimeStamp = changeTimeStamp
		mdtSaveBegEffDate = begEffDate
		mlSaveBegTaxYear = begTaxYear
		
		' Validates the requested tax year before choosing any write.
		If Not goCalendar.findTaxYear(iTaxYear, lErrNo, sErrDescr) Then Exit Function
		moTranConnect = oTranConnect
		
		' A deleted existing row is retired, a changed existing row is updated, and a new row that
		' is not deleted is created. A new row that is also deleted, or an existing row without
		' changes, writes nothing but still returns True and clears the flags.
		If (IsDeleted = True) And (IsNew = False) Then
			' Each branch stamps the row with the effective date as both its start and its change
			' time and records the saving user before calling the writer.
			begEffDate = dtEffDate
			changeTimeStamp = dtEffDate
			userId = sUserId
			
			If Not retire(iTaxYear, lErrNo, sErrDescr) Then
				Exit Function
			End If
			
		ElseIf (IsNew = False) And (HasChanged = True) Then 
			begEffDate = dtEffDate
			changeTimeStamp = dtEffDate
			userId = sUserId
			
			If Not update(iTaxYear, lErrNo, sErrDescr) Then
				Exit Function
			End If
			
		ElseIf (IsNew = True) And (IsDeleted = False) Then 
			begEffDate = dtEffDate
			changeTimeStamp = dtEffDate
			userId = sUserId
			
			If Not create(iTaxYear, lErrNo, sErrDescr) Then
				Exit Function
			End If
		End If
		' The flags are cleared only after a successful write. On failure, begEffDate,
		' changeTimeStamp and userId are already overwritten, and resetSavedValues restores all of
		' these except userId.
		persist = True
		
		'Set Persistence Variables
		IsNew = False
		IsDeleted = False
		' HasChanged is cleared last. Setting it to False leaves IsDeleted alone, and IsDeleted
		' was already cleared on the line above.
		HasChanged = False
		Exit Function
		
ErrorHandler: 
		If validateError(moErrorHandler, lErrNo, sErrDescr, "persist", msOBJECTNAME) Then
			Resume 
		Else
			
			Exit Function
		End If
		
	End Function
	
	''' <summary>
	''' A category of 0 empties all three caches. A nonzero category removes only its entries from
	''' the code and id caches and leaves mcolSysType pointing at whatever it held.
	''' </summary>
	Public Function refresh(Optional ByRef iSysTypeCategoryId As Integer = 0) As Boolean
		
		On Error GoTo ErrorHandler
		refresh = False
		If iSysTypeCategoryId = 0 Then
			freeCollection(mcolSysType)
			freeCollection(mcolSysTypeCode)
			freeCollection(mcolSysTypeId)
		Else
			mcolSysTypeCode.Remove(CStr(iSysTypeCategoryId))
			mcolSysTypeId.Remove(CStr(iSysTypeCategoryId))
		End If
		refresh = True
		Exit Function
ErrorHandler: 
		' Resume Next skips a failed removal, for example a category that is not cached, so
		' refresh still returns True.
		Resume Next
		
	End Function
	
    ''' <summary>
    ''' Removes the instance from both inner collections of its category using its current typeCode
    ''' and sysTypeId. Those fields must therefore be changed only after the removal.
    ''' </summary>
    Public Function removeFromCollection(ByRef oSystype As SysType, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo ErrorHandler
        removeFromCollection = False
        With oSystype
            ' The category must already be loaded; otherwise the outer Item call raises.
            mcolSysTypeCode.Item(CStr(.sysTypeCategoryId)).remove(.typeCode)
            mcolSysTypeId.Item(CStr(.sysTypeCategoryId)).remove(CStr(.sysTypeId))
        End With
        removeFromCollection = True
        Exit Function

ErrorHandler:
        If validateError(moErrorHandler, lErrNo, sErrDescr, "removeFromCollection", msOBJECTNAME) Then
            Resume
        Else
            Exit Function
        End If
    End Function
	Public Function removeCategoryFromCollection(ByVal iSysTypeCategoryId As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		
		On Error GoTo ErrorHandler
		removeCategoryFromCollection = False
		' Each key is checked before removal, so an uncached category is not an error.
		If checkCollection(mcolSysTypeCode, CStr(iSysTypeCategoryId)) Then mcolSysTypeCode.Remove(CStr(iSysTypeCategoryId))
		If checkCollection(mcolSysTypeId, CStr(iSysTypeCategoryId)) Then mcolSysTypeId.Remove(CStr(iSysTypeCategoryId))
		removeCategoryFromCollection = True
		Exit Function
		
ErrorHandler: 
		If validateError(moErrorHandler, lErrNo, sErrDescr, "removeCategoryFromCollection", msOBJECTNAME) Then
			Resume 
		Else
			
			Exit Function
		End If
	End Function
	
    ''' <summary>
    ''' Assigns through the property setters, so truncation, the 0/1 rule for required, and the
    ''' HasChanged marking all apply. The method always returns True.
    ''' </summary>
    Public Function storeInfo(ByVal sTypeCode As String, ByVal sDescr As String, ByVal iCategoryId As Integer, ByVal iRequired As Integer, ByVal iDisplayOrder As Integer,  Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		
        descr = sDescr
		sysTypeCategoryId = iCategoryId
		typeCode = sTypeCode
        required = iRequired
		displayOrder = iDisplayOrder
		storeInfo = True
		
	End Function
	
	''' <summary>
	''' Called only from persist for existing rows marked deleted. It closes the current row and
	''' inserts a copy that carries status "I" from the new start year.
	''' </summary>
	Private Function retire(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		On Error GoTo ErrorHandler
		retire = False
		Dim dtLastChanged As DateTime
		Dim sLastUserId, sLastEffStatus As String
		Dim iBegTaxYear As Integer

		' Derives the start tax year of the new row from the row's current begTaxYear and the
		' requested year.
		If Not goCalendar.obtainBegTaxYearUpdate(begTaxYear, iTaxYear, iBegTaxYear, lErrNo, sErrDescr) Then Exit Function
		
		' The database is written only when checkForDirtyRead returns False.
		If Not checkForDirtyRead(iTaxYear, sLastUserId, sLastEffStatus, dtLastChanged, lErrNo, sErrDescr) Then
			' The old row ends one second before the new row starts; for example, a start of
			' 10:00:00 gives an end of 09:59:59 on the same day.
			Dim dtLastEffDate As DateTime = DateAdd(DateInterval.Second, -1, begEffDate)
			' The old row is still identified by the begTaxYear it was loaded with and is closed
			' at end tax year iBegTaxYear - 1; for example, a new start of 5 closes the old row at
			' 4.
			If moTranConnect.tran.updtSysTypeEndDate(msysTypeId, mbegTaxYear, iBegTaxYear - 1, mbegEffDate, dtLastEffDate, lErrNo, sErrDescr) Then
				' begTaxYear moves forward only after the close succeeds, so the inserted row
				' starts at iBegTaxYear.
				begTaxYear = iBegTaxYear
				effStatus = "I"
				If moTranConnect.tran.insertSysType(msysTypeId, mbegTaxYear, mendTaxYear, mbegEffDate, mendEffDate, parseQuote(mtypeCode), parseQuote(mdescr), mrequired, mdisplayOrder, muserId, meffStatus, mchangeTimeStamp, msysTypeCategoryId, lErrNo, sErrDescr) Then
					retire = True
					
				End If
				
			End If
			
		End If
		
		On Error GoTo 0
		
		Exit Function
		
ErrorHandler: 
		If validateError(moErrorHandler, lErrNo, sErrDescr, "retire", msOBJECTNAME) Then
			Resume 
		Else
			
			Exit Function
		End If
		
	End Function

	''' <summary>
	''' Starts True, and only a positive count from countSysTypeId makes it False.
	''' </summary>
	Private Function isIdAvailable(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

		On Error GoTo ErrorHandler
		isIdAvailable = True
		If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function
		Dim sData(,) As String
		If Not goTranConnect.tran.countSysTypeId(msysTypeId, sData, lErrNo, sErrDescr) Then Exit Function
		Dim iCount As Integer = sData(0, 0)
		If iCount > 0 Then
			isIdAvailable = False
		End If
		Exit Function

ErrorHandler:
		If validateError(moErrorHandler, lErrNo, sErrDescr, "isIdAvailable", msOBJECTNAME) Then
			Resume
		Else

			Exit Function
		End If
	End Function
	
    ''' <summary>
    ''' Adds the same instance to both inner collections of its category, under its typeCode and
    ''' under its id text. The category must be loaded already, and a key that is already present
    ''' raises.
    ''' </summary>
    Public Function addToCollection(ByRef oSystype As SysType, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler
        addToCollection = False
        With oSystype
            mcolSysTypeCode.Item(CStr(.sysTypeCategoryId)).Add(oSystype, .typeCode)
            mcolSysTypeId.Item(CStr(.sysTypeCategoryId)).Add(oSystype, CStr(.sysTypeId))
        End With
        addToCollection = True
        Exit Function
ErrorHandler:
        If validateError(moErrorHandler, lErrNo, sErrDescr, "removeFromCollection", msOBJECTNAME) Then
            Resume
        Else
            Exit Function
        End If
    End Function
	
	''' <summary>
	''' Starts True, so any failure before the comparison counts as a conflict and stops the
	''' caller's write.
	''' </summary>
	Private Function checkForDirtyRead(ByVal iTaxYear As Integer, ByRef sUserId As String, ByRef sEffStatus As String, ByRef dtChangeTimeStamp As DateTime, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		On Error GoTo ErrorHandler
		Dim iEffTaxYear As Integer
		checkForDirtyRead = True
		
		If Not goCalendar.effTaxYearByTaxYear(iTaxYear, iEffTaxYear, lErrNo, sErrDescr) Then Exit Function
		Dim sData(,) As String
		' Re-reads the row for this id at the effective tax year to get the timestamp currently
		' stored.
		If Not moTranConnect.tran.getSysType(msysTypeId, iEffTaxYear, sData, lErrNo, sErrDescr) Then Exit Function
		
		' Only the user, status and change timestamp of that row are extracted.
		If unPackDates(sData, sUserId, sEffStatus, dtChangeTimeStamp, lErrNo, sErrDescr) Then
			' Conflict is detected against the timestamp captured before persist overwrote
			' changeTimeStamp with the new effective date. The live value would never match the
			' database. A True result means another user saved first or the row could not be
			' read, and callers only write when this returns False.
			If mdtSaveChangeTimeStamp <> dtChangeTimeStamp Then
				checkForDirtyRead = True
				lErrNo = - 100000
				sErrDescr = " The Data of this form is modified by another user. Click Ok to refresh the data."
			Else
				checkForDirtyRead = False
			End If
		End If
		Exit Function
ErrorHandler: 
		If validateError(moErrorHandler, lErrNo, sErrDescr, "checkForDirtyRead", msOBJECTNAME) Then
			Resume 
		Else
			
			Exit Function
		End If
		
	End Function
	
	''' <summary>
	''' Inserts a brand-new row with status "A" and a fixed far-future end effective date, starting
	''' at the tax year that obtainBegTaxYearCreate derives.
	''' </summary>
	Private Function create(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		On Error GoTo ErrorHandler
		create = False
		Dim sData(,) As String
		Dim iEffTaxYear As Integer
		Dim iBegTaxYear As Integer
		Dim oRandomNumber As Random
		If Not goCalendar.obtainBegTaxYearCreate(iTaxYear, iBegTaxYear, lErrNo, sErrDescr) Then GoTo ExitFunction
		If Not goCalendar.effTaxYearByTaxYear(iTaxYear, iEffTaxYear, lErrNo, sErrDescr) Then GoTo ExitFunction
		
		effStatus = "A"
		endEffDate = #12/31/9999#
		begTaxYear = iBegTaxYear
		
		With moTranConnect.tran
			' If a row with the same code and category exists in a later year, the new row reuses
			' that row's id and ends the year before it starts. For example, a future start year
			' of 7 gives an endTaxYear of 6.
			If .getSystypeFromFuture(iEffTaxYear, parseQuote(mtypeCode), msysTypeCategoryId, sData, lErrNo, sErrDescr) Then
				endTaxYear = sData(0, 0) - 1
				sysTypeId = sData(1, 0)
			Else
				' With no later row, the new row gets a fixed large end year and a fresh id.
				endTaxYear = 999999999
				' A fixed seed makes Random produce the same sequence of candidates on every call.
				' The loop draws from that sequence until isIdAvailable reports the id unused.
				oRandomNumber = New Random(11000)
				Do 
					sysTypeId = oRandomNumber.Next
				Loop While Not isIdAvailable(lErrNo, sErrDescr)

			End If
			
			' Any error number left by the lookups above stops the method before the insert.
			If lErrNo <> 0 Then
				GoTo ExitFunction
			End If
			
			If .insertSysType(msysTypeId, mbegTaxYear, mendTaxYear, mbegEffDate, mendEffDate, parseQuote(mtypeCode), parseQuote(mdescr), mrequired, mdisplayOrder, muserId, meffStatus, mchangeTimeStamp, msysTypeCategoryId, lErrNo, sErrDescr) Then
				create = True
			End If
		End With
		
		GoTo ExitFunction
		
ErrorHandler: 
		If validateError(moErrorHandler, lErrNo, sErrDescr, "create", msOBJECTNAME) Then
			Resume 
		End If
		
ExitFunction:
		oRandomNumber = Nothing

	End Function
	
	''' <summary>
	''' Makes the requested category the selected cache and loads it from the database on first use.
	''' Later calls read the cache, so rows changed elsewhere appear only after refresh or
	''' removeCategoryFromCollection.
	''' </summary>
	Public Function getAllTypes(ByVal iCategory As Integer, ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		
		On Error GoTo ErrorHandler
		Dim oColSysTypeId As Collection
		Dim oColSysTypeCode As Collection

		If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then GoTo ExitFunction

		' A tax year of 0 means the current one, found from the current timestamp through
		' getTaxYearByComponentTypeId with component 1.
		If iTaxYear = 0 Then
			goOSInfo.getCurrentTimeStamp()
			If Not goCalendar.getTaxYearByComponentTypeId(goOSInfo.getCurrentTimeStamp(), 1, iTaxYear, lErrNo, sErrDescr) Then
				GoTo ExitFunction
			End If
		End If
		
		' The code-keyed cache alone decides whether the category is loaded. That is sound because
		' both caches are always filled together below.
		If Not checkCollection(mcolSysTypeCode, CStr(iCategory)) Then
			oColSysTypeId = New Collection
			oColSysTypeCode = New Collection
			If Not getAllTypesByCategory(iCategory, iTaxYear, oColSysTypeId, oColSysTypeCode, lErrNo, sErrDescr) Then GoTo ExitFunction
			' Both outer collections receive their entries only after the load succeeds, so a
			' failed load leaves nothing cached for the category.
			mcolSysTypeCode.Add(oColSysTypeCode, CStr(iCategory))
			mcolSysTypeId.Add(oColSysTypeId, CStr(iCategory))
			' mcolSysType is repointed at the selected category's id-keyed collection on both
			' paths.
			mcolSysType = mcolSysTypeId.Item(CStr(iCategory))
		Else
			mcolSysType = mcolSysTypeId.Item(CStr(iCategory))
		End If
		
		getAllTypes = True
		GoTo ExitFunction
		
ErrorHandler: 
		If validateError(moErrorHandler, lErrNo, sErrDescr, "getAllTypes", msOBJECTNAME) Then
			Resume 
		End If
		
ExitFunction: 
		oColSysTypeId = Nothing
		oColSysTypeCode = Nothing
		
		Exit Function
	End Function
	''' <summary>
	''' Works like getAllTypes, but the rows are filtered by sTypeVal and cached under the category
	''' id text joined with that value; for example, category 12 with "AB" becomes key "12AB". The
	''' lookup methods build keys from the category id alone, so they do not reach these entries.
	''' </summary>
	Public Function getAllTypeVal(ByVal iCategory As Integer, ByVal sTypeVal As String, ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

		On Error GoTo ErrorHandler
		Dim oColSysTypeId As Collection
		Dim oColSysTypeCode As Collection

		If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then GoTo ExitFunction

		If iTaxYear = 0 Then
			goOSInfo.getCurrentTimeStamp()
			If Not goCalendar.getTaxYearByComponentTypeId(goOSInfo.getCurrentTimeStamp(), 1, iTaxYear, lErrNo, sErrDescr) Then
				GoTo ExitFunction
			End If
		End If

		If Not checkCollection(mcolSysTypeCode, CStr(iCategory) & sTypeVal) Then
			oColSysTypeId = New Collection
			oColSysTypeCode = New Collection
			If Not getAllTypesByCategory(iCategory, sTypeVal, iTaxYear, oColSysTypeId, oColSysTypeCode, lErrNo, sErrDescr) Then GoTo ExitFunction
			mcolSysTypeCode.Add(oColSysTypeCode, CStr(iCategory) & sTypeVal)
			mcolSysTypeId.Add(oColSysTypeId, CStr(iCategory) & sTypeVal)
			mcolSysType = mcolSysTypeId.Item(CStr(iCategory) & sTypeVal)
		Else
			mcolSysType = mcolSysTypeId.Item(CStr(iCategory) & sTypeVal)
		End If

		getAllTypeVal = True
		GoTo ExitFunction

ErrorHandler:
		If validateError(moErrorHandler, lErrNo, sErrDescr, "getAllTypeVal", msOBJECTNAME) Then
			Resume
		End If

ExitFunction:
		oColSysTypeId = Nothing
		oColSysTypeCode = Nothing

		Exit Function
	End Function
	''' <summary>
	''' Builds the two inner collections for one category at the effective tax year. Each column of
	''' the returned array is one row.
	''' </summary>
	Private Function getAllTypesByCategory(ByVal iCategory As Integer, ByVal iTaxYear As Integer, ByRef colSysTypeId As Collection, ByRef colSysTypeCode As Collection, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		
		On Error GoTo ErrorHandler
		Dim sData(,) As String
		Dim o As SysType
		Dim i As Integer
		Dim iEffTaxYear As Integer
		
		If Not goCalendar.effTaxYearByTaxYear(iTaxYear, iEffTaxYear, lErrNo, sErrDescr) Then GoTo ExitFunction
        ' If getSysTypes returns False, the method still returns True with empty collections, and
        ' the caller caches the category as empty.
        If goTranConnect.tran.getSysTypes(iCategory, iEffTaxYear, sData, 0, "") Then

            For i = LBound(sData, 2) To UBound(sData, 2)
                o = New SysType
                ' Rows that fail to unpack are left out of both collections.
                If unPack(o, sData, i, lErrNo, sErrDescr) Then
                    colSysTypeId.Add(o, CStr(o.sysTypeId))
                    colSysTypeCode.Add(o, o.typeCode)
                End If
            Next 
        End If

		getAllTypesByCategory = True
		GoTo ExitFunction
		
ErrorHandler: 
		If validateError(moErrorHandler, lErrNo, sErrDescr, "getAllTypesByCategory", msOBJECTNAME) Then
			Resume 
		End If
		
ExitFunction: 
		o = Nothing
		
		Exit Function
	End Function
	''' <summary>
	''' Same as the overload above, with sTypeVal passed on to getSysTypes to filter the rows.
	''' </summary>
	Private Function getAllTypesByCategory(ByVal iCategory As Integer, ByVal sTypeVal As String, ByVal iTaxYear As Integer, ByRef colSysTypeId As Collection, ByRef colSysTypeCode As Collection, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

		On Error GoTo ErrorHandler
		Dim sData(,) As String
		Dim o As SysType
		Dim i As Integer
		Dim iEffTaxYear As Integer

		If Not goCalendar.effTaxYearByTaxYear(iTaxYear, iEffTaxYear, lErrNo, sErrDescr) Then GoTo ExitFunction
		If goTranConnect.tran.getSysTypes(iCategory, sTypeVal, iEffTaxYear, sData, 0, "") Then

			For i = LBound(sData, 2) To UBound(sData, 2)
				o = New SysType
				If unPack(o, sData, i, lErrNo, sErrDescr) Then
					colSysTypeId.Add(o, CStr(o.sysTypeId))
					colSysTypeCode.Add(o, o.typeCode)
				End If
			Next
		End If

		getAllTypesByCategory = True
		GoTo ExitFunction

ErrorHandler:
		If validateError(moErrorHandler, lErrNo, sErrDescr, "getAllTypesByCategory", msOBJECTNAME) Then
			Resume
		End If

ExitFunction:
		o = Nothing

		Exit Function
	End Function
	
	''' <summary>
	''' Copies the category into a 4 by n string array: row 0 holds the id, 1 the code, 2 the
	''' description and 3 the display order, with one column per type.
	''' </summary>
	Public Function getAllInfoInArray(ByVal iCategory As Integer, ByVal iTaxYear As Integer, ByRef sSysTypes(,) As String, Optional ByRef bDontEraseGivenArray As Boolean = False, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		
		On Error GoTo ErrorHandler
		Dim i As Integer
		Dim iBound As Integer
		getAllInfoInArray = False

		If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function

		
		' With bDontEraseGivenArray set, new columns are appended after any existing ones. For
		' example, an existing upper bound of 2 puts the first new type at column 3.
		If Not bDontEraseGivenArray Then
			Erase sSysTypes
		End If
		If Not getAllTypes(iCategory, iTaxYear, lErrNo, sErrDescr) Then
			Exit Function
		End If
		
		For i = 1 To colSystype.Count
			If myStringUBound(sSysTypes, 2) = - 1 Then
				iBound = 0
			Else
				iBound = UBound(sSysTypes, 2) + 1
			End If
			' ReDim Preserve can only grow the last dimension, which is why each type is a column.
			ReDim Preserve sSysTypes(3, iBound)
			With colSystype.Item(i)
				sSysTypes(0, iBound) = .sysTypeId
				sSysTypes(1, iBound) = .typeCode
				sSysTypes(2, iBound) = .descr
				sSysTypes(3, iBound) = CStr(.displayOrder)
			End With
		Next 
		
		getAllInfoInArray = True
		Exit Function
		
ErrorHandler: 
		If validateError(moErrorHandler, lErrNo, sErrDescr, "getAllInfoInArray", msOBJECTNAME) Then
			Exit Function
		Else
			Resume 
		End If
		
	End Function
	
    ''' <summary>
    ''' Maps one column of a getSysType(s) result onto a SysType, using the column index iIndex as
    ''' the row number. Rows 0 to 14 hold id, begTaxYear, endTaxYear, begEffDate, endEffDate, code,
    ''' description, required, display order, user, status, change timestamp, category and two extra
    ''' values. Under Option Strict Off the strings convert implicitly.
    ''' </summary>
    Private Function unPack(ByRef oSystype As SysType, ByRef sData(,) As String, ByRef iIndex As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler
        unPack = False
        With oSystype
            .sysTypeId = sData(0, iIndex)
            .begEffDate = sData(3, iIndex)
            .begTaxYear = sData(1, iIndex)
            .endEffDate = sData(4, iIndex)
            .endTaxYear = sData(2, iIndex)
            ' The assignments pass through the setters, so truncation applies and HasChanged may
            ' be set. That is why the flags are reset at the end.
            .typeCode = sData(5, iIndex)
            .descr = sData(6, iIndex)
            .required = CShort(sData(7, iIndex))
            .displayOrder = CShort(sData(8, iIndex))
            .userId = sData(9, iIndex)
            .effStatus = sData(10, iIndex)
            .changeTimeStamp = sData(11, iIndex)
            .sysTypeCategoryId = CShort(sData(12, iIndex))
            .systypevalue1 = sData(13, iIndex)
            .systypevalue2 = sData(14, iIndex)
            ' The three flags are set after every field, so a freshly loaded object reads as
            ' unchanged and existing.
            .IsNew = False
            .IsDeleted = False
            .HasChanged = False
        End With
        unPack = True
        Exit Function
ErrorHandler:
        If validateError(moErrorHandler, lErrNo, sErrDescr, "unpack", msOBJECTNAME) Then
            Resume
        Else
            Exit Function
        End If
    End Function
	
	
	''' <summary>
	''' Reads only the user, status and change timestamp from rows 9 to 11, using the same layout as
	''' unPack. A single row is expected, and a second column is sent to the error handler instead
	''' of being read.
	''' </summary>
	Private Function unPackDates(ByRef sData(,) As String, ByRef sUserId As String, ByRef sEffStatus As String, ByRef dtChangeTimeStamp As DateTime, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		
		On Error GoTo ErrorHandler
		
		Dim i As Integer
		unPackDates = False
		For i = LBound(sData, 2) To UBound(sData, 2)
			If i > 0 Then
				GoTo ErrorHandler
			End If
			sUserId = sData(9, i)
			sEffStatus = sData(10, i)
			dtChangeTimeStamp = sData(11, i)
			
		Next 
		unPackDates = True
		Exit Function
ErrorHandler: 
		If validateError(moErrorHandler, lErrNo, sErrDescr, "unPackDates", msOBJECTNAME) Then
			Resume 
		Else
			Exit Function
		End If
	End Function
	
	''' <summary>
	''' Called from persist for changed existing rows. It closes the current row and inserts the
	''' edited values with status "A" from the new start year.
	''' </summary>
	Private Function update(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		
		On Error GoTo ErrorHandler
		update = False
		Dim dtLastChanged As DateTime
		Dim sLastUserId, sLastEffStatus As String
		Dim iBegTaxYear As Integer
		Dim sData(,) As String
		Dim iEffTaxYear As Integer
		
		
		If Not goCalendar.obtainBegTaxYearUpdate(begTaxYear, iTaxYear, iBegTaxYear, lErrNo, sErrDescr) Then Exit Function
		If Not goCalendar.effTaxYearByTaxYear(iTaxYear, iEffTaxYear, lErrNo, sErrDescr) Then Exit Function
		
		' When a later-year row with the same code and category exists, this row's endTaxYear must
		' not pass that row's start year. For example, a future start of 8 rejects an endTaxYear
		' of 9 with error 3004 and accepts 7.
		If moTranConnect.tran.getSystypeFromFuture(iEffTaxYear, parseQuote(mtypeCode), msysTypeCategoryId, sData, lErrNo, sErrDescr) Then
			If mendTaxYear > CInt(sData(0, 0)) Then
				lErrNo = 3004
				sErrDescr = getErrorTextFromResource(lErrNo)
				Exit Function
			End If
		End If
		
		' The close-then-insert sequence runs as in retire, and only when no conflicting save is
		' detected.
		If Not checkForDirtyRead(iTaxYear, sLastUserId, sLastEffStatus, dtLastChanged, lErrNo, sErrDescr) Then
			Dim dtLastEffDate As DateTime = DateAdd(DateInterval.Second, -1, begEffDate)
			If moTranConnect.tran.updtSysTypeEndDate(msysTypeId, mbegTaxYear, iBegTaxYear - 1, mbegEffDate, dtLastEffDate, lErrNo, sErrDescr) Then
				begTaxYear = iBegTaxYear
				effStatus = "A"

				If moTranConnect.tran.insertSysType(msysTypeId, mbegTaxYear, mendTaxYear, mbegEffDate, mendEffDate, parseQuote(mtypeCode), parseQuote(mdescr), mrequired, mdisplayOrder, muserId, meffStatus, mchangeTimeStamp, msysTypeCategoryId, lErrNo, sErrDescr) Then
					update = True
				End If
				
			End If
			
		End If
		
		Exit Function
		
ErrorHandler: 
		If validateError(moErrorHandler, lErrNo, sErrDescr, "update", msOBJECTNAME) Then
			Resume 
		Else
			
			Exit Function
		End If
		
	End Function
	
	''' <summary>
	''' Restores the flags, begEffDate, changeTimeStamp and begTaxYear captured at the start of
	''' persist. userId, effStatus and the other fields that the save routines set are not restored.
	''' </summary>
	Public Function resetSavedValues(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		
		On Error GoTo ErrorHandler
		
		IsNew = mbSaveIsNew
		' HasChanged is restored before IsDeleted because setting HasChanged to True clears
		' IsDeleted. IsDeleted then gets its saved value back.
		HasChanged = mbSaveHasChanged
		IsDeleted = mbSaveIsDeleted
		changeTimeStamp = mdtSaveChangeTimeStamp
		begEffDate = mdtSaveBegEffDate
		begTaxYear = mlSaveBegTaxYear
		resetSavedValues = True
		
		Exit Function
		
ErrorHandler: 
		If validateError(moErrorHandler, lErrNo, sErrDescr, "resetSavedValues", msOBJECTNAME) Then
			Resume 
		Else
			
			Exit Function
		End If
		
	End Function
	
	''' <summary>
	''' Matches each input column, with the code in row 0 and the description in row 1, against the
	''' cached rows of category 9000. Every cached row whose description differs is edited in place
	''' and queued, then all queued rows are saved in one persistObjects call.
	''' </summary>
	Public Function importFunds(ByRef sData(,) As String, ByVal iTaxYear As Integer, ByVal sUserId As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		
		On Error GoTo ErrorHandler
		Dim colLocal As New Collection
		Dim colTypeCode As Collection
		Dim i As Integer
		Dim j As Integer
		Dim objSysType As SysType
		
		Dim sLocalCode As String
		Dim sLocalDescr As String
		Dim oTranConnect As TranConnect
		Dim colPersistObjects As New Collection
		
		If Not getAllTypes(9000, iTaxYear, lErrNo, sErrDescr) Then GoTo ExitFunction
		colTypeCode = colSysTypeCode.Item(CStr(9000))
		
		For i = LBound(sData, 2) To UBound(sData, 2)
			sLocalCode = sData(0, i)
			sLocalDescr = sData(1, i)
			
			
			For j = 1 To colTypeCode.Count
				If sLocalCode = colTypeCode.Item(j).typeCode Then
					If sLocalDescr <> colTypeCode.Item(j).descr Then
						' The cached object itself is edited, which marks it changed, so the cache
						' shows the new description even if the save below fails.
						colTypeCode.Item(j).descr = sLocalDescr
						objSysType = colTypeCode.Item(j)
						colPersistObjects.Add(objSysType)
					End If
				End If
			Next 
		Next 
		
		oTranConnect = New TranConnect
		oTranConnect.colPersistObjects = colPersistObjects
		' persistObjects receives the tax year, a fixed effective date and the importing user for
		' every queued row.
		If Not oTranConnect.persistObjects(iTaxYear, #1/1/1910#, sUserId, lErrNo, sErrDescr) Then GoTo ExitFunction
		
		importFunds = True
		GoTo ExitFunction
		
ErrorHandler: 
		If validateError(moErrorHandler, lErrNo, sErrDescr, "importFunds", msOBJECTNAME) Then
			Resume 
		End If
		
ExitFunction: 
		objSysType = Nothing
		colLocal = Nothing
		colTypeCode = Nothing
		oTranConnect = Nothing
		
		Exit Function
	End Function
	
	''' <summary>
	''' Scans the code-keyed cache of this object's category and returns the id of the first row
	''' whose description equals sDescr, or 0 when none does.
	''' </summary>
	Public Function getTypeIdByDescr(ByVal iTaxYear As Integer, ByRef sDescr As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Integer
		
		On Error GoTo ErrorHandler
		Dim o As SysType
		Dim oLocal As Collection
		If Not getAllTypes(msysTypeCategoryId, iTaxYear, lErrNo, sErrDescr) Then GoTo ExitFunction
		oLocal = mcolSysTypeCode.Item(CStr(msysTypeCategoryId))
		For	Each o In oLocal
			If o.descr = sDescr Then
				getTypeIdByDescr = o.sysTypeId
				Exit For
			End If
		Next 
		GoTo ExitFunction
		
ErrorHandler: 
		If validateError(moErrorHandler, lErrNo, sErrDescr, "getTypeIdByDescr", msOBJECTNAME) Then
			Resume 
		End If
		
ExitFunction: 
		o = Nothing
		oLocal = Nothing
		
		Exit Function
	End Function
    ''' <summary>
    ''' Replaces the global connection that every read in this class uses; the Boolean result is
    ''' never assigned and stays False.
    ''' </summary>
    Public Function EquateTranConnect(ByRef oTranConnect As TranConnect) As Boolean
        goTranConnect = oTranConnect
    End Function
End Class
