Imports System
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic

''' <summary>
''' Holds the details of one error and turns its raw number into a local code, a resource text and a
''' return code.
''' </summary>
Public Class ErrorHandler


	Private mtimeStamp As Date
	Private merrorNumber As Integer
	Private mdescr, muserId, mmachineID, mappFunction, mobject, moperation, maction As String
	''' <summary>
	''' Error texts are read from the ErrorCodes resources of the running assembly, keyed by the
	''' error number as text, such as "1000".
	''' </summary>
	Private _resourceManager As Resources.ResourceManager = New System.Resources.ResourceManager("Norrenia.MVPTax.MD.CS.ErrorCodes", System.Reflection.Assembly.GetExecutingAssembly)
	Private _disposed As Boolean
	''' <summary>
	''' Both are HRESULT values and are negative as Integer, which decides the case order in
	''' mapErrorNumber.
	''' </summary>
	Private Const mlINCORRECTNOOFVALUES As Integer = &H80004005
	Private Const mlPRIMARYKEYVIOLATION As Integer = &H80040E14
	Public theAppLog As Collection

	Public Property action() As String
		Get
			action = maction
		End Get
		Set(ByVal Value As String)
			' Text fields are cut to 255 characters on assignment (userId to 15), so a longer
			' value is shortened rather than rejected.
			If Len(Value) > 255 Then
				Value = Mid(Value, 1, 255)
			End If
			maction = Value
		End Set
	End Property
	Public Property operation() As String
		Get
			operation = moperation
		End Get
		Set(ByVal Value As String)
			If Len(Value) > 255 Then
				Value = Mid(Value, 1, 255)
			End If
			moperation = Value
		End Set
	End Property
	Public Property object_Renamed() As String
		Get
			object_Renamed = mobject
		End Get
		Set(ByVal Value As String)
			If Len(Value) > 255 Then
				Value = Mid(Value, 1, 255)
			End If
			mobject = Value
		End Set
	End Property
	Public Property machineID() As String
		Get
			machineID = mmachineID
		End Get
		Set(ByVal Value As String)
			If Len(Value) > 255 Then
				Value = Mid(Value, 1, 255)
			End If
			mmachineID = Value
		End Set
	End Property
	Public Property userId() As String
		Get
			userId = muserId
		End Get
		Set(ByVal Value As String)
			If Len(Value) > 15 Then
				Value = Mid(Value, 1, 15)
			End If
			muserId = Value
		End Set
	End Property
	Public Property descr() As String
		Get
			descr = mdescr
		End Get
		Set(ByVal Value As String)
			mdescr = Value
		End Set
	End Property
	Public Property errorNumber() As Integer
		Get
			errorNumber = merrorNumber
		End Get
		Set(ByVal Value As Integer)
			merrorNumber = Value
		End Set
	End Property
	Public Property timeStamp() As Date
		Get
			timeStamp = mtimeStamp
		End Get
		Set(ByVal Value As Date)
			mtimeStamp = Value
		End Set
	End Property
	Public Property appFunction() As String
		Get
			appFunction = mappFunction
		End Get
		Set(ByVal Value As String)
			If Len(Value) > 255 Then
				Value = Mid(Value, 1, 255)
			End If
			mappFunction = Value
		End Set
	End Property
	Private Function GetErrorTextFromResource(ByRef iErrorNum As Integer) As String
		Try
			GetErrorTextFromResource = _resourceManager.GetString(iErrorNum.ToString)
		Catch ex As Exception
			' Only a lookup that throws reaches this text; a key missing from the resources makes
			' GetString return Nothing instead.
			Return String.Format("An Unknown Error Has Occurred: {0}", iErrorNum)
		End Try
	End Function

	''' <summary>
	''' Select Case takes the first match, so the two HRESULTs are mapped before the negative-range
	''' case could turn them into 0. Examples: &amp;H80040E14 gives 1000, -1 gives 0, 40000 gives 0,
	''' and 1503 stays 1503.
	''' </summary>
	Public Function mapErrorNumber(ByRef lErrno As Integer) As Integer


		Select Case lErrno

			Case mlINCORRECTNOOFVALUES
				mapErrorNumber = 1200

			Case mlPRIMARYKEYVIOLATION
				mapErrorNumber = 1000

			Case Is < 0, Is > 32767
				mapErrorNumber = 0

			Case Else
				mapErrorNumber = lErrno

		End Select
	End Function

	Public Function validate(ByRef lErrno As Integer, ByRef sErrDescr As String) As Integer


		Dim sTemp As String

		' Maps the stored merrorNumber rather than the lErrno argument; lErrno is only written,
		' and only when the mapped code is nonzero.
		Dim ilocalCode As Integer = Me.mapErrorNumber(Me.merrorNumber)

		If Not ilocalCode = 0 Then
			' If error code is from a custom data set, retrieve error description to be returned.
			mdescr = GetErrorTextFromResource(ilocalCode)
			lErrno = ilocalCode
		End If

		' Append object and operation to error description.
        sTemp = vbCr & "Error occurred in " & mobject & " : " & moperation
		' When the mapped code is 0, the text already in mdescr is kept and only the location
		' suffix is added.
		sErrDescr = mdescr + sTemp

		' Only a primary key violation returns 10; every other number returns 911. For
		' merrorNumber &H80040E14, lErrno becomes 1000, the text comes from resource "1000", and
		' the result is 10.
		Select Case Me.merrorNumber

			Case mlINCORRECTNOOFVALUES
				validate = 911

			Case mlPRIMARYKEYVIOLATION 'SQL-server specific constant
				validate = 10

			Case Else
                validate = 911
		End Select

	End Function

	''' <summary>
	''' Reports the error through basErrorHandling.validateError with this handler.
	''' </summary>
	Public Function validateError(ByRef lErrno As Integer, ByRef sErrDescr As String, Optional ByRef sOperation As String = "", Optional ByRef sObject As String = "") As Integer
		Return basErrorHandling.validateError(Me, lErrno, sErrDescr, sOperation, sObject)
	End Function

	''' <summary>
	''' Uses merrorNumber itself as the resource key, without mapErrorNumber, so an HRESULT is
	''' looked up unchanged; zero uses the text for 1503.
	''' </summary>
	Public Sub getErrorDescr(ByRef sErrDescr As String)

		If Not (merrorNumber = 0) Then

			mdescr = GetErrorTextFromResource(CInt(merrorNumber))
        Else
            'Return the default message.
            mdescr = GetErrorTextFromResource(CType(1503, Integer))
		End If

		sErrDescr = mdescr
	End Sub

End Class
