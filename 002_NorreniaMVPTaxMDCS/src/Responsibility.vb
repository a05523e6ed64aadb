' Loads the responsibilities that link user profiles to roles as of an effective date, and exposes
' one responsibility's values through change-tracking properties. Each load method sets the
' transaction connection's context, runs a query on the connection's tran object, and unpacks each
' returned row into a new Responsibility. The results go into a collection keyed by
' ResponsibilityId. getInfo reads theUserProfile and getInfoByRoleId reads theRole, so the caller
' must assign that field first. Errors go back to the caller through the ByRef lErrno and
' sErrDescr pair.
Imports System.Math
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic.Compatibility
Imports VB = Microsoft.VisualBasic


Public Class Responsibility
	Inherits Base

#Region "Class level variable declaration"
	''' <summary>
	''' Backing store for the mcolResponsibility property; getInfo replaces it with a fresh
	''' collection on every call.
	''' </summary>
	Private mcolReponsibility As Collection
	Public theRole As Role
	Public theUserProfile As UserProfile


	Private mresponsibilityId As Integer
	Private mhomeForm As String
	Private mbegEffDate As Date
	Private mdefault As Boolean
	Private mendEffDate As Date
	Private muserId As String
	Private meffStatus As String
	Private mchangeTimeStamp As Date
	Private mbHasChanged As Boolean
	Private mbIsNew As Boolean
	Private mbIsDeleted As Boolean
	Private mbIsLoaded As Boolean


	Private colResponsibility As Collection
