' Loads security groups through goTranconnect's transaction object and stores their fields in the
' inherited mColProperties collection, which the typed properties read and write under the keys
' set up in the constructor. getInfo fills this instance for its GroupId at an effective date.
' getAllInfo builds one instance per returned row, attaches roles through getRelatedRoles, and
' adds each one to the caller's collection. Each function sets the context before calling tran and
' reports failures through the ByRef lErrno and sErrDescr, with handled errors routed to
' validateError.
Option Strict Off
Option Explicit On

Public Class SecurityGroup
	Inherits Norrenia.MVPTax.MD.CS.Base
	Dim mcolGrp As Collection
	Dim myRole As Collection
	
	Public Sub New()
		MyBase.New()
		msOBJECTNAME = "Group"
		msEffectiveDating = "Date"
		
		' These keys must match the ones the property accessors use; a group starts with id 0 and
		' empty name and description.
		Call initializeProperty("id", 0, "mgroupId")
		Call initializeProperty("GroupName", "", "mgroupname")
		Call initializeProperty("Description", "", "mdescription")
	End Sub
	
	
	Public Property colGroup() As Collection
		Get
			colGroup = mcolGrp
		End Get
		Set(ByVal Value As Collection)
			mcolGrp = Value
		End Set
	End Property
	
	
	Public Property Description() As String
		Get 
			Description = CStr(mColProperties("Description").ToString)
		End Get
		Set(ByVal Value As String)
			mColProperties("Description") = CType(Value, String)
		End Set
	End Property
	
	
	Public Property GroupName() As String
		Get 
			GroupName = CStr(mColProperties("GroupName").ToString)
		End Get
		Set(ByVal Value As String)
			mColProperties("GroupName") = CType(Value, String)
		End Set
	End Property
	
	
	Public Property GroupId() As Integer
		Get 
			GroupId = CInt(mColProperties("id"))
		End Get
		Set(ByVal Value As Integer)
			mColProperties("id") = CType(Value, Integer)
		End Set
	End Property
	
	
	
	Public Property TheRole() As Collection
		Get
			TheRole = myRole
		End Get
		Set(ByVal Value As Collection)
			myRole = Value
		End Set
	End Property
	
	''' <summary>
	''' Only id, name and description are copied, so the clone's colGroup and TheRole stay Nothing;
	''' if an error is handled, the function returns Nothing.
	''' </summary>
	Public Function clone(Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As SecurityGroup
		
		On Error GoTo ErrorHandler
		
		Dim oClone As New SecurityGroup
		
		With oClone
			.GroupId = GroupId
			.GroupName = GroupName
			.Description = Description
		End With
		
		clone = oClone
		Exit Function
		
ErrorHandler: 
		If Not basErrorHandling.validateError(moErrorHandler, lErrno, sErrDescr, "clone", msOBJECTNAME) Then
			Exit Function
		End If
	End Function
	
	Public Function getInfo(ByVal dtEffDate As Date, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		
		On Error GoTo ErrorHandler
		
		Dim rs As System.Data.DataTable
		Dim arrTemp(,) As String
		
		getInfo = False
		
		' The context must be set before tran is used; if it fails, the function returns False
		' with lErrno and sErrDescr left as setContext set them.
		If Not goTranconnect.setContext(False, lErrno, sErrDescr) Then
			Exit Function
		End If
		
		If Not goTranconnect.tran.getGroup(GroupId, dtEffDate, arrTemp, rs, lErrno, sErrDescr) Then
			Exit Function
		End If
		

		' Only the first row is unpacked into Me; an empty table makes Rows(0) raise, which goes
		' to ErrorHandler and leaves the result False.
		If unPack(Me, arrTemp, rs.Rows(0), 0, lErrno, sErrDescr) Then
			getInfo = True
		End If
		
		Exit Function
		
ErrorHandler: 
		If Not basErrorHandling.validateError(moErrorHandler, lErrno, sErrDescr, "getInfo", msOBJECTNAME) Then
			Exit Function
		End If
	End Function
	
	
	Public Function lockMe(ByVal dtBegEffDate As Date, ByVal sMachineId As String, ByVal sLockingFunction As String, ByVal sUserId As String, ByRef sLockedUserId() As String, ByVal iLockType As Integer, ByRef iReturnLockType As Integer, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
	End Function
	
	Public Function releaseLock(Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
	End Function
	
	
	Public Function getAllInfo(ByVal dtEffDate As Date, ByRef colGroup As Collection, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		
		On Error GoTo ErrorHandler
		
		Dim rs As System.Data.DataTable
		Dim arrTemp(,) As String
		Dim i As Integer
		Dim oGroup As SecurityGroup
		
		getAllInfo = False
		
		If Not goTranconnect.setContext(False, lErrno, sErrDescr) Then
			Exit Function
		End If
		
		If Not goTranconnect.tran.getAllGroup(dtEffDate, arrTemp, rs, lErrno, sErrDescr) Then
			Exit Function
		End If
		
		' The caller must pass a collection that already exists, since groups are added to it
		' rather than replacing it.
		If rs.Rows.Count > 0 Then
			
			For i = 0 To rs.Rows.Count - 1
				oGroup = New SecurityGroup
				If unPack(oGroup, arrTemp, rs.Rows(i), 0, lErrno, sErrDescr) Then
					If getRelatedRoles(dtEffDate, oGroup, lErrno, sErrDescr) Then
						' The key is the id as a string, so a duplicate id raises in Add, sends
						' control to ErrorHandler and skips the remaining rows.
						colGroup.Add(oGroup, CStr(oGroup.GroupId))
						getAllInfo = True
					Else
						' A role lookup that fails without setting lErrno still keeps the group,
						' without roles; with lErrno set, that group is dropped but the loop goes
						' on. The result is True once any group is added.
						If lErrno = 0 Then
							colGroup.Add(oGroup, CStr(oGroup.GroupId))
							getAllInfo = True
						End If
					End If
				End If
			Next 
		End If
		
		Exit Function
		
ErrorHandler: 
		If Not basErrorHandling.validateError(moErrorHandler, lErrno, sErrDescr, "getAllInfo", msOBJECTNAME) Then
			Exit Function
		End If
	End Function
	
	
	Public Function getRelatedRoles(ByRef dtEffDate As Date, ByRef oGroup As SecurityGroup, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		
		On Error GoTo ErrorHandler
		
		Dim oRole As Role
		
		oRole = New Role
		getRelatedRoles = False
		
		' The group is assigned before Role.getAllInfo runs; on success, that role object's
		' mcolRoles becomes the group's TheRole.
		oRole.theGroup = oGroup
		If Not oRole.getAllInfo(dtEffDate, lErrno, sErrDescr) Then
			Exit Function
		Else
			oGroup.TheRole = oRole.mcolRoles
		End If
		
		getRelatedRoles = True
		
		Exit Function
		
ErrorHandler: 
		If Not basErrorHandling.validateError(moErrorHandler, lErrno, sErrDescr, "getRelatedRoles", msOBJECTNAME) Then
			Exit Function
		End If
	End Function
	
End Class
