''' <summary>
''' One lock record on an object. mcolConcurrent holds the locks loaded for that object from all
''' users, keyed by concurrentId as a string. A new Concurrent starts as new, so its first persist
''' inserts a record.
''' </summary>
Public Class Concurrent

	Private mconcurrentId As Integer
	Private mlockedTimeStamp As DateTime
	Private mmachineId As String
	Private muserId As String
	Private mobjectType As String
	Private mobjectId As Integer
	Private mtaxYear As Integer
	Private mlockType As Integer
	
	Private mcolConcurrent As New Collection
	
	Private mlockingFunction As String
	Private mbIsLocked As Boolean
	Private mbIsNew As Boolean = True
	Private mbIsDeleted As Boolean
	Private Const msOBJECTNAME As String = "Concurrent"
	Private moErrorHandler As ErrorHandler
	Private moTranConnect As TranConnect

	''' <summary>
	''' Deletes this lock's record and leaves the other locks on the object unchanged, unlike
	''' releaseLock. Returns True at once when this object holds no lock.
	''' </summary>
	Public Function cancelLock(Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		'------------------------------------------------------------------------------------------------------
		'   Purpose : cancels the lock
		'------------------------------------------------------------------------------------------------------
		On Error GoTo ErrorHandler
		If Me.IsLocked = False Then
			cancelLock = True
			Exit Function
		Else
			Me.isDeleted = True
			If Me.persist(Nothing, 0, Nothing, "", lErrno, sErrDescr) = False Then
				Exit Function
			End If
			Me.IsLocked = False
			' Marking it new again makes the next lock request insert a fresh record with a fresh
			' id.
			Me.isNew = True
		End If
		cancelLock = True
		
		Exit Function
ErrorHandler: 
		Call validateError(moErrorHandler, lErrno, sErrDescr, "cancelLock", msOBJECTNAME)
		
	End Function
	
	''' <summary>
	''' Copies the lock fields and flags but not mcolConcurrent, so the copy starts with an empty
	''' collection. Returns Nothing on error.
	''' </summary>
	Public Function clone(Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Concurrent
		'------------------------------------------------------------------------------------------------------
		'   Object  : Concurrent
		'   Method  : clone
		'   Purpose : returns a copy of this lock object
		'Parameters : None
		'   returns : the copy
		'-------------------------------------------------------------------------------------
		On Error GoTo ErrorHandler
		Dim oClone As New Concurrent
		With oClone
			.concurrentId = Me.concurrentId
			.lockedTimeStamp = Me.lockedTimeStamp
			.lockingFunction = Me.lockingFunction
			.lockType = Me.lockType
			.machineId = Me.machineId
			.objectId = Me.objectId
			.objectType = Me.objectType
			.taxYear = Me.taxYear
			.userId = Me.userId
			.IsLocked = Me.IsLocked
			.isDeleted = Me.isDeleted
			.isNew = Me.isNew
			
		End With
		clone = oClone
		GoTo CleanUp
ErrorHandler: 
		Call validateError(moErrorHandler, lErrno, sErrDescr, "clone", msOBJECTNAME)
CleanUp:
		' Clearing the local only drops this reference. The object already assigned to clone is
		' still returned.
		oClone = Nothing
	End Function
	
	''' <summary>
	''' Expects mcolConcurrent to hold the object's locks, as getLock loads them. Returns True only
	''' when the lock was granted. On refusal it returns False, with the holder's user and machine
	''' in sReturnUserId.
	''' </summary>
	Private Function checkLockStatus(ByVal sMachineId As String, ByVal sUserId As String, ByVal sObjectType As String, ByVal lobjectId As Integer, ByVal lBegTaxYear As Integer, ByVal iTaxYear As Integer, ByVal iLockType As Integer, ByVal sLockingFunction As String, ByRef iReturnLockType As Integer, ByRef sReturnUserId(,) As String, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		'------------------------------------------------------------------------------------------------------
		'   Object  : Concurrent
		' Called By : getLock
		'   Purpose : Checks to see if the object requested for locking can be locked given the request, the
		'             type of lock required and the types of lock on the object.
		'   Inputs  : iReturnLockType - variable to return the highest value lock on the object when it is
		'                               not yet locked by the requestor.
		'             sReturnUserId - array of the users/machines that already hold locks.
		'   returns : variables values in lock process
		'------------------------------------------------------------------------------------------------------
		On Error GoTo ErrorHandler
		Dim icount As Integer
		' Declared as Object so it can hold either a numeric position during the loop or the
		' string key of this caller's own lock. Collection.Item accepts both.
		Dim lCount As Object
		
		checkLockStatus = False
		
		'look through each lock on the object to see if the object can be locked with the requested lock type.
		For lCount = 1 To mcolConcurrent.Count
			' Ends up holding the type of the last lock examined, which is the value the caller
			' sees on return.
			iReturnLockType = CType(mcolConcurrent.Item(lCount), Concurrent).lockType
			'if the lock is on the same object requestor wants to lock - disregard.
			If CType(mcolConcurrent.Item(lCount), Concurrent).concurrentId <> concurrentId Then
				'By 'Hand-unrolling' the loop with a select case.  This is faster than
				'setting a variable in the loop that detrmines the action to take after
				'going through the loop.
				Select Case iReturnLockType
					' Rules by existing lock type: 3000 refuses only a 3002 request, 3001 refuses
					' everything but 3000, and 3002 refuses everything. 3003 depends on whether
					' the caller already holds a lock.
					Case 3000
						If iLockType = 3002 Then GoTo Object_Locked
					Case 3001
						If iLockType <> 3000 Then GoTo Object_Locked
						' For a caller holding no lock, a 3000 request against an existing 3001 lock
						' is granted at once, without checking the remaining locks.
						If IsLocked = False Then GoTo object_unlocked
					Case 3003
						' When the caller already holds a lock, its own record must be in
						' mcolConcurrent under its id. A missing key raises an error, and the
						' request fails.
						If IsLocked = True Then
							If CType(mcolConcurrent.Item(CStr(concurrentId)), Concurrent).lockType = 3003 Or iLockType = 3002 Then GoTo Object_Locked
						Else
							If iLockType = 3002 Then GoTo Object_Locked
							' For a caller holding no lock, any request other than 3002 is granted
							' at this point, before later locks are checked.
							GoTo object_unlocked
						End If
						'keep checking for read locks
					Case 3002
						GoTo Object_Locked
				End Select
			End If
		Next lCount
		
		'is this object already locked by the requestor?
		If IsLocked = True Then
			' Reached when no other lock refused the request. A caller whose own lock is 3003 is
			' refused. Otherwise the lock types on the object are changed through
			' updateReadOnlyLocks, passing this lock's id, and this lock takes the requested type;
			' a failed update returns False.
			If CType(mcolConcurrent.Item(CStr(concurrentId)), Concurrent).lockType = 3003 Then
				' Switches lCount to the key of the caller's own lock, so the holder reported
				' below is the caller.
				lCount = CStr(concurrentId)
				GoTo Object_Locked
				'This is for a request for a readonly lock by the owner of a read lock
			ElseIf updateReadOnlyLocks(objectId, iLockType, concurrentId, lErrno, sErrDescr) Then 
				lockType = iLockType
				checkLockStatus = True
				Exit Function
			End If
			Exit Function
		End If
		
object_unlocked: 
		'if no reason not to, add the lock object
		If lockObject(sMachineId, sUserId, sObjectType, lobjectId, lBegTaxYear, iTaxYear, iLockType, sLockingFunction, lErrno, sErrDescr) Then
			checkLockStatus = True
			Exit Function
		Else
			Exit Function
		End If
		
' The refusal path returns False and reports the blocking lock's user in row 0 and its machine in
' row 1 of sReturnUserId. icount starts at 0 on every call, so one holder is reported.
Object_Locked: 
		
		'preserve the existing locks on an object
		ReDim Preserve sReturnUserId(1, icount)
		
		sReturnUserId(0, icount) = CType(mcolConcurrent.Item(lCount), Concurrent).userId
		sReturnUserId(1, icount) = CType(mcolConcurrent.Item(lCount), Concurrent).machineId
		icount = icount + 1
		
		
		Exit Function
ErrorHandler: 
		Call validateError(moErrorHandler, lErrno, sErrDescr, "checkLockStatus", msOBJECTNAME)
	End Function
	
	''' <summary>
	''' Reloads mcolConcurrent with every lock record on every object. A query that returns False
	''' with no error number means there are no locks; the collection is then left empty and the
	''' result is True.
	''' </summary>
	Public Function getAllInfo(Optional ByRef bSortAsc As Boolean = False, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		'------------------------------------------------------------------------------------------------------
		'   Object  : Concurrent
		'   Method  : getAllInfo
		'Called Func: Tranconnect.getAllConcurrent
		'   Purpose : gets the locks on all objects in T_Concurrent, populates the collection and returns a boolean
		'             value as a function of the success/failure of the unpack function
		'Parameters : None
		'   inputs  : goTranconnect.tran
		'   returns : None
		'------------------------------------------------------------------------------------------------------
		On Error GoTo ErrorHandler
		Dim sdata(,) As String
		Dim oConcurrent As Concurrent
		Dim lCount As Integer
		getAllInfo = False
		
		If goTranconnect.setContext(False, lErrno, sErrDescr) = False Then GoTo CleanUp
		
		' The old contents are dropped before the query, so a failed query leaves the collection
		' empty.
		Call freeCollection(mcolConcurrent)
		If goTranconnect.tran.getAllConcurrent(sdata, bSortAsc, lErrno, sErrDescr) = True Then
			' Records run along the second dimension of sdata.
			For lCount = LBound(sdata, 2) To UBound(sdata, 2)
				
				oConcurrent = New Concurrent
				If unPack(oConcurrent, sdata, lCount, lErrno, sErrDescr) = False Then
					GoTo CleanUp
				End If
				
				' Keyed by id. A duplicate id makes Add raise an error, and the load fails with
				' the collection partly filled.
				mcolConcurrent.Add((oConcurrent), CStr(oConcurrent.concurrentId))
			Next 
		ElseIf lErrno <> 0 Then 
			GoTo CleanUp
		End If
		getAllInfo = True
		
		GoTo CleanUp
ErrorHandler: 
		Call validateError(moErrorHandler, lErrno, sErrDescr, "getAllInfo", msOBJECTNAME)
CleanUp:
		oConcurrent = Nothing
	End Function
	
	''' <summary>
	''' Tries to place a lock of type iLockType on the object. Returns True when it is granted. When
	''' it is refused, returns False with the holder in sReturnUserId and a lock type in
	''' iReturnLockType.
	''' </summary>
	Public Function getLock(ByVal sMachineId As String, ByVal sUserId As String, ByVal sObjectType As String, ByVal lobjectId As Integer, ByVal lBegTaxYear As Integer, ByVal iTaxYear As Integer, ByVal iLockType As Integer, ByVal sLockingFunction As String, ByRef iReturnLockType As Integer, ByRef sReturnUserId(,) As String, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
'------------------------------------------------------------------------------------------------------------
' Called Fun: tranconnect.getConcurrentByObjectTypeAndId, lockObject, checkLockStatus
' Purpose : checks for Current lock, sets a lock if possible with the most restrictive lock if more than one
'            exists.
'------------------------------------------------------------------------------------------------------------
		On Error GoTo ErrorHandler
		Dim sData(,) As String
		Dim oConcurrent As Concurrent
		Dim lCount As Integer
		getLock = False
		
		If goTranconnect.setContext(False, lErrno, sErrDescr) = False Then GoTo CleanUp
		
		' A False result with no error number means no locks exist on the object, so the lock is
		' placed without further checks.
		If goTranconnect.tran.getConcurrentByObjectTypeAndId(parseQuote(sObjectType, 1), lobjectId, sData, lErrno, sErrDescr) = False Then
			If lErrno <> 0 Then
				GoTo CleanUp
			Else
				If lockObject(sMachineId, sUserId, parseQuote(sObjectType, 1), lobjectId, lBegTaxYear, iTaxYear, iLockType, parseQuote(sLockingFunction, 1), lErrno, sErrDescr) = True Then
					getLock = True
				End If
				GoTo CleanUp
			End If
		End If
		
		' The collection is rebuilt from the stored records, so checkLockStatus judges the request
		' against the locks as they stand now.
		Call freeCollection(mcolConcurrent)
		For lCount = LBound(sData, 2) To UBound(sData, 2)
			
			oConcurrent = New Concurrent
			If unPack(oConcurrent, sData, lCount, lErrno, sErrDescr) = False Then
				GoTo CleanUp
			End If
			mcolConcurrent.Add((oConcurrent), CStr(oConcurrent.concurrentId))
		Next 
		If checkLockStatus(sMachineId, sUserId, sObjectType, lobjectId, lBegTaxYear, iTaxYear, iLockType, sLockingFunction, iReturnLockType, sReturnUserId, lErrno, sErrDescr) = True Then
			getLock = True
		End If
		
		GoTo CleanUp
ErrorHandler: 
		Call validateError(moErrorHandler, lErrno, sErrDescr, "getLock", msOBJECTNAME)
CleanUp:
		oConcurrent = Nothing
	End Function
	

Public Property colConcurrent() As Collection
	Get
		colConcurrent = mcolConcurrent
	End Get
	

Set(ByVal Value As Collection)
		mcolConcurrent = Value
	End Set
End Property

Public Property IsLocked() As Boolean
	Get
		IsLocked = mbIsLocked
	End Get
	
	Set(ByVal Value As Boolean)
		mbIsLocked = Value
	End Set
End Property
Public Property isNew() As Boolean
	Get
		isNew = mbIsNew
	End Get
	Set(ByVal Value As Boolean)
		mbIsNew = Value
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
Public Property lockingFunction() As String
	Get
		lockingFunction = mlockingFunction
	End Get
	Set(ByVal Value As String)
		mlockingFunction = Value
	End Set
End Property
Public Property lockType() As Integer
	Get
		lockType = mlockType
	End Get
	Set(ByVal Value As Integer)
		mlockType = Value
	End Set
End Property

Public Property taxYear() As Integer
	Get
		taxYear = mtaxYear
	End Get
	Set(ByVal Value As Integer)
		mtaxYear = Value
	End Set
End Property
Public Property objectId() As Integer
	Get
		objectId = mobjectId
	End Get
	Set(ByVal Value As Integer)
		mobjectId = Value
	End Set
End Property
Public Property objectType() As String
	Get
		objectType = mobjectType
	End Get
	Set(ByVal Value As String)
		mobjectType = Value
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

Public Property machineId() As String
	Get
		machineId = mmachineId
	End Get
	Set(ByVal Value As String)
		mmachineId = Value
	End Set
End Property
Public Property lockedTimeStamp() As DateTime
	Get
		lockedTimeStamp = mlockedTimeStamp
	End Get
	Set(ByVal Value As DateTime)
		mlockedTimeStamp = Value
	End Set
End Property
Public Property concurrentId() As Integer
	Get
		concurrentId = mconcurrentId
	End Get
	Set(ByVal Value As Integer)
		mconcurrentId = Value
	End Set
End Property

	''' <summary>
	''' Picks an unused random id, stamps the current time, and inserts the record through
	''' moTranConnect. That connection is set only inside persist, so this must be called from
	''' persist.
	''' </summary>
	Private Function create(ByVal iTaxYear As Integer, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		'------------------------------------------------------------------------------------------------------
		'   Object  : Concurrent
		' Called By : persist
		'Called Func: Tranconnect.insertConcurrent
		'   Purpose : creates new record in T_Concurrent
		'Parameters : None
		'   returns : None
		'-------------------------------------------------------------------------------------
		On Error GoTo ErrorHandler
		' A new Random on every call. Next yields 0 through Int32.MaxValue - 1.
		Dim moRandom As New Random
		create = False
		
		'-- Generate Random Numbers --

		Do
			' Repeats until the database reports no record with this id, or until a lookup error
			' sets lErrno.
			concurrentId = moRandom.Next
		Loop Until isIdAvailable(lErrno, sErrDescr) Or lErrno <> 0
		If lErrno <> 0 Then GoTo CleanUp
		
		Call basCS.goOSInfo.getCurrentTimeStamp(0, "")
		mlockedTimeStamp = basCS.goOSInfo.dtCurrTimeStamp
		
		' The tax year inserted is the taxYear field set by lockObject. The iTaxYear parameter is
		' not part of the insert.
		If moTranConnect.tran.insertConcurrent(mconcurrentId, mlockedTimeStamp, mmachineId, muserId, mobjectType, mobjectId, mtaxYear, mlockType, mlockingFunction, lErrno, sErrDescr) = False Then
			GoTo CleanUp
		End If
		
		create = True
		GoTo CleanUp
		
ErrorHandler: 
		Call validateError(moErrorHandler, lErrno, sErrDescr, "create", msOBJECTNAME)
CleanUp:
		moRandom = Nothing
	End Function
	''' <summary>
	''' Starts as True, so a failed context or query also returns True; callers must check lErrno,
	''' as create does. Any count above 0 in the first cell means the id is taken.
	''' </summary>
	Private Function isIdAvailable(Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		'------------------------------------------------------------------------------------------------------
		' Called By : create
		'Called Func: goTranconnect.countConcurrentId
		'   Purpose : Checks to see if the Concurrent Id is available by counting the records with that id
		'             number
		'   inputs  : None
		'   returns : isIdAvailable - True = the id number is available
		'                           - False = the id number is already being used
		'------------------------------------------------------------------------------------------------------
		On Error GoTo ErrorHandler
		Dim sActiveConcurrentId(,) As String
		Dim iCount As Integer
		
		isIdAvailable = True
		If goTranconnect.setContext(False, lErrno, sErrDescr) = False Then Exit Function
		
		If goTranconnect.tran.countConcurrentId(mconcurrentId, sActiveConcurrentId, lErrno, sErrDescr) = False Then Exit Function
		
		iCount = sActiveConcurrentId(0, 0)
		If iCount > 0 Then
			isIdAvailable = False
			Exit Function
		End If
		
		Exit Function
		
ErrorHandler: 
		Call validateError(moErrorHandler, lErrno, sErrDescr, "isIdAvailable", msOBJECTNAME)
	End Function
	''' <summary>
	''' Fills this object from the request and inserts it. The stored tax year is lBegTaxYear. This
	''' object must still be new, or persist writes nothing. IsLocked is set only after persist
	''' succeeds.
	''' </summary>
	Private Function lockObject(ByVal sMachineId As String, ByVal sUserId As String, ByVal sObjectType As String, ByVal lobjectId As Integer, ByVal lBegTaxYear As Integer, ByVal iTaxYear As Integer, ByVal iLockType As Integer, ByVal sLockingFunction As String, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		'------------------------------------------------------------------------------------------------------------
		' Called By : getLock, checkLockStatus
		'Called Func: persist
		' Input     : sObjectType - object type to be locked
		'             lobjectId - which object of that type to be locked
		'             iLockType - the level of the lock to be set
		' Returns   : boolean return code
		'------------------------------------------------------------------------------------------------------------
		On Error GoTo ErrorHandler
		'loads the attributes
		
		With Me
			.machineId = sMachineId
			.objectId = lobjectId
			.objectType = sObjectType
			.userId = sUserId
			.lockingFunction = sLockingFunction
			.lockType = iLockType
			.taxYear = lBegTaxYear
		End With
		

If Me.persist(Nothing, iTaxYear, Nothing, "", lErrno, sErrDescr) = False Then Exit Function
		
		Me.IsLocked = True
		lockObject = True
		
		Exit Function
ErrorHandler: 
		Call validateError(moErrorHandler, lErrno, sErrDescr, "lockObject", msOBJECTNAME)
	End Function
	
	''' <summary>
	''' Inserts when new and deletes when marked deleted; otherwise it writes nothing and still
	''' returns True. With no oTranConnect it opens and commits its own transaction; with one,
	''' committing is left to the caller. The flags are cleared only on success.
	''' </summary>
	Public Function persist(Optional ByRef oTranConnect As TranConnect = Nothing, Optional ByVal iTaxYear As Integer = 0, Optional ByVal dtEffDate As Date = Nothing, Optional ByVal sUserId As String = "", Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		'------------------------------------------------------------------------------------------------------
		'   Object     : Concurrent
		'   Method  : persist
		' Called By : cancelLock, lockObject, releaseLock
		'Called Func: TranConnect.setContext, create, retire, TranConnect.setComplete
		'   Purpose : decides whether to Call create or retire.
		'Parameters : None
		'   inputs  : None
		'   returns : None
		'     Notes : no error message for none-update
		'------------------------------------------------------------------------------------------------------
		On Error GoTo ErrorHandler
		Dim bIAmOwner As Boolean
		persist = False
		If oTranConnect Is Nothing Then
			moTranConnect = New TranConnect
			bIAmOwner = True
			If Not moTranConnect.setContext(True, lErrno, sErrDescr) Then GoTo CleanUp
		Else
			moTranConnect = oTranConnect
		End If
		
		If Me.isNew Then
			If Not create(iTaxYear, lErrno, sErrDescr) Then GoTo CleanUp
		ElseIf Me.isDeleted Then 
			If Not retire(lErrno, sErrDescr) Then GoTo CleanUp
		End If
		
		If bIAmOwner Then
			If Not moTranConnect.setComplete(True, lErrno, sErrDescr) Then GoTo CleanUp
		End If
		
		Me.isNew = False
		Me.isDeleted = False
		
		persist = True
		
		GoTo CleanUp
ErrorHandler: 
		Call validateError(moErrorHandler, lErrno, sErrDescr, "persist", msOBJECTNAME)
CleanUp:
		' The connection reference is dropped on every exit, so create and retire can use it only
		' during this call.
		moTranConnect = Nothing
	End Function
	''' <summary>
	''' Deletes this lock's record. After a 3001 lock it also sets the object's locks to 3003
	''' through updateReadOnlyLocks. Returns True at once when this object holds no lock.
	''' </summary>
	Public Function releaseLock(Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		'------------------------------------------------------------------------------------------------------
		'   Purpose : release the lock on an object
		'------------------------------------------------------------------------------------------------------
		On Error GoTo ErrorHandler
		If Me.IsLocked = False Then
			releaseLock = True
			Exit Function
		Else
			Me.isDeleted = True
			
			If Me.persist(Nothing, 0, Nothing, "", lErrno, sErrDescr) = False Then
				Exit Function
			End If
		End If
		
		' Runs in its own transaction after the delete has been committed. If it fails, False is
		' returned while IsLocked is still True.
		If lockType = 3001 Then
			If updateReadOnlyLocks(mobjectId, 3003, 0, lErrno, sErrDescr) = False Then
				Exit Function
			End If
		End If
		
		Me.IsLocked = False
		Me.isNew = True
		releaseLock = True
		
		Exit Function
ErrorHandler: 
		Call validateError(moErrorHandler, lErrno, sErrDescr, "releaseLock", msOBJECTNAME)
	End Function
	
	''' <summary>
	''' Deletes by mconcurrentId. A False result that leaves the error number at 0 still counts as
	''' success.
	''' </summary>
	Private Function retire(Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		'------------------------------------------------------------------------------------------------------
		'   Object  : Concurrent
		'   Method  : retire
		' Called By : persist
		'Called Func: moTranConnect.tran.deleteConcurrent()
		'   Purpose : deletes record from t_concurrent
		'Parameters : None
		'   inputs  : None
		'   returns : None
		'     Notes : concurrent id property has to have a valid number
		'-------------------------------------------------------------------
		On Error GoTo ErrorHandler
		
		If moTranConnect.tran.deleteConcurrent(mconcurrentId, lErrno, sErrDescr) = False Then
			If lErrno = 0 Then
				'do nothing
			Else
				
				Exit Function
			End If
		End If
		
		retire = True
		
		Exit Function
		
ErrorHandler: 
		Call validateError(moErrorHandler, lErrno, sErrDescr, "retire", msOBJECTNAME)
	End Function
	
	''' <summary>
	''' sData is indexed (field, record), and lIndex picks the record. Fields: 0 id, 1 lock
	''' timestamp, 2 machine, 3 user, 4 object type, 5 object id, 6 tax year, 7 lock type, 8 locking
	''' function.
	''' </summary>
	Private Function unPack(ByRef oConcurrent As Concurrent, ByRef sData(,) As String, ByVal lIndex As Integer, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		'------------------------------------------------------------------------------------------------------
		'   Object  : Concurrent
		'   Method  : unpack
		' Called By : getAllInfo, getLock
		'Called Func: none
		'   Purpose : Populates the properties of this object using the data passed in sData.
		'Parameters : sData - contains the recordset to be unpacked
		'             lIndex - index for the column of the data array to be unpacked
		'   inputs  : None
		'   returns : None
		'------------------------------------------------------------------------------------------------------
		On Error GoTo ErrorHandler
		
		With oConcurrent
			.concurrentId = CInt(sData(0, lIndex))
			' CDate parses using the current culture settings. A failed conversion returns False
			' with the object partly filled.
			.lockedTimeStamp = CDate(sData(1, lIndex))
			.lockingFunction = sData(8, lIndex)
			.lockType = CShort(sData(7, lIndex))
			.machineId = sData(2, lIndex)
			.objectId = CInt(sData(5, lIndex))
			.objectType = sData(4, lIndex)
			.taxYear = CInt(sData(6, lIndex))
			.userId = sData(3, lIndex)
			' Loaded records already exist, so a later persist will not insert them again.
			.isNew = False
		End With
		
		unPack = True
		Exit Function
		
ErrorHandler: 
		Call validateError(moErrorHandler, lErrno, sErrDescr, "unpack", msOBJECTNAME)
	End Function
	
	''' <summary>
	''' Opens and commits its own transaction, separate from persist. The arguments are passed
	''' straight to updateConcurrentLockType; releaseLock passes 0 as lConcurrentId.
	''' </summary>
	Private Function updateReadOnlyLocks(ByRef lobjectId As Integer, ByRef iLockType As Integer, Optional ByRef lConcurrentId As Integer = 0, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		'------------------------------------------------------------------------------------------------------
		'   Object  : Concurrent
		'   Method  : updateReadOnlyLocks
		' Called By : releaseLock, checkLockStatus
		'Called Func: moTranConnect.tran.updateConcurrentLockType
		'   Purpose : update(downgrades) a read-only lock when write locks are being released or a read lock
		'             is being added to an object with a write-only lock  (SPR 6066)
		'Parameters : lObjectId - id of object of interest
		'             iLockType - level of lock to which read locks are to be changed
		'   inputs  : None
		'   returns : boolean
		'-------------------------------------------------------------------
		On Error GoTo ErrorHandler
		moTranConnect = New TranConnect
		If Not moTranConnect.setContext(True, lErrno, sErrDescr) Then Exit Function
		
		If moTranConnect.tran.updateConcurrentLockType(lobjectId, iLockType, lConcurrentId, lErrno, sErrDescr) = False Then
			Exit Function
		End If
		
		If Not moTranConnect.setComplete(True, lErrno, sErrDescr) Then Exit Function
		
		updateReadOnlyLocks = True
		
		Exit Function
		
ErrorHandler: 
		Call validateError(moErrorHandler, lErrno, sErrDescr, "updateReadOnlyLocks", msOBJECTNAME)
	End Function
	
End Class