#End Region

	Public Sub New()

		' msOBJECTNAME is the object name passed to validateError in each error handler below.
		msOBJECTNAME = "Responsibility" ' for error handling
		msEffectiveDating = "Date"

		' Registers each value under the key that the property accessors read from mColProperties,
		' with 0 or an empty string as the starting value.
		initializeProperty("id", 0, "mresponsibilityid")
		initializeProperty("HomeForm", "", "mhomeform")
		initializeProperty("RoleId", 0, "mroleid")
		initializeProperty("UserProfileId", 0, "muserprofileid")
		initializeProperty("DefaultRes", 0, "mdefault")

	End Sub

	Public Property mcolResponsibility() As Collection
		Get
			Return mColReponsibility
		End Get
		Set(ByVal Value As Collection)
			mColReponsibility = Value
		End Set
	End Property

	Public Property ResponsibilityId() As Integer
		Get
			ResponsibilityId = mColProperties.Item("id")
		End Get
		Set(ByVal newValue As Integer)
			' hasChanged is raised only when the value really differs, so assigning the current
			' value again leaves the object unmodified.
			If mColProperties.Item("id") <> newValue Then
				hasChanged() = True
				mColProperties.Item("id") = newValue
			End If
		End Set
	End Property

	Public Property HomeForm() As String
		Get
			HomeForm = mColProperties.Item("HomeForm")
		End Get
		Set(ByVal newValue As String)
			If mColProperties.Item("HomeForm") <> newValue Then
				hasChanged() = True
				mColProperties.Item("HomeForm") = newValue
			End If
		End Set
	End Property

	Public Property RoleId() As Integer
		Get
			RoleId = mColProperties.Item("RoleId")
		End Get
		Set(ByVal newValue As Integer)
			If mColProperties.Item("RoleId") <> newValue Then
				hasChanged() = True
				mColProperties.Item("RoleId") = newValue
			End If
		End Set
	End Property

	Public Property UserProfileId() As Integer
		Get
			UserProfileId = mColProperties.Item("UserProfileId")
		End Get
		Set(ByVal newValue As Integer)
			If mColProperties.Item("UserProfileId") <> newValue Then
				hasChanged() = True
				mColProperties.Item("UserProfileId") = newValue
			End If
		End Set
	End Property

	Public Property DefaultRes() As Integer
		Get
			DefaultRes = mColProperties.Item("DefaultRes")
		End Get
		Set(ByVal newValue As Integer)
			If mColProperties.Item("DefaultRes") <> newValue Then
				hasChanged() = True
				mColProperties.Item("DefaultRes") = newValue
			End If
		End Set
	End Property



	Function clone(Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Responsibility

	End Function

	Function getInfo(ByVal dtEffDate As Date, _
			Optional ByRef lErrno As Integer = 0, _
			Optional ByRef sErrDescr As String = "") As Boolean

		On Error GoTo errHandler
		Dim theDataTable As DataTable
		Dim theResponsibility As Responsibility
		Dim r As Integer
		Dim sColNames(,) As String

		getInfo = False
		' Clearing the collection first means a failed or empty load leaves no rows from an
		' earlier call.
		mcolReponsibility = New Collection

		If Not goTranConnect.setContext(False, lErrno, sErrDescr) Then Exit Function
		' theUserProfile must already be assigned, because its UserProfileId selects the rows.
		If Not goTranConnect.tran.getResponsibilityInfo(theUserProfile.UserProfileId, _
				dtEffDate, sColNames, theDataTable, lErrno, sErrDescr) Then Exit Function

		' With zero rows, the method returns False without setting an error code itself.
		If theDataTable.Rows.Count > 0 Then
			For r = 0 To theDataTable.Rows.Count - 1
				theResponsibility = New Responsibility
				If unPack(theResponsibility, sColNames, theDataTable.Rows(r), _
								0, lErrno, sErrDescr) Then
					' A Collection key is a string, so the Integer id is converted to its text
					' form. If two rows share id 5, the second Add raises an error and control
					' jumps to errHandler.
					mcolReponsibility.Add(theResponsibility, theResponsibility.ResponsibilityId)
					' The item is added before its Role loads, so if the Role load fails, that
					' item stays in the collection and later rows are not read.
					theResponsibility.theRole = New Role
					theResponsibility.theRole.RoleId = theResponsibility.RoleId
					If Not theResponsibility.theRole.getInfo(dtEffDate, lErrno, sErrDescr) Then Exit Function
					' The method returns True once at least one row has unpacked, even if later
					' rows fail to unpack.
					getInfo = True
				End If
			Next
		End If

		Exit Function

errHandler:
		' Any runtime error lands here, and validateError fills lErrno and sErrDescr. The return
		' value keeps whatever it held when the error occurred.
		validateError(moErrorHandler, lErrno, sErrDescr, "getInfo", msOBJECTNAME)
	End Function

	Function getInfoByRoleId(ByVal dtEffDate As Date, _
			ByRef colResponsibility As Collection, _
			Optional ByRef lErrno As Integer = 0, _
			Optional ByRef sErrDescr As String = "") As Boolean

		On Error GoTo errHandler
		Dim theDataTable As DataTable
		Dim theResponsibility As Responsibility
		Dim r As Integer
		Dim sColNames(,) As String

		getInfoByRoleId = False

		' The caller's collection is replaced rather than appended to. Results come back through
		' this parameter, not mcolResponsibility.
		colResponsibility = New Collection

		If Not goTranConnect.setContext(False, lErrno, sErrDescr) Then Exit Function
		' theRole must be assigned before the call. Unlike getInfo, this method loads no Role
		' object for each item.
		If Not goTranConnect.tran.getResponsibilityByRoleId(theRole.RoleId, _
				dtEffDate, sColNames, theDataTable, lErrno, sErrDescr) Then Exit Function

		If theDataTable.Rows.Count > 0 Then
			For r = 0 To theDataTable.Rows.Count - 1
				theResponsibility = New Responsibility
				If unPack(theResponsibility, sColNames, theDataTable.Rows(r), _
								0, lErrno, sErrDescr) Then
					colResponsibility.Add(theResponsibility, theResponsibility.ResponsibilityId)
					getInfoByRoleId = True
				End If
			Next
		End If

		Exit Function

errHandler:
		validateError(moErrorHandler, lErrno, sErrDescr, "getInfoByRoleId", msOBJECTNAME)
	End Function

	Function getResponsibilitybyUserId(ByVal dtEffDate As Date, _
			ByVal iUserProfileId As Integer, _
			ByRef colResponsibility As Collection, _
			Optional ByRef lErrno As Integer = 0, _
			Optional ByRef sErrDescr As String = "") As Boolean

		On Error GoTo errHandler
		Dim theDataTable As DataTable
		Dim theResponsibility As Responsibility
		Dim r As Integer
		Dim sColNames(,) As String

		' This runs the same query as getInfo, but for any profile id given by the caller and
		' without touching theUserProfile or mcolResponsibility.
		colResponsibility = New Collection
		getResponsibilitybyUserId = False

		If Not goTranConnect.setContext(False, lErrno, sErrDescr) Then Exit Function
		If Not goTranConnect.tran.getResponsibilityInfo(iUserProfileId, _
				dtEffDate, sColNames, theDataTable, lErrno, sErrDescr) Then Exit Function

		If theDataTable.Rows.Count > 0 Then
			For r = 0 To theDataTable.Rows.Count - 1
				theResponsibility = New Responsibility
				If unPack(theResponsibility, sColNames, theDataTable.Rows(r), _
								0, lErrno, sErrDescr) Then
					colResponsibility.Add(theResponsibility, theResponsibility.ResponsibilityId)
					' The method returns False only if no row unpacks. A duplicate id after a
					' successful row reaches errHandler with True still set.
					getResponsibilitybyUserId = True
				End If
			Next
		End If

		Exit Function

errHandler:
		validateError(moErrorHandler, lErrno, sErrDescr, "getResponsibilitybyUserId", msOBJECTNAME)
	End Function

	Function lockMe(ByVal dtBegEffDate As Date, _
			ByVal sMachineId As String, _
			ByVal sLockingFunction As String, _
			ByVal sUserId As String, _
			ByRef sLockedUserId() As String, _
			ByVal iLockType As Integer, _
			ByRef iReturnLockType As Integer, _
			Optional ByRef lErrno As Integer = 0, _
			Optional ByRef sErrDescr As String = "") As Boolean

	End Function

	Function releaseLock(Optional ByRef lErrno As Integer = 0, _
	Optional ByRef sErrDescr As String = "") As Boolean

	End Function
End Class
