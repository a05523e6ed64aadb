' Holds an HCD zoning code for a property over a tax-year range, and loads it into a collection of
' new instances of the same class. getInfo turns the caller's tax year into an effective tax year
' through goCalendar and resets colHCDZoning. It then asks goTranConnect.tran for the zoning rows
' and adds an unpacked object keyed by its Id. The instance running getInfo does not have its own
' property values filled; callers read the results from colHCDZoning.
Option Strict Off
Option Explicit On
Imports System.Data.OracleClient

Public Class HCDZoing
	Inherits Base
	
	Public Sub New()
		
		msOBJECTNAME = "HCDZoning"
		msEffectiveDating = "TaxYear"
		
		InitializeProperty("begTaxYear", 0, "mbegTaxYear")
		InitializeProperty("endTaxYear", 0, "mendTaxYear")
		InitializeProperty("id", 0, "mhcdzoningid")
		InitializeProperty("zoningcode", "", "mzoning_code")
		InitializeProperty("PropertyId", 0, "mpropertyId")
		InitializeProperty("inputsource", 0, "minputsource")
	End Sub
	
	Public Property HCDZoningId() As Integer
		Get 
			HCDZoningId = mColProperties.Item("id")
		End Get
		
		Set(ByVal Value As Integer)
			
			mColProperties.Item("id") = Value
			
		End Set
	End Property
	
	Public Property HCDZoningCode() As String
		Get 
			HCDZoningCode = mColProperties.Item("zoningcode")
		End Get
		
		Set(ByVal Value As String)
			
			' The stored code is trimmed before comparing but Value is not. So setting "A1 " over
			' "A1" counts as a change, and the trailing space is kept.
			If Trim(mColProperties.Item("zoningcode")) <> Value Then
				
				HasChanged = True
				
				mColProperties.Item("zoningcode") = Value
				
			End If
			
		End Set
	End Property
	
	Public Property PropertyId() As Integer
		Get 
			PropertyId = mColProperties.Item("PropertyId")
		End Get
		
		Set(ByVal Value As Integer)
			
			mColProperties.Item("PropertyId") = Value
			
		End Set
	End Property
	
	Public Property inputsource() As Integer
		Get 
			inputsource = mColProperties.Item("inputsource")
		End Get
		
		Set(ByVal Value As Integer)
			
			If mColProperties.Item("inputsource") <> Value Then
				
				HasChanged = True
				
				mColProperties.Item("inputsource") = Value
			End If
			
		End Set
	End Property
	
	Private mcolHCDZoning As Collection
	Public Property colHCDZoning() As Collection
		Get 
			colHCDZoning = mcolHCDZoning
		End Get
		
		Set(ByVal Value As Collection)
			mcolHCDZoning = Value
		End Set
	End Property
	
	Public Function getInfo(ByVal propertyId As Integer, ByVal iTaxYear As Integer, ByRef dtTable As DataTable, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		Dim i As Integer
		Dim oHCDZoning As BR.HCDZoing
		Dim lEffTaxYear As Integer
		Dim strQRow(,) As String
		
		On Error GoTo ErrSection
		
		getInfo = False
		
		If Not goTranConnect.setContext(False, lErrno, sErrDescr) Then Exit Function
		
		If Not goCalendar.effTaxYearByTaxYear(iTaxYear, lEffTaxYear, lErrno, sErrDescr) Then Exit Function
		
		' A new Collection is created before the lookup, so results from an earlier call never
		' carry over.
		mcolHCDZoning = New Collection
		' A failed lookup leaves the collection empty and getInfo returns False.
		If goTranConnect.tran.getHCDZoning(propertyId, lEffTaxYear, strQRow, dtTable, lErrno, sErrDescr) Then
			If dtTable.Rows.Count > 0 Then
				' i is never assigned and stays 0, so only the first row is unpacked, into a new
				' object rather than into Me.
				oHCDZoning = New BR.HCDZoing
				If Unpack(oHCDZoning, strQRow, dtTable.Rows(i), i, lErrno, sErrDescr) Then
					' The object is added only if Unpack succeeds. If Unpack fails, nothing is
					' added and getInfo still returns True.
					mcolHCDZoning.Add(oHCDZoning, oHCDZoning.Id)
				End If
			End If
		Else
			Exit Function
		End If
		
		getInfo = True
		Exit Function
		
ErrSection: 
		If moErrorHandler.validateError(lErrno, sErrDescr, "getInfo", msOBJECTNAME) Then
		End If
	End Function
	
End Class
