' Holds a fund profile record over a tax-year range and loads it from the database: a fund id with
' rate factor, multiplier, fixed-rate flag and jury hierarchy. getInfo sets the goTranConnect
' context and passes the fund id, effective tax year and the rate, multiplier and jury values to
' tran.getFundProfile. It then unpacks the first returned row into this object. Every setter
' except the id one writes and sets HasChanged only when the new value differs, so assigning an
' equal value does nothing.
Option Strict Off
Option Explicit On
Imports System.Data.OracleClient

Public Class FundProfile
	Inherits Base
	
	Public Sub New()
		
		msOBJECTNAME = "FundProfile"
		msEffectiveDating = "TaxYear"
		
		InitializeProperty("begTaxYear", 0, "mbegTaxYear")
		InitializeProperty("endTaxYear", 0, "mendTaxYear")
		InitializeProperty("FundId", 0, "mFundId")
		InitializeProperty("id", 0, "mFundProfileId")
		InitializeProperty("RateFactor", 0, "mRateFactor")
		InitializeProperty("Multiplier", 0, "mMultiplier")
		InitializeProperty("FixedRate", " ", "mFixedRate")
		InitializeProperty("JuryHierarchy", 0, "mJuryHierarchy")
	End Sub
	
	Public Property FundprofileId() As Integer
		Get 
			' Under Option Strict Off, implicit conversions are allowed, but DirectCast still
			' throws if the stored value is not a boxed Integer.
			FundprofileId = DirectCast(mColProperties.Item("id"), Integer)
		End Get
		
		Set(ByVal Value As Integer)
			mColProperties.Item("id") = Value
		End Set
	End Property
	
	Public Property FundId() As Integer
		Get 
			FundId = DirectCast(mColProperties.Item("FundId"), Integer)
		End Get
		
		Set(ByVal Value As Integer)
			If DirectCast(mColProperties.Item("FundId"), Integer) <> Value Then
				
				HasChanged = True
				
				mColProperties.Item("FundId") = Value
				
			End If
		End Set
	End Property
	
	Public Property RateFactor() As Integer
		Get 
			RateFactor = DirectCast(mColProperties.Item("RateFactor"), Integer)
		End Get
		
		Set(ByVal Value As Integer)
			If DirectCast(mColProperties.Item("RateFactor"), Integer) <> Value Then
				
				HasChanged = True
				
				mColProperties.Item("RateFactor") = Value
			End If
		End Set
	End Property
	
	Public Property Multiplier() As Integer
		Get 
			Multiplier = DirectCast(mColProperties.Item("Multiplier"), Integer)
		End Get
		
		Set(ByVal Value As Integer)
			If DirectCast(mColProperties.Item("Multiplier"), Integer) <> Value Then
				
				HasChanged = True
				
				mColProperties.Item("Multiplier") = Value
			End If
		End Set
	End Property
	
	Public Property FixedRate() As Char
		Get 
			' With the " " default, FixedRate reads as a space until a real value is set or
			' unpacked.
			FixedRate = CChar(mColProperties.Item("FixedRate"))
		End Get
		
		Set(ByVal Value As Char)
			If CChar(mColProperties.Item("FixedRate")) <> Value Then
				
				HasChanged = True
				
				mColProperties.Item("FixedRate") = Value
			End If
		End Set
	End Property
	
	Public Property JuryHierarchy() As Integer
		Get 
			JuryHierarchy = DirectCast(mColProperties.Item("JuryHierarchy"), Integer)
		End Get
		
		Set(ByVal Value As Integer)
			If DirectCast(mColProperties.Item("JuryHierarchy"), Integer) <> Value Then
				
				HasChanged = True
				
				mColProperties.Item("JuryHierarchy") = Value
			End If
		End Set
	End Property
	
	Public Function getInfo(ByVal iFundID As Integer, ByVal lEffTaxYear As Integer, ByVal iRate As Integer, ByVal iMulti As Integer, ByVal iJury As Integer, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		Dim strQRow(,) As String
		
		On Error GoTo ErrSection
		
		getInfo = False
		
		If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function
		
		' tran.getFundProfile fills dtTable and strQRow ByRef. A False return stops here with
		' getInfo False and whatever error details the callee set in lErrNo and sErrDescr.
		If Not goTranConnect.tran.getFundProfile(iFundID, lEffTaxYear, iRate, iMulti, iJury, strQRow, dtTable, lErrNo, sErrDescr) Then Exit Function
		
		If dtTable.Rows.Count > 0 Then
			
			If Not Unpack(Me, strQRow, dtTable.Rows(0), 0, lErrNo, sErrDescr) Then Exit Function
			
		End If
		
		getInfo = True
		
		Exit Function
		
		
' Runtime errors land here and return False; the result of validateError is not used.
ErrSection: 
		If moErrorHandler.validateError(lErrNo, sErrDescr, "getInfo", msOBJECTNAME) Then
		End If
	End Function
	
End Class
