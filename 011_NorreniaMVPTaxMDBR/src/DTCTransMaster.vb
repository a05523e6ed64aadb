' Holds one DTC transaction master record as named values in the inherited mColProperties
' collection and exposes them as typed properties. The constructor registers each key with its
' default before any property is read. The setters on the three DTC values set HasChanged only
' when the new value differs, so writing the same value again leaves the object unchanged, and the
' id setter never sets it. A separate Collection field lets a caller carry a set of such records
' alongside this one.
Option Strict Off
Option Explicit On
Public Class DTCTransMaster
	Inherits Base
	
	''' <summary>
	''' Starts empty with the object and is only ever replaced whole through colDTCTransMaster;
	''' nothing in this class adds to it.
	''' </summary>
	Private mcolDTCTransMaster As New Collection
	
	Public Sub New()
		
		msOBJECTNAME = "DTCTransMaster"
		msEffectiveDating = "Date"
		
		InitializeProperty("id", 0, "mtransMasterId")
        InitializeProperty("DTCTransactionType", 0, "mdtcTransactionType")
        InitializeProperty("DTCTransactionId", 0, "mdtcTransactionId")
        InitializeProperty("DTCTransReason", 0, "mdtcTransReason")
    End Sub
	
	Public Property colDTCTransMaster() As Collection
		Get 
			colDTCTransMaster = mcolDTCTransMaster
		End Get
		
		Set(ByVal Value As Collection)
			mcolDTCTransMaster = Value
		End Set
	End Property
	
	Public Property TransMasterId() As Integer
		Get 
			TransMasterId = mColProperties.Item("id")
		End Get
		
		Set(ByVal Value As Integer)
			mColProperties.Item("id") = Value
		End Set
	End Property
	
	Public Property DTCTransactionType() As Integer
		Get 
			DTCTransactionType = mColProperties.Item("DTCTransactionType")
		End Get
		
		Set(ByVal Value As Integer)
			
			If Value <> mColProperties.Item("DTCTransactionType") Then
				
				HasChanged = True
                mColProperties.Item("DTCTransactionType") = Value
            End If
        End Set
    End Property


    Public Property DTCTransactionId() As Integer
        Get
            DTCTransactionId = mColProperties.Item("DTCTransactionId")
        End Get

        Set(ByVal Value As Integer)

            If (mColProperties.Item("DTCTransactionId") <> Value) Then

                HasChanged = True
                mColProperties.Item("DTCTransactionId") = Value
            End If
        End Set
    End Property

    Public Property DTCTransReason() As Integer
        Get
            DTCTransReason = mColProperties.Item("DTCTransReason")
        End Get

        Set(ByVal Value As Integer)

            If (mColProperties.Item("DTCTransReason") <> Value) Then

                HasChanged = True
                mColProperties.Item("DTCTransReason") = Value
            End If
        End Set
    End Property

End Class
