' Exposes one interface-control record through typed properties backed by the inherited property
' collection. The constructor registers each key with a default value and a field name through
' initializeProperty, and every property reads and writes the value under its own key, so the keys
' must match between the two. Only a changed ioStatus marks the record changed.
Option Strict Off
Option Explicit On
Imports Norrenia.MVPTax.MD.PS
Imports Norrenia.MVPTax.MD.TR
Public Class InterfaceControl
	Inherits Base
	'-----------------------------------------------------------------------------
	Private mcolInterfaceControl As Collection
    ''' <summary>
    ''' A list stored alongside the record; the class only keeps and returns it.
    ''' </summary>
    Property colInterfaceControl() As Collection
        Get
            colInterfaceControl = mcolInterfaceControl
        End Get
        Set(ByVal Value As Collection)
            mcolInterfaceControl = Value
        End Set
    End Property

	''' <summary>
	''' Stored under the key id, not under the property's own name.
	''' </summary>
	Public Property InterfaceControlId() As Integer
		Get
			InterfaceControlId = mColProperties.Item("id")
		End Get
		Set(ByVal Value As Integer)
			mColProperties.Item("id") = Value
		End Set
	End Property

	Public Property interfaceType() As String
		Get
			interfaceType = mColProperties.Item("interfaceType").ToString
		End Get
		Set(ByVal Value As String)
			mColProperties.Item("interfaceType") = Value
		End Set
	End Property

	Public Property fileName() As String
		Get
			fileName = mColProperties.Item("fileName").ToString
		End Get
		Set(ByVal Value As String)
			mColProperties.Item("fileName") = Value
		End Set
	End Property

	Public Property fileReference() As String
		Get
			fileReference = mColProperties.Item("fileReference").ToString
		End Get
		Set(ByVal Value As String)
			mColProperties.Item("fileReference") = Value
		End Set
	End Property

	Public Property fileDate() As Date
		Get
			fileDate = mColProperties.Item("fileDate")
		End Get
		Set(ByVal Value As Date)
			mColProperties.Item("fileDate") = Value
		End Set
	End Property

	Public Property ioStep() As String
		Get
			ioStep = mColProperties.Item("ioStep").ToString
		End Get
		Set(ByVal Value As String)
			mColProperties.Item("ioStep") = Value
		End Set
	End Property

	Public Property ioStatus() As String
		Get
			ioStatus = mColProperties.Item("ioStatus").ToString
		End Get
		Set(ByVal Value As String)
			' The status is compared as text with the stored value, so assigning the same status
			' again leaves hasChanged alone.
			If Value <> mColProperties.Item("ioStatus").ToString Then
				hasChanged = True
			End If
			mColProperties.Item("ioStatus") = Value
		End Set
	End Property

	Public Property ioMessage() As String
		Get
			ioMessage = mColProperties.Item("ioMessage").ToString
		End Get
		Set(ByVal Value As String)
			mColProperties.Item("ioMessage") = Value
		End Set
	End Property

	Public Sub New()
		MyBase.New()
		msOBJECTNAME = "InterfaceControl"
		msEffectiveDating = "Date"

		initializeProperty("id", 0, "minterfaceControlId")
		initializeProperty("interfaceType", "", "minterfaceType")
		initializeProperty("fileName", "", "mfileName")
		initializeProperty("fileReference", "", "mfileReference")
		' fileDate starts as dtNow rather than an empty value.
		initializeProperty("fileDate", dtNow, "mfileDate")
		initializeProperty("ioStep", "", "mioStep")
		initializeProperty("ioStatus", "", "mioStatus")
		initializeProperty("ioMessage", "", "mioMessage")
	End Sub
End Class
