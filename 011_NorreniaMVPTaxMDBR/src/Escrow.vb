' Holds one escrow bulk record over a tax-year range in the inherited mColProperties store: its
' type, code, name, three address lines, zip code and parcel count. It loads that record from the
' database. getInfo sets the connection context and has goTranConnect.tran run the lookup for a
' query string and an effective tax year. The lookup fills both a DataTable and the strQRow array,
' and Unpack then copies the first row into this object. String setters clip input to a fixed
' width before comparing, so HasChanged reflects the clipped value.
Option Strict Off
Option Explicit On
Imports System.Data.OracleClient

Public Class Escrow
	Inherits Base
	
	Public Sub New()
		
		msOBJECTNAME = "Escrow"
		msEffectiveDating = "TaxYear"
		
		InitializeProperty("begTaxYear", 0, "mbegTaxYear")
		InitializeProperty("endTaxYear", 0, "mendTaxYear")
		InitializeProperty("id", 0, "mEscrowBulkID")
		InitializeProperty("EscBulktype", " ", "mescrowBulkType")
		InitializeProperty("EscrowCode", " ", "mescrowBulkCd")
		InitializeProperty("Name", " ", "mName")
		InitializeProperty("Address1", " ", "mAddress1")
		InitializeProperty("Address2", " ", "mAddress2")
		InitializeProperty("Address3", " ", "mAddress3")
		InitializeProperty("ZipCode", " ", "mZipcode")
		InitializeProperty("ParcelCount", 0, "mparcelcount")
	End Sub
	
	Public Property EscrowID() As Integer
		Get 
			' DirectCast needs the stored value to be a boxed Integer exactly; a stored value of
			' any other type makes it throw InvalidCastException instead of converting.
			EscrowID = DirectCast(mColProperties.Item("id"), Integer)
		End Get
		
		Set(ByVal Value As Integer)
			mColProperties.Item("id") = Value
		End Set
	End Property
	
	Public Property ParcelCount() As Integer
		Get 
			ParcelCount = DirectCast(mColProperties.Item("ParcelCount"), Integer)
		End Get
		
		Set(ByVal Value As Integer)
			If DirectCast(mColProperties.Item("ParcelCount"), Integer) <> Value Then
				
				HasChanged = True
				
				mColProperties.Item("ParcelCount") = Value
			End If
		End Set
	End Property
	
	Public Property EscBulktype() As Char
		Get 
			EscBulktype = CChar(mColProperties.Item("EscBulktype"))
		End Get
		
		Set(ByVal Value As Char)
			' CChar takes the first character of the stored string, so the " " default reads as a
			' space. The value is then stored as a Char whether or not it changed.
			If Value <> CChar(mColProperties.Item("EscBulktype")) Then
				
				HasChanged = True
				
			End If
			
			mColProperties.Item("EscBulktype") = Value
		End Set
	End Property
	
	Public Property EscrowCode() As String
		Get 
			EscrowCode = mColProperties.Item("EscrowCode").ToString
		End Get
		
		Set(ByVal Value As String)
			
			If Len(Value) > 5 Then
				Value = Mid(Value, 1, 5)
			End If
			
			If Value <> mColProperties.Item("EscrowCode").ToString Then
				HasChanged = True
			End If
			
			mColProperties.Item("EscrowCode") = Value
		End Set
	End Property
	
	Public Property Name() As String
		Get 
			Name = mColProperties.Item("Name").ToString
		End Get
		
		Set(ByVal Value As String)
			
			' Name and the address lines are clipped to 50 characters, so a 60-character input
			' keeps characters 1 through 50. HasChanged is set only if that clipped text differs
			' from the stored text.
			If Len(Value) > 50 Then
				Value = Mid(Value, 1, 50)
			End If
			
			If Value <> mColProperties.Item("Name").ToString Then
				HasChanged = True
			End If
			
			mColProperties.Item("Name") = Value
		End Set
	End Property
	
	Public Property Address1() As String
		Get 
			Address1 = mColProperties.Item("Address1").ToString
		End Get
		
		Set(ByVal Value As String)
			
			If Len(Value) > 50 Then
				Value = Mid(Value, 1, 50)
			End If
			
			If Value <> mColProperties.Item("Address1").ToString Then
				HasChanged = True
			End If
			
			mColProperties.Item("Address1") = Value
		End Set
	End Property
	
	Public Property Address2() As String
		Get 
			Address2 = mColProperties.Item("Address2").ToString
		End Get
		
		Set(ByVal Value As String)
			
			If Len(Value) > 50 Then
				Value = Mid(Value, 1, 50)
			End If
			
			If Value <> mColProperties.Item("Address2").ToString Then
				HasChanged = True
			End If
			
			mColProperties.Item("Address2") = Value
		End Set
	End Property
	
	Public Property Address3() As String
		Get 
			Address3 = mColProperties.Item("Address3").ToString
		End Get
		
		Set(ByVal Value As String)
			
			If Len(Value) > 50 Then
				Value = Mid(Value, 1, 50)
			End If
			
			If Value <> mColProperties.Item("Address3").ToString Then
				HasChanged = True
			End If
			
			mColProperties.Item("Address3") = Value
		End Set
	End Property
	
	Public Property ZipCode() As String
		Get 
			ZipCode = mColProperties.Item("ZipCode").ToString
		End Get
		
		Set(ByVal Value As String)
			
			' Zip codes are clipped to 10 characters, so "12345-67890" becomes "12345-6789".
			If Len(Value) > 10 Then
				Value = Mid(Value, 1, 10)
			End If
			
			If Value <> mColProperties.Item("ZipCode").ToString Then
				HasChanged = True
			End If
			
			mColProperties.Item("ZipCode") = Value
		End Set
	End Property
	
	Public Function getInfo(ByVal strQry As String, ByVal lEffTaxYear As Integer, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		Dim strQRow(,) As String
		
		On Error GoTo ErrSection
		
		getInfo = False
		
		If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function
		
		' getEscrow fills strQRow ByRef alongside dtTable, and Unpack then receives both together.
		If Not goTranConnect.tran.getEscrow(strQry, lEffTaxYear, strQRow, dtTable, lErrNo, sErrDescr) Then Exit Function
		
		' With no rows the object keeps its current values and getInfo still returns True; with
		' several rows, only row 0 is unpacked.
		If dtTable.Rows.Count > 0 Then
			
			If Not Unpack(Me, strQRow, dtTable.Rows(0), 0, lErrNo, sErrDescr) Then Exit Function
			
		End If
		
		getInfo = True
		
		Exit Function
		
		
ErrSection: 
		If moErrorHandler.validateError(lErrNo, sErrDescr, "getInfo", msOBJECTNAME) Then
		End If
	End Function
	
End Class
